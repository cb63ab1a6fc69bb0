' Generates C# web controls for one database table: a DropDownList, a ListBox, a CheckBoxList and
' a DataGrid. Each control has a pair of members: a _GetName function that gives the relative path
' of the generated .cs file, and a generator sub that writes its outcome into
' Source.CurrentTemplate. Each generator first records a success message, then skips tables marked
' to be ignored, copies the control's images and finally builds the code. The DataGrid generator
' also requires the table's select stored procedure to exist in Application.StoredProcedures.
' Exceptions are written to Response; in design mode they are also shown in a message box and not
' rethrown.
Imports Olymars.Executor
Imports Olymars.SqlDbScan

Imports BuiltInGroupsExtension
Imports BuiltInGroupsExtension.CommonClass


Partial Public Class Group3

#Region " 3.2. C# Web DropDownList Control"
	''' <summary>
	''' The path is relative and built by concatenation: if GetWindowsWebStandardObjectName returns
	''' X, the result is "Web\DropDownLists\CS\X.cs".
	''' </summary>
	Public Function CSWebFormDropDownList_GetName(ByVal Table As Table) As String
		Return "Web\DropDownLists\CS\" & GetWindowsWebStandardObjectName(Me.Application, Me.Source, Table, WindowsWebObject.WebDropDownList, False) & ".cs"
	End Function

	''' <summary>
	''' Reports its result only through CurrentTemplate.ExecutionStatusCode and
	''' ExecutionStatusMessage, so callers must read those fields rather than expect a return value.
	''' </summary>
	Public Sub CSWebFormDropDownList(ByVal Table As Table)
		Try
			' The success message is set before any work is done, and the ignore and error paths
			' overwrite it. It therefore survives only when no later step fails.
			Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The class was successfully generated for the '{0}' table.", Table.Name)

			' An ignored table gets ErrorAndContinue rather than Error, and it returns before any
			' images are copied or any code is created.
			If Table.MustBeIgnored Then
				Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.ErrorAndContinue
				Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' table (Extended Property: Olymars/Ignore = True). As a consequence, no code has been generated.", Table.Name)
				Return
			End If

			' The images are copied before the code is created, so an exception in CreateControls
			' still leaves the images copied.
			CopyImages(Me.Source, WindowsWebObject.WebDropDownList)
			CreateControls(Table, WindowsWebObject.WebDropDownList)

		Catch e As Exception
			' The exception text replaces the success message set at the start of the Try block.
			Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Error
			Me.Source.CurrentTemplate.ExecutionStatusMessage = e.Message
			' Writes a short form, the message, and then a long form, ToString with the stack
			' trace, so the log has both.
			Me.Response.WriteLine()
			Me.Response.WriteLine("*************************")
			Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
			Me.Response.WriteLine("*************************")
			Me.Response.WriteLine(e.Message)
			Me.Response.WriteLine()
			Me.Response.WriteLine("****************")
			Me.Response.WriteLine(" FULL EXCEPTION")
			Me.Response.WriteLine("****************")
			Me.Response.WriteLine(e.ToString())
			' In design mode the exception is shown in a dialog and swallowed, and the caller sees
			' only the Error status. Otherwise it propagates to the caller.
			If Me.Source.DesignMode Then
				System.Windows.Forms.MessageBox.Show(e.ToString, "An error has occured", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
			Else
				Throw e
			End If
		End Try
	End Sub
#End Region

#Region " 4.2. C# Web ListBox Control"
	''' <summary>
	''' Same naming scheme as the drop-down path, but under "Web\ListBoxes\CS\".
	''' </summary>
	Public Function CSWebFormListBox_GetName(ByVal Table As Table) As String
		Return "Web\ListBoxes\CS\" & GetWindowsWebStandardObjectName(Me.Application, Me.Source, Table, WindowsWebObject.WebListBox, False) & ".cs"
	End Function
	
	''' <summary>
	''' Same flow as the drop-down generator, using the list-box control type for both the image
	''' copy and the code creation.
	''' </summary>
	Public Sub CSWebFormListBox(ByVal Table As Table)
		Try
			Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The class was successfully generated for the '{0}' table.", Table.Name)

			If Table.MustBeIgnored Then
				Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.ErrorAndContinue
				Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' table (Extended Property: Olymars/Ignore = True). As a consequence, no code has been generated.", Table.Name)
				Return
			End If

			CopyImages(Me.Source, WindowsWebObject.WebListBox)
			CreateControls(Table, WindowsWebObject.WebListBox)

		Catch e As Exception
			Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Error
			Me.Source.CurrentTemplate.ExecutionStatusMessage = e.Message
			Me.Response.WriteLine()
			Me.Response.WriteLine("*************************")
			Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
			Me.Response.WriteLine("*************************")
			Me.Response.WriteLine(e.Message)
			Me.Response.WriteLine()
			Me.Response.WriteLine("****************")
			Me.Response.WriteLine(" FULL EXCEPTION")
			Me.Response.WriteLine("****************")
			Me.Response.WriteLine(e.ToString())
			If Me.Source.DesignMode Then
				System.Windows.Forms.MessageBox.Show(e.ToString, "An error has occured", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
			Else
				Throw e
			End If
		End Try
	End Sub
#End Region

#Region " 5.2. C# Web CheckBoxList Control"
	''' <summary>
	''' Same naming scheme, but under "Web\CheckBoxLists\CS\".
	''' </summary>
	Public Function CSWebFormCheckBoxList_GetName(ByVal Table As Table) As String
		Return "Web\CheckBoxLists\CS\" & GetWindowsWebStandardObjectName(Me.Application, Me.Source, Table, WindowsWebObject.WebCheckBoxList, False) & ".cs"
	End Function

	''' <summary>
	''' Same flow as the drop-down generator, using the check-box-list control type.
	''' </summary>
	Public Sub CSWebFormCheckBoxList(ByVal Table As Table)
		Try
			Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The class was successfully generated for the '{0}' table.", Table.Name)

			If Table.MustBeIgnored Then
				Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.ErrorAndContinue
				Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' table (Extended Property: Olymars/Ignore = True). As a consequence, no code has been generated.", Table.Name)
				Return
			End If

			CopyImages(Me.Source, WindowsWebObject.WebCheckBoxList)
			CreateControls(Table, WindowsWebObject.WebCheckBoxList)

		Catch e As Exception
			Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Error
			Me.Source.CurrentTemplate.ExecutionStatusMessage = e.Message
			Me.Response.WriteLine()
			Me.Response.WriteLine("*************************")
			Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
			Me.Response.WriteLine("*************************")
			Me.Response.WriteLine(e.Message)
			Me.Response.WriteLine()
			Me.Response.WriteLine("****************")
			Me.Response.WriteLine(" FULL EXCEPTION")
			Me.Response.WriteLine("****************")
			Me.Response.WriteLine(e.ToString())
			If Me.Source.DesignMode Then
				System.Windows.Forms.MessageBox.Show(e.ToString, "An error has occured", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
			Else
				Throw e
			End If
		End Try
	End Sub
#End Region

#Region " 6.2. C# Web DataGrid Control"
	''' <summary>
	''' Same naming scheme, but under "Web\DataGrids\CS\".
	''' </summary>
	Public Function CSWebFormDataGrid_GetName(ByVal Table As Table) As String
		Return "Web\DataGrids\CS\" & GetWindowsWebStandardObjectName(Me.Application, Me.Source, Table, WindowsWebObject.WebDataGrid, False) & ".cs"
	End Function
	
	''' <summary>
	''' Unlike the list generators, this one needs an existing select stored procedure for the table
	''' before it produces anything.
	''' </summary>
	Public Sub CSWebFormDataGrid(ByVal Table As Table)
		Try
			Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The class was successfully generated for the '{0}' table.", Table.Name)

			If Table.MustBeIgnored Then
				Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.ErrorAndContinue
				Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' table (Extended Property: Olymars/Ignore = True). As a consequence, no code has been generated.", Table.Name)
				Return
			End If
			
			Dim SqlObjectName As String
			Dim Result As StoredProcedure
			
			' Derives the name of the table's select procedure and looks it up in the
			' application's stored procedure collection. A Nothing result means the name was not
			' found.
			SqlObjectName = GetSqlObjectName(Table, SqlObjectType.SpSelect, False)
			Result = Me.Application.StoredProcedures(SqlObjectName)

			' A missing procedure sets Error rather than ErrorAndContinue, and it returns before
			' any images are copied.
			If Result Is Nothing Then
				Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Error
				Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' stored procedure does not exist and is unfortunately mandatory for this template. As a consequence, no code has been generated.", SqlObjectName)
				Return
			End If

			CopyImages(Me.Source, WindowsWebObject.WebDataGrid)
			' Uses CreateDataGridLike instead of the CreateControls call used by the three list
			' controls.
			CreateDataGridLike(Table, WindowsWebObject.WebDataGrid)

		Catch e As Exception
			Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Error
			Me.Source.CurrentTemplate.ExecutionStatusMessage = e.Message
			Me.Response.WriteLine()
			Me.Response.WriteLine("*************************")
			Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
			Me.Response.WriteLine("*************************")
			Me.Response.WriteLine(e.Message)
			Me.Response.WriteLine()
			Me.Response.WriteLine("****************")
			Me.Response.WriteLine(" FULL EXCEPTION")
			Me.Response.WriteLine("****************")
			Me.Response.WriteLine(e.ToString())
			If Me.Source.DesignMode Then
				System.Windows.Forms.MessageBox.Show(e.ToString, "An error has occured", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
			Else
				' A bare Throw rethrows the caught exception with its original stack trace.
				Throw
			End If
		End Try
	End Sub
#End Region


End Class
