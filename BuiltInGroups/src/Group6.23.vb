' Generates one HTML documentation page for an error-source enumeration by writing markup line by
' line to Response, and supplies the fixed relative path of a separate IParameter documentation
' page. The page is built in order: a header, an overview block, a member table and a footer. If
' anything throws, the diagnostic text goes into the same output, and then it is either shown in a
' dialog or passed on to the caller. The whole file compiles only when TARGET_DB is not "PGSQL".
#If TARGET_DB <> "PGSQL" Then

Imports BuiltInGroupsExtension
Imports Olymars.Executor
Imports SQLCodeGenDotNet
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Windows.Forms

Partial Public Class Group6


#Region "ErrorSource"

#Region "Overview"

	''' <summary>
	''' Writes a complete page in one pass with no buffering, so whatever was written before a
	''' failure stays in the output.
	''' </summary>
	Public Sub ErrorSourceOverview()

		Try

			' The first heading is the namespace name read through CommonClass.GetNamespaceName
			' under the key "Olymars/DataClassesNamespaceName", with " namespace" appended. The
			' second heading is the fixed page title.
			HTMLHeader(CommonClass.GetNamespaceName(Application, Source, "Olymars/DataClassesNamespaceName") + " namespace", "ErrorSource Enumeration", "../")

			Response.WriteLine("		<div class=""MainTitle"">")
			Response.WriteLine("			Overview")
			Response.WriteLine("		</div>")
			Response.WriteLine("		<blockquote>")
			Response.WriteLine("			<div class=""MainBody"">")
			Response.WriteLine("				This enumeration allows you to know at what level of the call")
			Response.WriteLine("				does the exception occured.")
			Response.WriteLine("			</div>")
			Response.WriteLine("		</blockquote>")
			Response.WriteLine("		<br>")

			Response.WriteLine("		<div class=""MainTitle"">")
			Response.WriteLine("			Members")
			Response.WriteLine("		</div>")
			Response.WriteLine("		<blockquote>")
			' The table has one grey header row followed by eight member rows, each an identical
			' eight-line block. A new member means copying one block before the closing table tag.
			Response.WriteLine("			<table border=""1"" cellpadding=""4"" cellspacing=""0"" class=""MainBody"">")
			Response.WriteLine("				<tr bgcolor=""#cccccc"">")
			Response.WriteLine("					<td width=""170px"">")
			Response.WriteLine("						<b>Member name</b>")
			Response.WriteLine("					</td>")
			Response.WriteLine("					<td>")
			Response.WriteLine("						<b>Description</b>")
			Response.WriteLine("					</td>")
			Response.WriteLine("				</tr>")

			' Rows appear in exactly the order written here, since nothing sorts them, so this
			' order is what readers see.
			Response.WriteLine("				<tr>")
			Response.WriteLine("					<td valign=""top"">")
			Response.WriteLine("						<b>NotAvailable</b>")
			Response.WriteLine("					</td>")
			Response.WriteLine("					<td valign=""top"">")
			Response.WriteLine("						The stored procedure execution call has not been made yet.")
			Response.WriteLine("					</td>")
			Response.WriteLine("				</tr>")

			Response.WriteLine("				<tr>")
			Response.WriteLine("					<td valign=""top"">")
			Response.WriteLine("						<b>NoError</b>")
			Response.WriteLine("					</td>")
			Response.WriteLine("					<td valign=""top"">")
			Response.WriteLine("						No exception has been thrown during the stored procedure execution call.")
			Response.WriteLine("					</td>")
			Response.WriteLine("				</tr>")

			Response.WriteLine("				<tr>")
			Response.WriteLine("					<td valign=""top"">")
			Response.WriteLine("						<b>ConnectionInitialization</b>")
			Response.WriteLine("					</td>")
			Response.WriteLine("					<td valign=""top"">")
			Response.WriteLine("						The exception has occured while initializing the connection. Check")
			Response.WriteLine("						the provided SqlException for more details.")
			Response.WriteLine("					</td>")
			Response.WriteLine("				</tr>")

			Response.WriteLine("				<tr>")
			Response.WriteLine("					<td valign=""top"">")
			Response.WriteLine("						<b>ConnectionOpening</b>")
			Response.WriteLine("					</td>")
			Response.WriteLine("					<td valign=""top"">")
			Response.WriteLine("						The exception has occured while opening the connection. Check")
			Response.WriteLine("						the provided SqlException for more details.")
			Response.WriteLine("					</td>")
			Response.WriteLine("				</tr>")

			Response.WriteLine("				<tr>")
			Response.WriteLine("					<td valign=""top"">")
			Response.WriteLine("						<b>ParametersSetting</b>")
			Response.WriteLine("					</td>")
			Response.WriteLine("					<td valign=""top"">")
			Response.WriteLine("						The exception has occured while affecting the parameters values")
			Response.WriteLine("						before actually making the stored procedure execution call. Check")
			Response.WriteLine("						the provided SqlException for more details.")
			Response.WriteLine("					</td>")
			Response.WriteLine("				</tr>")

			Response.WriteLine("				<tr>")
			Response.WriteLine("					<td valign=""top"">")
			Response.WriteLine("						<b>QueryExecution</b>")
			Response.WriteLine("					</td>")
			Response.WriteLine("					<td valign=""top"">")
			Response.WriteLine("						The exception has occured while making the stored procedure execution")
			Response.WriteLine("						call. Check the provided SqlException for more details.")
			Response.WriteLine("					</td>")
			Response.WriteLine("				</tr>")

			Response.WriteLine("				<tr>")
			Response.WriteLine("					<td valign=""top"">")
			Response.WriteLine("						<b>ParametersRetrieval</b>")
			Response.WriteLine("					</td>")
			Response.WriteLine("					<td valign=""top"">")
			Response.WriteLine("						The exception has occured while retrieving the value for all the")
			Response.WriteLine("						parameters (ReturnValue and Output parameters only). Check")
			Response.WriteLine("						the provided SqlException for more details.")
			Response.WriteLine("					</td>")
			Response.WriteLine("				</tr>")

			' This row points readers to OtherException, while the connection, parameter and
			' execution rows point to SqlException.
			Response.WriteLine("				<tr>")
			Response.WriteLine("					<td valign=""top"">")
			Response.WriteLine("						<b>Other</b>")
			Response.WriteLine("					</td>")
			Response.WriteLine("					<td valign=""top"">")
			Response.WriteLine("						The exception has occured elsewhere in the code. Check")
			Response.WriteLine("						the provided OtherException for more details.")
			Response.WriteLine("					</td>")
			Response.WriteLine("				</tr>")

			Response.WriteLine("			</table>")
			Response.WriteLine("		</blockquote>")

			' Reached only when every write above succeeded, so a page that fails partway has no
			' footer.
			HTMLFooter()

		Catch e As Exception

			' Appends the short message and then the full ToString dump after any partial markup,
			' each under its own banner. The diagnosis is therefore visible in the generated
			' output itself.
			Response.WriteLine()
			Response.WriteLine("*************************")
			Response.WriteLine(" AN EXCEPTION WAS THROWN")
			Response.WriteLine("*************************")
			Response.WriteLine(e.Message)
			Response.WriteLine()
			Response.WriteLine("****************")
			Response.WriteLine(" FULL EXCEPTION")
			Response.WriteLine("****************")
			Response.WriteLine(e.ToString)

			' In design mode the error is shown in a dialog and swallowed, so the caller carries
			' on. Otherwise the bare Throw rethrows the same exception with its original stack
			' trace.
			If Source.DesignMode Then
				MessageBox.Show(e.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Else
				Throw
			End If

		End Try

	End Sub

	''' <summary>
	''' Returns a constant relative path that does not depend on any state.
	''' </summary>
	Public Function IParameterOverview_GetName() As String
		Return "Documentation/Documentation/Data_Classes/IParameter.htm"
	End Function

#End Region

#End Region

End Class

#End If
