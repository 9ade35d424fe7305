''' <summary>
''' Each hashtable key becomes a parameter name for the tpsms MySQL query, and Fill opens and closes
''' the connection itself.
''' </summary>
Public Class cCommon
    ' Fills dt with strSQL's rows, htin holding its parameters.
    Public Sub execReader(ByVal strSQL As String, ByVal htin As Hashtable, ByVal dt As DataTable)
        Dim adapter As New MySqlConnector.MySqlDataAdapter(strSQL, ConfigurationManager.ConnectionStrings("tpsms").ConnectionString)
        For Each entry As DictionaryEntry In htin
            adapter.SelectCommand.Parameters.AddWithValue(entry.Key, entry.Value)
        Next
        adapter.Fill(dt)
    End Sub
End Class
