' Tests of the page that "sh run.sh test" serves, on the rows of data.sql.
Module Tests
    Function Report(ByVal query As String) As String
        ' Runs curl through sh and pipes the returned PDF to pdftotext, whose extracted text comes
        ' back on standard output.
        Return Process.Start(New ProcessStartInfo("sh", "-c ""curl -s 'localhost:8080/form/SMS/frmHistoryHist.aspx?" &
            query & "' | pdftotext - -""") With {.RedirectStandardOutput = True}).StandardOutput.ReadToEnd()
    End Function

    Function Main() As Integer
        Dim failed As Integer = 0
        ' The anchors demand these three lines alone, in this order.
        If Not Text.RegularExpressions.Regex.IsMatch(Report("strScheduleId=1"), "^K001 Kim Ong Send .*\nE002 Bob Tan Fail .*\nE001 Ann Lee Not Send .*\s*$") Then
            failed += 1 : Console.WriteLine("FAILED: its messages alone, in order, named and flagged")
        End If
        ' An empty report extracts to only pdftotext's page-ending form feed.
        If Report("strScheduleId=9") <> vbFormFeed Then failed += 1 : Console.WriteLine("FAILED: no messages, no rows")
        If Report("") <> vbFormFeed Then failed += 1 : Console.WriteLine("FAILED: no id, no rows")
        Console.WriteLine(3 - failed & " passed, " & failed & " failed")
        ' The failure count becomes the exit code, so zero means all passed.
        Return failed
    End Function
End Module
