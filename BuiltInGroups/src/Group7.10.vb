' Generates HTML documentation pages for Windows ListBox, CheckedListBox and DataGrid controls
' built on a stored procedure, as part of the Group7 partial class. Each control family pairs
' _GetName functions, which build a relative output path from the procedure name, with Sub methods
' that write the matching page. Every Sub runs the same gate first: exit on ignored or
' non-result-set procedures, throw on an error state. It then emits a header, a body from a shared
' helper, and a footer, in page order. Members, C# and VB pages first ask FindRelatedTable for a
' table and an object type, which choose between a table-based standard name and a procedure-based
' custom name. Failures are written into Response, then shown in a message box in design mode or
' rethrown otherwise.
Imports Olymars.SqlDbScan
Imports Olymars.Executor
Imports BuiltInGroupsExtension.CommonClass
Imports BuiltInGroupsExtension.VersionClass

Imports System.Windows.Forms

Partial Public Class Group7

#Region "Windows ListBox web page"

    ''' <summary>
    ''' Writes the how-to page for a custom ListBox. Procedures that IsDisplayStoredProcedure flags
    ''' get no page here, so only non-display procedures that return a result set produce output.
    ''' Each check exits before HTMLHeader runs, so a skipped procedure leaves nothing behind for
    ''' this page.
    ''' </summary>
    Public Sub WindowsListBox(ByVal StoredProcedure As StoredProcedure)
        Try

            'Check if StoredProcedure must be ignored
            If StoredProcedure.MustBeIgnored Then Exit Sub

            'Check if StoredProcedure is in an error state
            If Not IsStoredProcedureOK(Application, Source, StoredProcedure) Then
                ' An error-state procedure is not skipped silently. The exception goes to the
                ' Catch below, which prints its message, including the ErrorStatement text, into
                ' the output.
                Throw New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))
            End If

            'Check if StoredProcedure return a result set
            If Not StoredProcedureReturnsResultset(StoredProcedure) Then Exit Sub

            'Check if standard select StoredProcedure
            If IsDisplayStoredProcedure(StoredProcedure) Then Exit Sub

            'Render the HTML header
            HTMLHeader(GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, WindowsWebObject.WinListBox, False), "How to use the Windows ListBox", "../../")

            'Render the custom controls overview
            CustomControlsOverview(StoredProcedure, WindowsWebObject.WinListBox)

            'Render the HTML footer
            HTMLFooter()

        Catch e As Exception
            ' Any failure, including the error-state exception above, is written into Response as
            ' a banner with the message and then the full ToString text (type, message and stack).
            ' The text therefore lands after whatever part of the page had already been written.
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
            ' In design mode the error is shown in a modal message box and then swallowed, so the
            ' caller carries on as if the page had completed. Outside design mode it propagates to
            ' the caller.
            If Source.DesignMode Then
                MessageBox.Show(e.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                ' Throw e rethrows the same exception object but restarts its stack trace at this
                ' line. The full original trace survives in the ToString text written above.
                Throw e
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The output path is relative and built only from the procedure name. For example, a procedure
    ''' named GetOrders gives
    ''' Documentation\Documentation\Windows_Objects\ListBoxes\WinListBox_GetOrders_Members.htm. Two
    ''' procedures with the same Name therefore map to the same file.
    ''' </summary>
    Public Function WindowsListBoxMembers_GetName(ByVal storedProcedure As StoredProcedure) As String
        Return "Documentation\Documentation\Windows_Objects\ListBoxes\WinListBox_" & storedProcedure.Name & "_Members.htm"
    End Function

    ''' <summary>
    ''' Writes the ListBox members page. Unlike WindowsListBox, it also serves display procedures,
    ''' documenting them under the related table's standard control name rather than the procedure's
    ''' custom name.
    ''' </summary>
    Public Sub WindowsListBoxMembers(ByVal storedProcedure As StoredProcedure)
        Try
            'Check if StoredProcedure must be ignored
            If storedProcedure.MustBeIgnored Then Exit Sub

            'Check if StoredProcedure is in an error state
            If Not IsStoredProcedureOK(Application, Source, storedProcedure) Then
                ' Same error-state rule as the overview page: the message carries the procedure
                ' name and its ErrorStatement into the report written by the Catch.
                Throw New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", storedProcedure.Name, storedProcedure.ErrorStatement))
            End If

            'Check if StoredProcedure return a result set
            If Not StoredProcedureReturnsResultset(storedProcedure) Then Exit Sub

            'Find the related table
            Dim objectType As SqlObjectType
            ' FindRelatedTable receives objectType, and the value it holds afterwards selects the
            ' branch below. relatedTable is handed on to CustomControlsMembers in both branches,
            ' together with objectType.
            Dim relatedTable As Table = FindRelatedTable(Application, storedProcedure, objectType)

            ' For a display procedure the page is named after the table, so it is written only
            ' when HasPrimaryKey is true and PrimaryKeys.Count is not above 1. A table with a
            ' two-column key gets no members page at all, since Exit Sub leaves before the header
            ' is written.
            If objectType = CommonClass.SqlObjectType.SpDisplay Then
                'Check if Table has a primary key
                If Not relatedTable.HasPrimaryKey Then Exit Sub

                'Check if Table has an unique primary key
                If relatedTable.PrimaryKeys.Count > 1 Then Exit Sub

                'Render the HTML header
                HTMLHeader(GetWindowsWebStandardObjectName(Application, Source, relatedTable, WindowsWebObject.WinListBox, False), "Members overview", "../../")
            Else
                'Render the HTML header
                HTMLHeader(GetWindowsWebCustomObjectName(Application, Source, storedProcedure, WindowsWebObject.WinListBox, False), "Members overview", "../../")
            End If

            'Render the custom control members
            CustomControlsMembers(storedProcedure, WindowsWebObject.WinListBox, objectType, relatedTable)

            'Render the HTML footer
            HTMLFooter()

        Catch e As Exception
            ' Same report layout as the other pages: a banner, the message, a second banner and
            ' the full exception text.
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
            If Source.DesignMode Then
                MessageBox.Show(e.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                ' Bare Throw rethrows while keeping the original stack trace, unlike the Throw e
                ' and Throw ex form used by the sibling page methods.
                Throw
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same folder and prefix as the members page but with a _CS.htm suffix, so the overview,
    ''' members, C# and VB pages of one procedure sit side by side.
    ''' </summary>
    Public Function WindowsListBoxCS_GetName(ByVal StoredProcedure As StoredProcedure) As String
        Return "Documentation\Documentation\Windows_Objects\ListBoxes\WinListBox_" & StoredProcedure.Name & "_CS.htm"
    End Function

    ''' <summary>
    ''' Writes the page showing how to reuse the ListBox from Visual C#. The header and body are
    ''' written as a pair inside each branch, so whenever the header goes out, its matching
    ''' CSStandardControl or CSCustomControl body follows.
    ''' </summary>
    Public Sub WindowsListBoxCS(ByVal StoredProcedure As StoredProcedure)
        Try
            'Check if StoredProcedure must be ignored
            If StoredProcedure.MustBeIgnored Then Exit Sub

            'Check if StoredProcedure is in an error state
            If Not IsStoredProcedureOK(Application, Source, StoredProcedure) Then
                ' The error state is checked before FindRelatedTable, so a broken procedure never
                ' reaches the table lookup.
                Throw New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))
            End If

            'Check if StoredProcedure return a result set
            If Not StoredProcedureReturnsResultset(StoredProcedure) Then Exit Sub

            'Find the related table
            Dim objectType As SqlObjectType
            ' The objectType read after this call decides between the table-based standard control
            ' and the procedure-based custom control.
            Dim relatedTable As Table = FindRelatedTable(Application, StoredProcedure, objectType)

            'Render the HTML header
            If objectType = CommonClass.SqlObjectType.SpDisplay Then
                'Check if Table has a unique primary key
                If relatedTable.PrimaryKeys.Count = 1 Then
                    ' Reached only for a display procedure whose related table has exactly one
                    ' primary-key column. With 0 or 2 key columns, neither this header nor the C#
                    ' body is written.
                    HTMLHeader(GetWindowsWebStandardObjectName(Application, Source, relatedTable, WindowsWebObject.WinListBox, False), "Reusing the Windows ListBox in Visual C# .NET", "../../")
                    CSStandardControl("Windows", relatedTable, "ListBox")
                End If
            Else
                ' Any object type other than SpDisplay lands here, so the page is named after the
                ' stored procedure rather than a table.
                HTMLHeader(GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, WindowsWebObject.WinListBox, False), "Reusing the Windows ListBox in Visual C# .NET", "../../")
                CSCustomControl("Windows", StoredProcedure, "ListBox")
            End If

            'Render the HTML footer
            HTMLFooter()

        Catch ex As System.Exception
            ' Catches System.Exception, the same type as the plain Exception caught elsewhere, so
            ' every failure is reported the same way.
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
            ' In design mode the exception ends here after the message box. Otherwise it is
            ' rethrown to the generator.
            If Source.DesignMode Then
                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw ex
            End If
        End Try
    End Sub

    ''' <summary>
    ''' VB variant of the ListBox page path, differing from the C# one only in the _VB.htm suffix.
    ''' </summary>
    Public Function WindowsListBoxVB_GetName(ByVal StoredProcedure As StoredProcedure) As String
        Return "Documentation\Documentation\Windows_Objects\ListBoxes\WinListBox_" & StoredProcedure.Name & "_VB.htm"
    End Function

    ''' <summary>
    ''' Mirrors WindowsListBoxCS, with Visual Basic titles and VBStandardControl or VBCustomControl
    ''' bodies. Keep the two branchings in step when changing either one.
    ''' </summary>
    Public Sub WindowsListBoxVB(ByVal StoredProcedure As StoredProcedure)
        Try
            'Check if StoredProcedure must be ignored
            If StoredProcedure.MustBeIgnored Then Exit Sub

            'Check if StoredProcedure is in an error state
            If Not IsStoredProcedureOK(Application, Source, StoredProcedure) Then
                ' Same guard and message as the C# page, so both language pages fail identically
                ' for one broken procedure.
                Throw New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))
            End If

            'Check if StoredProcedure return a result set
            If Not StoredProcedureReturnsResultset(StoredProcedure) Then Exit Sub

            'Find the related table
            Dim objectType As SqlObjectType
            ' objectType from this call picks the branch below, exactly as on the C# page.
            Dim relatedTable As Table = FindRelatedTable(Application, StoredProcedure, objectType)

            'Render the HTML header
            If objectType = CommonClass.SqlObjectType.SpDisplay Then
                'Check if Table has a unique primary key
                If relatedTable.PrimaryKeys.Count = 1 Then
                    ' Standard-control path: the table, not the procedure, supplies both the
                    ' header name and the VB body. It requires exactly one primary-key column.
                    HTMLHeader(GetWindowsWebStandardObjectName(Application, Source, relatedTable, WindowsWebObject.WinListBox, False), "Reusing the Windows ListBox in Visual Basic .NET", "../../")
                    VBStandardControl("Windows", relatedTable, "ListBox")
                End If
            Else
                ' Custom-control path for every non-display object type, named after the stored
                ' procedure.
                HTMLHeader(GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, WindowsWebObject.WinListBox, False), "Reusing the Windows ListBox in Visual Basic .NET", "../../")
                VBCustomControl("Windows", StoredProcedure, "ListBox")
            End If

            'Render the HTML footer
            HTMLFooter()

        Catch ex As Exception
            ' Failure report for the VB page, followed by the design-mode choice between a message
            ' box and a rethrow.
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
            Else
                Throw ex
            End If
        End Try
    End Sub

#End Region

#Region "Windows CheckedListBox web page"

    ''' <summary>
    ''' CheckedListBox pages go to their own CheckedListBoxes folder with the WinCheckedListBox_
    ''' prefix. For example, GetOrders gives ...\CheckedListBoxes\WinCheckedListBox_GetOrders.htm,
    ''' with no suffix for the overview page.
    ''' </summary>
    Public Function WindowsCheckedListBox_GetName(ByVal StoredProcedure As StoredProcedure) As String
        Return "Documentation\Documentation\Windows_Objects\CheckedListBoxes\WinCheckedListBox_" & StoredProcedure.Name & ".htm"
    End Function

    ''' <summary>
    ''' Same flow as WindowsListBox, with WinCheckedListBox passed to both the name builder and
    ''' CustomControlsOverview. The enum value, not the method, decides which control the shared
    ''' helpers document.
    ''' </summary>
    Public Sub WindowsCheckedListBox(ByVal StoredProcedure As StoredProcedure)
        Try

            'Check if StoredProcedure must be ignored
            If StoredProcedure.MustBeIgnored Then Exit Sub

            'Check if StoredProcedure is in an error state
            If Not IsStoredProcedureOK(Application, Source, StoredProcedure) Then
                ' An error-state procedure becomes an exception here and is reported by the Catch
                ' below.
                Throw New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))
            End If

            'Check if StoredProcedure return a result set
            If Not StoredProcedureReturnsResultset(StoredProcedure) Then Exit Sub

            'Check if standard select StoredProcedure
            If IsDisplayStoredProcedure(StoredProcedure) Then Exit Sub

            'Render the HTML header
            HTMLHeader(GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, WindowsWebObject.WinCheckedListBox, False), "How to use the Windows CheckedListBox", "../../")

            'Render the custom controls overview
            CustomControlsOverview(StoredProcedure, WindowsWebObject.WinCheckedListBox)

            'Render the HTML footer
            HTMLFooter()

        Catch e As Exception
            ' Writes the exception report into Response after any partial page output.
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
            If Source.DesignMode Then
                MessageBox.Show(e.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                ' Throw e restarts the stack trace here. The original trace is kept only in the
                ' text written above.
                Throw e
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The members page path for CheckedListBox, following the
    ''' WinCheckedListBox_&lt;name&gt;_Members.htm pattern.
    ''' </summary>
    Public Function WindowsCheckedListBoxMembers_GetName(ByVal storedProcedure As StoredProcedure) As String
        Return "Documentation\Documentation\Windows_Objects\CheckedListBoxes\WinCheckedListBox_" & storedProcedure.Name & "_Members.htm"
    End Function

    ''' <summary>
    ''' Same rules as WindowsListBoxMembers. Display procedures are documented under the table's
    ''' standard name only when the key checks pass, and every other type is documented under the
    ''' procedure's custom name.
    ''' </summary>
    Public Sub WindowsCheckedListBoxMembers(ByVal storedProcedure As StoredProcedure)
        Try
            'Check if StoredProcedure must be ignored
            If storedProcedure.MustBeIgnored Then Exit Sub

            'Check if StoredProcedure is in an error state
            If Not IsStoredProcedureOK(Application, Source, storedProcedure) Then
                ' Thrown before FindRelatedTable runs, so the table lookup only sees procedures
                ' that passed IsStoredProcedureOK.
                Throw New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", storedProcedure.Name, storedProcedure.ErrorStatement))
            End If

            'Check if StoredProcedure return a result set
            If Not StoredProcedureReturnsResultset(storedProcedure) Then Exit Sub

            'Find the related table
            Dim objectType As SqlObjectType
            ' objectType set by this lookup drives the branch below and is also passed to
            ' CustomControlsMembers.
            Dim relatedTable As Table = FindRelatedTable(Application, storedProcedure, objectType)

            ' Display procedures need HasPrimaryKey and no more than 1 key column. Otherwise the
            ' method exits with nothing written.
            If objectType = CommonClass.SqlObjectType.SpDisplay Then
                'Check if Table has a primary key
                If Not relatedTable.HasPrimaryKey Then Exit Sub

                'Check if Table has an unique primary key
                If relatedTable.PrimaryKeys.Count > 1 Then Exit Sub

                'Render the HTML header
                HTMLHeader(GetWindowsWebStandardObjectName(Application, Source, relatedTable, WindowsWebObject.WinCheckedListBox, False), "Members overview", "../../")
            Else
                'Render the HTML header
                HTMLHeader(GetWindowsWebCustomObjectName(Application, Source, storedProcedure, WindowsWebObject.WinCheckedListBox, False), "Members overview", "../../")
            End If

            'Render the custom control members
            CustomControlsMembers(storedProcedure, WindowsWebObject.WinCheckedListBox, objectType, relatedTable)

            'Render the HTML footer
            HTMLFooter()

        Catch e As Exception
            ' Report layout matches the other pages so all generator errors look alike in the
            ' output.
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
            If Source.DesignMode Then
                MessageBox.Show(e.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                ' Bare Throw keeps the original stack trace when the error is not swallowed in
                ' design mode.
                Throw
            End If
        End Try
    End Sub

    ''' <summary>
    ''' C# page path for CheckedListBox, sharing folder and prefix with its sibling pages.
    ''' </summary>
    Public Function WindowsCheckedListBoxCS_GetName(ByVal StoredProcedure As StoredProcedure) As String
        Return "Documentation\Documentation\Windows_Objects\CheckedListBoxes\WinCheckedListBox_" & StoredProcedure.Name & "_CS.htm"
    End Function

    ''' <summary>
    ''' Writes the Visual C# reuse page for a CheckedListBox, passing "CheckedListBox" as the
    ''' control type string to the C# body helpers.
    ''' </summary>
    Public Sub WindowsCheckedListBoxCS(ByVal StoredProcedure As StoredProcedure)
        Try
            'Check if StoredProcedure must be ignored
            If StoredProcedure.MustBeIgnored Then Exit Sub

            'Check if StoredProcedure is in an error state
            If Not IsStoredProcedureOK(Application, Source, StoredProcedure) Then
                ' Same error-state guard as every other page in this class.
                Throw New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))
            End If

            'Check if StoredProcedure return a result set
            If Not StoredProcedureReturnsResultset(StoredProcedure) Then Exit Sub

            'Find the related table
            Dim objectType As SqlObjectType
            ' The object type from this lookup decides standard versus custom control below.
            Dim relatedTable As Table = FindRelatedTable(Application, StoredProcedure, objectType)

            'Render the HTML header
            If objectType = CommonClass.SqlObjectType.SpDisplay Then
                'Check if Table has a unique primary key
                If relatedTable.PrimaryKeys.Count = 1 Then
                    ' The third argument, "../../", climbs two folders. From the CheckedListBoxes
                    ' folder in the _GetName paths, that reaches Documentation\Documentation.
                    HTMLHeader(GetWindowsWebStandardObjectName(Application, Source, relatedTable, WindowsWebObject.WinCheckedListBox, False), "Reusing the Windows CheckedListBox in Visual C# .NET", "../../")
                    CSStandardControl("Windows", relatedTable, "CheckedListBox")
                End If
            Else
                ' Non-display procedures are documented as custom controls named after the
                ' procedure.
                HTMLHeader(GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, WindowsWebObject.WinCheckedListBox, False), "Reusing the Windows CheckedListBox in Visual C# .NET", "../../")
                CSCustomControl("Windows", StoredProcedure, "CheckedListBox")
            End If

            'Render the HTML footer
            HTMLFooter()

        Catch ex As System.Exception
            ' Any exception, including the guard's InvalidOperationException, is written out here.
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
            Else
                ' Throw ex restarts the stack trace at this line when not in design mode.
                Throw ex
            End If
        End Try
    End Sub

    ''' <summary>
    ''' VB page path for CheckedListBox, with the _VB.htm suffix.
    ''' </summary>
    Public Function WindowsCheckedListBoxVB_GetName(ByVal StoredProcedure As StoredProcedure) As String
        Return "Documentation\Documentation\Windows_Objects\CheckedListBoxes\WinCheckedListBox_" & StoredProcedure.Name & "_VB.htm"
    End Function

    ''' <summary>
    ''' VB twin of WindowsCheckedListBoxCS. Only the titles and the VB body helpers differ.
    ''' </summary>
    Public Sub WindowsCheckedListBoxVB(ByVal StoredProcedure As StoredProcedure)
        Try
            'Check if StoredProcedure must be ignored
            If StoredProcedure.MustBeIgnored Then Exit Sub

            'Check if StoredProcedure is in an error state
            If Not IsStoredProcedureOK(Application, Source, StoredProcedure) Then
                ' Stops a broken procedure before its related table is looked up.
                Throw New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))
            End If

            'Check if StoredProcedure return a result set
            If Not StoredProcedureReturnsResultset(StoredProcedure) Then Exit Sub

            'Find the related table
            Dim objectType As SqlObjectType
            ' objectType read after this call selects the standard or custom branch.
            Dim relatedTable As Table = FindRelatedTable(Application, StoredProcedure, objectType)

            'Render the HTML header
            If objectType = CommonClass.SqlObjectType.SpDisplay Then
                'Check if Table has a unique primary key
                If relatedTable.PrimaryKeys.Count = 1 Then
                    ' Written only when the display procedure's table has exactly one primary-key
                    ' column.
                    HTMLHeader(GetWindowsWebStandardObjectName(Application, Source, relatedTable, WindowsWebObject.WinCheckedListBox, False), "Reusing the Windows CheckedListBox in Visual Basic .NET", "../../")
                    VBStandardControl("Windows", relatedTable, "CheckedListBox")
                End If
            Else
                ' Custom branch, covering every object type except SpDisplay.
                HTMLHeader(GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, WindowsWebObject.WinCheckedListBox, False), "Reusing the Windows CheckedListBox in Visual Basic .NET", "../../")
                VBCustomControl("Windows", StoredProcedure, "CheckedListBox")
            End If

            'Render the HTML footer
            HTMLFooter()

        Catch ex As Exception
            ' Failure output for the VB CheckedListBox page.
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
            Else
                ' Rethrows outside design mode so the caller sees the failure.
                Throw ex
            End If
        End Try
    End Sub

#End Region

#Region "Windows DataGrid web page"

    ''' <summary>
    ''' DataGrid pages live in a DataGrids folder under the WinDataGrid_ prefix. For example,
    ''' GetOrders gives ...\DataGrids\WinDataGrid_GetOrders.htm.
    ''' </summary>
    Public Function WindowsDataGrid_GetName(ByVal StoredProcedure As StoredProcedure) As String
        Return "Documentation\Documentation\Windows_Objects\DataGrids\WinDataGrid_" & StoredProcedure.Name & ".htm"
    End Function

    ''' <summary>
    ''' The DataGrid overview is narrower than the list controls: it skips both standard select and
    ''' display procedures. Because the check uses Or rather than OrElse, both tests are always
    ''' evaluated before the decision.
    ''' </summary>
    Public Sub WindowsDataGrid(ByVal StoredProcedure As StoredProcedure)
        Try

            'Check if StoredProcedure must be ignored
            If StoredProcedure.MustBeIgnored Then Exit Sub

            'Check if StoredProcedure is in an error state
            If Not IsStoredProcedureOK(Application, Source, StoredProcedure) Then
                ' The error-state exception is raised here and reported by the Catch below.
                Throw New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))
            End If

            'Check if StoredProcedure return a result set
            If Not StoredProcedureReturnsResultset(StoredProcedure) Then Exit Sub

            'Check if standard select StoredProcedure
            If IsStandardSelectStoredProcedure(StoredProcedure) Or IsDisplayStoredProcedure(StoredProcedure) Then Exit Sub

            'Render the HTML header
            HTMLHeader(GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, WindowsWebObject.WinDataGrid, False), "How to use the Windows DataGrid", "../../")

            'Render the custom controls overview
            CustomControlsOverview(StoredProcedure, WindowsWebObject.WinDataGrid)

            'Render the HTML footer
            HTMLFooter()

        Catch e As Exception
            ' Writes the message and the full exception text into the page output.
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
            If Source.DesignMode Then
                MessageBox.Show(e.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                ' Throw e rethrows with the stack trace restarted here.
                Throw e
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The members page path for the DataGrid, following the _Members.htm pattern.
    ''' </summary>
    Public Function WindowsDataGridMembers_GetName(ByVal storedProcedure As StoredProcedure) As String
        Return "Documentation\Documentation\Windows_Objects\DataGrids\WinDataGrid_" & storedProcedure.Name & "_Members.htm"
    End Function

    ''' <summary>
    ''' This branching is the reverse of the list-box pages. Display procedures get no DataGrid
    ''' members page, while SpSelect becomes the table-based standard case.
    ''' </summary>
    Public Sub WindowsDataGridMembers(ByVal storedProcedure As StoredProcedure)
        Try
            'Check if StoredProcedure must be ignored
            If storedProcedure.MustBeIgnored Then Exit Sub

            'Check if StoredProcedure is in an error state
            If Not IsStoredProcedureOK(Application, Source, storedProcedure) Then
                ' Same guard as the other pages, raised before the table lookup.
                Throw New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", storedProcedure.Name, storedProcedure.ErrorStatement))
            End If

            'Check if StoredProcedure return a result set
            If Not StoredProcedureReturnsResultset(storedProcedure) Then Exit Sub

            'Find the related table
            Dim objectType As SqlObjectType
            ' Both relatedTable and objectType from this lookup are passed on to
            ' CustomControlsMembers.
            Dim relatedTable As Table = FindRelatedTable(Application, storedProcedure, objectType)

            If objectType = CommonClass.SqlObjectType.SpDisplay Then
                ' Exits before any header, so a display procedure leaves no DataGrid members
                ' output.
                Exit Sub
            ElseIf objectType = CommonClass.SqlObjectType.SpSelect Then
                'Render the HTML header
                HTMLHeader(GetWindowsWebStandardObjectName(Application, Source, relatedTable, WindowsWebObject.WinDataGrid, False), "Members overview", "../../")
            Else
                'Render the HTML header
                HTMLHeader(GetWindowsWebCustomObjectName(Application, Source, storedProcedure, WindowsWebObject.WinDataGrid, False), "Members overview", "../../")
            End If

            'Render the custom control members
            CustomControlsMembers(storedProcedure, WindowsWebObject.WinDataGrid, objectType, relatedTable)

            'Render the HTML footer
            HTMLFooter()

        Catch e As Exception
            ' Exception report for the DataGrid members page.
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
            If Source.DesignMode Then
                MessageBox.Show(e.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                ' Bare Throw keeps the original stack trace.
                Throw
            End If
        End Try
    End Sub

    ''' <summary>
    ''' C# page path for the DataGrid, with the _CS.htm suffix.
    ''' </summary>
    Public Function WindowsDataGridCS_GetName(ByVal StoredProcedure As StoredProcedure) As String
        Return "Documentation\Documentation\Windows_Objects\DataGrids\WinDataGrid_" & StoredProcedure.Name & "_CS.htm"
    End Function

    ''' <summary>
    ''' Writes the Visual C# reuse page for a DataGrid. Display procedures are excluded, and
    ''' SpSelect procedures are documented through their related table.
    ''' </summary>
    Public Sub WindowsDataGridCS(ByVal StoredProcedure As StoredProcedure)
        Try
            'Check if StoredProcedure must be ignored
            If StoredProcedure.MustBeIgnored Then Exit Sub

            'Check if StoredProcedure is in an error state
            If Not IsStoredProcedureOK(Application, Source, StoredProcedure) Then
                ' Broken procedures throw here instead of producing a page.
                Throw New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))
            End If

            'Check if StoredProcedure return a result set
            If Not StoredProcedureReturnsResultset(StoredProcedure) Then Exit Sub

            'Find the related table
            Dim objectType As SqlObjectType
            ' objectType after this call selects the exit, the standard branch or the custom
            ' branch below.
            Dim relatedTable As Table = FindRelatedTable(Application, StoredProcedure, objectType)

            'Render the HTML header
            If objectType = CommonClass.SqlObjectType.SpDisplay Then
                ' Display procedures produce no DataGrid C# page. The method leaves before
                ' anything is written.
                Exit Sub
            ElseIf objectType = CommonClass.SqlObjectType.SpSelect Then
                'Check if Table has a unique primary key
                If relatedTable.PrimaryKeys.Count = 1 Then
                    ' For SpSelect, the header and CSStandardControl body are written only when
                    ' the related table has exactly one primary-key column.
                    HTMLHeader(GetWindowsWebStandardObjectName(Application, Source, relatedTable, WindowsWebObject.WinDataGrid, False), "Reusing the Windows DataGrid in Visual C# .NET", "../../")
                    CSStandardControl("Windows", relatedTable, "DataGrid")
                End If
            Else
                ' Other object types are documented as a custom DataGrid named after the
                ' procedure.
                HTMLHeader(GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, WindowsWebObject.WinDataGrid, False), "Reusing the Windows DataGrid in Visual C# .NET", "../../")
                CSCustomControl("Windows", StoredProcedure, "DataGrid")
            End If

            'Render the HTML footer
            HTMLFooter()

        Catch ex As System.Exception
            ' Exception report for the DataGrid C# page.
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
            Else
                ' Rethrows outside design mode.
                Throw ex
            End If
        End Try
    End Sub

    ''' <summary>
    ''' VB page path for the DataGrid, following the same WinDataGrid_&lt;name&gt;_VB.htm pattern as
    ''' the other suffixes.
    ''' </summary>
    Public Function WindowsDataGridVB_GetName(ByVal StoredProcedure As StoredProcedure) As String
        Return "Documentation\Documentation\Windows_Objects\DataGrids\WinDataGrid_" & StoredProcedure.Name & "_VB.htm"
    End Function

#End Region

End Class
