' Generates documentation HTML pages for stored procedures that back generated UI controls: a
' Visual Basic reuse page for the Windows DataGrid, and overview, members, C# and Visual Basic
' pages for the Web DropDownList, ListBox and Repeater. Each _GetName function returns the
' relative output path for the page that its matching Sub writes, built from the procedure name.
' Every Sub runs the same gate chain: skip ignored procedures, throw if the procedure is in an
' error state, and skip procedures with no resultset. It then uses the procedure's kind to decide
' whether to write a page and whether to name it after the related table or after the procedure,
' before writing header, body and footer to Response. Any failure is written into that same
' Response as an exception banner, then shown in a dialog in design mode or rethrown otherwise.
Imports Olymars.SqlDbScan
Imports BuiltInGroupsExtension.CommonClass
Imports System.Windows.Forms

Partial Public Class Group7

#Region "GROUP WindowsDataGrid"

    ' WindowsDataGridVB TEMPLATE V2.0.0

    Public Sub WindowsDataGridVB(ByVal StoredProcedure As StoredProcedure)
        ' The whole body is guarded, so any failure ends in the shared reporting block in the
        ' Catch, including the error-state exception thrown a few lines below.
        Try

            ' Ignored procedures produce no output at all, not even the header or the footer.
            If StoredProcedure.MustBeIgnored Then Return

            ' The check reads the class's Application and Source. A failing procedure becomes an
            ' InvalidOperationException carrying its Name and ErrorStatement, so it is reported
            ' through the Catch block rather than skipped silently.
            If Not IsStoredProcedureOK(Me.Application, Me.Source, StoredProcedure) Then
                Throw New System.InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))
            End If

            ' Procedures that return no resultset have no rows to show in a grid, so no page is
            ' written for them.
            If Not StoredProcedureReturnsResultset(StoredProcedure) Then Return

            ' SqlObjectType is declared without a value and read only after FindRelatedTable
            ' receives it, so the branches below depend on that call setting it together with the
            ' returned Table.
            Dim SqlObjectType As SqlObjectType
            Dim Table As Table = FindRelatedTable(Me.Application, StoredProcedure, SqlObjectType)

            ' Display procedures get no DataGrid page. The Return leaves before HTMLFooter, so
            ' nothing at all is written.
            If SqlObjectType = SqlObjectType.SpDisplay Then
                Return
            ElseIf SqlObjectType = SqlObjectType.SpSelect Then
                ' Only a select procedure whose table has exactly one primary key column gets a
                ' table-named page. With zero, two or more key columns, no header or body is
                ' written, but execution still falls through to HTMLFooter.
                If Table.PrimaryKeys.Count() = 1 Then
                    HTMLHeader(GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WinDataGrid, False), "Reusing the Windows DataGrid in Visual Basic .NET", "../../")
                    VBStandardControl("Windows", Table, "DataGrid")
                End If
            Else
                ' Every other kind is documented as a custom control named after the stored
                ' procedure rather than the table.
                HTMLHeader(GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, WindowsWebObject.WinDataGrid, False), "Reusing the Windows DataGrid in Visual Basic .NET", "../../")
                VBCustomControl("Windows", StoredProcedure, "DataGrid")
            End If

            ' Reached by every path that did not return early. It closes whichever header was
            ' written above.
            HTMLFooter()

        Catch Exc As System.Exception

            ' The banner, the message and the full ToString (type, message and stack) go into the
            ' same Response that was receiving the page, so any partial page output is followed by
            ' the error text.
            Me.Response.WriteLine()
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(Exc.Message)
            Me.Response.WriteLine()
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(" FULL EXCEPTION")
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(Exc.ToString())

            ' In design mode the error is shown in a modal dialog and swallowed, so the caller
            ' sees a normal return. Otherwise it is rethrown to the caller.
            If Me.Source.DesignMode Then
                MessageBox.Show(Exc.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw Exc
            End If

        End Try
    End Sub

#End Region

#Region "GROUP WebDropDownList"

    ' WebDropDownList TEMPLATE V2.0.0
    Public Function WebDropDownList_GetName(ByVal StoredProcedure As StoredProcedure) As String
        ' The path is relative and depends only on the procedure name. For example, a procedure
        ' named GetCities maps to
        ' Documentation\Documentation\Web_Objects\DropDownLists\WebDropDownList_GetCities.htm, so
        ' two procedures with the same Name share one file.
        Return "Documentation\Documentation\Web_Objects\DropDownLists\WebDropDownList_" & StoredProcedure.Name & ".htm"
    End Function
    Public Sub WebDropDownList(ByVal StoredProcedure As StoredProcedure)
        Try

            If StoredProcedure.MustBeIgnored Then Return

            If Not IsStoredProcedureOK(Application, Source, StoredProcedure) Then
                Throw New System.InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))
            End If

            If Not StoredProcedureReturnsResultset(StoredProcedure) Then Return

            ' Unlike the reuse pages, this overview classifies with IsDisplayStoredProcedure
            ' instead of FindRelatedTable. It skips display procedures entirely, so only
            ' non-display procedures get a procedure-named overview page.
            If IsDisplayStoredProcedure(StoredProcedure) Then Return

            ' The header name and the overview body both use WindowsWebObject.WebDropDownList.
            ' Changing the control kind means changing both calls together.
            HTMLHeader(GetWindowsWebCustomObjectName(Me.Application, Me.Source, StoredProcedure, WindowsWebObject.WebDropDownList, False), "How to use the Web DropDownList", "../../")
            CustomControlsOverview(StoredProcedure, WindowsWebObject.WebDropDownList)
            HTMLFooter()

        Catch Exc As System.Exception

            Me.Response.WriteLine()
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(Exc.Message)
            Me.Response.WriteLine()
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(" FULL EXCEPTION")
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(Exc.ToString())

            If Me.Source.DesignMode Then
                MessageBox.Show(Exc.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw Exc
            End If

        End Try
    End Sub

#End Region

#Region "GROUP WebDropDownListMembers"

    Public Function WebDropDownListMembers_GetName(ByVal storedProcedure As StoredProcedure) As String
        ' Same folder and file stem as the overview page, with a _Members suffix, for example
        ' WebDropDownList_GetCities_Members.htm.
        Return "Documentation\Documentation\Web_Objects\DropDownLists\WebDropDownList_" & storedProcedure.Name & "_Members.htm"
    End Function
    Public Sub WebDropDownListMembers(ByVal storedProcedure As StoredProcedure)
        Try

            If storedProcedure.MustBeIgnored Then Return

            If Not IsStoredProcedureOK(Application, Source, storedProcedure) Then
                Throw New System.InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", storedProcedure.Name, storedProcedure.ErrorStatement))
            End If

            If Not StoredProcedureReturnsResultset(storedProcedure) Then Return

            Dim SqlObjectType As SqlObjectType
            Dim Table As Table = FindRelatedTable(Me.Application, storedProcedure, SqlObjectType)

            ' For display procedures, the members page is named after the table.
            If SqlObjectType = SqlObjectType.SpDisplay Then
                ' A table with no primary key returns before any output, so no header and no
                ' footer are written.
                If Not Table.HasPrimaryKey Then Return
                ' A composite key (for example two key columns) also returns early. Only a
                ' single-column key reaches the header.
                If Table.PrimaryKeys.Count() > 1 Then Return
                HTMLHeader(GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WebDropDownList, False), "Members overview", "../../")

            Else
                ' Every non-display kind, select included, gets a procedure-named members page.
                HTMLHeader(GetWindowsWebCustomObjectName(Application, Source, storedProcedure, WindowsWebObject.WebDropDownList, False), "Members overview", "../../")

            End If

            ' Both branches share this body call. It receives the SqlObjectType and Table from
            ' FindRelatedTable even in the procedure-named branch.
            CustomControlsMembers(storedProcedure, WindowsWebObject.WebDropDownList, SqlObjectType, Table)
            HTMLFooter()

        Catch Exc As System.Exception

            Me.Response.WriteLine()
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(Exc.Message)
            Me.Response.WriteLine()
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(" FULL EXCEPTION")
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(Exc.ToString())

            If Me.Source.DesignMode Then
                MessageBox.Show(Exc.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                ' The bare Throw rethrows the caught exception with its original stack trace
                ' intact.
                Throw
            End If
        End Try
    End Sub

#End Region

#Region "GROUP WebDropDownListCS"

    ' WebDropDownListCS TEMPLATE v2.0.0

    Public Function WebDropDownListCS_GetName(ByVal StoredProcedure As StoredProcedure) As String
        ' C# reuse page: the same stem as the overview page with a _CS suffix, for example
        ' WebDropDownList_GetCities_CS.htm.
        Return "Documentation\Documentation\Web_Objects\DropDownLists\WebDropDownList_" & StoredProcedure.Name & "_CS.htm"
    End Function

    Public Sub WebDropDownListCS(ByVal StoredProcedure As StoredProcedure)
        Try

            If StoredProcedure.MustBeIgnored Then Return

            If Not IsStoredProcedureOK(Application, Source, StoredProcedure) Then
                Throw New System.InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))
            End If

            If Not StoredProcedureReturnsResultset(StoredProcedure) Then Return

            Dim SqlObjectType As SqlObjectType
            Dim Table As Table = FindRelatedTable(Me.Application, StoredProcedure, SqlObjectType)

            ' For the Web DropDownList, the table-named case is SpDisplay, not SpSelect as on the
            ' DataGrid page.
            If SqlObjectType = SqlObjectType.SpDisplay Then
                ' A table-named page needs exactly one key column. With any other count nothing is
                ' written here, yet HTMLFooter below still runs.
                If Table.PrimaryKeys.Count() = 1 Then
                    HTMLHeader(GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WebDropDownList, False), "Reusing the Web DropDownList in Visual C# .NET", "../../")
                    CSStandardControl("Web", Table, "DropDownList")
                End If
            Else
                HTMLHeader(GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, WindowsWebObject.WebDropDownList, False), "Reusing the Web DropDownList in Visual C# .NET", "../../")
                ' The "Web" and "DropDownList" strings must agree with
                ' WindowsWebObject.WebDropDownList in the header name above, because nothing in
                ' this code ties them together.
                CSCustomControl("Web", StoredProcedure, "DropDownList")
            End If

            HTMLFooter()

        Catch Exc As System.Exception

            Me.Response.WriteLine()
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(Exc.Message)
            Me.Response.WriteLine()
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(" FULL EXCEPTION")
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(Exc.ToString())

            If Me.Source.DesignMode Then
                MessageBox.Show(Exc.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw Exc
            End If

        End Try
    End Sub

#End Region

#Region "GROUP WebDropDownListVB"

    ' WebDropDownListVB TEMPLATE V2.0.0

    Public Function WebDropDownListVB_GetName(ByVal StoredProcedure As StoredProcedure) As String
        ' Visual Basic reuse page, for example WebDropDownList_GetCities_VB.htm, in the same
        ' folder as the C# page.
        Return "Documentation\Documentation\Web_Objects\DropDownLists\WebDropDownList_" & StoredProcedure.Name & "_VB.htm"
    End Function

    Public Sub WebDropDownListVB(ByVal StoredProcedure As StoredProcedure)
        Try

            If StoredProcedure.MustBeIgnored Then Return

            If Not IsStoredProcedureOK(Application, Source, StoredProcedure) Then
                Throw New System.InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))
            End If

            If Not StoredProcedureReturnsResultset(StoredProcedure) Then Return

            Dim SqlObjectType As SqlObjectType
            Dim Table As Table = FindRelatedTable(Me.Application, StoredProcedure, SqlObjectType)

            ' The branch rules match the C# page. Only the title and the VB generator calls
            ' differ, so a change to one page's rules usually belongs in both.
            If SqlObjectType = SqlObjectType.SpDisplay Then
                If Table.PrimaryKeys.Count() = 1 Then
                    HTMLHeader(GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WebDropDownList, False), "Reusing the Web DropDownList in Visual Basic .NET", "../../")
                    ' With a key count other than one, this call is skipped along with the header,
                    ' and only the footer is written.
                    VBStandardControl("Web", Table, "DropDownList")
                End If
            Else
                HTMLHeader(GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, WindowsWebObject.WebDropDownList, False), "Reusing the Web DropDownList in Visual Basic .NET", "../../")
                VBCustomControl("Web", StoredProcedure, "DropDownList")
            End If

            HTMLFooter()

        Catch Exc As System.Exception

            Me.Response.WriteLine()
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(Exc.Message)
            Me.Response.WriteLine()
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(" FULL EXCEPTION")
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(Exc.ToString())

            If Me.Source.DesignMode Then
                MessageBox.Show(Exc.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw Exc
            End If

        End Try
    End Sub

#End Region

#Region "GROUP WebListBox"

    ' WebListBox TEMPLATE V2.0.0
    Public Function WebListBox_GetName(ByVal StoredProcedure As StoredProcedure) As String
        ' List box pages go to the ListBoxes folder, for example a procedure GetCities maps to
        ' Web_Objects\ListBoxes\WebListBox_GetCities.htm.
        Return "Documentation\Documentation\Web_Objects\ListBoxes\WebListBox_" & StoredProcedure.Name & ".htm"
    End Function
    Public Sub WebListBox(ByVal StoredProcedure As StoredProcedure)
        Try

            If StoredProcedure.MustBeIgnored Then Return

            If Not IsStoredProcedureOK(Application, Source, StoredProcedure) Then
                Throw New System.InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))
            End If

            If Not StoredProcedureReturnsResultset(StoredProcedure) Then Return

            ' As with the drop-down overview, display procedures are skipped. Standard select
            ' procedures still get an overview here.
            If IsDisplayStoredProcedure(StoredProcedure) Then Return

            HTMLHeader(GetWindowsWebCustomObjectName(Me.Application, Me.Source, StoredProcedure, WindowsWebObject.WebListBox, False), "How to use the Web ListBox", "../../")
            ' The body uses WindowsWebObject.WebListBox, matching the object passed for the header
            ' name just above.
            CustomControlsOverview(StoredProcedure, WindowsWebObject.WebListBox)
            HTMLFooter()

        Catch Exc As System.Exception

            Me.Response.WriteLine()
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(Exc.Message)
            Me.Response.WriteLine()
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(" FULL EXCEPTION")
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(Exc.ToString())

            If Me.Source.DesignMode Then
                MessageBox.Show(Exc.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw Exc
            End If

        End Try
    End Sub

#End Region

#Region "GROUP WebListBoxMembers"

    Public Function WebListBoxMembers_GetName(ByVal storedProcedure As StoredProcedure) As String
        ' Members page for the list box: the same stem as the overview with a _Members suffix.
        Return "Documentation\Documentation\Web_Objects\ListBoxes\WebListBox_" & storedProcedure.Name & "_Members.htm"
    End Function
    Public Sub WebListBoxMembers(ByVal storedProcedure As StoredProcedure)
        Try

            If storedProcedure.MustBeIgnored Then Return

            If Not IsStoredProcedureOK(Application, Source, storedProcedure) Then
                Throw New System.InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", storedProcedure.Name, storedProcedure.ErrorStatement))
            End If

            If Not StoredProcedureReturnsResultset(storedProcedure) Then Return

            Dim SqlObjectType As SqlObjectType
            Dim Table As Table = FindRelatedTable(Me.Application, storedProcedure, SqlObjectType)

            ' Display procedures are documented against their table, gated on the key checks that
            ' follow.
            If SqlObjectType = SqlObjectType.SpDisplay Then
                ' No primary key means no page and no footer.
                If Not Table.HasPrimaryKey Then Return
                ' More than one key column also returns before writing anything.
                If Table.PrimaryKeys.Count() > 1 Then Return
                HTMLHeader(GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WebListBox, False), "Members overview", "../../")

            Else
                HTMLHeader(GetWindowsWebCustomObjectName(Application, Source, storedProcedure, WindowsWebObject.WebListBox, False), "Members overview", "../../")

            End If

            ' Called for both branches with the same kind and table, as on the drop-down members
            ' page.
            CustomControlsMembers(storedProcedure, WindowsWebObject.WebListBox, SqlObjectType, Table)
            HTMLFooter()

        Catch Exc As System.Exception

            Me.Response.WriteLine()
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(Exc.Message)
            Me.Response.WriteLine()
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(" FULL EXCEPTION")
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(Exc.ToString())

            If Me.Source.DesignMode Then
                MessageBox.Show(Exc.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                ' The bare Throw keeps the original stack trace when the exception leaves outside
                ' design mode.
                Throw
            End If
        End Try
    End Sub

#End Region

#Region "GROUP WebListBoxCS"

    ' WebListBoxCS TEMPLATE v2.0.0

    Public Function WebListBoxCS_GetName(ByVal StoredProcedure As StoredProcedure) As String
        ' C# list box reuse page, for example WebListBox_GetCities_CS.htm.
        Return "Documentation\Documentation\Web_Objects\ListBoxes\WebListBox_" & StoredProcedure.Name & "_CS.htm"
    End Function

    Public Sub WebListBoxCS(ByVal StoredProcedure As StoredProcedure)
        Try

            If StoredProcedure.MustBeIgnored Then Return

            If Not IsStoredProcedureOK(Application, Source, StoredProcedure) Then
                Throw New System.InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))
            End If

            If Not StoredProcedureReturnsResultset(StoredProcedure) Then Return

            Dim SqlObjectType As SqlObjectType
            Dim Table As Table = FindRelatedTable(Me.Application, StoredProcedure, SqlObjectType)

            ' As for the drop-down, the table-named case is SpDisplay, and it requires exactly one
            ' key column.
            If SqlObjectType = SqlObjectType.SpDisplay Then
                If Table.PrimaryKeys.Count() = 1 Then
                    HTMLHeader(GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WebListBox, False), "Reusing the Web ListBox in Visual C# .NET", "../../")
                    CSStandardControl("Web", Table, "ListBox")
                End If
            Else
                HTMLHeader(GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, WindowsWebObject.WebListBox, False), "Reusing the Web ListBox in Visual C# .NET", "../../")
                ' The "Web" and "ListBox" strings passed here must match
                ' WindowsWebObject.WebListBox used for the header name.
                CSCustomControl("Web", StoredProcedure, "ListBox")
            End If

            HTMLFooter()

        Catch Exc As System.Exception

            Me.Response.WriteLine()
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(Exc.Message)
            Me.Response.WriteLine()
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(" FULL EXCEPTION")
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(Exc.ToString())

            If Me.Source.DesignMode Then
                MessageBox.Show(Exc.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw Exc
            End If

        End Try
    End Sub

#End Region

#Region "GROUP WebListBoxVB"

    ' WebListBoxVB TEMPLATE V2.0.0

    Public Function WebListBoxVB_GetName(ByVal StoredProcedure As StoredProcedure) As String
        ' Visual Basic list box reuse page, for example WebListBox_GetCities_VB.htm.
        Return "Documentation\Documentation\Web_Objects\ListBoxes\WebListBox_" & StoredProcedure.Name & "_VB.htm"
    End Function

    Public Sub WebListBoxVB(ByVal StoredProcedure As StoredProcedure)
        Try

            If StoredProcedure.MustBeIgnored Then Return

            If Not IsStoredProcedureOK(Application, Source, StoredProcedure) Then
                Throw New System.InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))
            End If

            If Not StoredProcedureReturnsResultset(StoredProcedure) Then Return

            Dim SqlObjectType As SqlObjectType
            Dim Table As Table = FindRelatedTable(Me.Application, StoredProcedure, SqlObjectType)

            ' Same rules as the C# list box page: SpDisplay with one key column gives a
            ' table-named page, and other kinds give a procedure-named one.
            If SqlObjectType = SqlObjectType.SpDisplay Then
                If Table.PrimaryKeys.Count() = 1 Then
                    HTMLHeader(GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WebListBox, False), "Reusing the Web ListBox in Visual Basic .NET", "../../")
                    ' A table with a key count other than one skips this call, but the footer
                    ' below is still written.
                    VBStandardControl("Web", Table, "ListBox")
                End If
            Else
                HTMLHeader(GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, WindowsWebObject.WebListBox, False), "Reusing the Web ListBox in Visual Basic .NET", "../../")
                VBCustomControl("Web", StoredProcedure, "ListBox")
            End If

            HTMLFooter()

        Catch Exc As System.Exception

            Me.Response.WriteLine()
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(Exc.Message)
            Me.Response.WriteLine()
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(" FULL EXCEPTION")
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(Exc.ToString())

            If Me.Source.DesignMode Then
                MessageBox.Show(Exc.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw Exc
            End If

        End Try
    End Sub

#End Region

#Region "GROUP WebRepeater"

    ' WebRepeater TEMPLATE V2.0.0
    Public Function WebRepeater_GetName(ByVal StoredProcedure As StoredProcedure) As String
        ' Repeater pages go to the Repeaters folder, for example
        ' Web_Objects\Repeaters\WebRepeater_GetCities.htm.
        Return "Documentation\Documentation\Web_Objects\Repeaters\WebRepeater_" & StoredProcedure.Name & ".htm"
    End Function
    Public Sub WebRepeater(ByVal StoredProcedure As StoredProcedure)
        Try

            If StoredProcedure.MustBeIgnored Then Return

            If Not IsStoredProcedureOK(Application, Source, StoredProcedure) Then
                Throw New System.InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))
            End If

            If Not StoredProcedureReturnsResultset(StoredProcedure) Then Return

            ' Or evaluates both checks without short-circuiting, and either one being true skips
            ' the page. Unlike the drop-down and list box overviews, this one also excludes
            ' standard select procedures.
            If IsStandardSelectStoredProcedure(StoredProcedure) Or IsDisplayStoredProcedure(StoredProcedure) Then Return

            ' The header is named after the procedure, since only custom procedures reach this
            ' point.
            HTMLHeader(GetWindowsWebCustomObjectName(Me.Application, Me.Source, StoredProcedure, WindowsWebObject.WebRepeater, False), "How to use the Web Repeater", "../../")
            CustomControlsOverview(StoredProcedure, WindowsWebObject.WebRepeater)
            HTMLFooter()

        Catch Exc As System.Exception

            Me.Response.WriteLine()
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(Exc.Message)
            Me.Response.WriteLine()
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(" FULL EXCEPTION")
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(Exc.ToString())

            If Me.Source.DesignMode Then
                MessageBox.Show(Exc.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw Exc
            End If

        End Try
    End Sub

#End Region

#Region "GROUP WebRepeaterMembers"

    Public Function WebRepeaterMembers_GetName(ByVal storedProcedure As StoredProcedure) As String
        ' Repeater members page: the same stem as the overview with a _Members suffix.
        Return "Documentation\Documentation\Web_Objects\Repeaters\WebRepeater_" & storedProcedure.Name & "_Members.htm"
    End Function

    Public Sub WebRepeaterMembers(ByVal storedProcedure As StoredProcedure)
        Try

            If storedProcedure.MustBeIgnored Then Return

            If Not IsStoredProcedureOK(Application, Source, storedProcedure) Then
                Throw New System.InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", storedProcedure.Name, storedProcedure.ErrorStatement))
            End If

            If Not StoredProcedureReturnsResultset(storedProcedure) Then Return

            Dim SqlObjectType As SqlObjectType
            Dim Table As Table = FindRelatedTable(Me.Application, storedProcedure, SqlObjectType)

            ' Display procedures get no repeater members page, and nothing is written before the
            ' Return.
            If SqlObjectType = SqlObjectType.SpDisplay Then
                Return

            ElseIf SqlObjectType = SqlObjectType.SpSelect Then
                ' Select procedures get a table-named header without any primary key check, unlike
                ' the drop-down and list box members pages, which are table-named only for display
                ' procedures.
                HTMLHeader(GetWindowsWebStandardObjectName(Application, Source, Table, WindowsWebObject.WebRepeater, False), "Members overview", "../../")

            Else
                ' All remaining kinds are named after the procedure.
                HTMLHeader(GetWindowsWebCustomObjectName(Application, Source, storedProcedure, WindowsWebObject.WebRepeater, False), "Members overview", "../../")

            End If

            ' The same body call serves both the table-named and procedure-named cases and
            ' receives the classification from FindRelatedTable.
            CustomControlsMembers(storedProcedure, WindowsWebObject.WebRepeater, SqlObjectType, Table)
            HTMLFooter()

        Catch Exc As System.Exception

            Me.Response.WriteLine()
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(" AN EXCEPTION WAS THROWN")
            Me.Response.WriteLine("*************************")
            Me.Response.WriteLine(Exc.Message)
            Me.Response.WriteLine()
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(" FULL EXCEPTION")
            Me.Response.WriteLine("****************")
            Me.Response.WriteLine(Exc.ToString())

            If Me.Source.DesignMode Then
                MessageBox.Show(Exc.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw
            End If
        End Try
    End Sub

#End Region

#Region "GROUP WebRepeaterCS"

    ' WebRepeaterCS TEMPLATE v2.0.0

    Public Function WebRepeaterCS_GetName(ByVal StoredProcedure As StoredProcedure) As String
        ' C# repeater page path, for example WebRepeater_GetCities_CS.htm, in the same Repeaters
        ' folder as the other repeater pages.
        Return "Documentation\Documentation\Web_Objects\Repeaters\WebRepeater_" & StoredProcedure.Name & "_CS.htm"
    End Function

#End Region

End Class
