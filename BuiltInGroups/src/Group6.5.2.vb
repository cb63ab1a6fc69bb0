Partial Public Class Group6

    ''' <summary>
    ''' Now is read twice, so the date and the time come from separate clock reads. Day and month
    ''' names follow the current culture.
    ''' </summary>
    Private Sub Copyright()

        Response.WriteLine(vbTab & vbTab & "<hr>")

        Response.WriteLine(vbTab & vbTab & "<div class=""Copyright"">")
        Response.WriteLine(vbTab & vbTab & vbTab & "This documentation was automatically generated on:")
        Response.WriteLine(vbTab & vbTab & vbTab & Now.ToString("dddd dd MMMM yyyy") & " - " & Now.ToString("HH:mm:ss"))
        Response.WriteLine(vbTab & vbTab & "</div>")

        Response.WriteLine(vbTab & vbTab & "<br>")

        Response.WriteLine(vbTab & vbTab & "<div class=""Copyright"">")
        Response.WriteLine(vbTab & vbTab & vbTab & "SQL Server Centric .NET Code Generator<br>")
        Response.WriteLine(vbTab & vbTab & vbTab & "OlyMars v " & Application.OlymarsVersion.ToString() & "<br>")
        Response.WriteLine(vbTab & vbTab & "</div>")

    End Sub

End Class
