' Writes an HTML help page that explains how to use the generated Windows Form for one table, in
' insertion and update modes, with links to that table's members page and to C# and VB examples.
' Only tables that are not ignored and have exactly one primary key column get a page. The page is
' built by calling HTMLHeader, then writing body lines to Response, then calling HTMLFooter, in
' that order. HowToWindowsFormMembers_GetName returns the path of the "_Members.htm" file that the
' links on this page point to.
Imports System.Windows.Forms
Imports Olymars.Executor
Imports Olymars.SqlDbScan

Partial Public Class Group6

	Public Sub HowToWinForm(ByVal Table As Olymars.SqlDbScan.Table)
		Try
			' Ignored tables return before the header is written, so they produce no output at
			' all.
			If Table.MustBeIgnored Then Exit Sub

			'only if table has primary key of 1 item
			If Table.HasPrimaryKey = False Then Exit Sub
			' A table with a primary key of two or more columns is skipped. Together with the
			' check above, only single-column keys get a page.
			If Table.PrimaryKeys.Count() <> 1 Then Exit Sub

			'--------------------------------------------------------------------------------
			HTMLHeader(BuiltInGroupsExtension.CommonClass.GetWindowsWebStandardObjectName(Application, Source, Table, BuiltInGroupsExtension.CommonClass.WindowsWebObject.WinForm, False), "How to use the Windows Form", "../../")
			Response.WriteLine("		<div class=""MainTitle"">")
			Response.WriteLine("			Overview")
			Response.WriteLine("		</div>")
			Response.WriteLine("		<blockquote>")
			Response.WriteLine("			<div class=""MainBody"">")
			Response.WriteLine("				This class derives from the <a href=""" & BuiltInGroupsExtension.CommonClass.GetURTHelp(BuiltInGroupsExtension.CommonClass.WindowsWebObject.WinForm) & """>" & BuiltInGroupsExtension.CommonClass.GetBaseClassPath(BuiltInGroupsExtension.CommonClass.WindowsWebObject.WinForm, True) & "</a> class")
			Response.WriteLine("				and was built to allow you to interact (both for <b>insertion</b> AND <b>update</b>) with")
			Response.WriteLine("				a form specifically designed for the <b>" & Table.Name & "</b> table.<br>")
			Response.WriteLine("				<br>")
			Response.WriteLine("				Basically, to use this form, all you have to do is call:")
			Response.WriteLine("				<ul>")
			Response.WriteLine("					<li>")
			' The "#AddNewRecord" and "#EditExistingRecord" fragments only resolve if the same
			' table's members page defines anchors with those exact names.
			Response.WriteLine("						<a href=""../../Windows_Objects/Forms/" & Table.Name & "_Members.htm#AddNewRecord"">AddNewRecord</a> method: this will load and display the " & Table.Name & " table form in an <b>insertion mode</b>.")
			Response.WriteLine("					</li>")
			Response.WriteLine("					<li>")
			Response.WriteLine("						<a href=""../../Windows_Objects/Forms/" & Table.Name & "_Members.htm#EditExistingRecord"">EditExistingRecord</a> method: this will load and display the " & Table.Name & " table form in an <b>update mode</b>.")
			Response.WriteLine("					</li>")
			Response.WriteLine("				</ul>")
			Response.WriteLine("				See also:")

			Response.WriteLine("				<ul>")
			Response.WriteLine("					<li>")
			Response.WriteLine("						<a href=""../../Windows_Objects/Forms/" & Table.Name & "_Members.htm"">Members overview</a>")
			Response.WriteLine("					</li>")

			Response.WriteLine("					<li>")
			Response.WriteLine("						<a href=""../../Windows_Objects/Forms/" & Table.Name & "_CS.htm"">See a Visual C# .NET example on how to use this class</a>")
			Response.WriteLine("					</li>")
			Response.WriteLine("					<li>")
			Response.WriteLine("						<a href=""../../Windows_Objects/Forms/" & Table.Name & "_VB.htm"">See a Visual Basic .NET example on how to use this class</a>")
			Response.WriteLine("					</li>")
			Response.WriteLine("				</ul>")

			Response.WriteLine("			</div>")
			Response.WriteLine("		</blockquote>")
			HTMLFooter()

		Catch ex As Exception
			' The error text is written to the same Response stream, so it can follow a partly
			' written page.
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
			' caller carries on. Otherwise it is passed up to the caller.
			If Source.DesignMode Then
				System.Windows.Forms.MessageBox.Show(ex.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)

			Else
				Throw ex
			End If


		End Try

	End Sub
	Public Function HowToWindowsFormMembers_GetName(ByVal table As Olymars.SqlDbScan.Table) As String
		' For a table named "Orders", this returns
		' "Documentation\Documentation\Windows_Objects\Forms\Orders_Members.htm".
		Return "Documentation\Documentation\Windows_Objects\Forms\" & table.Name & "_Members.htm"
	End Function
End Class
