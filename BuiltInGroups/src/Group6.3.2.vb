Imports Olymars
Imports BuiltInGroupsExtension

Partial Public Class Group6

#Region "DataLists Overview"

    ''' <summary>
    ''' This is the output path relative to the generation root. "DataLists/..." links resolve under
    ''' Web_Objects, and "../Tables/..." links resolve one level up.
    ''' </summary>
    Public Function WebDataListsOverview_GetName() As String
        Return "Documentation/Documentation/Web_Objects/WebDataLists.htm"
    End Function

    ''' <summary>
    ''' Writes the DataLists overview page in order: header, an introduction linking the WebDataList
    ''' base class, a table of data-table classes, a table of stored-procedure classes, then the
    ''' footer. Each part goes straight to Response, so output already written stays in place if a
    ''' later step throws.
    ''' </summary>
    Public Sub WebDataListsOverview()

        Try

            ' The title joins the web namespace name that GetNamespaceName returns for the
            ' Olymars/WebNamespaceName setting with ".DataLists namespace". The "../" prefix
            ' matches the one folder between Documentation/Documentation and Web_Objects in
            ' WebDataListsOverview_GetName, so moving the page means changing both.
            HTMLHeader(CommonClass.GetNamespaceName(Application, Source, "Olymars/WebNamespaceName") & ".DataLists namespace", "Overview", "../")

            Response.WriteLine(vbTab & vbTab & "<div class=""MainTitle"">")
            Response.WriteLine(vbTab & vbTab & vbTab & "Overview")
            Response.WriteLine(vbTab & vbTab & "</div>")
            Response.WriteLine(vbTab & vbTab & "<blockquote>")
            Response.WriteLine(vbTab & vbTab & vbTab & "<div class=""MainBody"">")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "This namespace contains")
            ' Both the link target and the shown class path come from CommonClass for the
            ' WebDataList object kind, so this page names no base class of its own.
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "the <a href=""" & CommonClass.GetURTHelp(CommonClass.WindowsWebObject.WebDataList) & """>" & CommonClass.GetBaseClassPath(CommonClass.WindowsWebObject.WebDataList, True) & "</a>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "based class for each of your database tables and for each stored procedure known to retrieve one or more resultsets.<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "<br>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "Those classes are ""standard"" <b>Web DataList</b>")
            Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "classes that populate themselves with the corresponding table content or the resultset returned by the stored procedure. Only <span class=""FixedHighlight"">two lines of code</span> are required to use them.")
            Response.WriteLine(vbTab & vbTab & vbTab & "</div>")
            Response.WriteLine(vbTab & vbTab & "</blockquote>")
            Response.WriteLine(vbTab & vbTab & "<hr>")

            Response.WriteLine(vbTab & vbTab & "<div class=""MainTitle"">")
            Response.WriteLine(vbTab & vbTab & vbTab & "Classes in this namespace")
            Response.WriteLine(vbTab & vbTab & "</div>")
            Response.WriteLine(vbTab & vbTab & "<blockquote>")
            ' Both tables use the same MainBody style and border settings. The first holds one row
            ' per listed data table and keeps only its header row when no table qualifies.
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
            ' Rows follow the order of Application.Tables. For example, a table with a two-column
            ' primary key, or with none, fails the test below and gets no row here.
            For Each t In Application.Tables
                ' Only tables that are not ignored and have exactly one primary key column are
                ' listed.
                If t.MustBeIgnored = False AndAlso t.HasPrimaryKey = True AndAlso t.PrimaryKeys.Count = 1 Then
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "<tr>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
                    ' The link uses the table's SpSelect object name, matching the
                    ' DataGrids page. The DataList detail page files must carry that same name.
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<a href=""DataLists/WebDataList_" & CommonClass.GetSqlObjectName(t, CommonClass.SqlObjectType.SpSelect, False) & ".htm"">" & CommonClass.GetWindowsWebStandardObjectName(Application, Source, t, CommonClass.WindowsWebObject.WebDataList, False) & "</a>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
                    ' Table.Name is used unchanged, which is the file name Table_GetName gives
                    ' each table page. "../Tables/" climbs from Web_Objects to that folder.
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<a href=""../Tables/" & t.Name & ".htm"">" & t.Name & "</a>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                    Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "</tr>")
                End If
            Next

            Response.WriteLine(vbTab & vbTab & vbTab & "</table>")
            Response.WriteLine(vbTab & vbTab & vbTab & "<br>")
            ' The second table is written even when no stored procedure qualifies, in which case
            ' it holds only its header row.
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
            Dim u As CommonClass.SqlObjectType
            For Each p In Application.StoredProcedures
                ' And evaluates both operands, so IsStoredProcedureOK is called even when
                ' MustBeIgnored is True.
                If p.MustBeIgnored = False And CommonClass.IsStoredProcedureOK(Application, Source, p) Then
                    ' The test after this call groups as (u <> SpSelect And u <> SpDisplay)
                    ' AndAlso StoredProcedureReturnsResultset(p), because And binds tighter than
                    ' AndAlso. The resultset check is therefore made only for procedures that pass
                    ' both type comparisons.
                    CommonClass.FindRelatedTable(Application, p, u)
                    ' Procedures related as SpSelect or SpDisplay are skipped, as are those
                    ' with no resultset. Because u is declared outside the loop, it holds the
                    ' value from the latest FindRelatedTable call.
                    If u <> CommonClass.SqlObjectType.SpSelect And u <> CommonClass.SqlObjectType.SpDisplay AndAlso CommonClass.StoredProcedureReturnsResultset(p) = True Then
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "<tr>")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
                        ' Unlike the table rows, the detail-page file is named from p.Name itself,
                        ' not from a generated object name, while the link text comes from
                        ' GetWindowsWebCustomObjectName.
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<a href=""DataLists/WebDataList_" & p.Name & ".htm"">" & CommonClass.GetWindowsWebCustomObjectName(Application, Source, p, CommonClass.WindowsWebObject.WebDataList, False) & "</a>")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
                        ' This reaches the Stored_Procedures folder beside Web_Objects, the same
                        ' folder the Overview page links to.
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<a href=""../Stored_Procedures/" & p.Name & ".htm"">" & p.Name & "</a>")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                        Response.WriteLine(vbTab & vbTab & vbTab & vbTab & "</tr>")
                    End If
                End If
            Next

            ' Closes the second table and the blockquote opened before the first, so both tables
            ' sit in one indented block.
            Response.WriteLine(vbTab & vbTab & vbTab & "</table>")
            Response.WriteLine(vbTab & vbTab & "</blockquote>")

            ' HTMLFooter runs only when every step above succeeded. After an exception the page
            ' ends with the error text and no footer.
            HTMLFooter()

        Catch ex As Exception

            ' The error report goes into the same Response as the page, after whatever markup had
            ' already been written, so a failed run leaves it visible in the generated page.
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(ex.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            ' ex.ToString() adds the exception type and stack trace to the message written above
            ' it.
            Response.WriteLine(ex.ToString())

            If Source.DesignMode = True Then
                MessageBox.Show(ex.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                ' Throw with no operand rethrows the caught exception and keeps its original stack
                ' trace. In design mode the error is only shown, and the method returns normally.
                Throw
            End If

        End Try
    End Sub

#End Region

End Class
