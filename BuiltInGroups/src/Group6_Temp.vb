' Builds HTML documentation pages for two generated namespaces, one for SqlDataAdapter classes and
' one for Windows Forms classes, by writing markup line by line to Response. Each page method
' writes HTMLHeader first, then its body, then HTMLFooter, and it reads the shared Application and
' Source objects for database details and naming settings. If a step fails, the exception text is
' written into the same output. The dialog-or-rethrow choice then depends on Source.DesignMode.
' The _GetName functions return the relative output path of a page, so the page text and the
' location it is written to come from separate calls.
Imports BuiltInGroupsExtension.CommonClass

Partial Public Class Group6

    ''' <summary>
    ''' Writes the adapter namespace page in two parts: a fixed description of the four table
    ''' operations, then a two-column table that pairs each qualifying table's adapter class page
    ''' with that table's own page.
    ''' </summary>
    Sub SqlDataAdaptersClassesOverview()

        Try
            ' The page title comes from the namespace name that GetNamespaceName looks up under
            ' the settings key. If any later step throws, HTMLFooter is skipped and the error text
            ' follows the partial markup.
            HTMLHeader(GetNamespaceName(Application, Source, "Olymars/SqlDataAdaptersNamespaceName") & " namespace", "Overview", "")

            Response.WriteLine("			<div class=""MainTitle"">")
            Response.WriteLine("				Overview")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")
            Response.WriteLine("				<div class=""MainBody"">")
            Response.WriteLine("					This namespace stores all the")
            Response.WriteLine("					<a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfsystemdatasqlclientsqldataadapterclasstopic.htm"">SqlDataAdapters</a> classes.")
            Response.WriteLine("					Each of these classes represents a fully ready-to-use SqlDataAdapters. You have one SqlDataAdapter per table. Each of this SqlDataAdapter")
            Response.WriteLine("					can automatically handle the <b>four basic operations</b> you can perform on a table:")
            Response.WriteLine("					<ul>")
            Response.WriteLine("						<li>")
            Response.WriteLine("							Insert")
            Response.WriteLine("						</li>")
            Response.WriteLine("						<li>")
            Response.WriteLine("							Update")
            Response.WriteLine("						</li>")
            Response.WriteLine("						<li>")
            Response.WriteLine("							Delete")
            Response.WriteLine("						</li>")
            Response.WriteLine("						<li>")
            Response.WriteLine("							Select")
            Response.WriteLine("						</li>")
            Response.WriteLine("					</ul>")
            Response.WriteLine("					You can use this class in conjunction with a DataGrid.")
            Response.WriteLine("				</div>")
            Response.WriteLine("			</blockquote>")

            Response.WriteLine("			<hr>")

            Response.WriteLine("			<div class=""MainTitle"">")
            Response.WriteLine("				Classes in this namespace")
            Response.WriteLine("			</div>")
            Response.WriteLine("			<blockquote>")
            ' Only the header row is written here; data rows come from the loop below. If no table
            ' qualifies, the table holds just this header row.
            Response.WriteLine("				<table cellpadding=""7"" cellspacing=""0"" class=""MainBody"" border=""1"">")
            Response.WriteLine("					<tr>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<b>Class</b>")
            Response.WriteLine("						</td>")
            Response.WriteLine("						<td>")
            Response.WriteLine("							<b>Related table</b>")
            Response.WriteLine("						</td>")
            Response.WriteLine("					</tr>")
            Dim Table As Olymars.SqlDbScan.Table
            ' One row is written per table with a primary key that is not ignored (the tables that
            ' get an adapter page), in the order of Application.Tables.
            For Each Table In Application.Tables
                ' VB's And evaluates both properties. A table with a primary key but MustBeIgnored
                ' set to True gets no row, and neither does an unignored table with no primary
                ' key.
                If Table.HasPrimaryKey And Not Table.MustBeIgnored Then
                Response.WriteLine("					<tr>")
                Response.WriteLine("						<td>")
                ' The link target is built from the raw table name, so a table named Orders links
                ' to "SqlDataAdapters/HowTo_SqlDataAdapterClass_Orders.htm". The link text is the
                ' class name from GetSqlDataAdapterClassName with False as its last argument, so
                ' the file name and the shown class name can differ.
                Response.WriteLine("							<a href=""SqlDataAdapters/HowTo_SqlDataAdapterClass_" & Table.Name & ".htm"">" & GetSqlDataAdapterClassName(Application, Source, Table, False) & "</a>")
                Response.WriteLine("						</td>")
                Response.WriteLine("						<td>")
                ' The same table name also forms the relative link into the Tables folder; for
                ' Orders that is "Tables/Orders.htm".
                Response.WriteLine("							<a href=""Tables/" & Table.Name & ".htm"">" & Table.Name & "</a>")
                Response.WriteLine("						</td>")
                Response.WriteLine("					</tr>")
                End If
            Next
            Response.WriteLine("				</table>")
            Response.WriteLine("			</blockquote>")

            HTMLFooter()

        Catch ex As Exception
            ' The error report goes into the page output itself: first the short message, then the
            ' full ToString text with its stack trace.
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(ex.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(ex.ToString)

            ' In design mode the exception is shown in a dialog and then swallowed, so the caller
            ' sees a normal return. Otherwise the bare Throw passes the same exception up to the
            ' caller.
            If Source.DesignMode = True Then
                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Relative output path of the page produced by WindowsNamespaceOverview, written with forward
    ''' slashes.
    ''' </summary>
    Function WindowsNamespaceOverview_GetName() As String
        Return "Documentation/Documentation/Windows.htm"
    End Function
    ''' <summary>
    ''' Writes the Windows namespace page: an intro naming the database, then one bullet per
    ''' sub-namespace (ComboBoxes, ListBoxes, CheckedListBoxes, DataGrids, Forms). Each bullet links
    ''' to its page under Windows_Objects and to help for its base class. The bullets are fixed
    ''' text; no tables or procedures are counted here.
    ''' </summary>
    Sub WindowsNamespaceOverview()

        Try
            ' The namespace name is looked up again in each bullet with the same key. Each
            ' sub-namespace name is that result plus a suffix; if the setting were "MyDb.Windows",
            ' the first bullet would read "MyDb.Windows.ComboBoxes".
            HTMLHeader(GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & " namespace", "Overview", "")
            Dim DatabaseProperName As String = GetProperName(Application.Database, True)
            Response.WriteLine("		<blockquote>")
            Response.WriteLine("			<div class=""MainBody"">")
            Response.WriteLine("				This namespace provides the <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemWindowsForms.htm"">System.Windows.Forms</a> based classes")
            ' The database name from Application.Database is inserted as is between bold brackets.
            Response.WriteLine("				to be used against your [<b>" & Application.Database & "</b>] database.<br>")
            Response.WriteLine("				<br>")
            Response.WriteLine("				This namespace contains the following sub-namespaces:<br>")
            Response.WriteLine("				<ul>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""Windows_Objects/WinComboBoxes.htm"">" & GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".ComboBoxes</a>: this namespace contains")
            ' For each control kind, GetURTHelp supplies the help link target and
            ' GetBaseClassPath, called with True, supplies the link text, both keyed by the same
            ' WindowsWebObject value.
            Response.WriteLine("						the <a href=""" & GetURTHelp(WindowsWebObject.WinComboBox) & """>" & GetBaseClassPath(WindowsWebObject.WinComboBox, True) & "</a>")
            Response.WriteLine("						based class for each of your database tables that has <b>one and only one</b> primary key and for each stored procedure known to retrieve one or more resultsets. Those classes are ""standard"" <b>Windows ComboBoxes</b>")
            Response.WriteLine("						classes that populate themselves with the corresponding table content or the resultset returned by the stored procedure. Only <span class=""FixedHighlight"">two lines of code</span> are required to use them.")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""Windows_Objects/WinListBoxes.htm"">" & GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".ListBoxes</a>: this namespace contains")
            Response.WriteLine("						the <a href=""" & GetURTHelp(WindowsWebObject.WinListBox) & """>" & GetBaseClassPath(WindowsWebObject.WinListBox, True) & "</a>")
            Response.WriteLine("						based class for each of your database tables that has <b>one and only one</b> primary key and for each stored procedure known to retrieve one or more resultsets. Those classes are ""standard"" <b>Windows ListBoxes</b>")
            Response.WriteLine("						classes that populate themselves with the corresponding table content or the resultset returned by the stored procedure. Only <span class=""FixedHighlight"">two lines of code</span> are required to use them.")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""Windows_Objects/WinCheckedListBoxes.htm"">" & GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".CheckedListBoxes</a>: this namespace contains")
            Response.WriteLine("						the <a href=""" & GetURTHelp(WindowsWebObject.WinListBox) & """>" & GetBaseClassPath(WindowsWebObject.WinCheckedListBox, True) & "</a>")
            Response.WriteLine("						based class for each of your database tables that has <b>one and only one</b> primary key and for each stored procedure known to retrieve one or more resultsets. Those classes are ""standard"" <b>Windows CheckedListBoxes</b>")
            Response.WriteLine("						classes that populate themselves with the corresponding table content or the resultset returned by the stored procedure. Only <span class=""FixedHighlight"">two lines of code</span> are required to use them.")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""Windows_Objects/WinDataGrids.htm"">" & GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".DataGrids</a>: this namespace contains")
            Response.WriteLine("						the <a href=""" & GetURTHelp(WindowsWebObject.WinDataGrid) & """>" & GetBaseClassPath(WindowsWebObject.WinDataGrid, True) & "</a>")
            Response.WriteLine("						based class for each of your database tables and for each stored procedure known to retrieve one or more resultsets. Those classes are ""standard"" <b>Windows DataGrids</b> classes that populate themselves with the")
            Response.WriteLine("						corresponding table content. Only <span class=""FixedHighlight"">two lines of code</span> are required to use them.")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<li>")
            Response.WriteLine("						<a href=""Windows_Objects/WinForms.htm"">" & GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName") & ".Forms</a>: this namespace contains")
            Response.WriteLine("						the <a href=""" & GetURTHelp(WindowsWebObject.WinForm) & """>" & GetBaseClassPath(WindowsWebObject.WinForm, True) & "</a>")
            ' The wording for Forms says "at least one" primary key, while the ComboBox, ListBox
            ' and CheckedListBox bullets say "one and only one". The text is static and is not
            ' derived from the tables.
            Response.WriteLine("						based class for each of your database tables that has <b>at least one </b> primary key. Those classes are ""standard"" <b>Windows Form</b>")
            Response.WriteLine("						classes that allow you to <b>Add</b> and <b>Update</b> records from the corresponding table.")
            Response.WriteLine("					</li>")
            Response.WriteLine("					<br>")
            Response.WriteLine("					<br>")
            Response.WriteLine("				</ul>")
            Response.WriteLine("			</div>")
            Response.WriteLine("		</blockquote>")

            HTMLFooter()
        Catch ex As Exception
            Response.WriteLine()
            Response.WriteLine("*************************")
            Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Response.WriteLine("*************************")
            Response.WriteLine(ex.Message)
            Response.WriteLine()
            Response.WriteLine("****************")
            Response.WriteLine(" FULL EXCEPTION")
            Response.WriteLine("****************")
            Response.WriteLine(ex.ToString)

            ' Same handling as the adapter page: show a dialog and continue in design mode,
            ' otherwise rethrow the caught exception object to the caller.
            If Source.DesignMode = True Then
                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw ex
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Relative output path of the form connection page, written with backslash separators rather
    ''' than the forward slashes used by WindowsNamespaceOverview_GetName.
    ''' </summary>
    Function WinForm_DBConnection_GetName() As String
        Return "Documentation\Documentation\Windows_Objects\Forms\WinForm_DBConnection.htm"
    End Function

End Class
