' Writes the HTML documentation pages for the Web Repeater, CheckBoxList, DataGrid and DataList
' objects built from a stored procedure, and builds the relative output path for each page. Every
' page method runs the same gates in order: it leaves when the procedure must be ignored, throws
' when the procedure is in an error state, and leaves when no resultset comes back. Most then
' classify the procedure through FindRelatedTable before writing HTMLHeader, one body writer and
' HTMLFooter, in that order. Application, Source and Response are shared members of the partial
' class Group7, and every failure is reported through Response before it is shown in a dialog or
' rethrown.
Imports Olymars.Executor
Imports Olymars.SqlDbScan
Imports System.Windows.Forms

Imports BuiltInGroupsExtension

Partial Public Class Group7

#Region "???????????"

#Region " Web Repeater (C#) "

    ''' <summary>
    ''' Writes the C# reuse page for the Web Repeater. A standard-select procedure yields a page
    ''' named after its related table, most other procedures yield a page named after the procedure
    ''' itself, and display procedures yield nothing.
    ''' </summary>
    Public Sub WebRepeaterCS(ByVal StoredProcedure As StoredProcedure)
        Try
            ' Ignored procedures leave before anything is written, so no page content is produced
            ' for them.
            If StoredProcedure.MustBeIgnored() Then
                Exit Sub
            End If

            ' The throw lands in this method's own Catch, so the error-state text is reported
            ' through Response like any other failure instead of leaving the method directly.
            If Not CommonClass.IsStoredProcedureOK(Application, Source, StoredProcedure) Then
                Throw (New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement)))
            End If

            ' Procedures that return no resultset get no Repeater page; the method returns quietly
            ' without writing a header or a footer.
            If Not CommonClass.StoredProcedureReturnsResultset(StoredProcedure) Then
                Exit Sub
            End If

            Dim sqlObjectType As BuiltInGroupsExtension.CommonClass.SqlObjectType
            ' The branches below read sqlObjectType right after this call, so this call is what
            ' classifies the procedure, and relatedTable is the table it is matched to.
            Dim relatedTable As Table = CommonClass.FindRelatedTable(Application, StoredProcedure, sqlObjectType)

            ' Display procedures are skipped before the select test, so relatedTable is never
            ' dereferenced for them.
            If sqlObjectType = CommonClass.SqlObjectType.SpDisplay Then
                'Do nothing if relatedTable is a View object
                Exit Sub
            End If

            ' Standard-select procedures are documented through their table, which must have a
            ' primary key of exactly one column; for example, a table keyed on two columns gives
            ' Count = 2, and no header or body is written.
            If sqlObjectType = BuiltInGroupsExtension.CommonClass.SqlObjectType.SpSelect Then
                If relatedTable.PrimaryKeys.Count = 1 Then
                    'This method only accepts Table objects whose primary key contains only one column
                    HTMLHeader(CommonClass.GetWindowsWebStandardObjectName(Application, Source, relatedTable, CommonClass.WindowsWebObject.WebRepeater, False), "Reusing the Web Repeater in Visual C# .NET", "../../")
                    CSStandardControl("Web", relatedTable, "Repeater")
                End If
            Else
                ' Any procedure that is neither display nor standard select is documented as a
                ' custom control, named from the procedure rather than from a table.
                HTMLHeader(CommonClass.GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, CommonClass.WindowsWebObject.WebRepeater, False), "Reusing the Web Repeater in Visual C# .NET", "../../")
                CSCustomControl("Web", StoredProcedure, "Repeater")
            End If

            ' The footer comes after the body, so it closes whichever header was opened above.
            HTMLFooter()
        Catch ex As Exception
            ' The report is appended to the same Response output that holds any page text already
            ' written, so a failure part-way through leaves the partial page followed by the
            ' exception text.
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

            ' In design mode the exception is only shown in a dialog and the method then returns
            ' normally; outside design mode it is thrown again to the caller after being logged.
            If Source.DesignMode Then
                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw ex
            End If
        End Try
    End Sub

#End Region

#Region " Web Repeater (VB.NET) "

    ''' <summary>
    ''' Builds the output path from the procedure name; for a procedure named spSample the result is
    ''' Documentation\Documentation\Web_Objects\Repeaters\WebRepeater_spSample_VB.htm.
    ''' </summary>
    Public Function WebRepeaterVB_GetName(ByVal StoredProcedure As StoredProcedure) As String
        Return "Documentation\Documentation\Web_Objects\Repeaters\WebRepeater_" & StoredProcedure.Name & "_VB.htm"
    End Function

    ''' <summary>
    ''' Follows the same gates and branches as WebRepeaterCS. It differs only in the page title and
    ''' in using VBStandardControl and VBCustomControl to write the Visual Basic sample.
    ''' </summary>
    Public Sub WebRepeaterVB(ByVal StoredProcedure As StoredProcedure)
        Try
            ' Ignored procedures produce no page at all.
            If StoredProcedure.MustBeIgnored() Then
                Exit Sub
            End If

            ' Thrown inside the Try, so the message is logged by the Catch below before it is
            ' shown or rethrown.
            If Not CommonClass.IsStoredProcedureOK(Application, Source, StoredProcedure) Then
                Throw (New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement)))
            End If

            If Not CommonClass.StoredProcedureReturnsResultset(StoredProcedure) Then
                Exit Sub
            End If

            Dim sqlObjectType As BuiltInGroupsExtension.CommonClass.SqlObjectType
            ' sqlObjectType is filled by this call and decides which header and body are written.
            Dim relatedTable As Table = CommonClass.FindRelatedTable(Application, StoredProcedure, sqlObjectType)

            ' Display procedures leave here, before relatedTable is used.
            If sqlObjectType = CommonClass.SqlObjectType.SpDisplay Then
                'Do nothing if relatedTable is a View object
                Exit Sub
            End If

            If sqlObjectType = BuiltInGroupsExtension.CommonClass.SqlObjectType.SpSelect Then
                ' Only a single-column primary key gets the standard-control page; with any other
                ' count neither header nor body is written for the select case.
                If relatedTable.PrimaryKeys.Count = 1 Then
                    'This method only accepts Table objects whose primary key contains only one column
                    HTMLHeader(CommonClass.GetWindowsWebStandardObjectName(Application, Source, relatedTable, CommonClass.WindowsWebObject.WebRepeater, False), "Reusing the Web Repeater in Visual Basic .NET", "../../")
                    VBStandardControl("Web", relatedTable, "Repeater")
                End If
            Else
                HTMLHeader(CommonClass.GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, CommonClass.WindowsWebObject.WebRepeater, False), "Reusing the Web Repeater in Visual Basic .NET", "../../")
                VBCustomControl("Web", StoredProcedure, "Repeater")
            End If

            HTMLFooter()
        Catch ex As Exception
            ' Writes the short message first and the full exception text after it, each under its
            ' own banner.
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

#Region " Web CheckBoxList "

    ''' <summary>
    ''' Path of the CheckBoxList overview page; for spSample it is
    ''' Documentation\Documentation\Web_Objects\CheckBoxLists\WebCheckBoxList_spSample.htm.
    ''' </summary>
    Public Function WebCheckBoxList_GetName(ByVal StoredProcedure As StoredProcedure) As String
        Return "Documentation\Documentation\Web_Objects\CheckBoxLists\WebCheckBoxList_" & StoredProcedure.Name & ".htm"
    End Function

    ''' <summary>
    ''' Writes the "How to use" overview page for a CheckBoxList built from a procedure. It does not
    ''' call FindRelatedTable and always uses the custom, procedure-based name.
    ''' </summary>
    Public Sub WebCheckBoxList(ByVal StoredProcedure As StoredProcedure)
        Try
            If StoredProcedure.MustBeIgnored() Then
                Exit Sub
            End If

            If Not CommonClass.IsStoredProcedureOK(Application, Source, StoredProcedure) Then
                Throw (New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement)))
            End If

            If Not CommonClass.StoredProcedureReturnsResultset(StoredProcedure) Then
                Exit Sub
            End If

            ' Display procedures get no overview page here, so only non-display procedures that
            ' return a resultset reach the header.
            If IsDisplayStoredProcedure(StoredProcedure) Then
                Exit Sub
            End If

            HTMLHeader(CommonClass.GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, CommonClass.WindowsWebObject.WebCheckBoxList, False), "How to use the Web CheckBoxList", "../../")

            ' The overview body is written by CustomControlsOverview, which receives the control
            ' kind so the same writer can serve the DataGrid and DataList pages below.
            CustomControlsOverview(StoredProcedure, CommonClass.WindowsWebObject.WebCheckBoxList)

            HTMLFooter()
        Catch ex As Exception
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

    ''' <summary>
    ''' Path of the CheckBoxList members page; for spSample it is
    ''' Documentation\Documentation\Web_Objects\CheckBoxLists\WebCheckBoxList_spSample_Members.htm.
    ''' </summary>
    Public Function WebCheckBoxListMembers_GetName(ByVal storedProcedure As StoredProcedure) As String
        Return "Documentation\Documentation\Web_Objects\CheckBoxLists\WebCheckBoxList_" & storedProcedure.Name & "_Members.htm"
    End Function

    ''' <summary>
    ''' Writes the members page for a CheckBoxList. Display procedures are documented through their
    ''' related table, and every other procedure is documented through its own name.
    ''' </summary>
    Public Sub WebCheckBoxListMembers(ByVal storedProcedure As StoredProcedure)
        Try
            If storedProcedure.MustBeIgnored() Then
                Exit Sub
            End If

            If Not CommonClass.IsStoredProcedureOK(Application, Source, storedProcedure) Then
                Throw (New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", storedProcedure.Name, storedProcedure.ErrorStatement)))
            End If

            If Not CommonClass.StoredProcedureReturnsResultset(storedProcedure) Then
                Exit Sub
            End If

            Dim sqlObjectType As BuiltInGroupsExtension.CommonClass.SqlObjectType
            Dim relatedTable As Table = CommonClass.FindRelatedTable(Application, storedProcedure, sqlObjectType)

            ' For display procedures the related table must have exactly one primary-key column.
            ' With no key the method leaves at HasPrimaryKey, with two key columns it leaves at
            ' the count test, and with one it writes the table-based header.
            If sqlObjectType = BuiltInGroupsExtension.CommonClass.SqlObjectType.SpDisplay Then
                If Not relatedTable.HasPrimaryKey() Then
                    Exit Sub
                End If

                If relatedTable.PrimaryKeys.Count > 1 Then
                    Exit Sub
                End If

                HTMLHeader(CommonClass.GetWindowsWebStandardObjectName(Application, Source, relatedTable, CommonClass.WindowsWebObject.WebCheckBoxList, False), "Members overview", "../../")
            Else
                ' Every non-display classification, standard select included, takes the
                ' procedure-based name.
                HTMLHeader(CommonClass.GetWindowsWebCustomObjectName(Application, Source, storedProcedure, CommonClass.WindowsWebObject.WebCheckBoxList, False), "Members overview", "../../")
            End If

            ' The classification and related table are passed on, so the member listing can follow
            ' the same case that chose the header.
            CustomControlsMembers(storedProcedure, CommonClass.WindowsWebObject.WebCheckBoxList, sqlObjectType, relatedTable)

            HTMLFooter()
        Catch ex As Exception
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
                ' A bare Throw rethrows the caught exception with its original stack trace.
                Throw
            End If
        End Try
    End Sub

#End Region

#Region " Web CheckBoxList (C#) "

    ''' <summary>
    ''' Path of the C# CheckBoxList page; for spSample it ends in WebCheckBoxList_spSample_CS.htm.
    ''' </summary>
    Public Function WebCheckBoxListCS_GetName(ByVal StoredProcedure As StoredProcedure) As String
        Return "Documentation\Documentation\Web_Objects\CheckBoxLists\WebCheckBoxList_" & StoredProcedure.Name & "_CS.htm"
    End Function

    ''' <summary>
    ''' Writes the C# reuse page for a CheckBoxList. Unlike the Repeater and DataGrid pages, the
    ''' table-based standard control is chosen for display procedures rather than standard-select
    ''' ones.
    ''' </summary>
    Public Sub WebCheckBoxListCS(ByVal StoredProcedure As StoredProcedure)
        Try
            If StoredProcedure.MustBeIgnored() Then
                Exit Sub
            End If

            If Not CommonClass.IsStoredProcedureOK(Application, Source, StoredProcedure) Then
                Throw (New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement)))
            End If

            If Not CommonClass.StoredProcedureReturnsResultset(StoredProcedure) Then
                Exit Sub
            End If

            Dim sqlObjectType As BuiltInGroupsExtension.CommonClass.SqlObjectType
            Dim relatedTable As Table = CommonClass.FindRelatedTable(Application, StoredProcedure, sqlObjectType)

            ' Display procedures with a single-column primary key get the standard CheckBoxList
            ' sample for their table; display procedures with any other key count get neither
            ' header nor body.
            If sqlObjectType = BuiltInGroupsExtension.CommonClass.SqlObjectType.SpDisplay Then
                If relatedTable.PrimaryKeys.Count = 1 Then
                    HTMLHeader(CommonClass.GetWindowsWebStandardObjectName(Application, Source, relatedTable, CommonClass.WindowsWebObject.WebCheckBoxList, False), "Reusing the Web CheckBoxList in Visual C# .NET", "../../")
                    CSStandardControl("Web", relatedTable, "CheckBoxList")
                End If
            Else
                ' Every non-display procedure, standard select included, gets the custom sample
                ' named after the procedure.
                HTMLHeader(CommonClass.GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, CommonClass.WindowsWebObject.WebCheckBoxList, False), "Reusing the Web CheckBoxList in Visual C# .NET", "../../")
                CSCustomControl("Web", StoredProcedure, "CheckBoxList")
            End If

            HTMLFooter()
        Catch ex As Exception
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

#Region " Web CheckBoxList (VB) "

    ''' <summary>
    ''' Path of the Visual Basic CheckBoxList page; for spSample it ends in
    ''' WebCheckBoxList_spSample_VB.htm.
    ''' </summary>
    Public Function WebCheckBoxListVB_GetName(ByVal StoredProcedure As StoredProcedure) As String
        Return "Documentation\Documentation\Web_Objects\CheckBoxLists\WebCheckBoxList_" & StoredProcedure.Name & "_VB.htm"
    End Function

    ''' <summary>
    ''' Visual Basic twin of WebCheckBoxListCS with the same branches; only the title and the
    ''' VBStandardControl and VBCustomControl writers differ.
    ''' </summary>
    Public Sub WebCheckBoxListVB(ByVal StoredProcedure As StoredProcedure)
        Try
            If StoredProcedure.MustBeIgnored() Then
                Exit Sub
            End If

            If Not CommonClass.IsStoredProcedureOK(Application, Source, StoredProcedure) Then
                Throw (New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement)))
            End If

            If Not CommonClass.StoredProcedureReturnsResultset(StoredProcedure) Then
                Exit Sub
            End If

            Dim sqlObjectType As BuiltInGroupsExtension.CommonClass.SqlObjectType
            Dim relatedTable As Table = CommonClass.FindRelatedTable(Application, StoredProcedure, sqlObjectType)

            If sqlObjectType = BuiltInGroupsExtension.CommonClass.SqlObjectType.SpDisplay Then
                ' Same single-column key rule as the C# page: a display procedure over a
                ' two-column key writes no header or body.
                If relatedTable.PrimaryKeys.Count = 1 Then
                    HTMLHeader(CommonClass.GetWindowsWebStandardObjectName(Application, Source, relatedTable, CommonClass.WindowsWebObject.WebCheckBoxList, False), "Reusing the Web CheckBoxList in Visual Basic .NET", "../../")
                    VBStandardControl("Web", relatedTable, "CheckBoxList")
                End If
            Else
                HTMLHeader(CommonClass.GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, CommonClass.WindowsWebObject.WebCheckBoxList, False), "Reusing the Web CheckBoxList in Visual Basic .NET", "../../")
                VBCustomControl("Web", StoredProcedure, "CheckBoxList")
            End If

            HTMLFooter()
        Catch ex As Exception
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

#Region " Web DataGrid "

    ''' <summary>
    ''' Path of the DataGrid overview page; for spSample it is
    ''' Documentation\Documentation\Web_Objects\DataGrids\WebDataGrid_spSample.htm.
    ''' </summary>
    Public Function WebDataGrid_GetName(ByVal StoredProcedure As StoredProcedure) As String
        Return "Documentation\Documentation\Web_Objects\DataGrids\WebDataGrid_" & StoredProcedure.Name & ".htm"
    End Function

    ''' <summary>
    ''' Writes the "How to use" overview page for a DataGrid built from a custom procedure. Both
    ''' standard-select and display procedures are excluded.
    ''' </summary>
    Public Sub WebDataGrid(ByVal StoredProcedure As StoredProcedure)
        Try
            If StoredProcedure.MustBeIgnored() Then
                Exit Sub
            End If

            If Not CommonClass.IsStoredProcedureOK(Application, Source, StoredProcedure) Then
                Throw (New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement)))
            End If

            If Not CommonClass.StoredProcedureReturnsResultset(StoredProcedure) Then
                Exit Sub
            End If

            ' VB Or evaluates both operands, so both helper checks always run; a procedure
            ' matching either one gets no overview page.
            If IsStandardSelectStoredProcedure(StoredProcedure) Or IsDisplayStoredProcedure(StoredProcedure) Then
                Exit Sub
            End If

            ' Only custom procedures reach this point, so the page is always named after the
            ' procedure.
            HTMLHeader(CommonClass.GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, CommonClass.WindowsWebObject.WebDataGrid, False), "How to use the Web DataGrid", "../../")

            CustomControlsOverview(StoredProcedure, CommonClass.WindowsWebObject.WebDataGrid)

            HTMLFooter()
        Catch ex As Exception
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

    ''' <summary>
    ''' Path of the DataGrid members page; for spSample it ends in WebDataGrid_spSample_Members.htm.
    ''' </summary>
    Public Function WebDataGridMembers_GetName(ByVal storedProcedure As StoredProcedure) As String
        Return "Documentation\Documentation\Web_Objects\DataGrids\WebDataGrid_" & storedProcedure.Name & "_Members.htm"
    End Function

    ''' <summary>
    ''' Writes the DataGrid members page. Standard-select procedures are named after their table,
    ''' display procedures are skipped, and all other procedures are named after themselves.
    ''' </summary>
    Public Sub WebDataGridMembers(ByVal storedProcedure As StoredProcedure)
        Try
            If storedProcedure.MustBeIgnored() Then
                Exit Sub
            End If

            If Not CommonClass.IsStoredProcedureOK(Application, Source, storedProcedure) Then
                Throw (New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", storedProcedure.Name, storedProcedure.ErrorStatement)))
            End If

            If Not CommonClass.StoredProcedureReturnsResultset(storedProcedure) Then
                Exit Sub
            End If

            Dim sqlObjectType As BuiltInGroupsExtension.CommonClass.SqlObjectType
            Dim relatedTable As Table = CommonClass.FindRelatedTable(Application, storedProcedure, sqlObjectType)

            ' Three-way choice on the classification: SpSelect takes the table-based name, any
            ' type other than SpDisplay takes the procedure-based name, and SpDisplay leaves
            ' before CustomControlsMembers is called.
            If sqlObjectType = BuiltInGroupsExtension.CommonClass.SqlObjectType.SpSelect Then
                'This method only accepts Table objects, not View objects
                HTMLHeader(CommonClass.GetWindowsWebStandardObjectName(Application, Source, relatedTable, CommonClass.WindowsWebObject.WebDataGrid, False), "Members overview", "../../")
            ElseIf sqlObjectType <> CommonClass.SqlObjectType.SpDisplay Then
                HTMLHeader(CommonClass.GetWindowsWebCustomObjectName(Application, Source, storedProcedure, CommonClass.WindowsWebObject.WebDataGrid, False), "Members overview", "../../")
            Else
                'Do nothing if relatedTable Is a View object
                Exit Sub
            End If

            ' Receives the classification and related table so the member list matches the header
            ' chosen above.
            CustomControlsMembers(storedProcedure, CommonClass.WindowsWebObject.WebDataGrid, sqlObjectType, relatedTable)

            HTMLFooter()
        Catch ex As Exception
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
                ' A bare Throw keeps the original stack trace of the logged exception.
                Throw
            End If
        End Try
    End Sub

#End Region

#Region " Web DataGrid (C#) "

    ''' <summary>
    ''' Path of the C# DataGrid page; for spSample it ends in WebDataGrid_spSample_CS.htm.
    ''' </summary>
    Public Function WebDataGridCS_GetName(ByVal StoredProcedure As StoredProcedure) As String
        Return "Documentation\Documentation\Web_Objects\DataGrids\WebDataGrid_" & StoredProcedure.Name & "_CS.htm"
    End Function

    ''' <summary>
    ''' Writes the C# reuse page for a DataGrid and uses the same case split as WebRepeaterCS, with
    ''' "DataGrid" passed to the sample writers.
    ''' </summary>
    Public Sub WebDataGridCS(ByVal StoredProcedure As StoredProcedure)
        Try
            If StoredProcedure.MustBeIgnored() Then
                Exit Sub
            End If

            If Not CommonClass.IsStoredProcedureOK(Application, Source, StoredProcedure) Then
                Throw (New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement)))
            End If

            If Not CommonClass.StoredProcedureReturnsResultset(StoredProcedure) Then
                Exit Sub
            End If

            Dim sqlObjectType As BuiltInGroupsExtension.CommonClass.SqlObjectType
            Dim relatedTable As Table = CommonClass.FindRelatedTable(Application, StoredProcedure, sqlObjectType)

            ' Display procedures leave before the select test, so they never reach
            ' relatedTable.PrimaryKeys.
            If sqlObjectType = CommonClass.SqlObjectType.SpDisplay Then
                'Do nothing if relatedTable is a View object
                Exit Sub
            End If

            If sqlObjectType = BuiltInGroupsExtension.CommonClass.SqlObjectType.SpSelect Then
                ' A standard select over a table with more than one key column writes no header or
                ' body.
                If relatedTable.PrimaryKeys.Count = 1 Then
                    'This method only accepts Table objects whose primary key contains only one column
                    HTMLHeader(CommonClass.GetWindowsWebStandardObjectName(Application, Source, relatedTable, CommonClass.WindowsWebObject.WebDataGrid, False), "Reusing the Web DataGrid in Visual C# .NET", "../../")
                    CSStandardControl("Web", relatedTable, "DataGrid")
                End If
            Else
                HTMLHeader(CommonClass.GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, CommonClass.WindowsWebObject.WebDataGrid, False), "Reusing the Web DataGrid in Visual C# .NET", "../../")
                CSCustomControl("Web", StoredProcedure, "DataGrid")
            End If

            HTMLFooter()
        Catch ex As Exception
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

#Region " Web DataGrid (VB) "

    ''' <summary>
    ''' Path of the Visual Basic DataGrid page; for spSample it ends in WebDataGrid_spSample_VB.htm.
    ''' </summary>
    Public Function WebDataGridVB_GetName(ByVal StoredProcedure As StoredProcedure) As String
        Return "Documentation\Documentation\Web_Objects\DataGrids\WebDataGrid_" & StoredProcedure.Name & "_VB.htm"
    End Function

    ''' <summary>
    ''' Visual Basic twin of WebDataGridCS; only the title and the VB sample writers differ.
    ''' </summary>
    Public Sub WebDataGridVB(ByVal StoredProcedure As StoredProcedure)
        Try
            If StoredProcedure.MustBeIgnored() Then
                Exit Sub
            End If

            If Not CommonClass.IsStoredProcedureOK(Application, Source, StoredProcedure) Then
                Throw (New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement)))
            End If

            If Not CommonClass.StoredProcedureReturnsResultset(StoredProcedure) Then
                Exit Sub
            End If

            Dim sqlObjectType As BuiltInGroupsExtension.CommonClass.SqlObjectType
            Dim relatedTable As Table = CommonClass.FindRelatedTable(Application, StoredProcedure, sqlObjectType)

            If sqlObjectType = CommonClass.SqlObjectType.SpDisplay Then
                'Do nothing if relatedTable is a View object
                Exit Sub
            End If

            If sqlObjectType = BuiltInGroupsExtension.CommonClass.SqlObjectType.SpSelect Then
                ' Same single-column primary-key rule as the C# DataGrid page.
                If relatedTable.PrimaryKeys.Count = 1 Then
                    'This method only accepts Table objects whose primary key contains only one column
                    HTMLHeader(CommonClass.GetWindowsWebStandardObjectName(Application, Source, relatedTable, CommonClass.WindowsWebObject.WebDataGrid, False), "Reusing the Web DataGrid in Visual Basic .NET", "../../")
                    VBStandardControl("Web", relatedTable, "DataGrid")
                End If
            Else
                HTMLHeader(CommonClass.GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, CommonClass.WindowsWebObject.WebDataGrid, False), "Reusing the Web DataGrid in Visual Basic .NET", "../../")
                VBCustomControl("Web", StoredProcedure, "DataGrid")
            End If

            HTMLFooter()
        Catch ex As Exception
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

#Region " Web DataList "

    ''' <summary>
    ''' Path of the DataList overview page; for spSample it is
    ''' Documentation\Documentation\Web_Objects\DataLists\WebDataList_spSample.htm.
    ''' </summary>
    Public Function WebDataList_GetName(ByVal StoredProcedure As StoredProcedure) As String
        Return "Documentation\Documentation\Web_Objects\DataLists\WebDataList_" & StoredProcedure.Name & ".htm"
    End Function

    ''' <summary>
    ''' Writes the "How to use" overview page for a DataList and applies the same exclusions as the
    ''' DataGrid overview.
    ''' </summary>
    Public Sub WebDataList(ByVal StoredProcedure As StoredProcedure)
        Try
            If StoredProcedure.MustBeIgnored() Then
                Exit Sub
            End If

            If Not CommonClass.IsStoredProcedureOK(Application, Source, StoredProcedure) Then
                Throw (New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement)))
            End If

            If Not CommonClass.StoredProcedureReturnsResultset(StoredProcedure) Then
                Exit Sub
            End If

            ' Both checks run because of the non-short-circuit Or; standard-select and display
            ' procedures get no DataList overview.
            If IsStandardSelectStoredProcedure(StoredProcedure) Or IsDisplayStoredProcedure(StoredProcedure) Then
                Exit Sub
            End If

            HTMLHeader(CommonClass.GetWindowsWebCustomObjectName(Application, Source, StoredProcedure, CommonClass.WindowsWebObject.WebDataList, False), "How to use the Web DataList", "../../")

            ' Shares CustomControlsOverview with the CheckBoxList and DataGrid pages; only the
            ' control kind passed in differs.
            CustomControlsOverview(StoredProcedure, CommonClass.WindowsWebObject.WebDataList)

            HTMLFooter()
        Catch ex As Exception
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
                ' A bare Throw keeps the original stack trace, so callers outside design mode see
                ' where the failure began.
                Throw
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Path of the DataList members page; for spSample it is
    ''' Documentation\Documentation\Web_Objects\DataLists\WebDataList_spSample_Members.htm.
    ''' </summary>
    Public Function WebDataListMembers_GetName(ByVal storedProcedure As StoredProcedure) As String
        Return "Documentation\Documentation\Web_Objects\DataLists\WebDataList_" & storedProcedure.Name & "_Members.htm"
    End Function

#End Region

#End Region

End Class
