' Generates HTML documentation pages for the stored procedures of a scanned database: an index of
' all procedures, then a hub page, an overview page and a T-SQL script page for each one. Each
' page comes from a pair of members. A _GetName function returns the output path, and a Sub writes
' the body to Response, wrapped by HTMLHeader and HTMLFooter. The relative links written into the
' pages use the same file names the _GetName functions return, so the pages link to one another
' inside the Stored_Procedures folder. Ignored procedures produce no output. A procedure that
' fails CommonClass.IsStoredProcedureOK raises an exception, which the method's own handler writes
' into the page and then either shows in a message box (design mode) or rethrows.
Option Strict Off
Option Explicit On 

Imports BuiltInGroupsExtension
Imports Olymars.Executor
Imports Olymars.SqlDbScan
Imports System
Imports System.Windows.Forms

Partial Public Class Group7


''' <summary>
''' Scanned database model, set once by the constructor and read by every generator method for the
''' database name, the procedure and function collections, and the CommonClass helpers.
''' </summary>
Private Application as Olymars.SqlDbScan.Application
''' <summary>
''' Output sink for every page. Each WriteLine appends one line of HTML, so the call order is the
''' layout of the page.
''' </summary>
Private Response as Olymars.Executor.Response
''' <summary>
''' Execution context. DesignMode decides whether an error is shown in a message box or rethrown,
''' and CurrentTemplate receives the error status in StoredProcedureSqlScript.
''' </summary>
Private Source as Olymars.Executor.Source

''' <summary>
''' Only stores the three collaborators, so an instance can generate any number of pages one after
''' another without other setup.
''' </summary>
Sub New(Application as Olymars.SqlDbScan.Application, Response as Olymars.Executor.Response, Source as Olymars.Executor.Source)
	Me.Application = Application
	Me.Response = Response
	Me.Source = Source
End Sub

''' <summary>
''' Output path of the index page. It sits in the same Stored_Procedures folder as the per-procedure
''' pages, so its links can be bare file names such as Name.htm.
''' </summary>
Public Function StoredProcedures_GetName() As String
	Return "Documentation\Documentation\Stored_Procedures\Stored_Procedures.htm"
End Function

