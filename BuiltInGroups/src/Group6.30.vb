' Writes the HTML documentation page for the CheckBoxLists namespace: a header, a fixed
' introduction, then two tables of generated classes, one for database tables and one for stored
' procedures. Every line goes to Response in the order written, so HTMLHeader has to be called
' first and HTMLFooter last. The first table keeps tables that are not ignored and have exactly
' one primary key. The second keeps procedures that pass IsStoredProcedureOK, are not classified
' as SpDisplay and return a resultset. On any exception the error text is appended to the same
' output, then shown in design mode or rethrown otherwise.
Imports Olymars
Imports BuiltInGroupsExtension

Partial Public Class Group6

#Region "CheckBoxLists Overview"

    ''' <summary>
    ''' Builds the page in a single pass, and rows follow the order of Application.Tables and
    ''' Application.StoredProcedures. Whatever was written before an exception stays in Response, so
    ''' a failure leaves a partial page with the error block after it.
    ''' </summary>
    Public Sub WebCheckBoxListsOverview()

        Try

            ' The title joins the namespace name, looked up with the "Olymars/WebNamespaceName"
            ' key, to ".CheckBoxLists namespace". The "../" argument is the relative path given to
            ' HTMLHeader.
            HTMLHeader(CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".CheckBoxLists namespace", "Overview", "../")

            Response.WriteLine(vbTab & vbTab & "<div class=""MainTitle"">")
            Response.WriteLine(vbTab & vbTab & vbTab & "Overview")
            Response.WriteLine(vbTab & vbTab & "</div>")
            Response.WriteLine(vbTab & vbTab & "<blockquote>")
            Response.WriteLine(vbTab & vbTab & vbTab & "<div class=""MainBody"">")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "This namespace contains")
            ' CommonClass supplies both the link target and the link text for the WebCheckBoxList
            ' kind, so the base class named here follows what CommonClass returns for that kind.
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "the <a href=""" & CommonClass.GetURTHelp(CommonClass.WindowsWebObject.WebCheckBoxList) & """>" & CommonClass.GetBaseClassPath(CommonClass.WindowsWebObject.WebCheckBoxList, True) & "</a>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "based class for each of your database tables that has <b>one and only one</b> primary key and for each stored procedure known to retrieve one or more resultsets.<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "Those classes are ""standard"" <b>Web CheckBoxList</b>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "classes that populate themselves with the corresponding table content or the resultset returned by the stored procedure. Only <span class=""FixedHighlight"">two lines of code</span> are required to use them.")
            Response.WriteLine(vbTab & vbTab & vbTab & "</div>")
            Response.WriteLine(vbTab & vbTab & "</blockquote>")
            Response.WriteLine(vbTab & vbTab & "<hr>")

            Response.WriteLine(vbTab & vbTab & "<div class=""MainTitle"">")
            Response.WriteLine(vbTab & vbTab & vbTab & "Classes in this namespace")
            Response.WriteLine(vbTab & vbTab & "</div>")
            Response.WriteLine(vbTab & vbTab & "<blockquote>")
            Response.WriteLine(vbTab & vbTab & vbTab & "<table cellpadding=""7"" cellspacing=""0"" class=""MainBody"" border=""1"">")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "<tr>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<b>Class</b>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<b>Related table</b>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "</tr>")

            ' The filter matches the intro's "one and only one" rule. A table keyed on (OrderId,
            ' LineNo) has PrimaryKeys.Count = 2 and gets no row. A table with no key fails
            ' HasPrimaryKey.
            Dim t As SqlDbScan.Table
            For Each t In Application.Tables
                If t.MustBeIgnored = False AndAlso t.HasPrimaryKey = True AndAlso t.PrimaryKeys.Count = 1 Then
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "<tr>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
                    ' This page name is built with SqlObjectType.SpDisplay. It has to match the file
                    ' name of the per-table CheckBoxList pages, or the link breaks.
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<a href=""CheckBoxLists/WebCheckBoxList_" & CommonClass.GetSqlObjectName(t, CommonClass.SqlObjectType.SpDisplay, False) & ".htm"">" & CommonClass.GetWindowsWebStandardObjectName(Application, Source, t, CommonClass.WindowsWebObject.WebCheckBoxList, False) & "</a>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
                    ' Table pages are linked one folder up as "../Tables/<name>.htm". The raw
                    ' table name goes unescaped into both the href and the link text.
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<a href=""../Tables/" & t.Name & ".htm"">" & t.Name & "</a>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "</tr>")
                End If
            Next

            Response.WriteLine(vbTab & vbTab & vbTab & "</table>")
            Response.WriteLine(vbTab & vbTab & vbTab & "<br>")
            ' The second table repeats the header layout of the first and lists stored-procedure
            ' based classes.
            Response.WriteLine(vbTab & vbTab & vbTab & "<table cellpadding=""7"" cellspacing=""0"" class=""MainBody"" border=""1"">")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "<tr>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<b>Class</b>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<b>Related stored procedure</b>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "</tr>")


            Dim p As SqlDbScan.StoredProcedure
            ' u is declared once outside the loop and handed to FindRelatedTable for each
            ' procedure. The test that follows reads it.
            Dim u As CommonClass.SqlObjectType
            For Each p In Application.StoredProcedures
                ' And, unlike AndAlso, evaluates both sides, so IsStoredProcedureOK runs even for
                ' procedures marked MustBeIgnored. Only procedures passing both tests reach
                ' FindRelatedTable.
                If p.MustBeIgnored = False And CommonClass.IsStoredProcedureOK(Application, Source, p) Then
                    CommonClass.FindRelatedTable(Application, p, u)
                    ' Both conditions must hold. A procedure classified as SpDisplay is left out
                    ' whatever it returns, and one that returns no resultset is left out whatever
                    ' its type.
                    If u <> CommonClass.SqlObjectType.SpDisplay AndAlso CommonClass.StoredProcedureReturnsResultset(p) = True Then
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "<tr>")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
                        ' The page link uses the raw procedure name, whereas table rows build
                        ' theirs from GetSqlObjectName. The shown class name comes from
                        ' GetWindowsWebCustomObjectName.
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<a href=""CheckBoxLists/WebCheckBoxList_" & p.Name & ".htm"">" & CommonClass.GetWindowsWebCustomObjectName(Application, Source, p, CommonClass.WindowsWebObject.WebCheckBoxList, False) & "</a>")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<a href=""../Stored_Procedures/" & p.Name & ".htm"">" & p.Name & "</a>")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "</tr>")
                    End If
                End If
            Next

            Response.WriteLine(vbTab & vbTab & vbTab & "</table>")
            Response.WriteLine(vbTab & vbTab & "</blockquote>")

            ' Reached only when nothing above threw, so a failed page gets the error block instead
            ' of a footer.
            HTMLFooter()


        Catch ex As Exception

            ' The report goes into the same Response stream, after any partial HTML already
            ' written: first the short message, then the full ToString text.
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

            ' In design mode the exception is shown in a message box and not rethrown, so the
            ' caller carries on. Otherwise Throw ex restarts the stack trace here, but the full
            ' original trace has already been written above.
            If Source.DesignMode = True Then
                MessageBox.Show(ex.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw ex
            End If

        End Try

    End Sub

#End Region

End Class
