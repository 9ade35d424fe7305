<%@ WebService Language="VB" Class="KL_Service" %>
' Stand-in for the KL web service: the names in recipients.txt.
Public Class KL_Service
    <System.Web.Services.WebMethod()>
    Public Function GetRecipientName(ByVal RecipientID As String) As String
        For Each line As String In System.IO.File.ReadAllLines(System.Web.HttpContext.Current.Server.MapPath("recipients.txt"))
            If line.StartsWith(RecipientID & ",") Then Return line.Substring(RecipientID.Length + 1)
        Next
        Return ""
    End Function
End Class
