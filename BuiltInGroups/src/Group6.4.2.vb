' Supplies the output path and the content of the Web Forms namespace overview page.
' WebWebFormsOverview_GetName returns a fixed relative path. WebWebFormsOverview writes the
' header, a static description linking to the WebForm base class, and the footer through Response.
' It does not enumerate tables, so the page text is the same for every database except for the
' namespace name and base-class link. Errors are appended to the output, then shown or rethrown
' depending on design mode.
Imports BuiltInGroupsExtension

Partial Public Class Group6

#Region "WebForms Overview"

    ''' <summary>
    ''' The path is constant and does not depend on Application or Source, so every run writes this
    ''' page to the same place.
    ''' </summary>
    Public Function WebWebFormsOverview_GetName() As String
        Return "Documentation/Documentation/Web_Objects/WebForms.htm"
    End Function

    Public Sub WebWebFormsOverview()

        Try

            ' The title is the configured web namespace name plus ".Forms namespace", with "../"
            ' as the relative path for HTMLHeader.
            HTMLHeader(CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".Forms namespace", "Overview", "../")

            Response.WriteLine(vbTab & vbTab & "<div class=""MainTitle"">")
            Response.WriteLine(vbTab & vbTab & vbTab & "Overview")
            Response.WriteLine(vbTab & vbTab & "</div>")
            Response.WriteLine(vbTab & vbTab & "<blockquote>")
            Response.WriteLine(vbTab & vbTab & vbTab & "<div class=""MainBody"">")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "This namespace contains")
            ' The link target comes from GetURTHelp and the text from GetBaseClassPath, both for
            ' the WebForm kind.
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "the <a href=""" & CommonClass.GetURTHelp(CommonClass.WindowsWebObject.WebForm) & """>" & CommonClass.GetBaseClassPath(CommonClass.WindowsWebObject.WebForm, True) & "</a>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "based class for each of your database tables that has <b>at least one </b> primary key.<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "Those classes are ""standard"" Web Form")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "classes and for each table, two different forms are created:<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "<ul>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<li>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "A form that allows you to <b>Add</b>, <b>Update</b> and <b>Delete</b> records from the corresponding table.")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</li>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<li>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "A form that allows you to <b>View</b> the corresponding table content in a list view mode.")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</li>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "</ul>")

            Response.WriteLine(vbTab & vbTab & vbTab & "</div>")

            Response.WriteLine(vbTab & vbTab & "</blockquote>")

            ' Reached only when no earlier write threw.
            HTMLFooter()

        Catch ex As Exception

            ' The error report lands in the same output after any partial HTML: first the message,
            ' then the full exception text.
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(ex.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(ex.ToString())

            ' Design mode shows the exception and does not rethrow it. Otherwise it propagates to
            ' the caller after being written out.
            If Source.DesignMode = True Then
                MessageBox.Show(ex.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw ex
            End If

        End Try
    End Sub

#End Region

End Class
