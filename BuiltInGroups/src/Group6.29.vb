' Writes three HTML documentation pages, one each for the web drop-down list, list box and
' repeater namespaces, and supplies functions that return the relative output paths for the list
' box, repeater and check box list pages. Each generator sub writes a header through HTMLHeader
' and an intro that links the base class help. It then writes two tables, one row per qualifying
' database table and one row per qualifying stored procedure, and closes with HTMLFooter. All
' three read Me.Application's Tables and StoredProcedures and write to Me.Response, so rows come
' out in collection order. On any exception each sub appends the exception text to the response,
' then either shows a message box in design mode or rethrows.
Imports Olymars.SqlDbScan
Imports Olymars.Executor
Imports BuiltInGroupsExtension
Imports BuiltInGroupsExtension.CommonClass

Partial Public Class Group6


    ''' <summary>
    ''' Writes the drop-down list namespace overview page into Me.Response. The body must fall
    ''' between HTMLHeader and HTMLFooter. If something fails part way through, the page is left
    ''' without its footer and is followed by the exception report instead.
    ''' </summary>
    Public Sub WebDropDownListsOverview()

        ' A single Try covers everything from the header to the footer. A failure in any helper
        ' call (naming, help lookup, procedure checks) ends the page at that point and jumps to
        ' the Catch below.
        Try

            ' The title is the configured web namespace name, read through GetNamespaceName with
            ' the key Olymars/WebNamespaceName, followed by the suffix. For a configured name
            ' MyApp.Web the title reads MyApp.Web.DropDownLists namespace. The ../ prefix is
            ' handed on to HTMLHeader unchanged.
            HTMLHeader(GetNamespaceName(Me.Application, Me.Source, "Olymars/WebNamespaceName") & ".DropDownLists namespace", "Overview", "../")
            Me.Response.WriteLine("		<div class=""MainTitle"">")
            Me.Response.WriteLine("			Overview")
            Me.Response.WriteLine("		</div>")
            Me.Response.WriteLine("		<blockquote>")
            Me.Response.WriteLine("			<div class=""MainBody"">")
            Me.Response.WriteLine("				This namespace contains")
            ' The intro links the base class name from GetBaseClassPath to the help page from
            ' GetURTHelp, both keyed by WindowsWebObject.WebDropDownList. The other two pages pass
            ' their own enum value in the same spot.
            Me.Response.WriteLine("				the <a href=""" & GetURTHelp(WindowsWebObject.WebDropDownList) & """>" & GetBaseClassPath(WindowsWebObject.WebDropDownList, True) & "</a>")
            Me.Response.WriteLine("				based class for each of your database tables that has <b>one and only one</b> primary key and for each stored procedure known to retrieve one or more resultsets.<br>")
            Me.Response.WriteLine("				<br>")
            Me.Response.WriteLine("				Those classes are ""standard"" <b>Web DropDownLists</b>")
            Me.Response.WriteLine("				classes that populate themselves with the corresponding table content or the resultset returned by the stored procedure. Only <span class=""FixedHighlight"">two lines of code</span> are required to use them.")
            Me.Response.WriteLine("			</div>")
            Me.Response.WriteLine("		</blockquote>")
            Me.Response.WriteLine("		<hr>")
            Me.Response.WriteLine("		<div class=""MainTitle"">")
            Me.Response.WriteLine("			Classes in this namespace")
            Me.Response.WriteLine("		</div>")
            Me.Response.WriteLine("		<blockquote>")
            Me.Response.WriteLine("			<table cellpadding=""7"" cellspacing=""0"" class=""MainBody"" border=""1"">")
            Me.Response.WriteLine("				<tr>")
            Me.Response.WriteLine("					<td>")
            Me.Response.WriteLine("						<b>" & "Class" & "</b>")
            Me.Response.WriteLine("					</td>")
            Me.Response.WriteLine("					<td>")
            Me.Response.WriteLine("						<b>" & "Related table" & "</b>")
            Me.Response.WriteLine("					</td>")
            Me.Response.WriteLine("				</tr>")

            Dim AtTable As Table
            For Each AtTable In Me.Application.Tables
                ' AndAlso short-circuits, so PrimaryKeys.Count is only read for tables that report
                ' a primary key. A table whose key spans two columns has Count 2 and gets no row,
                ' and so does a table with no key or one flagged MustBeIgnored.
                If AtTable.MustBeIgnored = False AndAlso AtTable.HasPrimaryKey = True AndAlso AtTable.PrimaryKeys.Count = 1 Then
                    Me.Response.WriteLine("				<tr>")
                    Me.Response.WriteLine("					<td>")
                    ' The file-name part comes from GetSqlObjectName with SqlObjectType.SpDisplay,
                    ' the same call the list box page makes. The drop-down and list box links for
                    ' a table therefore share one name part and differ only in folder and prefix.
                    Me.Response.WriteLine("						<a href=""DropDownLists/WebDropDownList_" & GetSqlObjectName(AtTable, SqlObjectType.SpDisplay, False) & ".htm"">" & GetWindowsWebStandardObjectName(Me.Application, Me.Source, AtTable, WindowsWebObject.WebDropDownList, False) & "</a>")
                    Me.Response.WriteLine("					</td>")
                    Me.Response.WriteLine("					<td>")
                    ' The related-table cell links to the table's own page using its raw Name.
                    ' This differs from the class link, whose file name part goes through
                    ' GetSqlObjectName.
                    Me.Response.WriteLine("						<a href=""../Tables/" & AtTable.Name & ".htm"">" & AtTable.Name & "</a>")
                    Me.Response.WriteLine("					</td>")
                    Me.Response.WriteLine("				</tr>")
                End If
            Next

            Me.Response.WriteLine("			</table>")
            Me.Response.WriteLine("			<br>")
            ' The second table lists stored procedures and uses the same two-column header layout
            ' as the table list above.
            Me.Response.WriteLine("			<table cellpadding=""7"" cellspacing=""0"" class=""MainBody"" border=""1"">")
            Me.Response.WriteLine("				<tr>")
            Me.Response.WriteLine("					<td>")
            Me.Response.WriteLine("						<b>" & "Class" & "</b>")
            Me.Response.WriteLine("					</td>")
            Me.Response.WriteLine("					<td>")
            Me.Response.WriteLine("						<b>" & "Related stored procedure" & "</b>")
            Me.Response.WriteLine("					</td>")
            Me.Response.WriteLine("				</tr>")

            ' AtRelatedTableType is declared once, outside the loop, and handed to
            ' FindRelatedTable for each procedure. The test below reads whatever value it holds
            ' after that call.
            Dim AtRelatedTableType As CommonClass.SqlObjectType
            Dim AtStoredProcedure As StoredProcedure
            For Each AtStoredProcedure In Me.Application.StoredProcedures
                ' This uses And rather than AndAlso, so IsStoredProcedureOK is evaluated for every
                ' procedure, including ones flagged MustBeIgnored. Only the combined result
                ' decides whether the procedure is considered further.
                If AtStoredProcedure.MustBeIgnored = False And IsStoredProcedureOK(Me.Application, Me.Source, AtStoredProcedure) = True Then
                    FindRelatedTable(Me.Application, AtStoredProcedure, AtRelatedTableType)
                    ' A procedure whose related-table type comes back as SpDisplay is left out of
                    ' this table. Any other type goes on to the resultset check.
                    If AtRelatedTableType <> SqlObjectType.SpDisplay Then
                        ' Only procedures that StoredProcedureReturnsResultset reports as
                        ' returning a resultset get a row. A procedure that passes every other
                        ' test but returns no resultset is skipped silently.
                        If StoredProcedureReturnsResultset(AtStoredProcedure) = True Then
                            Me.Response.WriteLine("				<tr>")
                            Me.Response.WriteLine("					<td>")
                            ' Procedure rows build the file name from the raw procedure Name, so a
                            ' procedure GetCustomers links to
                            ' DropDownLists/WebDropDownList_GetCustomers.htm. The display text
                            ' comes from GetWindowsWebCustomObjectName rather than the
                            ' standard-object variant used for tables.
                            Me.Response.WriteLine("						<a href=""DropDownLists/WebDropDownList_" & AtStoredProcedure.Name & ".htm"">" & GetWindowsWebCustomObjectName(Me.Application, Me.Source, AtStoredProcedure, WindowsWebObject.WebDropDownList, False) & "</a>")
                            Me.Response.WriteLine("					</td>")
                            Me.Response.WriteLine("					<td>")
                            Me.Response.WriteLine("						<a href=""../Stored_Procedures/" & AtStoredProcedure.Name & ".htm"">" & AtStoredProcedure.Name & "</a>")
                            Me.Response.WriteLine("					</td>")
                            Me.Response.WriteLine("				</tr>")
                        End If
                    End If
                End If
            Next

            Me.Response.WriteLine("			</table>")

            Me.Response.WriteLine("		</blockquote>")
            ' HTMLFooter is reached only when every row was written without an exception.
            HTMLFooter()

        Catch Exception As System.Exception

            ' The exception report is appended after whatever HTML was already written, so the
            ' output holds the partial page followed by this plain-text report.
            Me.Response.WriteLine()
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(Exception.Message)
            Me.Response.WriteLine()
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(" FULL EXCEPTION")
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(Exception.ToString())

            ' In design mode the full exception goes to a message box and the sub returns
            ' normally. Otherwise the same exception object is rethrown to the caller after the
            ' report has been written.
            If (Me.Source.DesignMode = True) Then
                MessageBox.Show(Exception.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw Exception
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Returns the output path of the list box overview page. The relative links that
    ''' WebListBoxesOverview writes resolve against this location.
    ''' </summary>
    Public Function WebListBoxesOverview_GetName() As String
        Return "Documentation/Documentation/Web_Objects/WebListBoxes.htm"
    End Function

    ''' <summary>
    ''' Writes the list box namespace overview page. The structure, filters and error handling match
    ''' the drop-down page, with WebListBox in place of WebDropDownList and ListBoxes as the link
    ''' folder.
    ''' </summary>
    Public Sub WebListBoxesOverview()

        Try

            ' The title comes from the same namespace key as the other pages, with the suffix
            ' .ListBoxes namespace.
            HTMLHeader(GetNamespaceName(Me.Application, Me.Source, "Olymars/WebNamespaceName") & ".ListBoxes namespace", "Overview", "../")
            Me.Response.WriteLine("		<div class=""MainTitle"">")
            Me.Response.WriteLine("			Overview")
            Me.Response.WriteLine("		</div>")
            Me.Response.WriteLine("		<blockquote>")
            Me.Response.WriteLine("			<div class=""MainBody"">")
            Me.Response.WriteLine("				This namespace contains")
            Me.Response.WriteLine("				the <a href=""" & GetURTHelp(WindowsWebObject.WebListBox) & """>" & GetBaseClassPath(WindowsWebObject.WebListBox, True) & "</a>")
            Me.Response.WriteLine("				based class for each of your database tables that has <b>one and only one</b> primary key and for each stored procedure known to retrieve one or more resultsets.<br>")
            Me.Response.WriteLine("				<br>")
            Me.Response.WriteLine("				Those classes are ""standard"" <b>Web ListBox</b>")
            Me.Response.WriteLine("				classes that populate themselves with the corresponding table content or the resultset returned by the stored procedure. Only <span class=""FixedHighlight"">two lines of code</span> are required to use them.")
            Me.Response.WriteLine("			</div>")
            Me.Response.WriteLine("		</blockquote>")
            Me.Response.WriteLine("		<hr>")
            Me.Response.WriteLine("		<div class=""MainTitle"">")
            Me.Response.WriteLine("			Classes in this namespace")
            Me.Response.WriteLine("		</div>")
            Me.Response.WriteLine("		<blockquote>")
            Me.Response.WriteLine("			<table cellpadding=""7"" cellspacing=""0"" class=""MainBody"" border=""1"">")
            Me.Response.WriteLine("				<tr>")
            Me.Response.WriteLine("					<td>")
            Me.Response.WriteLine("						<b>" & "Class" & "</b>")
            Me.Response.WriteLine("					</td>")
            Me.Response.WriteLine("					<td>")
            Me.Response.WriteLine("						<b>" & "Related table" & "</b>")
            Me.Response.WriteLine("					</td>")
            Me.Response.WriteLine("				</tr>")

            Dim AtTable As Table
            For Each AtTable In Me.Application.Tables
                ' This is the same single-column primary key filter as on the drop-down page, so
                ' both pages list exactly the same tables.
                If AtTable.MustBeIgnored = False AndAlso AtTable.HasPrimaryKey = True AndAlso AtTable.PrimaryKeys.Count = 1 Then
                    Me.Response.WriteLine("				<tr>")
                    Me.Response.WriteLine("					<td>")
                    Me.Response.WriteLine("						<a href=""ListBoxes/WebListBox_" & GetSqlObjectName(AtTable, SqlObjectType.SpDisplay, False) & ".htm"">" & GetWindowsWebStandardObjectName(Me.Application, Me.Source, AtTable, WindowsWebObject.WebListBox, False) & "</a>")
                    Me.Response.WriteLine("					</td>")
                    Me.Response.WriteLine("					<td>")
                    ' The page lives at Documentation/Documentation/Web_Objects/WebListBoxes.htm.
                    ' A table named Orders therefore links to
                    ' Documentation/Documentation/Tables/Orders.htm, and class links resolve to
                    ' the ListBoxes subfolder beside this page.
                    Me.Response.WriteLine("						<a href=""../Tables/" & AtTable.Name & ".htm"">" & AtTable.Name & "</a>")
                    Me.Response.WriteLine("					</td>")
                    Me.Response.WriteLine("				</tr>")
                End If
            Next

            Me.Response.WriteLine("			</table>")
            Me.Response.WriteLine("			<br>")
            Me.Response.WriteLine("			<table cellpadding=""7"" cellspacing=""0"" class=""MainBody"" border=""1"">")
            Me.Response.WriteLine("				<tr>")
            Me.Response.WriteLine("					<td>")
            Me.Response.WriteLine("						<b>" & "Class" & "</b>")
            Me.Response.WriteLine("					</td>")
            Me.Response.WriteLine("					<td>")
            Me.Response.WriteLine("						<b>" & "Related stored procedure" & "</b>")
            Me.Response.WriteLine("					</td>")
            Me.Response.WriteLine("				</tr>")

            Dim AtRelatedTableType As CommonClass.SqlObjectType
            Dim AtStoredProcedure As StoredProcedure
            For Each AtStoredProcedure In Me.Application.StoredProcedures
                ' As on the drop-down page, And evaluates IsStoredProcedureOK for ignored
                ' procedures too.
                If AtStoredProcedure.MustBeIgnored = False And IsStoredProcedureOK(Me.Application, Me.Source, AtStoredProcedure) = True Then
                    FindRelatedTable(Me.Application, AtStoredProcedure, AtRelatedTableType)
                    ' Only the SpDisplay type is excluded here. A procedure whose related type is
                    ' SpSelect still gets a list box row, but the repeater page's wider test gives
                    ' it no repeater row.
                    If AtRelatedTableType <> SqlObjectType.SpDisplay Then
                        If StoredProcedureReturnsResultset(AtStoredProcedure) = True Then
                            Me.Response.WriteLine("				<tr>")
                            Me.Response.WriteLine("					<td>")
                            ' The procedure file name is the raw procedure Name under the
                            ' ListBoxes folder, e.g. ListBoxes/WebListBox_GetCustomers.htm.
                            Me.Response.WriteLine("						<a href=""ListBoxes/WebListBox_" & AtStoredProcedure.Name & ".htm"">" & GetWindowsWebCustomObjectName(Me.Application, Me.Source, AtStoredProcedure, WindowsWebObject.WebListBox, False) & "</a>")
                            Me.Response.WriteLine("					</td>")
                            Me.Response.WriteLine("					<td>")
                            Me.Response.WriteLine("						<a href=""../Stored_Procedures/" & AtStoredProcedure.Name & ".htm"">" & AtStoredProcedure.Name & "</a>")
                            Me.Response.WriteLine("					</td>")
                            Me.Response.WriteLine("				</tr>")
                        End If
                    End If
                End If
            Next

            Me.Response.WriteLine("			</table>")

            Me.Response.WriteLine("		</blockquote>")
            ' The footer is written only after both tables have completed.
            HTMLFooter()

        Catch Exception As System.Exception

            ' As on the drop-down page, the report follows whatever part of the page was already
            ' written.
            Me.Response.WriteLine()
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(Exception.Message)
            Me.Response.WriteLine()
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(" FULL EXCEPTION")
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(Exception.ToString())

            ' In design mode the error is shown and swallowed. Outside design mode it propagates
            ' to the caller.
            If (Me.Source.DesignMode = True) Then
                MessageBox.Show(Exception.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw Exception
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Returns the repeater overview page's output path, which sits in the same Web_Objects folder
    ''' as the list box page.
    ''' </summary>
    Public Function WebRepeatersOverview_GetName() As String
        Return "Documentation/Documentation/Web_Objects/WebRepeaters.htm"
    End Function

    ''' <summary>
    ''' Same layout as the list box page, but for repeaters. The table rows use
    ''' SqlObjectType.SpSelect for the file-name part, and the procedure rows follow a stricter
    ''' exclusion rule.
    ''' </summary>
    Public Sub WebRepeatersOverview()

        ' The same single Try and Catch pattern applies: any failure stops the page and skips
        ' HTMLFooter.
        Try

            ' The title suffix is .Repeaters namespace, built from the same namespace key.
            HTMLHeader(GetNamespaceName(Me.Application, Me.Source, "Olymars/WebNamespaceName") & ".Repeaters namespace", "Overview", "../")
            Me.Response.WriteLine("		<div class=""MainTitle"">")
            Me.Response.WriteLine("			Overview")
            Me.Response.WriteLine("		</div>")
            Me.Response.WriteLine("		<blockquote>")
            Me.Response.WriteLine("			<div class=""MainBody"">")
            Me.Response.WriteLine("				This namespace contains")
            ' The help link and base class name are keyed by WindowsWebObject.WebRepeater.
            Me.Response.WriteLine("				the <a href=""" & GetURTHelp(WindowsWebObject.WebRepeater) & """>" & GetBaseClassPath(WindowsWebObject.WebRepeater, True) & "</a>")
            Me.Response.WriteLine("				based class for each of your database tables and for each stored procedure known to retrieve one or more resultsets.<br>")
            Me.Response.WriteLine("				<br>")
            Me.Response.WriteLine("				Those classes are ""standard"" <b>Web Repeater</b>")
            Me.Response.WriteLine("				classes that populate themselves with the corresponding table content or the resultset returned by the stored procedure. Only <span class=""FixedHighlight"">two lines of code</span> are required to use them.")
            Me.Response.WriteLine("			</div>")
            Me.Response.WriteLine("		</blockquote>")
            Me.Response.WriteLine("		<hr>")
            Me.Response.WriteLine("		<div class=""MainTitle"">")
            Me.Response.WriteLine("			Classes in this namespace")
            Me.Response.WriteLine("		</div>")
            Me.Response.WriteLine("		<blockquote>")
            Me.Response.WriteLine("			<table cellpadding=""7"" cellspacing=""0"" class=""MainBody"" border=""1"">")
            Me.Response.WriteLine("				<tr>")
            Me.Response.WriteLine("					<td>")
            Me.Response.WriteLine("						<b>" & "Class" & "</b>")
            Me.Response.WriteLine("					</td>")
            Me.Response.WriteLine("					<td>")
            Me.Response.WriteLine("						<b>" & "Related table" & "</b>")
            Me.Response.WriteLine("					</td>")
            Me.Response.WriteLine("				</tr>")

            Dim AtTable As Table
            For Each AtTable In Me.Application.Tables
                ' The table filter is the same single-column primary key test as on the other two
                ' pages. A table with a composite or missing key gets no row here either.
                If AtTable.MustBeIgnored = False AndAlso AtTable.HasPrimaryKey = True AndAlso AtTable.PrimaryKeys.Count = 1 Then
                    Me.Response.WriteLine("				<tr>")
                    Me.Response.WriteLine("					<td>")
                    ' Unlike the drop-down and list box pages, the name part here is taken with
                    ' SqlObjectType.SpSelect.
                    Me.Response.WriteLine("						<a href=""Repeaters/WebRepeater_" & GetSqlObjectName(AtTable, SqlObjectType.SpSelect, False) & ".htm"">" & GetWindowsWebStandardObjectName(Me.Application, Me.Source, AtTable, WindowsWebObject.WebRepeater, False) & "</a>")
                    Me.Response.WriteLine("					</td>")
                    Me.Response.WriteLine("					<td>")
                    Me.Response.WriteLine("						<a href=""../Tables/" & AtTable.Name & ".htm"">" & AtTable.Name & "</a>")
                    Me.Response.WriteLine("					</td>")
                    Me.Response.WriteLine("				</tr>")
                End If
            Next

            Me.Response.WriteLine("			</table>")
            Me.Response.WriteLine("			<br>")
            Me.Response.WriteLine("			<table cellpadding=""7"" cellspacing=""0"" class=""MainBody"" border=""1"">")
            Me.Response.WriteLine("				<tr>")
            Me.Response.WriteLine("					<td>")
            Me.Response.WriteLine("						<b>" & "Class" & "</b>")
            Me.Response.WriteLine("					</td>")
            Me.Response.WriteLine("					<td>")
            Me.Response.WriteLine("						<b>" & "Related stored procedure" & "</b>")
            Me.Response.WriteLine("					</td>")
            Me.Response.WriteLine("				</tr>")

            ' This value is again handed to FindRelatedTable for each procedure, and the exclusion
            ' test reads it afterwards.
            Dim AtRelatedTableType As CommonClass.SqlObjectType
            Dim AtStoredProcedure As StoredProcedure
            For Each AtStoredProcedure In Me.Application.StoredProcedures
                ' And is used here too, so IsStoredProcedureOK runs for every procedure in the
                ' collection.
                If AtStoredProcedure.MustBeIgnored = False And IsStoredProcedureOK(Me.Application, Me.Source, AtStoredProcedure) = True Then
                    FindRelatedTable(Me.Application, AtStoredProcedure, AtRelatedTableType)
                    ' Both SpSelect and SpDisplay are excluded. A procedure related as SpSelect
                    ' appears in the drop-down and list box procedure tables but not here. And
                    ' between two plain comparisons has no side effects, so it behaves like
                    ' AndAlso.
                    If AtRelatedTableType <> SqlObjectType.SpSelect And AtRelatedTableType <> SqlObjectType.SpDisplay Then
                        ' Only procedures reported as returning a resultset get a repeater row.
                        If StoredProcedureReturnsResultset(AtStoredProcedure) = True Then
                            Me.Response.WriteLine("				<tr>")
                            Me.Response.WriteLine("					<td>")
                            ' The procedure file name is the raw procedure Name under the
                            ' Repeaters folder. The display text comes from
                            ' GetWindowsWebCustomObjectName with WebRepeater.
                            Me.Response.WriteLine("						<a href=""Repeaters/WebRepeater_" & AtStoredProcedure.Name & ".htm"">" & GetWindowsWebCustomObjectName(Me.Application, Me.Source, AtStoredProcedure, WindowsWebObject.WebRepeater, False) & "</a>")
                            Me.Response.WriteLine("					</td>")
                            Me.Response.WriteLine("					<td>")
                            Me.Response.WriteLine("						<a href=""../Stored_Procedures/" & AtStoredProcedure.Name & ".htm"">" & AtStoredProcedure.Name & "</a>")
                            Me.Response.WriteLine("					</td>")
                            Me.Response.WriteLine("				</tr>")
                        End If
                    End If
                End If
            Next

            Me.Response.WriteLine("			</table>")

            Me.Response.WriteLine("		</blockquote>")
            ' The footer closes the page only when no exception occurred.
            HTMLFooter()

        Catch Exception As System.Exception

            ' The exception report is appended after the partial repeater page.
            Me.Response.WriteLine()
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(Exception.Message)
            Me.Response.WriteLine()
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(" FULL EXCEPTION")
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(Exception.ToString())

            ' Design mode shows the error in a message box and returns. Otherwise the exception is
            ' rethrown after being reported.
            If (Me.Source.DesignMode = True) Then
                MessageBox.Show(Exception.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw Exception
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Returns the check box list overview page's output path, which sits in the same Web_Objects
    ''' folder as the list box and repeater pages.
    ''' </summary>
    Public Function WebCheckBoxListsOverview_GetName() As String
        Return "Documentation/Documentation/Web_Objects/WebCheckBoxLists.htm"
    End Function

End Class
