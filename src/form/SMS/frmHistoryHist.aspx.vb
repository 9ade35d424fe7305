Imports System.Data

Partial Class form_SMS_frmHistoryHist
    Inherits System.Web.UI.Page
    Private Common As New cCommon
    Private wsKL As New KL_ServiceWeb.KL_Service
    ''' <summary>
    ''' Loads every SMS row for the schedule id in the query string, fills in each recipient's name,
    ''' renders the rows as a PDF report and streams it back instead of page HTML.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim htin As New Hashtable
        Dim dt As New DataTable
        Dim i As Integer = 0
        Dim strSQL As String
        Dim bytes() As Byte
        Dim rptTmp As Microsoft.Reporting.WebForms.ReportDataSource

        Dim Warnings As Microsoft.Reporting.WebForms.Warning()
        Dim MimeType, Encoding, FileNameExtension As String
        Dim strs As String()
        Dim Schedule, RecipientName As String
        RecipientName = ""
        Schedule = Request.QueryString("strScheduleId")
        ' IsSend becomes a label: 0 gives Not Send, 1 gives Send and any other value gives Fail.
        ' RecipientName starts empty so the loop below can fill it.
        strSQL = "SELECT recipientid, '' as RecipientName,if(IsSend=0,'Not Send', if (IsSend=1,'Send','Fail') )as Flag, recipient,msg,PlanSendDate,Pdate" & _
                " FROM tpsms.sms where Scheduleid=?Scheduleid order by PlanSendDate asc "

        htin.Add("?Scheduleid", Schedule)

        Common.execReader(strSQL, htin, dt)

        dt.BeginInit()
        ' Each row triggers its own name lookup, so a schedule with 50 messages runs at least 50
        ' count queries.
        For i = 0 To dt.Rows.Count - 1 Step 1
            RecipientName = ""
            RecipientName = GetRecipientName(dt.Rows(i).Item("recipientid").ToString.Trim)
            dt.Rows(i).Item("RecipientName") = RecipientName
        Next
        dt.EndInit()

        ' This name must match the dataset name that the report definition expects.
        rptTmp = New Microsoft.Reporting.WebForms.ReportDataSource("DataSet1_Hist", dt)
        ReportViewer1.LocalReport.DataSources.Add(rptTmp)
        ReportViewer1.LocalReport.EnableExternalImages = True
        ReportViewer1.LocalReport.Refresh()

        MimeType = Nothing
        Encoding = Nothing
        FileNameExtension = Nothing
        strs = Nothing
        Warnings = Nothing
        ' Render fills MimeType, Encoding, FileNameExtension, the stream ids and the warnings
        ' through its ByRef arguments.
        bytes = ReportViewer1.LocalReport.Render("PDF", Nothing, MimeType, _
                Encoding, FileNameExtension, strs, Warnings)

        Response.Buffer = True

        Response.Clear()
        '// Set content-type...
        Response.ContentType = "Application/pdf"
        ' The extension comes from Render, so a PDF render gives a name like SMSHist.pdf.
        Response.AddHeader("content-disposition", "inline; filename=SMSHist." + FileNameExtension)

        Response.BinaryWrite(bytes)
        '// Flush output stream...
        Response.Flush()
        ' Ends the response after the bytes so that no page markup follows the PDF.
        Response.End()
    End Sub

    ''' <summary>
    ''' Tries the ID as an employee code first and asks the KL web service when no employee matches.
    ''' </summary>
    Private Function GetRecipientName(ByVal vstrRecipientID As String) As String
        Dim strsql As String = ""
        Dim dt, dtE As New DataTable
        Dim _htin As New Hashtable
        Dim strRecipientName As String = ""

        _htin.Clear()
        dt.Clear()

        strsql = "Select count(EmpName) as iEmpCount FROM tphr.employee where empcode=?RecipientID"
        _htin.Add("?RecipientID", vstrRecipientID)
        Common.execReader(strsql, _htin, dt)

        ' The count query returns one row, so a count of 0 sends the ID to the web service.
        If CInt(dt.Rows(0)("iEmpCount")) > 0 Then
            _htin.Clear()
            strsql = "SELECT EmpName as strRecipientName FROM tphr.employee where empcode=?RecipientID"
            _htin.Add("?RecipientID", vstrRecipientID)
            Common.execReader(strsql, _htin, dtE)
            strRecipientName = dtE.Rows(0)("strRecipientName")
        Else
            strRecipientName = wsKL.GetRecipientName(vstrRecipientID)
        End If

        Return strRecipientName

    End Function

End Class
