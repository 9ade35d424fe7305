' Stand-in for Microsoft's report control, not served here: Render writes a plain PDF, a line a data row.
Public Class ReportViewer
    Inherits System.Web.UI.WebControls.WebControl
    Public ReadOnly LocalReport As New LocalReport
End Class

Public Class ReportDataSource
    Public Value As Object

    ''' <summary>
    ''' Drops name, which Microsoft's ReportDataSource keeps as Name.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal value As Object)
        Me.Value = value
    End Sub
End Class

Public Class Warning
End Class

Public Class LocalReport
    Public ReadOnly DataSources As New List(Of ReportDataSource)
    Public EnableExternalImages As Boolean

    Public Sub Refresh()
    End Sub

    ''' <summary>
    ''' Ignores format and deviceInfo and always returns PDF text rows, unlike Microsoft's Render,
    ''' which lays out the report in the requested format.
    ''' </summary>
    Public Function Render(ByVal format As String, ByVal deviceInfo As String, ByRef mimeType As String, ByRef encoding As String,
                           ByRef fileNameExtension As String, ByRef streams As String(), ByRef warnings As Warning()) As Byte()
        Dim content As String = "BT /F1 8 Tf 20 820 Td 11 TL"
        For Each source As ReportDataSource In DataSources
            For Each row As DataRow In source.Value.Rows
                content &= " (" & Text.RegularExpressions.Regex.Replace(String.Join("  ", row.ItemArray), "[\\()]", "\$0") & ") '"
            Next
        Next
        Dim objects As String() = {"<</Type/Catalog/Pages 2 0 R>>", "<</Type/Pages/Kids[3 0 R]/Count 1>>",
            "<</Type/Page/Parent 2 0 R/MediaBox[0 0 595 842]/Contents 4 0 R" &
            "/Resources<</Font<</F1<</Type/Font/Subtype/Type1/BaseFont/Helvetica>>>>>>>>",
            "<</Length " & content.Length + 3 & ">>stream" & vbLf & content & " ET" & vbLf & "endstream"}
        Dim pdf As String = "%PDF-1.4" & vbLf, xref As String = ""
        For i As Integer = 0 To 3
            xref &= pdf.Length.ToString("D10") & " 00000 n " & vbLf
            pdf &= i + 1 & " 0 obj " & objects(i) & " endobj" & vbLf
        Next
        mimeType = "application/pdf"
        fileNameExtension = "pdf"
        Return System.Text.Encoding.ASCII.GetBytes(pdf & "xref" & vbLf & "0 5" & vbLf & "0000000000 65535 f " & vbLf & xref &
            "trailer <</Size 5/Root 1 0 R>>" & vbLf & "startxref" & vbLf & pdf.Length & vbLf & "%%EOF")
    End Function
End Class