''' <summary>
''' Writes one list item per procedure that is not ignored. Each item is a link to the procedure's
''' hub page, followed by an optional note on what the procedure returns.
''' </summary>
Public Sub StoredProcedures()
	Try
		Dim StoredProcedure as Olymars.SqlDbScan.StoredProcedure
		Dim TextToWrite As String
		' Every page here passes "../" as the last argument, which matches their common depth of
		' one folder below Documentation\Documentation.
		HTMLHeader("List of stored procedures of " & Application.Database & " database", "Overview", "../")

		Response.WriteLine ("		<div class=""MainBody"">The database contains the following stored procedures:</div>")
		Response.WriteLine ("		<br>")
		Response.WriteLine ("			<UL>")
		For Each StoredProcedure In Application.StoredProcedures
			If Not StoredProcedure.MustBeIgnored Then
				' Reset on each pass so that a procedure returning no data does not reuse the note
				' of the previous one. A procedure that returns data and supports XML gets
				' "(Returns data, supports XML)". One that returns data without XML gets "(Returns
				' data)". Any other gets nothing after the link.
				TextToWrite = ""
				If CommonClass.StoredProcedureReturnsData(StoredProcedure) Then
					TextToWrite = "(Returns data"
					' The XML test is nested, so XML support is only reported for procedures that
					' also return data.
					If CommonClass.StoredProcedureReturnsXML(StoredProcedure) Then
						TextToWrite &= ", supports XML"
					End If
					TextToWrite &= ")"
				End If
				Response.WriteLine ("				<LI>")
				' The href Name.htm is the same file name that StoredProcedure_GetName builds,
				' which keeps the index and the hub pages linked.
				Response.WriteLine ("					<div class=""MainBody"">[<a href=""" & StoredProcedure.Name & ".htm"">" & StoredProcedure.Name & "</a>] " & TextToWrite & "</div>")
				Response.WriteLine ("				</LI>")
			End If
		Next
		Response.WriteLine ("			</UL>")
		' The footer is only reached on success. After an exception the page ends with the
		' exception text instead.
		HTMLFooter ()

	Catch Ex As Exception
		' The program should be prefectly free of error, but , just in case.
		' Error handling at its best !!
		Response.WriteLine ()
		' The exception text is written into the generated page itself, so the failure can be seen
		' in the output file as well as reported.
		Response.WriteLine ("*************************")
		Response.WriteLine (" AN EXCEPTION WAS THROWN")
		Response.WriteLine ("*************************")
		Response.WriteLine (Ex.Message)
		Response.WriteLine ()
		Response.WriteLine ("****************")
		Response.WriteLine (" FULL EXCEPTION")
		Response.WriteLine ("****************")
		Response.WriteLine (Ex.ToString)
           ' In design mode the error is shown and then swallowed, so generation goes on.
           ' Otherwise it is rethrown so the caller sees the failure.
           If Source.DesignMode Then
               MessageBox.Show(Ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
           Else
               Throw Ex
           End If
	End Try
End Sub

''' <summary>
''' Must stay in step with the Name.htm link written by the index page.
''' </summary>
Public Function StoredProcedure_GetName(StoredProcedure as Olymars.SqlDbScan.StoredProcedure) As String
	Return "Documentation\Documentation\Stored_Procedures\" & StoredProcedure.Name & ".htm"
End Function

''' <summary>
''' Hub page for one procedure: an Overview link, the C# and VB calling examples, and, for
''' procedures returning a result set, links to pages on binding it to Windows and Web list
''' controls.
''' </summary>
Public Sub StoredProcedure(StoredProcedure as Olymars.SqlDbScan.StoredProcedure)
	Try
		' Leaves before any header is written, so an ignored procedure yields empty output.
		If StoredProcedure.MustBeIgnored Then Exit Sub

		' Thrown inside the Try, so the handler below writes the name and ErrorStatement into the
		' page before deciding whether to rethrow.
		If Not CommonClass.IsStoredProcedureOK(Me.Application, Me.Source, StoredProcedure) Then
			Throw New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))
		End If

		HTMLHeader(StoredProcedure.Name, "", "../")
		Response.WriteLine ("			<UL>")
		Response.WriteLine ("				<LI>")

		' MAKE SURE THAT WE DO NOT GENERATE DOCUMENTATION FOR GENERATED STORED PROCEDURES (e.g. SU_ table)
		Dim GeneratedPage As String = IsGeneratedStoredProcedure(StoredProcedure)
		' An empty string means the procedure is not generated, so the link goes to its own
		' _Overview page in this folder. Any other value is a page path relative to the parent
		' folder, hence the "../" prefix.
		Select Case GeneratedPage
			Case ""
				Response.WriteLine ("					<div class=""MainBody""><a href=""" & StoredProcedure.Name & "_Overview.htm"">Overview</a></div>")
			Case Else
				Response.WriteLine ("					<div class=""MainBody""><a href=""../" & GeneratedPage & """>Overview</a></div>")
		End Select
		Response.WriteLine ("					<br>")
		Response.WriteLine ("				</LI>")

		Response.WriteLine ("				<LI>")
		' The C# and VB example links are written for every procedure that reaches this point,
		' whatever it returns.
		Response.WriteLine ("					<div class=""MainBody""><a href=""" & StoredProcedure.Name & "_CS.htm"">Calling this SP using Visual C# .NET</a></div>")
		Response.WriteLine ("				</LI>")
		Response.WriteLine ("				<LI>")
		Response.WriteLine ("					<div class=""MainBody""><a href=""" & StoredProcedure.Name & "_VB.htm"">Calling this SP using Visual Basic .NET</a></div>")
		Response.WriteLine ("					<br>")
		Response.WriteLine ("				</LI>")

		' ONLY RETURN RECORD SETS CAN BE BOUND TO THE USER INTERFACE
		If CommonClass.StoredProcedureReturnsResultset(StoredProcedure) Then

			' Reached only when StoredProcedureReturnsResultset is true. The links go to sibling
			' folders under the parent, named by control type and procedure name.
			Response.WriteLine ("				<LI>")
			Response.WriteLine ("					<div class=""MainBody""><a href=""../Windows_Objects/ComboBoxes/WinComboBox_" & StoredProcedure.Name & ".htm"">How to use the Windows ComboBox</a></div>")
			Response.WriteLine ("				</LI>")
			Response.WriteLine ("				<LI>")
			Response.WriteLine ("					<div class=""MainBody""><a href=""../Windows_Objects/ListBoxes/WinListBox_" & StoredProcedure.Name & ".htm"">How to use the Windows ListBox</a></div>")
			Response.WriteLine ("				</LI>")
			Response.WriteLine ("				<LI>")
			Response.WriteLine ("					<div class=""MainBody""><a href=""../Windows_Objects/CheckedListBoxes/WinCheckedListBox_" & StoredProcedure.Name & ".htm"">How to use the Windows CheckedListBox</a></div>")
			Response.WriteLine ("				</LI>")
			' IsDisplayStoredProcedure is evaluated here and again for the Web group. A true
			' result drops the DataGrid link here, and the Repeater, DataList and DataGrid links
			' there, while the three list-style controls always stay.
			If Not IsDisplayStoredProcedure(StoredProcedure) Then
				Response.WriteLine ("				<LI>")
				Response.WriteLine ("					<div class=""MainBody""><a href=""../Windows_Objects/DataGrids/WinDataGrid_" & StoredProcedure.Name & ".htm"">How to use the Windows DataGrid</a></div>")
				Response.WriteLine ("				</LI>")
			End If

			' Separates the Windows group from the Web group. It sits directly in the UL, between
			' list items.
			Response.WriteLine ("				<br>")
			Response.WriteLine ("				<LI>")
			Response.WriteLine ("					<div class=""MainBody""><a href=""../Web_Objects/DropDownLists/WebDropDownList_" & StoredProcedure.Name & ".htm"">How to use the Web DropDownList</a></div>")
			Response.WriteLine ("				</LI>")
			Response.WriteLine ("				<LI>")
			Response.WriteLine ("					<div class=""MainBody""><a href=""../Web_Objects/ListBoxes/WebListBox_" & StoredProcedure.Name & ".htm"">How to use the Web ListBox</a></div>")
			Response.WriteLine ("				</LI>")
			Response.WriteLine ("				<LI>")
			Response.WriteLine ("					<div class=""MainBody""><a href=""../Web_Objects/CheckBoxLists/WebCheckBoxList_" & StoredProcedure.Name & ".htm"">How to use the Web CheckListBox</a></div>")
			Response.WriteLine ("				</LI>")
			If Not IsDisplayStoredProcedure(StoredProcedure) Then
				Response.WriteLine ("				<LI>")
				Response.WriteLine ("					<div class=""MainBody""><a href=""../Web_Objects/Repeaters/WebRepeater_" & StoredProcedure.Name & ".htm"">How to use the Web Repeater</a></div>")
				Response.WriteLine ("				</LI>")
				Response.WriteLine ("				<LI>")
				Response.WriteLine ("					<div class=""MainBody""><a href=""../Web_Objects/DataLists/WebDataList_" & StoredProcedure.Name & ".htm"">How to use the Web DataList</a></div>")
				Response.WriteLine ("				</LI>")
				Response.WriteLine ("				<LI>")
				Response.WriteLine ("					<div class=""MainBody""><a href=""../Web_Objects/DataGrids/WebDataGrid_" & StoredProcedure.Name & ".htm"">How to use the Web DataGrid</a></div>")
				Response.WriteLine ("				</LI>")
			End If
		End If

		Response.WriteLine ("			</UL>")
		HTMLFooter ()
	Catch Ex As Exception
		' The program should be prefectly free of error, but, just in case.
		' Error handling at its best !!
		Response.WriteLine ()
		Response.WriteLine ("*************************")
		Response.WriteLine (" AN EXCEPTION WAS THROWN")
		Response.WriteLine ("*************************")
		Response.WriteLine (Ex.Message)
		Response.WriteLine ()
		Response.WriteLine ("****************")
		Response.WriteLine (" FULL EXCEPTION")
		Response.WriteLine ("****************")
		Response.WriteLine (Ex.ToString)
           If Source.DesignMode Then
               MessageBox.Show(Ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
           Else
               Throw Ex
           End If
	End Try
End Sub

''' <summary>
''' Must match the _Overview.htm link written by the hub page for procedures that are not generated.
''' </summary>
Public Function StoredProcedureOverview_GetName(StoredProcedure As Olymars.SqlDbScan.StoredProcedure) As String
	Return "Documentation\Documentation\Stored_Procedures\" & StoredProcedure.Name & "_Overview.htm"
End Function

''' <summary>
''' Overview page. Its content depends on the object kind that FindRelatedTable reports for the
''' procedure: fixed text for the two maintenance procedures, a full description with parameters for
''' plain procedures, and nothing at all for any other kind.
''' </summary>
Public Sub StoredProcedureOverview(StoredProcedure As Olymars.SqlDbScan.StoredProcedure)
	' Filled by the FindRelatedTable call below. The table that call returns is not needed on this
	' page.
	Dim ObjectType As CommonClass.SqlObjectType
	Try
		If StoredProcedure.MustBeIgnored Then Exit Sub

		If Not CommonClass.IsStoredProcedureOK(Me.Application, Me.Source, StoredProcedure) Then
			Throw New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))
		End If

		CommonClass.FindRelatedTable(Application, StoredProcedure, ObjectType)
		' SpRebuildIndexes and SpDeleteDatabase write a complete fixed page and leave. SpNone only
		' writes the header and falls through to the generic sections. Every other kind leaves
		' without writing anything, not even a header.
		Select Case ObjectType
			Case CommonClass.SqlObjectType.SpRebuildIndexes
				HTMLHeader(StoredProcedure.Name, "Overview on this stored procedure", "../")
				Response.WriteLine ("		<div class=""MainTitle"">")
				Response.WriteLine ("			Overview")
				Response.WriteLine ("		</div>")
				Response.WriteLine ("		<blockquote>")
				Response.WriteLine ("			<div class=""MainBody"">")
				Response.WriteLine ("				This stored procedure allows you to rebuild all the indexes for all tables.<br>")
				Response.WriteLine ("				It uses the following command:<br>")
				Response.WriteLine ("				<br>")
				Response.WriteLine ("				DBCC DBREINDEX ('[<b>owner</b>].[<b>TableName</b>]', '', 70)<br>")
				Response.WriteLine ("				<br>")
				Response.WriteLine ("				Click <a href=""" & StoredProcedure.Name & "_SqlScript.htm"">here</a> to see the T-SQL code for this stored procedure.")
				Response.WriteLine ("			</div>")
				Response.WriteLine ("		</blockquote>")
				HTMLFooter ()
				Exit Sub
			Case CommonClass.SqlObjectType.SpDeleteDatabase
				HTMLHeader(StoredProcedure.Name, "Overview on this stored procedure", "../")
				Response.WriteLine ("		<div class=""MainTitle"">")
				Response.WriteLine ("			Overview")
				Response.WriteLine ("		</div>")
				Response.WriteLine ("		<blockquote>")
				Response.WriteLine ("			<div class=""MainBody"">")
				Response.WriteLine ("				This stored procedure allows you to delete all the tables content. The deletion")
				Response.WriteLine ("				is done in the <b>correct order</b> so that no error can be thrown.<br>")
				Response.WriteLine ("				<br>")
				Response.WriteLine ("				Click <a href=""" & StoredProcedure.Name & "_SqlScript.htm"">here</a> to see the T-SQL code for this stored procedure.")
				Response.WriteLine ("			</div>")
				Response.WriteLine ("		</blockquote>")
				HTMLFooter ()
				Exit Sub
			Case CommonClass.SqlObjectType.SpNone
				HTMLHeader(StoredProcedure.Name, "Overview on this stored procedure", "../")
			Case Else
				Exit Sub
		End Select

		Response.WriteLine ("		<br>")
		Response.WriteLine ("		<div class=""MainTitle"">")
		Response.WriteLine ("			Overview")
		Response.WriteLine ("		</div>")
		Response.WriteLine ("		<blockquote>")
		Response.WriteLine ("			<div class=""MainBody"">")
		' The description and return code texts come from the procedure's extended properties and
		' are written as they are, so any HTML they contain is kept.
		Response.WriteLine ("				" & CommonClass.GetExtendedProperty(Application, StoredProcedure, CommonClass.ExtendedPropertyEnum.Olymars_Description))
		Response.WriteLine ("			</div>")
		Response.WriteLine ("		</blockquote>")
		Response.WriteLine ("		<br>")
		Response.WriteLine ("		<div class=""MainTitle"">")
		Response.WriteLine ("			Return Code Values")
		Response.WriteLine ("		</div>")
		Response.WriteLine ("		<blockquote>")
		Response.WriteLine ("			<div class=""MainBody"">")
		Response.WriteLine ("				" & CommonClass.GetExtendedProperty(Application, StoredProcedure, CommonClass.ExtendedPropertyEnum.Olymars_ReturnCodeValues))
		Response.WriteLine ("			</div>")
		Response.WriteLine ("		</blockquote>")
		Response.WriteLine ("		<br>")

		' Display a theader for the field onyl if there is at least one parameter and if not only the @RowCount parameters exists
		If StoredProcedure.Parameters.Count > 1 Then

			' The parameter sections and the See also list appear only when the collection holds
			' more than one entry. With exactly one, for example only the @RowCount parameter
			' named in the comment above, the page shows just Overview and Return Code Values,
			' then the footer.
			Response.WriteLine ("		<div class=""MainTitle"">")
			Response.WriteLine ("			Parameters overview")
			Response.WriteLine ("		</div>")
			Response.WriteLine ("		<blockquote>")
			Response.WriteLine ("			<div class=""MainBody"">")
			Response.WriteLine ("				<UL>")

			Dim Parameter As Olymars.SqlDbScan.Parameter
			For Each Parameter In StoredProcedure.Parameters
				' The return value is skipped here and in the table loop below, so the two
				' lists always show the same parameters.
				If Not Parameter.Direction = Olymars.SqlDbScan.ParameterDirection.ReturnValue Then
					Response.WriteLine ("					<LI>")
					Response.WriteLine ("						<b>" & Parameter.Name & "</b>:")
					Response.WriteLine ("						<br>")
					Response.WriteLine ("						" & CommonClass.GetExtendedProperty(Application, Parameter, CommonClass.ExtendedPropertyEnum.Olymars_Description))
					Response.WriteLine ("					</LI>")
					Response.WriteLine ("					<br>")
					Response.WriteLine ("					<br>")
				End If
			Next

			Response.WriteLine ("				</UL>")
			Response.WriteLine ("			</div>")
			Response.WriteLine ("		</blockquote>")
			Response.WriteLine ("		<br>")
			Response.WriteLine ("		<div class=""MainTitle"">")
			Response.WriteLine ("			Parameters description")
			Response.WriteLine ("		</div>")
			Response.WriteLine ("		<blockquote>")
			Response.WriteLine ("			<Table>")
			Response.WriteLine ("				<tr>")
			Response.WriteLine ("					<td width=""250px"">")
			Response.WriteLine ("						<div class=""TableHeader"">")
			Response.WriteLine ("							Parameter")
			Response.WriteLine ("						</div>")
			Response.WriteLine ("					</td>")
			Response.WriteLine ("					<td width=""250px"">")
			Response.WriteLine ("						<div class=""TableHeader"">")
			Response.WriteLine ("							SQL Type")
			Response.WriteLine ("						</div>")
			Response.WriteLine ("					</td>")
			Response.WriteLine ("					<td width=""200px"">")
			Response.WriteLine ("						<div class=""TableHeader"">")
			Response.WriteLine ("							Direction")
			Response.WriteLine ("						</div>")
			Response.WriteLine ("					</td>")
			Response.WriteLine ("				</tr>")

			' Write the contents of the table
			Dim TextToWrite As String
			For Each Parameter in StoredProcedure.Parameters
				If Not Parameter.Direction = Olymars.SqlDbScan.ParameterDirection.ReturnValue Then
					' For an [nvarchar] base type the column shows SqlType plus Precision. For
					' example, a precision of 50 gives SqlType followed by " (50)". Every other
					' type shows SqlFullType unchanged.
					If CommonClass.GetBaseType(Parameter) = "[nvarchar]" Then
						TextToWrite = Parameter.SqlType & " (" & Parameter.Precision & ")"
					Else
						TextToWrite = Parameter.SqlFullType
					End If
					' An empty line that only spaces out the generated HTML source between rows.
					Response.WriteLine ("")
					Response.WriteLine ("				<tr>")
					Response.WriteLine ("					<td width=""250px"">")
					Response.WriteLine ("						<div class=""TableRow"">")
					Response.WriteLine ("							[" & Parameter.Name & "]")
					Response.WriteLine ("						</div>")
					Response.WriteLine ("					</td>")
					Response.WriteLine ("					<td width=""250px"">")
					Response.WriteLine ("						<div class=""TableRow"">")
					Response.WriteLine ("							" & TextToWrite)
					Response.WriteLine ("						</div>")
					Response.WriteLine ("					</td>")
					Response.WriteLine ("					<td width=""200px"">")
					Response.WriteLine ("						<div class=""TableRow"">")
					' The return value never reaches this point, so "Unknown" covers any
					' direction other than Input and InputOutput.
					If Parameter.Direction = Olymars.SqlDbScan.ParameterDirection.InputOutput Then
						Response.WriteLine ("							Input/Output")
					ElseIf Parameter.Direction = Olymars.SqlDbScan.ParameterDirection.Input Then
						Response.WriteLine ("							Input")
					Else
						Response.WriteLine ("							Unknown")
					End If
					Response.WriteLine ("						</div>")
					Response.WriteLine ("					</td>")
					Response.WriteLine ("				</tr>")
				End If
			Next

			Response.WriteLine ("			</Table>")
			Response.WriteLine ("		</blockquote>")
			Response.WriteLine ("		<br>")
			Response.WriteLine ("		<div class=""MainTitle"">")
			Response.WriteLine ("			See also")
			Response.WriteLine ("		</div>")
			Response.WriteLine ("		<blockquote>")
			Response.WriteLine ("			<ul>")
			Response.WriteLine ("				<div class=""SeeAlsoBody"">")
			Response.WriteLine ("					<li>")
			' The "../Stored_Procedures/" prefix leads back to this same folder. The
			' _Param_Members file name matches StoredProcedureParameterMembers_GetName, and the
			' _SqlScript name matches StoredProcedureSqlScript_GetName.
			Response.WriteLine ("						Overview on the <a href=""../Stored_Procedures/" & StoredProcedure.Name & "_Param_Members.htm"">Parameter</a> class members.<br>")
			Response.WriteLine ("					</li>")
			Response.WriteLine ("					<li>")
			Response.WriteLine ("						Overview on the <a href=""../Stored_Procedures/" & StoredProcedure.Name & "_Sp_Members.htm"">StoredProcedure</a> class members.<br>")
			Response.WriteLine ("					</li>")
			Response.WriteLine ("					<li>")
			Response.WriteLine ("						See a <a href=""../Stored_Procedures/" & StoredProcedure.Name & "_CS.htm"">Visual C# .NET</a> example on how to call this stored procedure.<br>")
			Response.WriteLine ("					</li>")
			Response.WriteLine ("					<li>")
			Response.WriteLine ("						See a <a href=""../Stored_Procedures/" & StoredProcedure.Name & "_VB.htm"">Visual Basic .NET</a> example on how to call this stored procedure.<br>")
			Response.WriteLine ("					</li>")
			Response.WriteLine ("					<li>")
			Response.WriteLine ("						Click <a href=""../Stored_Procedures/" & StoredProcedure.Name & "_SqlScript.htm"">here</a> to see the T-SQL code for this stored procedure.<br>")
			Response.WriteLine ("					</li>")
			Response.WriteLine ("				</div>")
			Response.WriteLine ("			</ul>")
			Response.WriteLine ("		</blockquote>")
		End If

		' The footer is written whether or not the parameter block was produced.
		HTMLFooter ()
	Catch Ex As Exception
		' The program should be prefectly free of error, but , just in case.
		' Error handling at its best !!
		Response.WriteLine ()
		Response.WriteLine ("*************************")
		Response.WriteLine (" AN EXCEPTION WAS THROWN")
		Response.WriteLine ("*************************")
		Response.WriteLine (Ex.Message)
		Response.WriteLine ()
		Response.WriteLine ("****************")
		Response.WriteLine (" FULL EXCEPTION")
		Response.WriteLine ("****************")
		Response.WriteLine (Ex.ToString)
           If Source.DesignMode Then
               MessageBox.Show(Ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
           Else
               Throw Ex
           End If
	End Try
End Sub

''' <summary>
''' Must match the _SqlScript.htm links written by the overview page.
''' </summary>
Public Function StoredProcedureSqlScript_GetName(storedProcedure as Olymars.SqlDbScan.StoredProcedure) As String
	Return "Documentation\Documentation\Stored_Procedures\" & storedProcedure.Name & "_SqlScript.htm"
End Function

''' <summary>
''' Script page. It always shows the procedure's own creation script. For the four select and
''' display kinds it also shows the script of the inline table-valued function the procedure reads
''' from.
''' </summary>
Public Sub StoredProcedureSqlScript(storedProcedure as Olymars.SqlDbScan.StoredProcedure)
	Dim objectType As CommonClass.SqlObjectType
	Try
		If storedProcedure.MustBeIgnored Then Exit Sub

		If Not CommonClass.IsStoredProcedureOK(Me.Application, Me.Source, storedProcedure) Then
			Throw New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", storedProcedure.Name, storedProcedure.ErrorStatement))
		End If

		' The table is used only to build the name of that function, and only in the four select
		' and display cases below.
		Dim table As Table = CommonClass.FindRelatedTable(Application, storedProcedure, objectType)

		' Unlike the overview page, the header here is written for every object kind once the
		' checks pass.
		HTMLHeader(storedProcedure.Name, "SQL Script", "../")
           Response.WriteLine ("		<div class=""MainTitle"">")
           Response.WriteLine ("			T-SQL code for this stored procedure")
           Response.WriteLine ("		</div>")
           Response.WriteLine ("		<blockquote>")
		Response.WriteLine ("			<div class=""MainBody"" style=""background-color: gainsboro;"">")

		' The same FormatSqlCode call with 4 is used for the function script below, so both blocks
		' are rendered alike.
		Response.WriteLine (CommonClass.FormatSqlCode(storedProcedure.CreationSqlScript, 4))

		Response.WriteLine ("			</div>")
		Response.WriteLine ("		</blockquote>")

		' This opening block, the function lookup and the closing block must list the same four
		' kinds. Otherwise the div and blockquote tags would not balance. For example, SpSelect
		' opens the block, writes the FnSelect function and then closes it.
		Select Case objectType
			Case CommonClass.SqlObjectType.SpDisplay, CommonClass.SqlObjectType.SpSelect, CommonClass.SqlObjectType.SpSelectDisplay, CommonClass.SqlObjectType.SpFull
				Response.WriteLine ("		<hr>")
				Response.WriteLine ("		<a name=""Function"">")
				Response.WriteLine ("		<div class=""MainTitle"">")
				Response.WriteLine ("			T-SQL code for the underlying inline table-valued function used by this stored procedure")
				Response.WriteLine ("		</div>")
				Response.WriteLine ("		<blockquote>")
				Response.WriteLine ("			<div class=""MainBody"" style=""background-color: gainsboro;"">")
		End Select

		Select Case objectType
			Case CommonClass.SqlObjectType.SpSelectDisplay
				' The function is looked up by name in InlineTableValuedFunctions. That name comes
				' from GetSqlObjectName for the related table and the matching Fn kind.
				Response.WriteLine (CommonClass.FormatSqlCode(Application.InlineTableValuedFunctions(CommonClass.GetSqlObjectName(table, CommonClass.SqlObjectType.FnSelectDisplay, False)).CreationSqlScript, 4))
			Case CommonClass.SqlObjectType.SpSelect
				Response.WriteLine (CommonClass.FormatSqlCode(Application.InlineTableValuedFunctions(CommonClass.GetSqlObjectName(table, CommonClass.SqlObjectType.FnSelect, False)).CreationSqlScript, 4))
			Case CommonClass.SqlObjectType.SpFull
				Response.WriteLine (CommonClass.FormatSqlCode(Application.InlineTableValuedFunctions(CommonClass.GetSqlObjectName(table, CommonClass.SqlObjectType.FnFull, False)).CreationSqlScript, 4))
			Case CommonClass.SqlObjectType.SpDisplay
				Response.WriteLine (CommonClass.FormatSqlCode(Application.InlineTableValuedFunctions(CommonClass.GetSqlObjectName(table, CommonClass.SqlObjectType.FnDisplay, False)).CreationSqlScript, 4))
		End Select

		Select Case objectType
			Case CommonClass.SqlObjectType.SpDisplay, CommonClass.SqlObjectType.SpSelect, CommonClass.SqlObjectType.SpSelectDisplay, CommonClass.SqlObjectType.SpFull
				Response.WriteLine ("			</div>")
				Response.WriteLine ("		</blockquote>")
		End Select

		HTMLFooter ()
	Catch Ex As Exception
           ' Only this handler records the failure on the current template, as ScriptError and the
           ' message, before writing the same exception text as the other pages.
           Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.ScriptError
           Source.CurrentTemplate.ExecutionStatusMessage = Ex.Message

		' Display the exception information
		Response.WriteLine ()
		Response.WriteLine ("*************************")
		Response.WriteLine (" AN EXCEPTION WAS THROWN")
		Response.WriteLine ("*************************")
		Response.WriteLine (Ex.Message)
		Response.WriteLine ()
		Response.WriteLine ("****************")
		Response.WriteLine (" FULL EXCEPTION")
		Response.WriteLine ("****************")
		Response.WriteLine (Ex.ToString)
		' If we are in design mode, many in the IDE, the throw a messagebox to alert the user
		' If we are called from the command line, the throw the exception
		If Source.DesignMode Then
			MessageBox.Show(Ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
		Else
               ' A bare Throw rethrows the caught exception with its original stack trace.
               Throw
		End If
	End Try
End Sub

''' <summary>
''' Must match the _Param_Members.htm link written in the See also list of the overview page.
''' </summary>
Public Function StoredProcedureParameterMembers_GetName(storedProcedure as Olymars.SqlDbScan.StoredProcedure) As String
	Return "Documentation\Documentation\Stored_Procedures\" & storedProcedure.Name & "_Param_Members.htm"
End Function

End Class
