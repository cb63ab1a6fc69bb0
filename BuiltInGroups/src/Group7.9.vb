' Writes HTML documentation pages about stored procedures to Response. There is a shared page
' header and footer, an introduction that describes the generated parameter and stored-procedure
' classes, and four Windows ComboBox pages: overview, members, Visual C# and Visual Basic. Each
' public page sub has a matching _GetName function that returns its relative output path, and the
' matching pair share one file name pattern. Every page sub runs the same guards in the same
' order, then writes HTMLHeader, a body from another Group7 member, and HTMLFooter. Any exception
' is written into the page, then shown in a message box in design mode or rethrown otherwise.
Imports Microsoft.VisualBasic
Imports System.Windows.Forms
Imports Olymars.SqlDbScan
Imports BuiltInGroupsExtension.CommonClass

Partial Public Class Group7

	''' <summary>
	''' Writes only the middle of a tutorial page. It starts inside a blockquote that the caller has
	''' already opened, closes it, and writes the "basics" and step-by-step sections. It stops after
	''' the "Second Step" text, so the caller must write the directives and close the tags left open
	''' here.
	''' </summary>
	Private Sub StoredProcedureCodeIntroduction(ByVal StoredProcedure As Olymars.SqlDbScan.StoredProcedure, ByVal Language As String)

		' The database's proper name becomes the assembly file name in the first step, written as
		' that name plus ".dll".
		Dim DatabaseProperName As String = GetProperName(Application.Database, True)
		Dim StoredProcedureProperName As String = GetProperName(StoredProcedure.Name, True)

		Response.WriteLine("				<div class=""MainBody"">")
		Response.WriteLine("					You will find next a sample of code written in " & Language & " that will")
		Response.WriteLine("					allows you to call the classes responsible for executing the stored procedure")
		Response.WriteLine("					[" & StoredProcedure.Name & "].")
		Response.WriteLine("				</div>")
		Response.WriteLine("				<br>")

		Dim InternalRelatedSqlObjectType As SqlObjectType
		' Both Select Case blocks below decide on the object type passed as the third argument
		' here, so this call must come before them.
		Dim RelatedTable As Table = FindRelatedTable(Application, StoredProcedure, InternalRelatedSqlObjectType)
		If Not (RelatedTable Is Nothing) Then
			Dim RelatedTableName As String = RelatedTable.Name
			Response.WriteLine("				<div class=""MainBody"">")
			Response.WriteLine("					This stored procedure was automatically generated")
			' Chooses the sentence that ends the opening phrase. The four retrieval types (Select,
			' Display, Full, SelectDisplay) all link into the HowTo_Select folder. RebuildIndexes
			' and DeleteDatabase get text with no table link. Any type not listed, such as SpNone,
			' adds nothing after the opening phrase.
			Select Case InternalRelatedSqlObjectType
				Case SqlObjectType.SpInsert
					Response.WriteLine("					and allows you to insert a new record in the [<a href=""../Tables/HowTo_Insert/" & RelatedTableName & "_Overview.htm"">" & RelatedTableName & "</a>] table.")
				Case SqlObjectType.SpUpdate
					Response.WriteLine("					and allows you to update a existing record in the [<a href=""../Tables/HowTo_Update/" & RelatedTableName & "_Overview.htm"">" & RelatedTableName & "</a>] table.")
				Case SqlObjectType.SpDelete
					Response.WriteLine("					and allows you to delete some records from the [<a href=""../Tables/HowTo_Delete/" & RelatedTableName & "_Overview.htm"">" & RelatedTableName & "</a>] table.")
				Case SqlObjectType.SpSelect
					Response.WriteLine("					and allows you to retrieve some records (all the columns) from the [<a href=""../Tables/HowTo_Select/" & RelatedTableName & "_Overview.htm"">" & RelatedTableName & "</a>] table.")
				Case SqlObjectType.SpDisplay
					Response.WriteLine("					and allows you to retrieve some records (only the Display) from the [<a href=""../Tables/HowTo_Select/" & RelatedTableName & "_Overview.htm"">" & RelatedTableName & "</a>] table.")
				Case SqlObjectType.SpFull
					Response.WriteLine("					and allows you to retrieve some records (all the columns and all the columns of the related tables) from the [<a href=""../Tables/HowTo_Select/" & RelatedTableName & "_Overview.htm"">" & RelatedTableName & "</a>] table.")
				Case SqlObjectType.SpSelectDisplay
					Response.WriteLine("					and allows you to retrieve some records (all the columns and the Display) from the [<a href=""../Tables/HowTo_Select/" & RelatedTableName & "_Overview.htm"">" & RelatedTableName & "</a>] table.")
				Case SqlObjectType.SpRebuildIndexes
					Response.WriteLine("						and allows you to rebuild all the indexes for all tables.")
					Response.WriteLine("						It uses the following command:<br>")
					Response.WriteLine("						<br>")
					Response.WriteLine("						DBCC DBREINDEX ('[<b>owner</b>].[<b>TableName</b>]', '', 70)")
				Case SqlObjectType.SpDeleteDatabase
					Response.WriteLine("						This stored procedure allows you to delete all the tables content.")
					Response.WriteLine("						The deletion is done in the <b>correct order</b> so that no error")
					Response.WriteLine("						can be thrown.")
			End Select
			Response.WriteLine("				<br>")
			Response.WriteLine("				<br>")
			' Chooses the overview link target. Table-specific types point into the matching HowTo
			' folder under ../Tables. SpNone, RebuildIndexes and DeleteDatabase point to a page
			' named after the procedure in the current folder. Other types write no link.
			Select Case InternalRelatedSqlObjectType
				Case SqlObjectType.SpInsert
					Response.WriteLine("			To read an overview on this stored procedure, click <a href=""../Tables/HowTo_Insert/" & RelatedTable.Name & "_Overview.htm"">here</a>.<br>")
				Case SqlObjectType.SpUpdate
					Response.WriteLine("			To read an overview on this stored procedure, click <a href=""../Tables/HowTo_Update/" & RelatedTable.Name & "_Overview.htm"">here</a>.<br>")
				Case SqlObjectType.SpDelete
					Response.WriteLine("			To read an overview on this stored procedure, click <a href=""../Tables/HowTo_Delete/" & RelatedTable.Name & "_Overview.htm"">here</a>.<br>")
				Case SqlObjectType.SpSelect, SqlObjectType.SpDisplay, SqlObjectType.SpFull, SqlObjectType.SpSelectDisplay
					Response.WriteLine("			To read an overview on this stored procedure, click <a href=""../Tables/HowTo_Select/" & RelatedTable.Name & "_Overview.htm"">here</a>.<br>")
				Case SqlObjectType.SpNone, SqlObjectType.SpRebuildIndexes, SqlObjectType.SpDeleteDatabase
					Response.WriteLine("			To read an overview on this stored procedure, click <a href=""" & StoredProcedure.Name & "_Overview.htm"">here</a>.<br>")
			End Select
			' The comparison is exact. Only the string "Visual Basic .NET" links to the _CS page,
			' and any other Language value links to the _VB page. These suffixes follow the naming
			' used by the ComboBox _GetName functions below.
			If Language = "Visual Basic .NET" Then
				Response.WriteLine("			To see an example on how to call this class in Visual C# .NET, click <a href=""" & StoredProcedure.Name & "_CS.htm"">here</a>.<br>")
			Else
				Response.WriteLine("			To see an example on how to call this class in Visual Basic .NET, click <a href=""" & StoredProcedure.Name & "_VB.htm"">here</a>.<br>")
			End If
			Response.WriteLine("				</div>")
			Response.WriteLine("				<br>")
		End If
		' Closes the blockquote the caller opened before calling this sub, then starts the
		' "basics" section.
		Response.WriteLine("			</blockquote>")
		Response.WriteLine("			<hr>")
		Response.WriteLine("			<div class=""MainTitle"">")
		Response.WriteLine("				The basics")
		Response.WriteLine("			</div>")
		Response.WriteLine("			<blockquote>")
		Response.WriteLine("				<div class=""MainBody"">")
		Response.WriteLine("					Basically, the concept of thoses classes is the following:")
		Response.WriteLine("					<UL>")
		Response.WriteLine("						<LI>")
		Response.WriteLine("							<div class=""FixedMainTitle"">")
		' The class name is the data-classes namespace, then ".Parameters.", then the procedure's
		' proper name. For example, namespace N and proper name P give "N.Parameters.P". The
		' stored-procedure class below uses ".StoredProcedures." in the same way.
		Response.WriteLine("								<b>" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".Parameters." & StoredProcedureProperName & "</b>: ")
		Response.WriteLine("							</div>")
		Response.WriteLine("							<div class=""FixedMainBody"">")
		Response.WriteLine("								this class is responsible for taking the stored procedure parameters value and will let")
		Response.WriteLine("								you retrieve the output parameters (including the Return Value) once the call to the stored")
		Response.WriteLine("								procedure has been made;")
		Response.WriteLine("							</div>")
		Response.WriteLine("							<br>")
		Response.WriteLine("						</LI>")
		Response.WriteLine("						<LI>")
		Response.WriteLine("							<div class=""FixedMainTitle"">")
		Response.WriteLine("								<b>" & GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") & ".StoredProcedures." & StoredProcedureProperName & "</b>: ")
		Response.WriteLine("							</div>")
		Response.WriteLine("							<div class=""FixedMainBody"">")
		Response.WriteLine("								this class is responsible for executing the stored procedure itself.")
		' The XML sentence is nested inside the resultset check, so XML retrieval is mentioned
		' only for procedures that also return a resultset.
		If StoredProcedureReturnsResultset(StoredProcedure) Then
			Response.WriteLine("								This class will also let you get back the data in a <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataDataSetClassTopic.htm"">DataSet</a> or a <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlDataReaderClassTopic.htm"">SqlDataReader</a>.")
			If StoredProcedureReturnsXML(StoredProcedure) Then
				Response.WriteLine("								Since the stored procedure supports it, you will finally also be able to retrieve data")
				Response.WriteLine("								in XML, as a string or as an <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemXmlXmlReaderClassTopic.htm"">XmlReader</a>, depending of your choice.")
			End If
		End If
		Response.WriteLine("							</div>")
		Response.WriteLine("						</LI>")
		Response.WriteLine("					</UL>")
		Response.WriteLine("				</div>")
		Response.WriteLine("				<br>")
		Response.WriteLine("				<div class=""MainBody"">")
		' The four list items below match the "First Step" and "Second Step" headings that follow.
		' The later steps are not written by this sub.
		Response.WriteLine("					In order to execute this stored procedure, we need to execute the four following steps:")
		Response.WriteLine("					<UL>")
		Response.WriteLine("						<LI>")
		Response.WriteLine("							Make a reference to the correct assembly (from Visual Studio.NET or from the compiler command line);")
		Response.WriteLine("						</LI>")
		Response.WriteLine("						<LI>")
		Response.WriteLine("							Add some directives so that the code is more easy to read;")
		Response.WriteLine("						</LI>")
		Response.WriteLine("						<LI>")
		Response.WriteLine("							Use the ""Parameter"" class;")
		Response.WriteLine("						</LI>")
		Response.WriteLine("						<LI>")
		Response.WriteLine("							Execute the ""Stored Procedure"" class and then retrieve back some data (if available);")
		Response.WriteLine("						</LI>")
		Response.WriteLine("					</UL>")
		Response.WriteLine("				</div>")
		Response.WriteLine("				<br>")
		Response.WriteLine("			</blockquote>")
		Response.WriteLine("			<hr>")
		Response.WriteLine("			<div class=""MainTitle"">")
		Response.WriteLine("				Step by step tutorial")
		Response.WriteLine("			</div>")
		' This blockquote and the one opened at the "Second Step" heading are left open when the
		' sub returns.
		Response.WriteLine("			<blockquote>")
		Response.WriteLine("				<div class=""MainTitle"">")
		Response.WriteLine("					First Step:")
		Response.WriteLine("				</div>")
		Response.WriteLine("				<blockquote>")
		Response.WriteLine("					<div class=""MainBody"">")
		Response.WriteLine("						If you are in Visual Studio.NET, make a reference to the following")
		Response.WriteLine("						assembly: """ & DatabaseProperName & ".dll"".")
		Response.WriteLine("					</div>")
		Response.WriteLine("					<br>")
		Response.WriteLine("					<div class=""MainBody"">")
		Response.WriteLine("						If you are using the compiler, be sure to add a ""/r:"" switch pointing")
		Response.WriteLine("						on the following assembly: """ & DatabaseProperName & ".dll"".")
		Response.WriteLine("					</div>")
		Response.WriteLine("				</blockquote>")
		Response.WriteLine("				<div class=""MainTitle"">")
		Response.WriteLine("					Second Step:")
		Response.WriteLine("				</div>")
		Response.WriteLine("				<blockquote>")
		Response.WriteLine("					<div class=""MainBody"">")
		' The page ends here on the directive prompt, so the caller must write the directive code
		' that follows it.
		Response.WriteLine("						add thoses directives at the top of your code:")
		Response.WriteLine("					</div>")
	End Sub

	Private Sub Copyright()
		Response.WriteLine("		<hr>")
		Response.WriteLine("		<div class=""Copyright"">")
		Response.WriteLine("			This documentation was automatically generated on:")
		Response.WriteLine("			" & Now.ToString("dddd dd MMMM yyyy") & " - " & Now.ToString("HH:mm:ss"))
		Response.WriteLine("		</div>")
		Response.WriteLine("		<br>")
		Response.WriteLine("		<div class=""Copyright"">")
		Response.WriteLine("			SQL Server Centric .NET Code Generator<br>")
		Response.WriteLine("			Olymars Library v " & Application.OlymarsVersion & "<br>")
		Response.WriteLine("		</div>")
	End Sub

	''' <summary>
	''' Opens the HTML document and body that HTMLFooter closes, so each page needs one call to
	''' each, header first. RelativePath is put in front of StyleSheet.css, and the ComboBox pages
	''' pass "../../" in place of the default "../".
	''' </summary>
	Private Sub HTMLHeader(ByVal StoredProcedureName As String, ByVal Message As String, Optional ByVal RelativePath As String = "../")
		Dim Title As String
		' Title stays unset when StoredProcedureName is empty. The second check then fails, so the
		' title element is written with only its indentation.
		If StoredProcedureName <> "" Then
			Title = StoredProcedureName
		End If
		' Name "X" with message "Members overview" gives the title "X - Members overview". This
		' check does not trim Message, so a message of only spaces is still appended.
		If Title <> "" And Message <> "" Then
			Title = Title & " - " & Message
		End If
		Response.WriteLine("<html>")
		Response.WriteLine("	<head>")
		Response.WriteLine("		<meta name=""vs_targetSchema"" content=""http://schemas.microsoft.com/intellisense/ie5"">")
		Response.WriteLine("		<title>")
		Response.WriteLine("			" & Title)
		Response.WriteLine("		</title>")
		Response.WriteLine("		<link href=""" & RelativePath & "StyleSheet.css"" type=""text/css"" rel=""stylesheet"">")
		Response.WriteLine("	</head>")
		Response.WriteLine("	<body>")
		' With a name, the name is the main heading and the message becomes a subtitle only if it
		' is not blank after trimming. Without a name, the message itself is the main heading.
		If StoredProcedureName <> "" Then
			Response.WriteLine("		<div class=""FirstLevelTitle"">")
			Response.WriteLine("			" & StoredProcedureName)
			Response.WriteLine("		</div>")
			If Message.Trim <> "" Then
				Response.WriteLine("		<div class=""FirstLevelSubTitle"">")
				Response.WriteLine("			&nbsp;&nbsp;&nbsp;" & Message)
				Response.WriteLine("		</div>")
			End If
		Else
			Response.WriteLine("		<div class=""FirstLevelTitle"">")
			Response.WriteLine("			" & Message)
			Response.WriteLine("		</div>")
		End If
		Response.WriteLine("		<hr>")
	End Sub

	''' <summary>
	''' Must follow HTMLHeader, because it closes the body and html elements that HTMLHeader opened.
	''' </summary>
	Private Sub HTMLFooter()
		Copyright()
		Response.WriteLine("	</body>")
		Response.WriteLine("</html>")
	End Sub

	''' <summary>
	''' The path is relative and uses the raw procedure name, not the proper name. The members, C#
	''' and VB variants share this folder and prefix and differ only by their "_Members", "_CS" or
	''' "_VB" suffix.
	''' </summary>
	Public Function WindowsComboBox_GetName(ByVal StoredProcedure As Olymars.SqlDbScan.StoredProcedure) As String
		Return "Documentation\Documentation\Windows_Objects\ComboBoxes\WinComboBox_" & StoredProcedure.Name & ".htm"
	End Function

	''' <summary>
	''' Writes the ComboBox overview page for a procedure that returns a resultset, with the body
	''' written by CustomControlsOverview.
	''' </summary>
	Public Sub WindowsComboBox(ByVal StoredProcedure As Olymars.SqlDbScan.StoredProcedure)
		Try
			' Guard order: ignored procedures produce no page, a procedure in an error state
			' throws, and a procedure without a resultset produces no page.
			If StoredProcedure.MustBeIgnored Then
				Return
			End If
			If Not IsStoredProcedureOK(Application, Source, StoredProcedure) Then
				' The message includes the procedure name and its ErrorStatement. The catch block
				' below writes it into the output.
				Throw New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))
			End If
			If Not StoredProcedureReturnsResultset(StoredProcedure) Then
				Return
			End If
			' Display procedures get no overview page here. The Members, CS and VB subs handle
			' SpDisplay through the related table instead.
			If IsDisplayStoredProcedure(StoredProcedure) Then
				Return
			End If
			' The heading is the custom Windows ComboBox object name built from the procedure, and
			' "../../" is the stylesheet prefix.
			HTMLHeader(GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, WindowsWebObject.WinComboBox, False), "How to use the Windows ComboBox", "../../")
			CustomControlsOverview(StoredProcedure, WindowsWebObject.WinComboBox)
			HTMLFooter()
		Catch Ex As Exception
			Response.WriteLine()
			Response.WriteLine("*************************")
			Response.WriteLine(" AN EXCEPTION WAS THROWN")
			Response.WriteLine("*************************")
			Response.WriteLine(Ex.Message)
			Response.WriteLine()
			Response.WriteLine("****************")
			Response.WriteLine(" FULL EXCEPTION")
			Response.WriteLine("****************")
			Response.WriteLine(Ex.ToString)
			' In design mode the error is shown in a message box and then swallowed, so generation
			' continues. Otherwise the exception is rethrown to the caller.
			If Source.DesignMode Then
				MessageBox.Show(Ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Else
				Throw Ex
			End If
		End Try
	End Sub

	Public Function WindowsComboBoxMembers_GetName(ByVal storedProcedure As Olymars.SqlDbScan.StoredProcedure) As String
		Return "Documentation\Documentation\Windows_Objects\ComboBoxes\WinComboBox_" & storedProcedure.Name & "_Members.htm"
	End Function

	''' <summary>
	''' Writes the members page. Unlike WindowsComboBox, this sub does not skip display procedures;
	''' it documents them through their related table.
	''' </summary>
	Public Sub WindowsComboBoxMembers(ByVal storedProcedure As Olymars.SqlDbScan.StoredProcedure)
		Try
			If storedProcedure.MustBeIgnored Then
				Return
			End If
			If Not IsStoredProcedureOK(Application, Source, storedProcedure) Then
				Throw New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", storedProcedure.Name, storedProcedure.ErrorStatement))
			End If
			If Not StoredProcedureReturnsResultset(storedProcedure) Then
				Return
			End If
			Dim InternalRelatedSqlObjectType As SqlObjectType
			Dim RelatedTable As Table = FindRelatedTable(Application, storedProcedure, InternalRelatedSqlObjectType)
			' For a Display procedure, the page is written only if the related table has a primary
			' key made of exactly one column. A table with no key, or with a two-column key,
			' returns with nothing written. The heading then uses the standard object name built
			' from the table.
			If InternalRelatedSqlObjectType = SqlObjectType.SpDisplay Then
				If Not RelatedTable.HasPrimaryKey Then
					Return
				End If
				If RelatedTable.PrimaryKeys.Count > 1 Then
					Return
				End If
				HTMLHeader(GetWindowsWebStandardObjectName(Application, Source, RelatedTable, WindowsWebObject.WinComboBox, False), "Members overview", "../../")
			Else
				' Any non-Display type uses the custom object name built from the procedure, the
				' same as the overview page.
				HTMLHeader(GetWindowsWebCustomObjectName(Application, Source, storedProcedure, WindowsWebObject.WinComboBox, False), "Members overview", "../../")
			End If
			' Passes the object type and the related table along, so the members body can tell
			' standard Display controls apart from custom ones.
			CustomControlsMembers(storedProcedure, WindowsWebObject.WinComboBox, InternalRelatedSqlObjectType, RelatedTable)
			HTMLFooter()
		Catch Ex As Exception
			Response.WriteLine()
			Response.WriteLine("*************************")
			Response.WriteLine(" AN EXCEPTION WAS THROWN")
			Response.WriteLine("*************************")
			Response.WriteLine(Ex.Message)
			Response.WriteLine()
			Response.WriteLine("****************")
			Response.WriteLine(" FULL EXCEPTION")
			Response.WriteLine("****************")
			Response.WriteLine(Ex.ToString)
			If Source.DesignMode Then
				MessageBox.Show(Ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Else
				' Rethrows the caught exception in the same way as the other page subs, after it
				' has been written to the output.
				Throw
			End If
		End Try
	End Sub

	Public Function WindowsComboBoxCS_GetName(ByVal StoredProcedure As Olymars.SqlDbScan.StoredProcedure) As String
		Return "Documentation\Documentation\Windows_Objects\ComboBoxes\WinComboBox_" & StoredProcedure.Name & "_CS.htm"
	End Function

	''' <summary>
	''' Writes the Visual C# reuse page. It uses the same guards as the members page but chooses
	''' between a standard and a custom control body.
	''' </summary>
	Public Sub WindowsComboBoxCS(ByVal StoredProcedure As Olymars.SqlDbScan.StoredProcedure)
		Try
			If StoredProcedure.MustBeIgnored Then
				Return
			End If
			If Not IsStoredProcedureOK(Application, Source, StoredProcedure) Then
				Throw New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))
			End If
			If Not StoredProcedureReturnsResultset(StoredProcedure) Then
				Return
			End If
			Dim InternalRelatedSqlObjectType As SqlObjectType
			Dim RelatedTable As Table = FindRelatedTable(Application, StoredProcedure, InternalRelatedSqlObjectType)
			' For a Display procedure, the header and the CSStandardControl body are written only
			' when the table has exactly one primary key column. Any other key count writes
			' neither, but HTMLFooter below still runs.
			If InternalRelatedSqlObjectType = SqlObjectType.SpDisplay Then
				If RelatedTable.PrimaryKeys.Count = 1 Then
					HTMLHeader(GetWindowsWebStandardObjectName(Application, Source, RelatedTable, WindowsWebObject.WinComboBox, False), "Reusing the Windows ComboBox in Visual C# .NET", "../../")
					CSStandardControl("Windows", RelatedTable, "ComboBox")
				End If
			Else
				HTMLHeader(GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, WindowsWebObject.WinComboBox, False), "Reusing the Windows ComboBox in Visual C# .NET", "../../")
				' Non-Display procedures get the custom control body, built from the procedure
				' rather than from a table.
				CSCustomControl("Windows", StoredProcedure, "ComboBox")
			End If
			HTMLFooter()
		Catch Ex As Exception
			Response.WriteLine()
			Response.WriteLine("*************************")
			Response.WriteLine(" AN EXCEPTION WAS THROWN")
			Response.WriteLine("*************************")
			Response.WriteLine(Ex.Message)
			Response.WriteLine()
			Response.WriteLine("****************")
			Response.WriteLine(" FULL EXCEPTION")
			Response.WriteLine("****************")
			Response.WriteLine(Ex.ToString)
			If Source.DesignMode Then
				MessageBox.Show(Ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Else
				Throw Ex
			End If
		End Try
	End Sub

	Public Function WindowsComboBoxVB_GetName(ByVal StoredProcedure As Olymars.SqlDbScan.StoredProcedure) As String
		Return "Documentation\Documentation\Windows_Objects\ComboBoxes\WinComboBox_" & StoredProcedure.Name & "_VB.htm"
	End Function

	''' <summary>
	''' Same branching as WindowsComboBoxCS, but it writes the Visual Basic header and calls
	''' VBStandardControl or VBCustomControl.
	''' </summary>
	Public Sub WindowsComboBoxVB(ByVal StoredProcedure As Olymars.SqlDbScan.StoredProcedure)
		Try
			If StoredProcedure.MustBeIgnored Then
				Return
			End If
			If Not IsStoredProcedureOK(Application, Source, StoredProcedure) Then
				Throw New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))
			End If
			If Not StoredProcedureReturnsResultset(StoredProcedure) Then
				Return
			End If
			Dim InternalRelatedSqlObjectType As SqlObjectType
			Dim RelatedTable As Table = FindRelatedTable(Application, StoredProcedure, InternalRelatedSqlObjectType)
			If InternalRelatedSqlObjectType = SqlObjectType.SpDisplay Then
				' Only a related table with a single primary key column gets the header and
				' standard body. HTMLFooter runs in every case that gets this far.
				If RelatedTable.PrimaryKeys.Count = 1 Then
					HTMLHeader(GetWindowsWebStandardObjectName(Application, Source, RelatedTable, WindowsWebObject.WinComboBox, False), "Reusing the Windows ComboBox in Visual Basic .NET", "../../")
					VBStandardControl("Windows", RelatedTable, "ComboBox")
				End If
			Else
				HTMLHeader(GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, WindowsWebObject.WinComboBox, False), "Reusing the Windows ComboBox in Visual Basic .NET", "../../")
				VBCustomControl("Windows", StoredProcedure, "ComboBox")
			End If
			HTMLFooter()
		Catch Ex As Exception
			Response.WriteLine()
			Response.WriteLine("*************************")
			Response.WriteLine(" AN EXCEPTION WAS THROWN")
			Response.WriteLine("*************************")
			Response.WriteLine(Ex.Message)
			Response.WriteLine()
			Response.WriteLine("****************")
			Response.WriteLine(" FULL EXCEPTION")
			Response.WriteLine("****************")
			Response.WriteLine(Ex.ToString)
			If Source.DesignMode Then
				MessageBox.Show(Ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Else
				Throw Ex
			End If
		End Try
	End Sub

	''' <summary>
	''' Follows the ComboBox naming pattern, but in the ListBoxes folder with the "WinListBox_"
	''' prefix.
	''' </summary>
	Public Function WindowsListBox_GetName(ByVal StoredProcedure As Olymars.SqlDbScan.StoredProcedure) As String
		Return "Documentation\Documentation\Windows_Objects\ListBoxes\WinListBox_" & StoredProcedure.Name & ".htm"
	End Function

End Class
