' Writes the HTML pages that document the generated namespaces: a top-level overview, a Data
' Classes overview with a table linking every stored procedure, and short pages for its Parameters
' and StoredProcedures sub-namespaces. Each page sub puts its body between HTMLHeader and
' HTMLFooter and writes markup line by line through Response.WriteLine, so the order of the calls
' is the order of the output. The paired _GetName functions return each page's output path, and
' the relative links written inside the pages, such as DataClasses.htm, line up with those paths.
' All four page subs handle errors the same way: the exception text is written into the output,
' then shown in a message box in design mode or rethrown otherwise.
Imports Olymars.Executor
Imports Olymars.SqlDbScan
Imports BuiltInGroupsExtension.CommonClass

Partial Public Class Group6

#Region "Namespaces overview"
	''' <summary>
	''' Writes the root overview page, one list item per sub-namespace. Each item links to a page
	''' file by a fixed relative name, and its visible text comes from GetNamespaceName. The link
	''' and the display name are built separately, so renaming a namespace changes the displayed
	''' text but not the file the link points to.
	''' </summary>
	Public Sub NamespaceOverview()
		Try
			' The title is built from Application.Database through GetProperName. The empty third
			' argument matches the other top-level page, DataClassesOverview, while pages stored
			' one folder deeper pass "../".
			Me.HTMLHeader(GetProperName(Application.Database, True) & " namespace", "Overview", "")
			Response.WriteLine("		<div class=""MainBody"">")
			Response.WriteLine("			This namespace is divided into 6 sub-namespaces. Each namespace provides a set of useful classes in its context.<br>")
			Response.WriteLine("			<br>")
			Response.WriteLine("			<ul>")
			Response.WriteLine("				<li>")
			' The "Olymars/...NamespaceName" key passed to GetNamespaceName must match the key
			' used on the target page, such as DataClassesOverview, so the list entry and that
			' page's title show the same name.
			Response.WriteLine("					<a href=""DataClasses.htm"">" & GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName") & "</a>: this namespace is all about <b>data access</b>. You will find in this namespace")
			Response.WriteLine("					all the necessary classes to call your stored procedures.")
			Response.WriteLine("				</li>")
			Response.WriteLine("				<br><br>")
			Response.WriteLine("				<li>")
			Response.WriteLine("					<a href=""Abstracts.htm"">" & GetNamespaceName(Me.Application, Me.Source, "Olymars/AbstractsNamespaceName") & "</a>: this namespace stores all the ""<b>abstract</b>"" classes.")
			Response.WriteLine("					Each of these classes exactly map to your tables and allow you to retrieve very easily any record of your tables. These classes are <b>Read Only</b>.")
			Response.WriteLine("				</li>")
			Response.WriteLine("				<br><br>")
			Response.WriteLine("				<li>")
			' The list nests an inner ul of the four operations inside this item, so the closing
			' tags that follow must stay paired with their openings for the markup to stay
			' balanced.
			Response.WriteLine("					<a href=""SqlDataAdapters.htm"">" & GetNamespaceName(Me.Application, Me.Source, "Olymars/SqlDataAdaptersNamespaceName") & "</a>: this namespace stores all the <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfsystemdatasqlclientsqldataadapterclasstopic.htm"">SqlDataAdapters</a> classes.")
			Response.WriteLine("					Each of these classes represents a fully ready-to-use SqlDataAdapters. You have one SqlDataAdapter per table. Each of this SqlDataAdapter can automatically handle the <b>four basic operations</b> you can perform on a table:")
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
			Response.WriteLine("				</li>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				<li>")
			Response.WriteLine("					<a href=""Windows.htm"">" & GetNamespaceName(Me.Application, Me.Source, "Olymars/WindowsNamespaceName") & "</a>: this namespace stores all the <b>Windows</b> controls and forms you might need to design your Windows Forms Application.")
			Response.WriteLine("					For each table, you have access to many Windows controls organized into namespaces.<br>")
			Response.WriteLine("					<br>")
			Response.WriteLine("					For each table and stored procedure that returns data, you have a dedicated")
			Response.WriteLine("					<a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemWindowsFormsComboBoxClassTopic.htm"">ComboBox</a>, <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemWindowsFormsListBoxClassTopic.htm"">ListBox</a>, <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemWindowsFormsCheckedListBoxClassTopic.htm"">CheckedListBox</a> and a <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemWindowsFormsDataGridClassTopic.htm"">DataGrid</a>.")
			Response.WriteLine("					Furthermore, for each table, you have a <b>customized</b> Windows <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemWindowsFormsFormClassTopic.htm"">form</a>.")
			Response.WriteLine("				</li>")
			Response.WriteLine("				<br><br>")
			Response.WriteLine("				<li>")
			Response.WriteLine("					<a href=""Web.htm"">" & GetNamespaceName(Me.Application, Me.Source, "Olymars/WebNamespaceName") & "</a>: this namespace stores all the <b>Web</b> controls and forms you might need to design your Web Application.")
			Response.WriteLine("					For each table, you have access to many Web controls organized into namespaces.<br>")
			Response.WriteLine("					<br>")
			Response.WriteLine("					For each table and stored procedure that returns data, you have a dedicated")
			Response.WriteLine("					<a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemWebUIWebControlsDropDownListClassTopic.htm"">DropDownList</a>, <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemWebUIWebControlsListBoxClassTopic.htm"">ListBox</a>, <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemWebUIWebControlsRepeaterClassTopic.htm"">Repeater</a>, <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemWebUIWebControlsCheckBoxListClassTopic.htm"">CheckBoxList</a>, <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemWebUIWebControlsDataGridClassTopic.htm"">DataGrid</a> and <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemWebUIWebControlsDataListClassTopic.htm"">DataList</a>.")
			Response.WriteLine("					Furthermore, for each table, you have two <b>customized</b> Web <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfsystemwebuipageclasstopic.htm"">forms</a>.")
			Response.WriteLine("				</li>")
			Response.WriteLine("			</ul>")
			Response.WriteLine("		</div>")
			' The footer is written only when every earlier line succeeded. On an exception,
			' control jumps to Catch, so the page ends with the error text and no footer.
			Me.HTMLFooter()
		Catch ex As Exception
			' The blank line and banners set the error apart from the partial HTML already
			' written. Message gives the short text, and ToString adds the type and stack trace.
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

			' In design mode the error is shown in a dialog and not rethrown, so the sub returns
			' normally and the caller goes on. Outside design mode the caller receives the
			' exception.
			If (Source.DesignMode) Then
				System.Windows.Forms.MessageBox.Show(ex.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Else
				Throw ex
			End If
		End Try
	End Sub

#Region "Data Classes overview"
	''' <summary>
	''' The returned path places DataClasses.htm in the same folder as the root overview page, which
	''' matches the plain "DataClasses.htm" link written there.
	''' </summary>
	Public Function DataClassesOverview_GetName() As String
		Return "Documentation/Documentation/DataClasses.htm"
	End Function
	''' <summary>
	''' Writes the Data Classes page: fixed text about Parameter and StoredProcedure classes, then a
	''' grid of links, one cell per entry in Application.StoredProcedures, laid out in rows of
	''' NbOfRows cells.
	''' </summary>
	Public Sub DataClassesOverview()
		Try
			' Its title, like the overview text below, uses the same namespace key as the root
			' page's first link, so both pages show the same name.
			Me.HTMLHeader(GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName") & " namespace", "Overview", "")
			Response.WriteLine("		<div class=""MainTitle"">")
			Response.WriteLine("			Overview")
			Response.WriteLine("		</div>")
			Response.WriteLine("		<blockquote>")
			Response.WriteLine("			<div class=""MainBody"">")
			Response.WriteLine("				The <b>" & GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName") & "</b> namespace provides a set of classes that can make")
			Response.WriteLine("				all the necessary data access calls to the SQL Server database stored procedures.<br>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				When you call a stored procedure, you usually perform 4 tasks:")
			Response.WriteLine("				<ul>")
			Response.WriteLine("					<li>")
			Response.WriteLine("						1- Affect the stored procedure parameters before the call")
			Response.WriteLine("					</li>")
			Response.WriteLine("					<li>")
			Response.WriteLine("						2- Call the stored procedure itself")
			Response.WriteLine("					</li>")
			Response.WriteLine("					<li>")
			Response.WriteLine("						3- Retrieve back the stored procedure return value and all the output parameters")
			Response.WriteLine("					</li>")
			Response.WriteLine("					<li>")
			Response.WriteLine("						4- If provided, retrieve back a resultset (or an XML stream)")
			Response.WriteLine("					</li>")
			Response.WriteLine("				</ul>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				In order to perform those 4 tasks, two types of classes are provided:")
			Response.WriteLine("				<ul>")
			Response.WriteLine("					<li>")
			Response.WriteLine("						""<b>Parameter</b>"" type of class: allows you to perform task #1 and #3")
			Response.WriteLine("					</li>")
			Response.WriteLine("					<li>")
			Response.WriteLine("						""<b>StoredProcedure</b>"" type of class: allows you to perform task #2 and #4")
			Response.WriteLine("					</li>")
			Response.WriteLine("				</ul>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				When you want to execute a given stored procedure, search for the 2 classes located in the")
			' The same namespace name is looked up twice here and has ".Parameters" and
			' ".StoredProcedures" appended. Those suffixes are fixed text in this line, so they do
			' not change when the base name does.
			Response.WriteLine("				<b>" & GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName") & ".Parameters</b> and <b>" & GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName") & ".StoredProcedures</b> which names are the")
			Response.WriteLine("				names of your stored procedures. Whit these two types of class, you will able to successfully call")
			Response.WriteLine("				any stored procedure of your database.")
			Response.WriteLine("			</div>")
			Response.WriteLine("		</blockquote>		")
			Response.WriteLine("		<hr>")
			Response.WriteLine("		<div class=""MainTitle"">")
			Response.WriteLine("			Parameter")
			Response.WriteLine("		</div>")
			Response.WriteLine("		<blockquote>")
			Response.WriteLine("			<div class=""MainBody"">")
			Response.WriteLine("				Before the stored procedure call, this type of classes allows you to supply the following information:")
			Response.WriteLine("				<ul>")
			Response.WriteLine("					<li>")
			Response.WriteLine("						The connection information: how do you want to connect to your database")
			Response.WriteLine("					</li>")
			Response.WriteLine("					<li>")
			Response.WriteLine("						Parameters values: what value do you want to affect to each of your stored procedure parameter")
			Response.WriteLine("					</li>")
			Response.WriteLine("				</ul>")
			Response.WriteLine("				After the stored procedure call, this type of classes allows you to retrieve the following information:")
			Response.WriteLine("				<ul>")
			Response.WriteLine("					<li>")
			Response.WriteLine("						Parameters values: Return Value and all the Output parameters")
			Response.WriteLine("					</li>")
			Response.WriteLine("					<li>")
			Response.WriteLine("						Exception information: information on exceptions that were thrown")
			Response.WriteLine("					</li>")
			Response.WriteLine("				</ul>")
			Response.WriteLine("			</div>")
			Response.WriteLine("		</blockquote>		")
			Response.WriteLine("		<hr>")
			Response.WriteLine("		<div class=""MainTitle"">")
			Response.WriteLine("			StoredProcedure")
			Response.WriteLine("		</div>")
			Response.WriteLine("		<blockquote>")
			Response.WriteLine("			<div class=""MainBody"">")
			Response.WriteLine("				This type of classes allows to <b>actually make the call</b> to your stored procedure.<br>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				If the stored procedure returns back a resultset (or an XML stream), this class will also")
			Response.WriteLine("				give you the ability to get back the data using various ways, such as getting back a <b>System.Data.DataSet</b>,")
			Response.WriteLine("				<b>System.Data.SqlClient.SqlDataReader</b>, ...")
			Response.WriteLine("			</div>")
			Response.WriteLine("		</blockquote>		")
			Response.WriteLine("		<hr>")
			Response.WriteLine("		<div class=""MainTitle"">")
			' The database name goes into the heading and the next paragraph as it is, with no
			' escaping.
			Response.WriteLine("			'" & Me.Application.Database & "' database stored procedures")
			Response.WriteLine("		</div>")
			Response.WriteLine("		<blockquote>")
			Response.WriteLine("			<div class=""MainBody"">")
			Response.WriteLine("				You will find next the list of all the '" & Me.Application.Database & "' stored procedures that you can call using")
			Response.WriteLine("				this namespace:<br>")
			Response.WriteLine("				(* indicates that the stored procedure was generated)")
			Response.WriteLine("			</div>")
			Response.WriteLine("			<br>")
			Response.WriteLine("			<table border=""1"" cellpadding=""5"" cellspacing=""0"" class=""MainBody"">")

			' Counter is the number of cells already written in the open row. A value of 0 means
			' no row is open, and the next cell must start one.
			Dim Counter As Integer = 0
			' Despite its name, this is the number of cells per table row, so the grid has three
			' columns.
			Dim NbOfRows As Integer = 3
			Dim StoredProcedure As Olymars.SqlDbScan.StoredProcedure
			Dim Table As Olymars.SqlDbScan.Table
			' ObjectType is given to FindRelatedTable and then compared with SqlObjectType.SpNone
			' to decide whether the asterisk follows the name.
			Dim ObjectType As SqlObjectType

			' Trace with five procedures: cells 1 to 3 fill the first row, which closes as Counter
			' returns to 0. Cells 4 and 5 open a second row, and the loop ends with Counter at 2.
			For Each StoredProcedure In Me.Application.StoredProcedures
				Table = FindRelatedTable(Me.Application, StoredProcedure, ObjectType)

				' A new tr is opened only at the start of a row, before Counter is incremented.
				' That is why the increment must stay after this check.
				If Counter = 0 Then
					Response.WriteLine("				<tr>")
				End If

				Counter = Counter + 1
				Response.WriteLine("					<td>")
				' Each link points to Stored_Procedures/<name>.htm, relative to this page's
				' folder, so a procedure page must be written under that name for the link to
				' resolve. The trailing "*" marks any ObjectType other than SpNone, which the page
				' text above explains as a generated procedure.
				Response.WriteLine("						" & "<a href=""Stored_Procedures/" & StoredProcedure.Name & ".htm"">" & StoredProcedure.Name & "</a>" & IIf(ObjectType <> SqlObjectType.SpNone, "*", ""))
				Response.WriteLine("					</td>")

				' When the row is full, the reset to 0 makes the next iteration open a new tr.
				If Counter = NbOfRows Then
					Counter = 0
					Response.WriteLine("				</tr>")
				End If
			Next

			'if some cells of the last row wasn't besinning
			If (Counter > 0) Then
				' This pads the last row with empty cells up to NbOfRows. With seven procedures,
				' Counter ends at 1 and two &nbsp; cells are added. With six, Counter is 0, so
				' nothing is padded or closed here. With no procedures, no row is written and the
				' table is empty.
				While (Counter < NbOfRows)
					Response.WriteLine("					<td>")
					Response.WriteLine("						&nbsp;")
					Response.WriteLine("					</td>")

					Counter = Counter + 1
				End While

				' This closes the partly filled row only. A full row was already closed inside the
				' loop, which is why this step is inside the Counter > 0 check.
				Response.WriteLine("				</tr>")
			End If

			' This is reached with or without procedures, so the table element is always closed.
			Response.WriteLine("			</table>")
			Response.WriteLine("		</blockquote>	")

			Me.HTMLFooter()
		Catch ex As Exception
			' This handler works like the one in NamespaceOverview. Because cells may already have
			' been written, the error text can appear inside an open table.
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

			' The dialog is shown in design mode only, and the exception is swallowed. Otherwise
			' it propagates to whoever called DataClassesOverview.
			If (Source.DesignMode) Then
				System.Windows.Forms.MessageBox.Show(ex.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Else
				Throw ex
			End If
		End Try
	End Sub
#End Region

#Region "Data Classes/Parameters overview"
	''' <summary>
	''' This page sits in the Data_Classes subfolder, one level below DataClasses.htm.
	''' </summary>
	Public Function DataClassesParametersOverview_GetName() As String
		Return "Documentation/Documentation/Data_Classes/Parameters.htm"
	End Function
	''' <summary>
	''' Writes the Parameters sub-namespace page. Its body is the same list text that
	''' DataClassesOverview shows under its Parameter heading, so changes to one do not reach the
	''' other.
	''' </summary>
	Public Sub DataClassesParametersOverview()
		Try
			' "../" here lines up with the page sitting one folder deeper than DataClasses.htm,
			' which passes an empty string.
			Me.HTMLHeader(GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName") & ".Parameters namespace", "Overview", "../")
			Response.WriteLine("		<div class=""MainTitle"">")
			Response.WriteLine("			Overview")
			Response.WriteLine("		</div>")
			Response.WriteLine("		<blockquote>")
			Response.WriteLine("			<div class=""MainBody"">")
			Response.WriteLine("				Before the stored procedure call, this type of classes allows you to supply the following information:")
			Response.WriteLine("				<ul>")
			Response.WriteLine("					<li>")
			Response.WriteLine("						The connection information: how do you want to connect to your database")
			Response.WriteLine("					</li>")
			Response.WriteLine("					<li>")
			Response.WriteLine("						Parameters values: what value do you want to affect to each of your stored procedure parameter")
			Response.WriteLine("					</li>")
			Response.WriteLine("				</ul>")
			Response.WriteLine("				After the stored procedure call, this type of classes allows you to retrieve the following information:")
			Response.WriteLine("				<ul>")
			Response.WriteLine("					<li>")
			Response.WriteLine("						Parameters values: Return Value and all the Output parameters")
			Response.WriteLine("					</li>")
			Response.WriteLine("					<li>")
			Response.WriteLine("						Exception information: information on exceptions that were thrown")
			Response.WriteLine("					</li>")
			Response.WriteLine("				</ul>")
			Response.WriteLine("			</div>")
			Response.WriteLine("		</blockquote>		")
			' The footer follows the closing blockquote, so any new section must be inserted
			' before this call.
			Me.HTMLFooter()
		Catch ex As Exception
			' This handler is the same as in the other page subs: the error is written into the
			' output, then shown in a dialog in design mode or rethrown otherwise.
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

			If (Source.DesignMode) Then
				System.Windows.Forms.MessageBox.Show(ex.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Else
				Throw ex
			End If
		End Try
	End Sub
#End Region

#Region "Data Classes/StoredProcedures overview"
	''' <summary>
	''' Like Parameters.htm, this page sits in the Data_Classes subfolder.
	''' </summary>
	Public Function DataClassesStoredProceduresOverview_GetName() As String
		Return "Documentation/Documentation/Data_Classes/StoredProcedures.htm"
	End Function
	''' <summary>
	''' Writes the StoredProcedures sub-namespace page. Its body is the same text that
	''' DataClassesOverview shows under its StoredProcedure heading, kept as a separate copy.
	''' </summary>
	Public Sub DataClassesStoredProceduresOverview()
		Try
			' "../" is passed for the same reason as on the Parameters page, since both sit in
			' Data_Classes.
			Me.HTMLHeader(GetNamespaceName(Me.Application, Me.Source, "Olymars/DataClassesNamespaceName") & ".StoredProcedures namespace", "Overview", "../")
			Response.WriteLine("		<div class=""MainTitle"">")
			Response.WriteLine("			Overview")
			Response.WriteLine("		</div>")
			Response.WriteLine("		<blockquote>")
			Response.WriteLine("			<div class=""MainBody"">")
			Response.WriteLine("				This type of classes allows to <b>actually make the call</b> to your stored procedure.<br>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				If the stored procedure returns back a resultset (or an XML stream), this class will also")
			Response.WriteLine("				give you the ability to get back the data using various ways, such as getting back a <b>System.Data.DataSet</b>,")
			Response.WriteLine("				<b>System.Data.SqlClient.SqlDataReader</b>, ...")
			Response.WriteLine("			</div>")
			Response.WriteLine("		</blockquote>		")
			Me.HTMLFooter()
		Catch ex As Exception
			' The handling matches the other page subs. In design mode, a failure here does not
			' stop the caller from going on to later pages.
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

			If (Source.DesignMode) Then
				System.Windows.Forms.MessageBox.Show(ex.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Else
				Throw ex
			End If
		End Try
	End Sub
#End Region

#End Region


#Region "Information class for documentation"
	''' <summary>
	''' Returns the output path of the Information page in the Data_Classes subfolder. No page sub
	''' for it appears in this class.
	''' </summary>
	Public Function Information_GetName() As String
		Return "Documentation/Documentation/Data_Classes/Information.htm"
	End Function
#End Region

End Class
