' Generates Windows Forms control classes for one database table, one pair of members per control
' kind: list box, combo box, checked list box and data grid. Each _GetName function builds a
' relative .cs output path from a fixed folder and the standard object name for that control kind.
' Each generator sub records its outcome in Source.CurrentTemplate. It skips ignored tables, and
' otherwise copies that kind's images before generating the code. Failures are reported through
' Response, then shown in a message box in design mode or rethrown otherwise.
Imports Olymars.Executor
Imports Olymars.SqlDbScan
Imports BuiltInGroupsExtension.CommonClass
Imports System.Windows.Forms

Partial Public Class Group3

#Region "List Box"

    ''' <summary>
    ''' The file name comes from GetWindowsWebStandardObjectName for the WinListBox kind. For
    ''' example, if that call returns "X", the result is "Windows\ListBoxes\CS\X.cs".
    ''' </summary>
    Public Function CSListBox_GetName(ByVal Table As Table) As String
        Return "Windows\ListBoxes\CS\" & GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WinListBox, False) & ".cs"
    End Function

    Public Sub CSListBox(ByVal Table As Table)
        Try
            ' The success message is set first, so it remains unless a later step overwrites it.
            ' The status code is not touched on the success path.
            Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The class was successfully generated for the '{0}' table.", Table.Name)
            ' Ignored tables are marked Skipped and left before any images are copied or code is
            ' generated.
            If Table.MustBeIgnored Then
                Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Skipped
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' table (Extended Property: Olymars/Ignore = True). As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If
            ' Images are copied before CreateControls runs, so if control creation throws, the
            ' copied images remain and the status becomes Failed.
            CopyImages(Source, WindowsWebObject.WinListBox)
            CreateControls(Table, WindowsWebObject.WinListBox)
        Catch ex As Exception
            ' Failed status and the bare message go to the template, while the banners below write
            ' both the short message and the full exception text to Response.
            Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Failed
            Source.CurrentTemplate.ExecutionStatusMessage = ex.Message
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
            ' In design mode the exception is shown and then swallowed, so the caller sees only
            ' the Failed status. Outside design mode it propagates to the caller.
            If Source.DesignMode Then
                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else : Throw ex
            End If
        End Try
    End Sub

#End Region

#Region "Combo Box"

    ''' <summary>
    ''' Same path pattern as the list box, using the WinComboBox kind and the ComboBoxes folder.
    ''' </summary>
    Public Function CSComboBox_GetName(ByVal Table As Table) As String
        Return "Windows\ComboBoxes\CS\" & GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WinComboBox, False) & ".cs"
    End Function

    ''' <summary>
    ''' Follows the same ignore, copy-images and create-controls sequence as CSListBox, passing
    ''' WinComboBox to both calls.
    ''' </summary>
    Public Sub CSComboBox(ByVal Table As Table)
        Try
            Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The class was successfully generated for the '{0}' table.", Table.Name)
            If Table.MustBeIgnored Then
                Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Skipped
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' table (Extended Property: Olymars/Ignore = True). As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If
            CopyImages(Source, WindowsWebObject.WinComboBox)
            CreateControls(Table, WindowsWebObject.WinComboBox)
        Catch ex As Exception
            Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Failed
            Source.CurrentTemplate.ExecutionStatusMessage = ex.Message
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
            If Source.DesignMode Then
                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else : Throw ex
            End If
        End Try
    End Sub

#End Region

#Region "Checked List Box"

    Public Function CSCheckedListBox_GetName(ByVal Table As Table) As String
        ' Uses the WinCheckedListBox kind, so the name and the folder both differ from the list
        ' box variant.
        Return "Windows\CheckedListBoxes\CS\" & GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WinCheckedListBox, False) & ".cs"
    End Function

    ''' <summary>
    ''' Follows the same flow as CSListBox, with WinCheckedListBox passed to CopyImages and
    ''' CreateControls.
    ''' </summary>
    Public Sub CSCheckedListBox(ByVal Table As Table)
        Try
            Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The class was successfully generated for the '{0}' table.", Table.Name)
            If Table.MustBeIgnored Then
                Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Skipped
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' table (Extended Property: Olymars/Ignore = True). As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If
            CopyImages(Source, WindowsWebObject.WinCheckedListBox)
            CreateControls(Table, WindowsWebObject.WinCheckedListBox)
        Catch ex As Exception
            Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Failed
            Source.CurrentTemplate.ExecutionStatusMessage = ex.Message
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
            If Source.DesignMode Then
                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else : Throw ex
            End If
        End Try
    End Sub

#End Region

#Region "Windows Form Data Grid"

    ''' <summary>
    ''' Uses the WinDataGrid kind under the DataGrids folder.
    ''' </summary>
    Public Function CSWinFormDataGrid_GetName(ByVal Table As Table) As String
        Return "Windows\DataGrids\CS\" & GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WinDataGrid, False) & ".cs"
    End Function

    ''' <summary>
    ''' Unlike the other generators, this one checks two more preconditions, a primary key and an
    ''' existing select stored procedure, before generating anything.
    ''' </summary>
    Public Sub CSWinFormDataGrid(ByVal Table As Table)
        Try
            Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The class was successfully generated for the '{0}' table.", Table.Name)
            If Table.MustBeIgnored Then
                Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Skipped
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The 'Ignore' flag is set on the '{0}' table (Extended Property: Olymars/Ignore = True). As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If
            ' This check runs after the ignore check, so a table that is both ignored and keyless
            ' reports the ignore message.
            If Not Table.HasPrimaryKey Then
                Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Skipped
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' table has no primary key. As a consequence, no code has been generated.", Table.Name)
                Exit Sub
            End If
            Dim StoredProcedure As StoredProcedure, SqlObjectName As String
            ' The select procedure name is derived from the table, and the same name is used to
            ' look it up in Application.StoredProcedures.
            SqlObjectName = GetSqlObjectName(Table, SqlObjectType.SpSelect, False)
            StoredProcedure = Application.StoredProcedures(SqlObjectName)
            ' A missing procedure is reported as Failed rather than Skipped, and no images are
            ' copied.
            If StoredProcedure Is Nothing Then
                Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Failed
                Source.CurrentTemplate.ExecutionStatusMessage = String.Format("The '{0}' stored procedure does not exist and is unfortunately mandatory for this template. As a consequence, no code has been generated.", SqlObjectName)
                Exit Sub
            End If
            ' Images are copied only after all three checks pass, and the grid code is then
            ' produced by CreateWinDataGrid instead of CreateControls.
            CopyImages(Source, WindowsWebObject.WinDataGrid)
            CreateWinDataGrid(Table)
        Catch ex As Exception
            Source.CurrentTemplate.ExecutionStatusCode = GenerationStatus.Failed
            Source.CurrentTemplate.ExecutionStatusMessage = ex.Message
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
            ' Same handling as the other generators: the exception is shown and swallowed in
            ' design mode, and rethrown to the caller otherwise.
            If Source.DesignMode Then
                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else : Throw
            End If
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Returns a fixed batch file name that depends on no table.
    ''' </summary>
    Public Function CompileAll_GetName() As String
        Return "Compile .NET Framework Objects.bat"
    End Function

End Class
