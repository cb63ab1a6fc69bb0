' Writes HTML documentation pages for the Windows ComboBox, ListBox and CheckedListBox namespaces,
' and supplies output paths for those pages and for a DataGrids page. Each generator sub follows
' the same steps: HTMLHeader, an intro that links the control's base class, a table of qualifying
' database tables, a table of qualifying stored procedures, then HTMLFooter, with every line
' written to Response. Tables and procedures come from Application, and helper calls on
' BuiltInGroupsExtension.CommonClass take Application and Source for naming and filtering. On any
' exception the sub writes the error into the output, then shows a message box in design mode or
' rethrows otherwise.
Imports System
Imports System.Windows.Forms
Imports Olymars.Executor

Partial Public Class Group6
#Region "Windows namespaces' overviews"
#Region "Standard ComboBoxes namespace's overview"
	''' <summary>
	''' Output path of the page written by WindowsComboBoxesOverview. The page sits in
	''' Windows_Objects, so the "../" prefix used in its links resolves against
	''' Documentation/Documentation.
	''' </summary>
	Function WindowsComboBoxesOverview_GetName() As String
		return "Documentation/Documentation/Windows_Objects/WinComboBoxes.htm"
	End Function
	''' <summary>
	''' Builds the ComboBoxes overview page. The table loop and the procedure loop each add one row
	''' per qualifying object, so either table can end up with only its header row.
	''' </summary>
	Sub WindowsComboBoxesOverview()
		Dim Table As Olymars.SqlDbScan.Table
		Dim StoredProcedure As Olymars.SqlDbScan.StoredProcedure
		' Declared once outside the procedure loop, so it is not reset between procedures; each
		' iteration relies on FindRelatedTable for its value.
		Dim StoredProcedureRelatedTableType As BuiltInGroupsExtension.CommonClass.SqlObjectType
		Try
			' The title is the configured Windows namespace name (read under the
			' "Olymars/WindowsNamespaceName" key) plus ".ComboBoxes namespace". "../" is the
			' relative prefix for this page's folder depth.
			HTMLHeader(BuiltInGroupsExtension.CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName")  & ".ComboBoxes namespace", "Overview", "../")
			Response.WriteLine("		<div class=""MainTitle"">")
			Response.WriteLine("			Overview")
			Response.WriteLine("		</div>")
			Response.WriteLine("		<blockquote>")
			Response.WriteLine("			<div class=""MainBody"">")
			Response.WriteLine("				This namespace contains")
			' The href comes from GetURTHelp and the link text from GetBaseClassPath, both for
			' WinComboBox, so the intro names the control's base class.
			Response.WriteLine("				the <a href=""" & BuiltInGroupsExtension.CommonClass.GetURTHelp(BuiltInGroupsExtension.CommonClass.WindowsWebObject.WinComboBox) & """>" & BuiltInGroupsExtension.CommonClass.GetBaseClassPath(BuiltInGroupsExtension.CommonClass.WindowsWebObject.WinComboBox, True) & "</a>")
			Response.WriteLine("				based class for each of your database tables that has <b>one and only one</b> primary key and for each stored procedure known to retrieve one or more resultsets.<br>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				Those classes are ""standard"" <b>Windows ComboBoxes</b>")
			Response.WriteLine("				classes that populate themselves with the corresponding table content or the resultset returned by the stored procedure. Only <span class=""FixedHighlight"">two lines of code</span> are required to use them.")
			Response.WriteLine("			</div>")
			Response.WriteLine("		</blockquote>")
			Response.WriteLine("		<hr>")
			Response.WriteLine("		<div class=""MainTitle"">")
			Response.WriteLine("			Classes in this namespace")
			Response.WriteLine("		</div>")
			Response.WriteLine("		<blockquote>")
			' First table: one row per eligible database table, with the class link on the left
			' and the table's own page on the right.
			Response.WriteLine("			<table cellpadding=""7"" cellspacing=""0"" class=""MainBody"" border=""1"">")
			Response.WriteLine("				<tr>")
			Response.WriteLine("					<td>")
			Response.WriteLine("						<b>Class</b>")
			Response.WriteLine("					</td>")
			Response.WriteLine("					<td>")
			Response.WriteLine("						<b>Related table</b>")
			Response.WriteLine("					</td>")
			Response.WriteLine("				</tr>")
			For Each Table In Application.Tables
				' Keeps tables that are not ignored and have exactly one primary key column. For
				' example, a table keyed on two columns has PrimaryKeys.Count = 2 and gets no row.
				' AndAlso stops at the first false test, so PrimaryKeys is only read when
				' HasPrimaryKey is true.
				If Not Table.MustBeIgnored AndAlso Table.HasPrimaryKey AndAlso Table.PrimaryKeys.Count = 1 Then
					Response.WriteLine("				<tr>")
					Response.WriteLine("					<td>")
					' The class page's file name uses the table's SpDisplay-kind SQL object name,
					' not the table name, after the "WinComboBox_" prefix. The visible text is the
					' standard object name from GetWindowsWebStandardObjectName.
					Response.WriteLine("						<a href=""ComboBoxes/WinComboBox_" & BuiltInGroupsExtension.CommonClass.GetSqlObjectName(Table, BuiltInGroupsExtension.CommonClass.SqlObjectType.SpDisplay, False) & ".htm"">" & BuiltInGroupsExtension.CommonClass.GetWindowsWebStandardObjectName(Application, Source, Table, BuiltInGroupsExtension.CommonClass.WindowsWebObject.WinComboBox, False) & "</a>")
					Response.WriteLine("					</td>")
					Response.WriteLine("					<td>")
					' Resolved from Windows_Objects, this goes to
					' Documentation/Documentation/Tables/<name>.htm, the table's own documentation
					' page.
					Response.WriteLine("						<a href=""../Tables/" & Table.Name & ".htm"">" & Table.Name & "</a>")
					Response.WriteLine("					</td>")
					Response.WriteLine("				</tr>")
				End If
			Next
			Response.WriteLine("			</table>")
			Response.WriteLine("			<br>")
			' Second table: classes generated from stored procedures that return resultsets.
			Response.WriteLine("			<table cellpadding=""7"" cellspacing=""0"" class=""MainBody"" border=""1"">")
			Response.WriteLine("				<tr>")
			Response.WriteLine("					<td>")
			Response.WriteLine("						<b>Class</b>")
			Response.WriteLine("					</td>")
			Response.WriteLine("					<td>")
			Response.WriteLine("						<b>Related stored procedure</b>")
			Response.WriteLine("					</td>")
			Response.WriteLine("				</tr>")
			For Each StoredProcedure In Application.StoredProcedures
				' This is a plain And, not AndAlso, so IsStoredProcedureOK is evaluated for every
				' procedure, ignored ones included. It must return True for the row to be written.
				If Not StoredProcedure.MustBeIgnored And BuiltInGroupsExtension.CommonClass.IsStoredProcedureOK(Application, Source, StoredProcedure) Then
					' The StoredProcedureRelatedTableType variable passed here is the one tested
					' on the next line.
					BuiltInGroupsExtension.CommonClass.FindRelatedTable(Application, StoredProcedure, StoredProcedureRelatedTableType)
					' Procedures whose related type is SpDisplay are left out of this table. So
					' are procedures that StoredProcedureReturnsResultset reports as returning no
					' resultset.
					If StoredProcedureRelatedTableType <> BuiltInGroupsExtension.CommonClass.SqlObjectType.SpDisplay AndAlso BuiltInGroupsExtension.CommonClass.StoredProcedureReturnsResultset(StoredProcedure) Then
						Response.WriteLine("				<tr>")
						Response.WriteLine("					<td>")
						' Procedure rows build the page name from the procedure's own name. Table
						' rows instead use the SpDisplay object name, and their text comes from
						' GetWindowsWebCustomObjectName rather than the standard-name helper.
						Response.WriteLine("						<a href=""ComboBoxes/WinComboBox_" & StoredProcedure.Name & ".htm"">" & BuiltInGroupsExtension.CommonClass.GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, BuiltInGroupsExtension.CommonClass.WindowsWebObject.WinComboBox, False) & "</a>")
						Response.WriteLine("					</td>")
						Response.WriteLine("					<td>")
						Response.WriteLine("						<a href=""../Stored_Procedures/" & StoredProcedure.Name & ".htm"">" & StoredProcedure.Name & "</a>")
						Response.WriteLine("					</td>")
						Response.WriteLine("				</tr>")
					End If
				End If
			Next
			Response.WriteLine("			</table>")
			Response.WriteLine("		</blockquote>")
			' Reached only when both loops finish. An exception skips the footer, so the page ends
			' with the error text instead.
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
			' In design mode the error is shown in a dialog and swallowed, so the caller carries
			' on. Otherwise it propagates.
			If Source.DesignMode Then
				MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Else
				' "Throw ex" restarts the exception's stack trace here. The original trace
				' survives only in the text already written above.
				Throw ex
			End If
		End Try
	End Sub
#End Region
#Region "Standard ListBoxes namespace's overview"
	''' <summary>
	''' Output path for the ListBoxes page, in the same Windows_Objects folder, so the same "../"
	''' links apply.
	''' </summary>
	Function WindowsListBoxesOverview_GetName() As String
		return "Documentation/Documentation/Windows_Objects/WinListBoxes.htm"
	End Function
	''' <summary>
	''' Same layout and filters as WindowsComboBoxesOverview. Only the object kind (WinListBox), the
	''' title suffix, the "ListBoxes/WinListBox_" link prefix and the intro wording differ.
	''' </summary>
	Sub WindowsListBoxesOverview()
		Dim Table As Olymars.SqlDbScan.Table
		Dim StoredProcedure As Olymars.SqlDbScan.StoredProcedure
		Dim StoredProcedureRelatedTableType As BuiltInGroupsExtension.CommonClass.SqlObjectType
		Try
			HTMLHeader(BuiltInGroupsExtension.CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName")  & ".ListBoxes namespace", "Overview", "../")
			Response.WriteLine("		<div class=""MainTitle"">")
			Response.WriteLine("			Overview")
			Response.WriteLine("		</div>")
			Response.WriteLine("		<blockquote>")
			Response.WriteLine("			<div class=""MainBody"">")
			Response.WriteLine("				This namespace contains")
			Response.WriteLine("				the <a href=""" & BuiltInGroupsExtension.CommonClass.GetURTHelp(BuiltInGroupsExtension.CommonClass.WindowsWebObject.WinListBox) & """>" & BuiltInGroupsExtension.CommonClass.GetBaseClassPath(BuiltInGroupsExtension.CommonClass.WindowsWebObject.WinListBox, True) & "</a>")
			Response.WriteLine("				based class for each of your database tables that has <b>one and only one</b> primary key and for each stored procedure known to retrieve one or more resultsets.<br>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				Those classes are ""standard"" <b>Windows ListBoxes</b>")
			Response.WriteLine("				classes that populate themselves with the corresponding table content or the resultset returned by the stored procedure. Only <span class=""FixedHighlight"">two lines of code</span> are required to use them.")
			Response.WriteLine("			</div>")
			Response.WriteLine("		</blockquote>")
			Response.WriteLine("		<hr>")
			Response.WriteLine("		<div class=""MainTitle"">")
			Response.WriteLine("			Classes in this namespace")
			Response.WriteLine("		</div>")
			Response.WriteLine("		<blockquote>")
			Response.WriteLine("			<table cellpadding=""7"" cellspacing=""0"" class=""MainBody"" border=""1"">")
			Response.WriteLine("				<tr>")
			Response.WriteLine("					<td>")
			Response.WriteLine("						<b>Class</b>")
			Response.WriteLine("					</td>")
			Response.WriteLine("					<td>")
			Response.WriteLine("						<b>Related table</b>")
			Response.WriteLine("					</td>")
			Response.WriteLine("				</tr>")
			For Each Table In Application.Tables
				' The same single-primary-key rule as the ComboBoxes page, so both pages list the
				' same tables.
				If Not Table.MustBeIgnored AndAlso Table.HasPrimaryKey AndAlso Table.PrimaryKeys.Count = 1 Then
					Response.WriteLine("				<tr>")
					Response.WriteLine("					<td>")
					' The class link follows the pattern ListBoxes/WinListBox_<SpDisplay object
					' name>.htm.
					Response.WriteLine("						<a href=""ListBoxes/WinListBox_" & BuiltInGroupsExtension.CommonClass.GetSqlObjectName(Table, BuiltInGroupsExtension.CommonClass.SqlObjectType.SpDisplay, False) & ".htm"">" & BuiltInGroupsExtension.CommonClass.GetWindowsWebStandardObjectName(Application, Source, Table, BuiltInGroupsExtension.CommonClass.WindowsWebObject.WinListBox, False) & "</a>")
					Response.WriteLine("					</td>")
					Response.WriteLine("					<td>")
					Response.WriteLine("						<a href=""../Tables/" & Table.Name & ".htm"">" & Table.Name & "</a>")
					Response.WriteLine("					</td>")
					Response.WriteLine("				</tr>")
				End If
			Next
			Response.WriteLine("			</table>")
			Response.WriteLine("			<br>")
			Response.WriteLine("			<table cellpadding=""7"" cellspacing=""0"" class=""MainBody"" border=""1"">")
			Response.WriteLine("				<tr>")
			Response.WriteLine("					<td>")
			Response.WriteLine("						<b>Class</b>")
			Response.WriteLine("					</td>")
			Response.WriteLine("					<td>")
			Response.WriteLine("						<b>Related stored procedure</b>")
			Response.WriteLine("					</td>")
			Response.WriteLine("				</tr>")
			For Each StoredProcedure In Application.StoredProcedures
				' Also uses a non-short-circuit And, so the OK check runs even for ignored
				' procedures.
				If Not StoredProcedure.MustBeIgnored And BuiltInGroupsExtension.CommonClass.IsStoredProcedureOK(Application, Source, StoredProcedure) Then
					BuiltInGroupsExtension.CommonClass.FindRelatedTable(Application, StoredProcedure, StoredProcedureRelatedTableType)
					' The same SpDisplay exclusion and resultset test as the ComboBoxes page, so
					' both list the same procedures.
					If StoredProcedureRelatedTableType <> BuiltInGroupsExtension.CommonClass.SqlObjectType.SpDisplay AndAlso BuiltInGroupsExtension.CommonClass.StoredProcedureReturnsResultset(StoredProcedure) Then
						Response.WriteLine("				<tr>")
						Response.WriteLine("					<td>")
						Response.WriteLine("						<a href=""ListBoxes/WinListBox_" & StoredProcedure.Name & ".htm"">" & BuiltInGroupsExtension.CommonClass.GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, BuiltInGroupsExtension.CommonClass.WindowsWebObject.WinListBox, False) & "</a>")
						Response.WriteLine("					</td>")
						Response.WriteLine("					<td>")
						Response.WriteLine("						<a href=""../Stored_Procedures/" & StoredProcedure.Name & ".htm"">" & StoredProcedure.Name & "</a>")
						Response.WriteLine("					</td>")
						Response.WriteLine("				</tr>")
					End If
				End If
			Next
			Response.WriteLine("			</table>")
			Response.WriteLine("		</blockquote>")
			' Skipped when an exception is caught, as on the other pages.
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
			' Design mode shows the error and returns. Otherwise it is rethrown.
			If Source.DesignMode Then
				MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Else
				Throw ex
			End If
		End Try
	End Sub
#End Region
#Region "Standard CheckedListBoxes namespace's overview"
	''' <summary>
	''' Output path for the CheckedListBoxes page, also in Windows_Objects.
	''' </summary>
	Function WindowsCheckedListBoxesOverview_GetName() As String
		return "Documentation/Documentation/Windows_Objects/WinCheckedListBoxes.htm"
	End Function
	''' <summary>
	''' Same structure again, for WinCheckedListBox, with links under
	''' "CheckedListBoxes/WinCheckedListBox_". A change to the filtering rules has to be made in all
	''' three subs to keep the pages consistent.
	''' </summary>
	Sub WindowsCheckedListBoxesOverview()
		Dim Table As Olymars.SqlDbScan.Table
		Dim StoredProcedure As Olymars.SqlDbScan.StoredProcedure
		Dim StoredProcedureRelatedTableType As BuiltInGroupsExtension.CommonClass.SqlObjectType
		Try
			HTMLHeader(BuiltInGroupsExtension.CommonClass.GetNamespaceName(Application, Source, "Olymars/WindowsNamespaceName")  & ".CheckedListBoxes namespace", "Overview", "../")
			Response.WriteLine("		<div class=""MainTitle"">")
			Response.WriteLine("			Overview")
			Response.WriteLine("		</div>")
			Response.WriteLine("		<blockquote>")
			Response.WriteLine("			<div class=""MainBody"">")
			Response.WriteLine("				This namespace contains")
			Response.WriteLine("				the <a href=""" & BuiltInGroupsExtension.CommonClass.GetURTHelp(BuiltInGroupsExtension.CommonClass.WindowsWebObject.WinCheckedListBox) & """>" & BuiltInGroupsExtension.CommonClass.GetBaseClassPath(BuiltInGroupsExtension.CommonClass.WindowsWebObject.WinCheckedListBox, True) & "</a>")
			Response.WriteLine("				based class for each of your database tables that has <b>one and only one</b> primary key and for each stored procedure known to retrieve one or more resultsets.<br>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				Those classes are ""standard"" <b>Windows CheckedListBoxes</b>")
			Response.WriteLine("				classes that populate themselves with the corresponding table content or the resultset returned by the stored procedure. Only <span class=""FixedHighlight"">two lines of code</span> are required to use them.")
			Response.WriteLine("			</div>")
			Response.WriteLine("		</blockquote>")
			Response.WriteLine("		<hr>")
			Response.WriteLine("		<div class=""MainTitle"">")
			Response.WriteLine("			Classes in this namespace")
			Response.WriteLine("		</div>")
			Response.WriteLine("		<blockquote>")
			Response.WriteLine("			<table cellpadding=""7"" cellspacing=""0"" class=""MainBody"" border=""1"">")
			Response.WriteLine("				<tr>")
			Response.WriteLine("					<td>")
			Response.WriteLine("						<b>Class</b>")
			Response.WriteLine("					</td>")
			Response.WriteLine("					<td>")
			Response.WriteLine("						<b>Related table</b>")
			Response.WriteLine("					</td>")
			Response.WriteLine("				</tr>")
			For Each Table In Application.Tables
				' A table with no primary key fails HasPrimaryKey and is skipped before
				' PrimaryKeys is read.
				If Not Table.MustBeIgnored AndAlso Table.HasPrimaryKey AndAlso Table.PrimaryKeys.Count = 1 Then
					Response.WriteLine("				<tr>")
					Response.WriteLine("					<td>")
					Response.WriteLine("						<a href=""CheckedListBoxes/WinCheckedListBox_" & BuiltInGroupsExtension.CommonClass.GetSqlObjectName(Table, BuiltInGroupsExtension.CommonClass.SqlObjectType.SpDisplay, False) & ".htm"">" & BuiltInGroupsExtension.CommonClass.GetWindowsWebStandardObjectName(Application, Source, Table, BuiltInGroupsExtension.CommonClass.WindowsWebObject.WinCheckedListBox, False) & "</a>")
					Response.WriteLine("					</td>")
					Response.WriteLine("					<td>")
					Response.WriteLine("						<a href=""../Tables/" & Table.Name & ".htm"">" & Table.Name & "</a>")
					Response.WriteLine("					</td>")
					Response.WriteLine("				</tr>")
				End If
			Next
			Response.WriteLine("			</table>")
			Response.WriteLine("			<br>")
			Response.WriteLine("			<table cellpadding=""7"" cellspacing=""0"" class=""MainBody"" border=""1"">")
			Response.WriteLine("				<tr>")
			Response.WriteLine("					<td>")
			Response.WriteLine("						<b>Class</b>")
			Response.WriteLine("					</td>")
			Response.WriteLine("					<td>")
			Response.WriteLine("						<b>Related stored procedure</b>")
			Response.WriteLine("					</td>")
			Response.WriteLine("				</tr>")
			For Each StoredProcedure In Application.StoredProcedures
				' The non-short-circuit And means IsStoredProcedureOK runs for every procedure,
				' ignored or not.
				If Not StoredProcedure.MustBeIgnored And BuiltInGroupsExtension.CommonClass.IsStoredProcedureOK(Application, Source, StoredProcedure) Then
					BuiltInGroupsExtension.CommonClass.FindRelatedTable(Application, StoredProcedure, StoredProcedureRelatedTableType)
					' A procedure whose related type is SpDisplay gets no row here, even if it
					' returns a resultset.
					If StoredProcedureRelatedTableType <> BuiltInGroupsExtension.CommonClass.SqlObjectType.SpDisplay AndAlso BuiltInGroupsExtension.CommonClass.StoredProcedureReturnsResultset(StoredProcedure) Then
						Response.WriteLine("				<tr>")
						Response.WriteLine("					<td>")
						Response.WriteLine("						<a href=""CheckedListBoxes/WinCheckedListBox_" & StoredProcedure.Name & ".htm"">" & BuiltInGroupsExtension.CommonClass.GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, BuiltInGroupsExtension.CommonClass.WindowsWebObject.WinCheckedListBox, False) & "</a>")
						Response.WriteLine("					</td>")
						Response.WriteLine("					<td>")
						Response.WriteLine("						<a href=""../Stored_Procedures/" & StoredProcedure.Name & ".htm"">" & StoredProcedure.Name & "</a>")
						Response.WriteLine("					</td>")
						Response.WriteLine("				</tr>")
					End If
				End If
			Next
			Response.WriteLine("			</table>")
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
			' Same design-mode dialog versus rethrow choice as the other two subs.
			If Source.DesignMode Then
				MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Else
				Throw ex
			End If
		End Try
	End Sub
#End Region
#Region "Standard DataGrids namespace's overview"
	''' <summary>
	''' Output path for the DataGrids overview page, also under Windows_Objects. The page's name
	''' follows the WinDataGrids pattern used by its siblings.
	''' </summary>
	Function WindowsDataGridsOverview_GetName() As String
		return "Documentation/Documentation/Windows_Objects/WinDataGrids.htm"
	End Function
#End Region
#End Region
End Class
