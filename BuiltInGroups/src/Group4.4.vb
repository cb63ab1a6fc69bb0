' Generates custom C# list and grid control classes for Windows Forms and Web Forms from one
' stored procedure, with a pair of members for each control kind. Each _GetName function builds
' the relative output path of the .cs file from a fixed folder and file prefix plus the
' procedure's converted name. The matching Sub does the generation for that same procedure. Every
' generating Sub runs the same steps in the same order: preset a success message on the current
' template, stop with an Ignored status if the procedure is flagged, throw if
' CommonClass.IsStoredProcedureOK rejects it, copy the control's images, then hand off to
' CreateControls for list-type controls or to CreateDataGridLike for grid-type ones. A failure in
' any step lands in one Catch, which records GenerationError and the exception text on
' Source.CurrentTemplate, writes details to Response, and then either shows a message box in
' design mode or rethrows.
Imports Olymars.Executor
Imports Olymars.SqlDbScan
Imports BuiltInGroupsExtension
Imports System.Windows.Forms

Partial Public Class Group4

    ''' <summary>
    ''' Only builds the path and does not check MustBeIgnored or validity, so a path comes back even
    ''' for a procedure the matching Sub will skip. The path is relative and uses backslashes. For
    ''' example, if GetProperName yields Orders, the result is
    ''' Windows\ComboBoxes\CS\WinComboBoxCustom_Orders.cs. There is no Try here, so a Nothing
    ''' argument fails on StoredProcedure.Name and the error goes straight to the caller.
    ''' </summary>
    Public Function CSCustomWinFormComboBox_GetName(ByVal StoredProcedure As StoredProcedure) As String

        Return String.Format("Windows\ComboBoxes\CS\WinComboBoxCustom_{0}.cs", CommonClass.GetProperName(StoredProcedure.Name, False))

    End Function

    ''' <summary>
    ''' Generates the custom Windows Forms combo box for one procedure by passing "Windows" and
    ''' "ComboBox" to CreateControls once the checks pass. Every outcome is reported through
    ''' Source.CurrentTemplate's status code and message, since the Sub has no return value.
    ''' </summary>
    Public Sub CSCustomWinFormComboBox(ByVal StoredProcedure As StoredProcedure)

        ' The Try covers every step, including the first read of StoredProcedure.Name. A Nothing
        ' procedure therefore also ends in the Catch with GenerationError instead of escaping
        ' unlogged.
        Try

            ' The success message is written before any work so that it survives only if nothing
            ' later replaces it; both the ignore branch and the Catch overwrite it. The status
            ' code is not set anywhere on the success path.
            Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The class was successfully generated for the '{0}' stored procedure.", StoredProcedure.Name)

            ' Check if the Stored Procedure must be ignored.

            If StoredProcedure.MustBeIgnored Then

                ' The ignore check comes before validation, so an ignored procedure is reported as
                ' Ignored and never as an error, even if it is also in an error state.
                Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Ignored
                Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' stored procedure (Extended Property: Olymars/Ignore = True). As a consequence, no code will be generated.", StoredProcedure.Name)
                ' Returning here skips validation, image copying and generation. Because there is
                ' no Finally, nothing else in the method runs.
                Return

            End If

            ' See if the stored procedure is valid and ready for the generation.

            If Not CommonClass.IsStoredProcedureOK(Me.Application, Me.Source, StoredProcedure) Then

                ' This exception is caught by this same method's Catch, so its text becomes the
                ' template's status message. For example, a procedure X would report "The [X]
                ' stored procedure is in an error state (...)" with ErrorStatement inside the
                ' parentheses.
                Throw New System.InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))

            End If

            ' Copy images needed to display the references.

            CommonClass.CopyImages(Me.Source, CommonClass.WindowsWebObject.WinComboBox)

            ' Images are copied before generation, and only for a procedure that passed both
            ' checks. If CreateControls throws, the copied images stay in place, because nothing
            ' in this method removes them.
            Me.CreateControls(StoredProcedure, "Windows", "ComboBox")

        Catch ex As Exception

            ' The status code and message are set before anything is written to Response, so the
            ' template records the failure even if the logging or the message box fails
            ' afterwards. Only ex.Message is stored on the template; the full text goes to
            ' Response alone.
            Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.GenerationError
            Me.Source.CurrentTemplate.ExecutionStatusMessage = ex.Message

            ' Writes a starred banner and the short message, then ex.ToString, which adds the
            ' exception type, any inner exceptions and the stack trace.
            Me.Response.WriteLine()
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(ex.Message)
            Me.Response.WriteLine()
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(" FULL EXCEPTION")
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(ex.ToString)

            ' In design mode the exception is shown and then swallowed, so the caller returns
            ' normally and must read ExecutionStatusCode to learn of the failure. Outside design
            ' mode it propagates.
            If Me.Source.DesignMode Then

                System.Windows.Forms.MessageBox.Show(ex.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Else

                ' Rethrows the caught exception object to the caller after the status and the
                ' Response log have already been written.
                Throw ex

            End If

        End Try

    End Sub

    ''' <summary>
    ''' Uses the same scheme as the combo box path, with the ListBoxes folder and the
    ''' WinListBoxCustom_ prefix. The Web list box writes under Web\ListBoxes with a
    ''' WebListBoxCustom_ prefix, so both files can be generated for one procedure without clashing.
    ''' </summary>
    Public Function CSCustomWinFormListBox_GetName(ByVal StoredProcedure As StoredProcedure) As String

        Return String.Format("Windows\ListBoxes\CS\WinListBoxCustom_{0}.cs", CommonClass.GetProperName(StoredProcedure.Name, False))

    End Function

    ''' <summary>
    ''' Runs the same steps as CSCustomWinFormComboBox; only the image set and the "ListBox" kind
    ''' passed to CreateControls differ. These Subs share no helper for the checks or the error
    ''' handling, so a change to either has to be repeated in each of them.
    ''' </summary>
    Public Sub CSCustomWinFormListBox(ByVal StoredProcedure As StoredProcedure)

        Try

            Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The class was successfully generated for the '{0}' stored procedure.", StoredProcedure.Name)

            ' Check if the Stored Procedure must be ignored.

            If StoredProcedure.MustBeIgnored Then

                Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Ignored
                Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' stored procedure (Extended Property: Olymars/Ignore = True). As a consequence, no code will be generated.", StoredProcedure.Name)
                ' Leaves the status code at Ignored; the later image and generation steps are
                ' never reached for a flagged procedure.
                Return

            End If

            ' See if the stored procedure is valid and ready for the generation.

            If Not CommonClass.IsStoredProcedureOK(Me.Application, Me.Source, StoredProcedure) Then

                ' The procedure name appears in brackets here but in quotes in the success and
                ' ignore messages. This makes a validation failure easy to tell apart in the
                ' status text.
                Throw New System.InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))

            End If

            ' Copy images needed to display the references.

            CommonClass.CopyImages(Me.Source, CommonClass.WindowsWebObject.WinListBox)

            ' The Windows list box goes through CreateControls, the same helper used for the combo
            ' box, the checked list box and the Web list controls. Only the platform string and
            ' the kind string change between those calls.
            Me.CreateControls(StoredProcedure, "Windows", "ListBox")

        Catch ex As Exception

            ' The message was preset to success at the start, and this assignment is what replaces
            ' it on failure.
            Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.GenerationError
            Me.Source.CurrentTemplate.ExecutionStatusMessage = ex.Message

            Me.Response.WriteLine()
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(ex.Message)
            Me.Response.WriteLine()
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(" FULL EXCEPTION")
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(ex.ToString)

            If Me.Source.DesignMode Then

                System.Windows.Forms.MessageBox.Show(ex.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Else

                ' Rethrows the caught exception so that a caller outside design mode sees the
                ' failure, with the template status already set to GenerationError.
                Throw ex

            End If

        End Try

    End Sub

    ''' <summary>
    ''' The output goes to the CheckedListBoxes folder with the WinCheckedListBoxCustom_ prefix, so
    ''' it is distinct from the plain list box file for the same procedure.
    ''' </summary>
    Public Function CSCustomWinFormCheckedListBox_GetName(ByVal StoredProcedure As StoredProcedure) As String

        Return String.Format("Windows\CheckedListBoxes\CS\WinCheckedListBoxCustom_{0}.cs", CommonClass.GetProperName(StoredProcedure.Name, False))

    End Function

    ''' <summary>
    ''' Generates the custom Windows Forms checked list box for one procedure. It follows the same
    ''' ignore, validate, copy images and generate order as the other Subs in this class.
    ''' </summary>
    Public Sub CSCustomWinFormCheckedListBox(ByVal StoredProcedure As StoredProcedure)

        Try

            Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The class was successfully generated for the '{0}' stored procedure.", StoredProcedure.Name)

            ' Check if the Stored Procedure must be ignored.

            If StoredProcedure.MustBeIgnored Then

                Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Ignored
                Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' stored procedure (Extended Property: Olymars/Ignore = True). As a consequence, no code will be generated.", StoredProcedure.Name)
                Return

            End If

            ' See if the stored procedure is valid and ready for the generation.

            If Not CommonClass.IsStoredProcedureOK(Me.Application, Me.Source, StoredProcedure) Then

                Throw New System.InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))

            End If

            ' Copy images needed to display the references.

            CommonClass.CopyImages(Me.Source, CommonClass.WindowsWebObject.WinCheckedListBox)

            ' The kind string "CheckedListBox" is passed together with "Windows", and the image
            ' set chosen above is WinCheckedListBox to match.
            Me.CreateControls(StoredProcedure, "Windows", "CheckedListBox")

        Catch ex As Exception

            Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.GenerationError
            Me.Source.CurrentTemplate.ExecutionStatusMessage = ex.Message

            Me.Response.WriteLine()
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(ex.Message)
            Me.Response.WriteLine()
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(" FULL EXCEPTION")
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(ex.ToString)

            ' The same design mode split applies as in the other Subs: the exception is shown and
            ' swallowed in design mode, and rethrown otherwise.
            If Me.Source.DesignMode Then

                System.Windows.Forms.MessageBox.Show(ex.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Else

                Throw ex

            End If

        End Try

    End Sub

    ''' <summary>
    ''' The Windows grid goes to Windows\DataGrids\CS\WinDataGridCustom_, while the Web grid uses
    ''' Web\DataGrids\CS\WebDataGridCustom_. The two never overwrite each other.
    ''' </summary>
    Public Function CSCustomWinFormDatagrid_GetName(ByVal StoredProcedure As StoredProcedure) As String

        Return String.Format("Windows\DataGrids\CS\WinDataGridCustom_{0}.cs", CommonClass.GetProperName(StoredProcedure.Name, False))

    End Function

    ''' <summary>
    ''' Generates the custom Windows Forms data grid. Unlike the list controls above, it is built by
    ''' CreateDataGridLike, which is also used for the Web Repeater, DataGrid and DataList.
    ''' </summary>
    Public Sub CSCustomWinFormDatagrid(ByVal StoredProcedure As StoredProcedure)

        Try

            Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The class was successfully generated for the '{0}' stored procedure.", StoredProcedure.Name)

            ' Check if the Stored Procedure must be ignored.

            If StoredProcedure.MustBeIgnored Then

                Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Ignored
                Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' stored procedure (Extended Property: Olymars/Ignore = True). As a consequence, no code will be generated.", StoredProcedure.Name)
                Return

            End If

            ' See if the stored procedure is valid and ready for the generation.

            If Not CommonClass.IsStoredProcedureOK(Me.Application, Me.Source, StoredProcedure) Then

                Throw New System.InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))

            End If

            ' Copy images needed to display the references.

            CommonClass.CopyImages(Me.Source, CommonClass.WindowsWebObject.WinDataGrid)

            ' The arguments "Windows" and "DataGrid" are passed to CreateDataGridLike only after
            ' WinDataGrid images have been copied.
            Me.CreateDataGridLike(StoredProcedure, "Windows", "DataGrid")

        Catch ex As Exception

            ' The failure is recorded on the template before logging, exactly as in the list
            ' control Subs.
            Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.GenerationError
            Me.Source.CurrentTemplate.ExecutionStatusMessage = ex.Message

            Me.Response.WriteLine()
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(ex.Message)
            Me.Response.WriteLine()
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(" FULL EXCEPTION")
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(ex.ToString)

            If Me.Source.DesignMode Then

                System.Windows.Forms.MessageBox.Show(ex.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Else

                Throw ex

            End If

        End Try

    End Sub

    ''' <summary>
    ''' Web outputs live under a Web root folder and use a Web file prefix, which keeps them apart
    ''' from the Windows outputs for the same procedure.
    ''' </summary>
    Public Function CSCustomWebFormDropDownList_GetName(ByVal StoredProcedure As StoredProcedure) As String

        Return String.Format("Web\DropDownLists\CS\WebDropDownListCustom_{0}.cs", CommonClass.GetProperName(StoredProcedure.Name, False))

    End Function

    ''' <summary>
    ''' Generates the custom Web Forms drop-down list. It is the first of the Web list controls and
    ''' is handled by CreateControls like the Windows ones.
    ''' </summary>
    Public Sub CSCustomWebFormDropDownList(ByVal StoredProcedure As StoredProcedure)

        Try

            Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The class was successfully generated for the '{0}' stored procedure.", StoredProcedure.Name)

            ' Check if the Stored Procedure must be ignored.

            If StoredProcedure.MustBeIgnored Then

                Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Ignored
                Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' stored procedure (Extended Property: Olymars/Ignore = True). As a consequence, no code will be generated.", StoredProcedure.Name)
                Return

            End If

            ' See if the stored procedure is valid and ready for the generation.

            If Not CommonClass.IsStoredProcedureOK(Me.Application, Me.Source, StoredProcedure) Then

                Throw New System.InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))

            End If

            ' Copy images needed to display the references.

            CommonClass.CopyImages(Me.Source, CommonClass.WindowsWebObject.WebDropDownList)

            ' The platform argument "Web" here, against "Windows" in the Windows Subs, is the only
            ' thing at this call that separates Web list controls from Windows ones.
            Me.CreateControls(StoredProcedure, "Web", "DropDownList")

        Catch ex As Exception

            Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.GenerationError
            Me.Source.CurrentTemplate.ExecutionStatusMessage = ex.Message

            Me.Response.WriteLine()
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(ex.Message)
            Me.Response.WriteLine()
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(" FULL EXCEPTION")
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(ex.ToString)

            ' A MessageBox is shown even for Web control generation, because the choice depends
            ' only on Source.DesignMode and not on the target platform.
            If Me.Source.DesignMode Then

                System.Windows.Forms.MessageBox.Show(ex.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Else

                Throw ex

            End If

        End Try

    End Sub

    ''' <summary>
    ''' Builds the Web list box path; apart from the root folder and the prefix, it has the same
    ''' shape as the Windows list box path.
    ''' </summary>
    Public Function CSCustomWebFormListBox_GetName(ByVal StoredProcedure As StoredProcedure) As String

        Return String.Format("Web\ListBoxes\CS\WebListBoxCustom_{0}.cs", CommonClass.GetProperName(StoredProcedure.Name, False))

    End Function

    ''' <summary>
    ''' Generates the custom Web Forms list box. The kind string "ListBox" equals the Windows one,
    ''' so only the "Web" argument distinguishes the two CreateControls calls.
    ''' </summary>
    Public Sub CSCustomWebFormListBox(ByVal StoredProcedure As StoredProcedure)

        Try

            Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The class was successfully generated for the '{0}' stored procedure.", StoredProcedure.Name)

            ' Check if the Stored Procedure must be ignored.

            If StoredProcedure.MustBeIgnored Then

                Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Ignored
                Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' stored procedure (Extended Property: Olymars/Ignore = True). As a consequence, no code will be generated.", StoredProcedure.Name)
                Return

            End If

            ' See if the stored procedure is valid and ready for the generation.

            If Not CommonClass.IsStoredProcedureOK(Me.Application, Me.Source, StoredProcedure) Then

                Throw New System.InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))

            End If

            ' Copy images needed to display the references.

            CommonClass.CopyImages(Me.Source, CommonClass.WindowsWebObject.WebListBox)

            ' The WebListBox image set was copied just above, matching this Web list box
            ' generation.
            Me.CreateControls(StoredProcedure, "Web", "ListBox")

        Catch ex As Exception

            Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.GenerationError
            Me.Source.CurrentTemplate.ExecutionStatusMessage = ex.Message

            Me.Response.WriteLine()
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(ex.Message)
            Me.Response.WriteLine()
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(" FULL EXCEPTION")
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(ex.ToString)

            If Me.Source.DesignMode Then

                System.Windows.Forms.MessageBox.Show(ex.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Else

                Throw ex

            End If

        End Try

    End Sub

    ''' <summary>
    ''' The output is placed in the CheckBoxLists folder with the WebCheckBoxListCustom_ prefix.
    ''' </summary>
    Public Function CSCustomWebFormCheckBoxList_GetName(ByVal StoredProcedure As StoredProcedure) As String

        Return String.Format("Web\CheckBoxLists\CS\WebCheckBoxListCustom_{0}.cs", CommonClass.GetProperName(StoredProcedure.Name, False))

    End Function

    ''' <summary>
    ''' Generates the custom Web Forms check box list through CreateControls, after the same ignore
    ''' and validity checks.
    ''' </summary>
    Public Sub CSCustomWebFormCheckBoxList(ByVal StoredProcedure As StoredProcedure)

        Try

            Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The class was successfully generated for the '{0}' stored procedure.", StoredProcedure.Name)

            ' Check if the Stored Procedure must be ignored.

            If StoredProcedure.MustBeIgnored Then

                Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Ignored
                Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' stored procedure (Extended Property: Olymars/Ignore = True). As a consequence, no code will be generated.", StoredProcedure.Name)
                Return

            End If

            ' See if the stored procedure is valid and ready for the generation.

            If Not CommonClass.IsStoredProcedureOK(Me.Application, Me.Source, StoredProcedure) Then

                Throw New System.InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))

            End If

            ' Copy images needed to display the references.

            CommonClass.CopyImages(Me.Source, CommonClass.WindowsWebObject.WebCheckBoxList)

            ' "CheckBoxList" is the Web kind string here; the Windows checked list control uses
            ' "CheckedListBox" instead.
            Me.CreateControls(StoredProcedure, "Web", "CheckBoxList")

        Catch ex As Exception

            Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.GenerationError
            Me.Source.CurrentTemplate.ExecutionStatusMessage = ex.Message

            Me.Response.WriteLine()
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(ex.Message)
            Me.Response.WriteLine()
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(" FULL EXCEPTION")
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(ex.ToString)

            If Me.Source.DesignMode Then

                System.Windows.Forms.MessageBox.Show(ex.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Else

                Throw ex

            End If

        End Try

    End Sub

    ''' <summary>
    ''' The Repeater path follows the same pattern, under Web\Repeaters\CS with the
    ''' WebRepeaterCustom_ prefix.
    ''' </summary>
    Public Function CSCustomWebFormRepeater_GetName(ByVal StoredProcedure As StoredProcedure) As String

        Return String.Format("Web\Repeaters\CS\WebRepeaterCustom_{0}.cs", CommonClass.GetProperName(StoredProcedure.Name, False))

    End Function

    ''' <summary>
    ''' Generates the custom Web Forms repeater. It is a grid-type control, so it is handed to
    ''' CreateDataGridLike rather than CreateControls.
    ''' </summary>
    Public Sub CSCustomWebFormRepeater(ByVal StoredProcedure As StoredProcedure)

        Try

            Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The class was successfully generated for the '{0}' stored procedure.", StoredProcedure.Name)

            ' Check if the Stored Procedure must be ignored.

            If StoredProcedure.MustBeIgnored Then

                Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Ignored
                Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' stored procedure (Extended Property: Olymars/Ignore = True). As a consequence, no code will be generated.", StoredProcedure.Name)
                Return

            End If

            ' See if the stored procedure is valid and ready for the generation.

            If Not CommonClass.IsStoredProcedureOK(Me.Application, Me.Source, StoredProcedure) Then

                Throw New System.InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))

            End If

            ' Copy images needed to display the references.

            CommonClass.CopyImages(Me.Source, CommonClass.WindowsWebObject.WebRepeater)

            ' Copying the WebRepeater images comes first, so they are present before
            ' CreateDataGridLike runs.
            Me.CreateDataGridLike(StoredProcedure, "Web", "Repeater")

        Catch ex As Exception

            Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.GenerationError
            Me.Source.CurrentTemplate.ExecutionStatusMessage = ex.Message

            Me.Response.WriteLine()
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(ex.Message)
            Me.Response.WriteLine()
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(" FULL EXCEPTION")
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(ex.ToString)

            If Me.Source.DesignMode Then

                System.Windows.Forms.MessageBox.Show(ex.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Else

                Throw ex

            End If

        End Try

    End Sub

    ''' <summary>
    ''' The Web grid path differs from the Windows grid path in both its root folder and its file
    ''' prefix.
    ''' </summary>
    Public Function CSCustomWebFormDataGrid_GetName(ByVal StoredProcedure As StoredProcedure) As String

        Return String.Format("Web\DataGrids\CS\WebDataGridCustom_{0}.cs", CommonClass.GetProperName(StoredProcedure.Name, False))

    End Function

    ''' <summary>
    ''' Generates the custom Web Forms data grid through CreateDataGridLike, after the same guard
    ''' steps as every other Sub here.
    ''' </summary>
    Public Sub CSCustomWebFormDataGrid(ByVal StoredProcedure As StoredProcedure)

        Try

            Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The class was successfully generated for the '{0}' stored procedure.", StoredProcedure.Name)

            ' Check if the Stored Procedure must be ignored.

            If StoredProcedure.MustBeIgnored Then

                Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Ignored
                Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' stored procedure (Extended Property: Olymars/Ignore = True). As a consequence, no code will be generated.", StoredProcedure.Name)
                Return

            End If

            ' See if the stored procedure is valid and ready for the generation.

            If Not CommonClass.IsStoredProcedureOK(Me.Application, Me.Source, StoredProcedure) Then

                Throw New System.InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))

            End If

            ' Copy images needed to display the references.

            CommonClass.CopyImages(Me.Source, CommonClass.WindowsWebObject.WebDataGrid)

            ' The kind string "DataGrid" is the same one passed by CSCustomWinFormDatagrid; the
            ' two calls differ only in "Web" versus "Windows".
            Me.CreateDataGridLike(StoredProcedure, "Web", "DataGrid")

        Catch ex As Exception

            Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.GenerationError
            Me.Source.CurrentTemplate.ExecutionStatusMessage = ex.Message

            Me.Response.WriteLine()
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(ex.Message)
            Me.Response.WriteLine()
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(" FULL EXCEPTION")
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(ex.ToString)

            If Me.Source.DesignMode Then

                System.Windows.Forms.MessageBox.Show(ex.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Else

                Throw ex

            End If

        End Try

    End Sub

    ''' <summary>
    ''' The DataList output is written under Web\DataLists\CS with the WebDataListCustom_ prefix.
    ''' </summary>
    Public Function CSCustomWebFormDataList_GetName(ByVal StoredProcedure As StoredProcedure) As String

        Return String.Format("Web\DataLists\CS\WebDataListCustom_{0}.cs", CommonClass.GetProperName(StoredProcedure.Name, False))

    End Function

    ''' <summary>
    ''' Generates the custom Web Forms data list, the last grid-type control handled by
    ''' CreateDataGridLike in this class.
    ''' </summary>
    Public Sub CSCustomWebFormDataList(ByVal StoredProcedure As StoredProcedure)

        Try

            Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The class was successfully generated for the '{0}' stored procedure.", StoredProcedure.Name)

            ' Check if the Stored Procedure must be ignored.

            If StoredProcedure.MustBeIgnored Then

                Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Ignored
                Me.Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' stored procedure (Extended Property: Olymars/Ignore = True). As a consequence, no code will be generated.", StoredProcedure.Name)
                Return

            End If

            ' See if the stored procedure is valid and ready for the generation.

            If Not CommonClass.IsStoredProcedureOK(Me.Application, Me.Source, StoredProcedure) Then

                Throw New System.InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))

            End If

            ' Copy images needed to display the references.

            CommonClass.CopyImages(Me.Source, CommonClass.WindowsWebObject.WebDataList)

            ' "DataList" is passed as the kind after the WebDataList images are copied.
            Me.CreateDataGridLike(StoredProcedure, "Web", "DataList")

        Catch ex As Exception

            ' On any failure, the status is set to GenerationError with the exception message,
            ' replacing the preset success text.
            Me.Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.GenerationError
            Me.Source.CurrentTemplate.ExecutionStatusMessage = ex.Message

            Me.Response.WriteLine()
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(ex.Message)
            Me.Response.WriteLine()
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(" FULL EXCEPTION")
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(ex.ToString)

            If Me.Source.DesignMode Then

                System.Windows.Forms.MessageBox.Show(ex.ToString(), "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Else

                ' A bare Throw rethrows the caught exception while keeping its original stack
                ' trace, after the status and the log have been written.
                Throw

            End If

        End Try

    End Sub

End Class
