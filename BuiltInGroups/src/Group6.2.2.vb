Imports Olymars
Imports BuiltInGroupsExtension

Partial Public Class Group6

#Region "DataGrids Overview"

    ''' <summary>
    ''' This is the output path of the page relative to the generation root, and the relative links
    ''' below assume it. For example, "DataGrids/WebDataGrid_X.htm" resolves under Web_Objects, and
    ''' "../Tables/X.htm" resolves under Documentation/Documentation.
    ''' </summary>
    Public Function WebDataGridsOverview_GetName() As String
        ' The path is a fixed literal with no table, procedure or setting in it, so every run
        ' writes this page to the same place. The "../" depth handed to HTMLHeader and every
        ' relative link written below are worked out from this one location.
        Return "Documentation/Documentation/Web_Objects/WebDataGrids.htm"
    End Function

    ''' <summary>
    ''' Builds the Web DataGrids namespace page in one pass through Response: header, introduction,
    ''' a table of table-based classes, a table of procedure-based classes, then the footer. Rows
    ''' follow the order of Application.Tables and Application.StoredProcedures and nothing is
    ''' sorted. The page and link names match the Web DataGrids entries that Table_of_Contents_hhc
    ''' writes.
    ''' </summary>
    Public Sub WebDataGridsOverview()

        ' Header, body and footer all sit inside this one Try, so a failure part way through
        ' leaves a partial page with the exception report written straight after it.
        Try

            ' The "../" depth must agree with the path returned by WebDataGridsOverview_GetName.
            HTMLHeader(CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DataGrids namespace", "Overview", "../")


            Response.WriteLine(vbTab & vbTab & "<div class=""MainTitle"">")
            Response.WriteLine(vbTab & vbTab & vbTab & "Overview")
            Response.WriteLine(vbTab & vbTab & "</div>")
            Response.WriteLine(vbTab & vbTab & "<blockquote>")
            Response.WriteLine(vbTab & vbTab & vbTab & "<div class=""MainBody"">")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "This namespace contains")
            ' GetURTHelp supplies the link target and GetBaseClassPath the link text, both for
            ' WindowsWebObject.WebDataGrid, so changing the object kind means changing both calls
            ' together.
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "the <a href=""" & CommonClass.GetURTHelp(CommonClass.WindowsWebObject.WebDataGrid) & """>" & CommonClass.GetBaseClassPath(CommonClass.WindowsWebObject.WebDataGrid, True) & "</a>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "based class for each of your database tables and for each stored procedure known to retrieve one or more resultsets.<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "Those classes are ""standard"" <b>Web DataGrid</b>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "classes that populate themselves with the corresponding table content or the resultset returned by the stored procedure. Only <span class=""FixedHighlight"">two lines of code</span> are required to use them.")
            Response.WriteLine(vbTab & vbTab & vbTab & "</div>")
            Response.WriteLine(vbTab & vbTab & "</blockquote>")
            Response.WriteLine(vbTab & vbTab & "<hr>")

            Response.WriteLine(vbTab & vbTab & "<div class=""MainTitle"">")
            Response.WriteLine(vbTab & vbTab & vbTab & "Classes in this namespace")
            Response.WriteLine(vbTab & vbTab & "</div>")
            Response.WriteLine(vbTab & vbTab & "<blockquote>")
            ' The first table always gets its header row; when no table qualifies, it is written
            ' with that header row alone.
            Response.WriteLine(vbTab & vbTab & vbTab & "<table cellpadding=""7"" cellspacing=""0"" class=""MainBody"" border=""1"">")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "<tr>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<b>Class</b>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<b>Related table</b>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "</tr>")

            Dim t As SqlDbScan.Table
            ' Example: a table with key (A, B) has a PrimaryKeys count of 2, fails the test below
            ' and gets no row here. The Web DataGrids namespace in the table of contents lists any
            ' non-ignored table with a primary key.
            For Each t In Application.Tables
                ' This uses the same table filter as the CheckBoxLists page: not ignored and
                ' exactly one primary key column.
                If t.MustBeIgnored = False AndAlso t.HasPrimaryKey = True AndAlso t.PrimaryKeys.Count = 1 Then
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "<tr>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
                    ' Table class pages are named from the table's SpSelect object name
                    ' rather than SqlObjectType.Table. The DataGrid detail pages must use this
                    ' same name, or the link breaks.
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<a href=""DataGrids/WebDataGrid_" & CommonClass.GetSqlObjectName(t, CommonClass.SqlObjectType.SpSelect, False) & ".htm"">" & CommonClass.GetWindowsWebStandardObjectName(Application, Source, t, CommonClass.WindowsWebObject.WebDataGrid, False) & "</a>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
                    ' The second cell uses the raw table name for both the link and its text. For
                    ' table Orders it links to ../Tables/Orders.htm, which from Web_Objects points
                    ' to the table's main page under Documentation.
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<a href=""../Tables/" & t.Name & ".htm"">" & t.Name & "</a>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "</tr>")
                End If
            Next

            Response.WriteLine(vbTab & vbTab & vbTab & "</table>")
            Response.WriteLine(vbTab & vbTab & vbTab & "<br>")
            ' The second table repeats the layout of the first; only the second column heading
            ' changes.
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
            ' u receives the procedure's related kind through the FindRelatedTable call below and
            ' is read straight after it.
            Dim u As CommonClass.SqlObjectType
            For Each p In Application.StoredProcedures
                ' And evaluates both operands, so IsStoredProcedureOK runs even for ignored
                ' procedures.
                If p.MustBeIgnored = False And CommonClass.IsStoredProcedureOK(Application, Source, p) Then
                    ' The returned table is discarded here; only the kind left in u decides
                    ' whether the procedure gets a row.
                    CommonClass.FindRelatedTable(Application, p, u)
                    ' And and AndAlso share one precedence level and bind left to right, so both u
                    ' tests are combined before the resultset check. Procedures related as
                    ' SpSelect or SpDisplay are skipped, as are those with no resultset. u is
                    ' not reset per iteration.
                    If u <> CommonClass.SqlObjectType.SpSelect And u <> CommonClass.SqlObjectType.SpDisplay AndAlso CommonClass.StoredProcedureReturnsResultset(p) = True Then
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "<tr>")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
                        ' For a procedure named GetOrders the row links to
                        ' DataGrids/WebDataGrid_GetOrders.htm, the page the Web DataGrids
                        ' namespace in the table of contents opens for that procedure. The label
                        ' comes from GetWindowsWebCustomObjectName, not from the raw name.
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<a href=""DataGrids/WebDataGrid_" & p.Name & ".htm"">" & CommonClass.GetWindowsWebCustomObjectName(Application, Source, p, CommonClass.WindowsWebObject.WebDataGrid, False) & "</a>")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
                        ' ../Stored_Procedures/ climbs out of Web_Objects in the same way
                        ' ../Tables/ does in the first table.
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<a href=""../Stored_Procedures/" & p.Name & ".htm"">" & p.Name & "</a>")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "</tr>")
                    End If
                End If
            Next

            Response.WriteLine(vbTab & vbTab & vbTab & "</table>")
            Response.WriteLine(vbTab & vbTab & "</blockquote>")

            ' Reached only when nothing above has thrown, so a failed page has no footer.
            HTMLFooter()

        Catch ex As Exception

            ' The report goes to the same Response as the page, so it lands inside the generated
            ' file after whatever had already been written.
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

            ' In design mode the error is shown and swallowed, so generation continues. Otherwise
            ' it is rethrown after being written into the page.
            If Source.DesignMode = True Then
                MessageBox.Show(ex.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                ' Passes the failure on to the caller. ex.ToString() above has already written the
                ' original stack trace into the page.
                Throw ex
            End If

        End Try
    End Sub

#End Region

End Class
