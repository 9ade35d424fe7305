Namespace KL_ServiceWeb
    <System.Web.Services.WebServiceBinding([Namespace]:="http://tempuri.org/")>
    Public Class KL_Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        Public Sub New()
            ' The endpoint comes from the app setting with this key rather than a fixed address.
            Url = ConfigurationManager.AppSettings("KL_ServiceWeb.KL_Service")
        End Sub

        <System.Web.Services.Protocols.SoapDocumentMethod()>
        Public Function GetRecipientName(ByVal RecipientID As String) As String
            ' Invoke returns the SOAP response's values as an array, and element zero holds the
            ' returned string.
            Return CStr(Invoke("GetRecipientName", New Object() {RecipientID})(0))
        End Function
    End Class
End Namespace
