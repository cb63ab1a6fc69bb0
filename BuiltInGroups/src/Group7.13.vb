' Writes HTML documentation pages for stored procedures and tables, sending all markup as text
' lines to Me.Response. The three page writers for stored procedures follow the same sequence.
' They skip ignored procedures, throw for procedures in an error state, and skip procedures that
' return no resultset. They then call FindRelatedTable to get the related table and the kind of
' procedure, and write the body between HTMLHeader and HTMLFooter. Any failure is written into the
' same output as a banner, then either shown in a message box (design mode) or rethrown. The
' _GetName functions build the relative paths that the pages link to, and CSStandardControl writes
' the C# usage sample for a standard control.
Imports System.Windows.Forms
Imports Olymars.SQLDBScan
Imports Olymars.Executor
Imports BuiltInGroupsExtension

Partial Public Class Group7

#Region "Members"

#Region "SP"

    ''' <summary>Document the Web DataList members link</summary>
    ''' <param name="storedProcedure">Stored procedure to process</param>
    Public Sub WebDataListMembers(ByVal storedProcedure As StoredProcedure)
        ' Left unassigned here; it is read only after FindRelatedTable has run, and that call is
        ' what supplies the kind of procedure.
        Dim sqlObjectType As CommonClass.SqlObjectType

        Try
            ' Check to see if we must ignore this object
            If storedProcedure.MustBeIgnored Then Exit Sub

            ' An error state becomes an exception so that the Catch block reports it. Ignored
            ' procedures and procedures without a resultset instead leave quietly and produce no
            ' output.
            If Not CommonClass.IsStoredProcedureOK(Me.Application, Me.Source, storedProcedure) Then Throw New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", storedProcedure.Name, storedProcedure.ErrorStatement))
            If Not CommonClass.StoredProcedureReturnsResultset(storedProcedure) Then Exit Sub

            ' Finding related table
            Dim table As Table = CommonClass.FindRelatedTable(Me.Application, storedProcedure, sqlObjectType)
            ' Display procedures get no members page, and the method exits before any header is
            ' written.
            If sqlObjectType = CommonClass.SqlObjectType.SpDisplay Then Exit Sub

            ' Generate header
            If sqlObjectType = CommonClass.SqlObjectType.SpSelect Then
                ' Select procedures are documented under the name of the table's standard control,
                ' and every other kind under the custom control built from the procedure itself.
                HTMLHeader(CommonClass.GetWindowsWebStandardObjectName(Me.Application, Me.Source, table, CommonClass.WindowsWebObject.WebDataList, False), "Members overview", "../../")
            Else
                HTMLHeader(CommonClass.GetWindowsWebCustomObjectName(Me.Application, Me.Source, storedProcedure, CommonClass.WindowsWebObject.WebDataList, False), "Members overview", "../../")
            End If

            ' Generate members
            Me.CustomControlsMembers(storedProcedure, CommonClass.WindowsWebObject.WebDataList, sqlObjectType, table)

            ' Reached only when nothing above threw, so a failed page has no footer.
            HTMLFooter()

        Catch ex As Exception
            ' The banner goes into the same response stream as the page, so it follows whatever
            ' markup was already written.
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

            ' In design mode the error is shown and swallowed, so the caller carries on. Otherwise
            ' the bare Throw rethrows the original exception with its stack trace.
            If Me.Source.DesignMode Then
                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw
            End If
        End Try

    End Sub

#End Region

#End Region

#Region "Customization"

#Region "SP"

    ''' <summary>Gets WebDataList_{Stored_Procedure Name}_CS.htm file name</summary>
    ''' <param name="StoredProcedure">Stored procedure</param>
    ''' <returns></returns>
    Public Function WebDataListCS_GetName(ByVal StoredProcedure As StoredProcedure) As String
        ' The procedure name is used as is, so a procedure X maps to
        ' Documentation\Documentation\Web_Objects\DataLists\WebDataList_X_CS.htm.
        ' WebService_GetName, by contrast, passes the name through GetProperName first.
        Return "Documentation\Documentation\" & "Web_Objects\DataLists\WebDataList_" & StoredProcedure.Name & "_CS.htm"
    End Function

    ''' <summary>Document the Web DataList customization in C#</summary>
    ''' <param name="StoredProcedure">Stored procedure</param>
    Public Sub WebDataListCS(ByVal StoredProcedure As StoredProcedure)
        Dim sqlObjectType As CommonClass.SqlObjectType

        Try
            ' Check to see if we must ignore this object
            If StoredProcedure.MustBeIgnored Then Exit Sub

            ' Same validation as WebDataListMembers, so the three pages skip or fail on exactly
            ' the same procedures.
            If Not CommonClass.IsStoredProcedureOK(Me.Application, Me.Source, StoredProcedure) Then Throw New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))
            If Not CommonClass.StoredProcedureReturnsResultset(StoredProcedure) Then Exit Sub

            ' Finding related table
            Dim table As Table = CommonClass.FindRelatedTable(Me.Application, StoredProcedure, sqlObjectType)
            ' Display procedures are skipped here as well, which matches the members page.
            If sqlObjectType = CommonClass.SqlObjectType.SpDisplay Then Exit Sub

            ' Select procedures are documented through the table's standard control. A page body
            ' is written only when the table has exactly one primary key, which also guarantees
            ' that PrimaryKeys(0), read inside CSStandardControl, exists. With zero or several
            ' keys, no header or body is written, but HTMLFooter below still runs.
            If sqlObjectType = CommonClass.SqlObjectType.SpSelect Then
                ' Generate header
                If table.PrimaryKeys.Count = 1 Then
                    ' Standard control with a single custom sort
                    HTMLHeader(CommonClass.GetWindowsWebStandardObjectName(Me.Application, Me.Source, table, CommonClass.WindowsWebObject.WebDataList, False), "Reusing the Web DataList in Visual C# .NET", "../../")
                    ' "Web" and "DataList" are passed through to StandardControlsHeader, which
                    ' works out the instance and subfolder names used by the sample.
                    CSStandardControl("Web", table, "DataList")
                End If
            Else
                ' Generate header
                HTMLHeader(CommonClass.GetWindowsWebCustomObjectName(Me.Application, Me.Source, StoredProcedure, CommonClass.WindowsWebObject.WebDataList, False), "Reusing the Web DataList in Visual C# .NET", "../../")
                ' Non-select procedures get the custom-control sample, with no primary-key
                ' condition.
                CSCustomControl("Web", StoredProcedure, "DataList")
            End If

            ' Runs on every path that reaches here, including the select case where the key count
            ' was not 1.
            HTMLFooter()

        Catch ex As Exception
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
                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw
            End If
        End Try
    End Sub

#End Region

#Region "SP"

    ''' <summary>Gets WebDataList_{Stored_Procedure Name}_VB.htm file name</summary>
    ''' <param name="StoredProcedure">Stored procedure</param>
    ''' <returns></returns>
    Public Function WebDataListVB_GetName(ByVal StoredProcedure As StoredProcedure) As String
        ' Same path as WebDataListCS_GetName except for the _VB.htm suffix. This keeps the C# and
        ' Visual Basic pages side by side.
        Return "Documentation\Documentation\" & "Web_Objects\DataLists\WebDataList_" & StoredProcedure.Name & "_VB.htm"
    End Function

    ''' <summary>Document the Web DataList customization in Visual Basic .NET</summary>
    ''' <param name="StoredProcedure">Stored procedure</param>
    Public Sub WebDataListVB(ByVal StoredProcedure As StoredProcedure)
        Dim sqlObjectType As CommonClass.SqlObjectType

        Try
            ' Check to see if we must ignore this object
            If StoredProcedure.MustBeIgnored Then Exit Sub

            ' Validation identical to the C# page, so both language pages exist for the same set
            ' of procedures.
            If Not CommonClass.IsStoredProcedureOK(Me.Application, Me.Source, StoredProcedure) Then Throw New InvalidOperationException(String.Format("The [{0}] stored procedure is in an error state ({1}).", StoredProcedure.Name, StoredProcedure.ErrorStatement))
            If Not CommonClass.StoredProcedureReturnsResultset(StoredProcedure) Then Exit Sub

            ' Finding related table
            Dim table As Table = CommonClass.FindRelatedTable(Me.Application, StoredProcedure, sqlObjectType)
            If sqlObjectType = CommonClass.SqlObjectType.SpDisplay Then Exit Sub

            ' Mirrors the C# branch. A select procedure on a table without exactly one primary key
            ' yields only the footer.
            If sqlObjectType = CommonClass.SqlObjectType.SpSelect Then
                ' Generate header
                If table.PrimaryKeys.Count = 1 Then
                    ' Standard control with a single custom sort
                    HTMLHeader(CommonClass.GetWindowsWebStandardObjectName(Me.Application, Me.Source, table, CommonClass.WindowsWebObject.WebDataList, False), "Reusing the Web DataList in Visual Basic .NET", "../../")
                    VBStandardControl("Web", table, "DataList")
                End If
            Else
                ' Generate header
                HTMLHeader(CommonClass.GetWindowsWebCustomObjectName(Me.Application, Me.Source, StoredProcedure, CommonClass.WindowsWebObject.WebDataList, False), "Reusing the Web DataList in Visual Basic .NET", "../../")
                ' Visual Basic counterpart of CSCustomControl, with the same context and control
                ' arguments.
                VBCustomControl("Web", StoredProcedure, "DataList")
            End If

            HTMLFooter()

        Catch ex As Exception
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
                MessageBox.Show(ex.ToString, "An error has occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Throw
            End If
        End Try
    End Sub

#End Region

#Region "SP"

    ''' <summary>Gets WebService_{Stored_Procedure Name}.htm file name</summary>
    ''' <param name="storedProcedure">Stored procedure</param>
    ''' <returns></returns>
    Public Function WebService_GetName(ByVal storedProcedure As StoredProcedure) As String
        ' Unlike the DataList pages, the name goes through GetProperName with False, and the
        ' folder is WebServices rather than Web_Objects.
        Return "Documentation\Documentation\WebServices\WebService_" & CommonClass.GetProperName(storedProcedure.Name, False) & ".htm"
    End Function

#End Region

#End Region

#Region "SP"

#Region "HowTo_Select"

    ''' <summary>Returns the file name of the "How to" page for the given stored procedure</summary>
    ''' <param name="StoredProcedure">Stored procedure</param>
    Private Function IsGeneratedStoredProcedure(ByVal StoredProcedure As Olymars.SqlDbScan.StoredProcedure) As String
        ' Receives the procedure kind from FindRelatedTable. That kind alone chooses which how-to
        ' page is returned.
        Dim sqlObjectType As CommonClass.SqlObjectType
        Dim Table As Olymars.SqlDbScan.Table = CommonClass.FindRelatedTable(Me.Application, StoredProcedure, sqlObjectType)

        ' A procedure with no related table has no how-to page, so the empty string is returned.
        If Table Is Nothing Then Return ""

        ' Retrieving the generated file name
        Select Case sqlObjectType
            Case CommonClass.SqlObjectType.SpInsert
                Return HowToInsertOverview_GetName(Table)
            Case CommonClass.SqlObjectType.SpUpdate
                Return HowToUpdateOverview_GetName(Table)
            Case CommonClass.SqlObjectType.SpDelete
                Return HowToDeleteOverview_GetName(Table)
            Case CommonClass.SqlObjectType.SpDisplay
                Return HowToSelectOverview_GetName(Table) & "#Display"
            Case CommonClass.SqlObjectType.SpSelect
                Return HowToSelectOverview_GetName(Table)
            Case CommonClass.SqlObjectType.SpFull
                Return HowToSelectOverview_GetName(Table) & "#Full"
            Case CommonClass.SqlObjectType.SpSelectDisplay
                Return HowToSelectOverview_GetName(Table) & "#SelectDisplay"
        End Select
    End Function

    ''' <summary>Is this stored procedure associated to the "How to select records"?</summary>
    ''' <param name="StoredProcedure">Stored procedure</param>
    ''' <returns></returns>
    Private Function IsDisplayStoredProcedure(ByVal StoredProcedure As Olymars.SqlDbScan.StoredProcedure) As Boolean
        Dim sqlObjectType As CommonClass.SqlObjectType
        ' The returned table is discarded; only the kind written to sqlObjectType is used.
        CommonClass.FindRelatedTable(Me.Application, StoredProcedure, sqlObjectType)

        Return sqlObjectType = CommonClass.SqlObjectType.SpDisplay
    End Function

    ''' <summary>Is this stored procedure associated to the "How to select records"?</summary>
    ''' <param name="StoredProcedure">Stored procedure</param>
    ''' <returns></returns>
    Private Function IsStandardSelectStoredProcedure(ByVal StoredProcedure As Olymars.SqlDbScan.StoredProcedure) As Boolean
        Dim sqlObjectType As CommonClass.SqlObjectType
        ' Same lookup as IsDisplayStoredProcedure, but this tests for the plain select kind
        ' instead.
        CommonClass.FindRelatedTable(Me.Application, StoredProcedure, sqlObjectType)

        Return sqlObjectType = CommonClass.SqlObjectType.SpSelect
    End Function

#End Region

#End Region

#Region "Tables"

#Region "How to"

    ''' <summary>
    ''' Gets the file name of the "How to insert" overview page
    ''' </summary>
    ''' <param name="Table">Table</param>
    ''' <returns></returns>
    Public Function HowToInsertOverview_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        ' These how-to paths use forward slashes and start at Tables/, unlike the backslash
        ' Documentation paths above.
        Return "Tables/HowTo_Insert/" & Table.Name & "_Overview.htm"
    End Function

    ''' <summary>
    ''' Gets the file name of the "How to update" overview page
    ''' </summary>
    ''' <param name="Table">Table</param>
    ''' <returns></returns>
    Public Function HowToUpdateOverview_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        Return "Tables/HowTo_Update/" & Table.Name & "_Overview.htm"
    End Function

    ''' <summary>
    ''' Gets the file name of the "How to delete" overview page
    ''' </summary>
    ''' <param name="Table">Table</param>
    ''' <returns></returns>
    Public Function HowToDeleteOverview_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        Return "Tables/HowTo_Delete/" & Table.Name & "_Overview.htm"
    End Function

    ''' <summary>
    ''' Gets the file name of the "How to select" overview page
    ''' </summary>
    ''' <param name="Table">Table</param>
    ''' <returns></returns>
    Public Function HowToSelectOverview_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        ' Also the base for the display, full and select-display anchors built in
        ' IsGeneratedStoredProcedure.
        Return "Tables/HowTo_Select/" & Table.Name & "_Overview.htm"
    End Function

    ''' <summary>
    ''' Writes an HTML-formatted C# sample showing how to use a table's standard control. The sample
    ''' covers the connection string, optional foreign-key filter variables, the Initialize call,
    ''' RefreshData and, for most controls, reading the current record's columns.
    ''' StandardControlsHeader supplies ControlInstanceName and ControlClassSubName, which every
    ''' later line depends on. The branches that read PrimaryKeys(0) need the table to have at least
    ''' one primary key.
    ''' </summary>
    Private Sub CSStandardControl(ByVal Context As String, ByVal Table As Olymars.SqlDbScan.Table, ByVal ControlClassName As String)
        Dim Column As Olymars.SqlDbScan.Column
        Dim ControlClassSubName As String
        Dim ControlInstanceName As String
        Dim ControlRootName As String
        Dim EncapsulationName As String
        Dim IsASPCustomSort As Boolean
        Dim ParametersText As String
        Dim ParametersText2 As String
        Dim TableName As String

        EncapsulationName = CommonClass.GetProperName(Me.Application.Database, True)
        TableName = Table.Name
        ' Twenty-eight non-breaking spaces, used to indent continuation lines in the rendered
        ' sample.
        ParametersText = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;"

        ' Header
        StandardControlsHeader(Context, Table, ControlClassName, "C#", ControlRootName, ControlInstanceName, ControlClassSubName)

        ' True for Web Repeaters and Web DataLists, and for DataGrids in any context. These
        ' controls get a parameterless RefreshData and no current-record block.
        IsASPCustomSort = (Context = "Web" And ControlClassSubName = "Repeaters") Or (Context = "Web" And ControlClassSubName = "DataLists") Or (ControlClassSubName = "DataGrids")

        ' Standard control
        Me.Response.WriteLine("					<div class=""Code"">")
        Me.Response.WriteLine("						<div class=""FixedComment"">")
        Me.Response.WriteLine("							// Let's build a connection string to the database.<br>")
        ' Links to the #Connection anchor of the select procedure's C# page for the same table.
        Me.Response.WriteLine("							// Note: the connection string policy is described <a href=""../../Stored_Procedures/" & CommonClass.GetSqlObjectName(Table, CommonClass.SqlObjectType.SpSelect, False) & "_CS.htm#Connection"">here</a>.<br>")
        Me.Response.WriteLine("							// <br>")
        Me.Response.WriteLine("							// To see the documentation on how to build this connection string,<br>")
        Me.Response.WriteLine("							// <a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemDataSqlClientSqlConnectionClassConnectionStringTopic.htm"">click here</a>")
        Me.Response.WriteLine("						</div>")

        ' Writes the language-specific lines that build ConnectionString, which the Initialize
        ' line below refers to.
        Me.GetConnectionStringCode("CS")

        Me.Response.WriteLine("						<br>")

        If Table.HasForeignKey Then
            Me.Response.WriteLine("						<div class=""FixedComment"">")
            Me.Response.WriteLine("							// Thoses variables are here to specify any foreign keys value in order<br>")
            Me.Response.WriteLine("							// to get only a subset of the table records.")
            Me.Response.WriteLine("						</div>")
            Me.Response.WriteLine("						<br>")

            ' Declares one variable, object _Name = null, per foreign-key column. The Initialize
            ' call below passes these as filter values.
            For Each Column In Table.ForeignKeys
                Me.Response.WriteLine("						<div class=""FixedComment"">")
                Me.Response.WriteLine("							// TODO: Supply your own value here. Type must be:<br>")
                Me.Response.WriteLine("							// either " & Column.DotNetType.FullSqlTypesEquivalent & "<br>")
                Me.Response.WriteLine("							//     or " & Column.DotNetType.FullCommonTypeSystemEquivalent)
                Me.Response.WriteLine("						</div>")
                Me.Response.WriteLine("						object _" & CommonClass.GetProperName(Column.Name, False) & " = null;<br>")
                Me.Response.WriteLine("						<br>")
            Next
        End If

        Me.Response.WriteLine("						<br>")
        Me.Response.WriteLine("						<div class=""FixedComment"">")
        Me.Response.WriteLine("							// Let's initialize the control by specifying the connection string<br>")
        If Table.HasForeignKey Then
            Me.Response.WriteLine("							// and all related foreign keys if we want a subset of the current table records.")
        End If
        Me.Response.WriteLine("						</div>")
        ' Empty when there are no foreign keys, so the call becomes Initialize(ConnectionString).
        ParametersText2 = ""
        If Table.HasForeignKey Then
            ParametersText2 = "<br>" & ParametersText & ", _"
            For Each Column In Table.ForeignKeys
                ' Each pass appends the column name and then a new indented ", _", so the trailing
                ' underscore becomes the prefix of the next name. With keys A and B, the text
                ' builds up to "<br>PT, _A<br>PT, _B<br>PT, _".
                ParametersText2 = ParametersText2 & CommonClass.GetProperName(Column.Name, False) & "<br>" & ParametersText & ", _"
            Next
            ' Drops the final three characters ", _", leaving "<br>PT, _A<br>PT, _B<br>PT". This
            ' makes the arguments _A and _B, matching the variables declared above.
            ParametersText2 = ParametersText2.Substring(0, ParametersText2.Length - 3)
        End If
        Me.Response.WriteLine("						" & ControlInstanceName & ".Initialize(ConnectionString" & ParametersText2 & ");<br>")

        Me.Response.WriteLine("						<br>")
        ' Check-box style controls are pre-checked from a list of primary-key values, so the
        ' sample builds an ArrayList named after the first primary key.
        If (Context = "Windows" And ControlClassSubName = "CheckedListBoxes") Or (Context = "Web" And ControlClassSubName = "CheckBoxLists") Then
            Me.Response.WriteLine("						<div class=""FixedComment"">")
            Me.Response.WriteLine("							// If you want the control to check automatically one or more<br>")
            Me.Response.WriteLine("							// specific records, fill an ArrayList (<a href=""ms-help://MS.NETFrameworkSDK/cpref/html/frlrfSystemCollectionsArrayListClassTopic.htm"">System.Collections.ArrayList</a>)<br>")
            Me.Response.WriteLine("							// with the desired primay keys.")
            Me.Response.WriteLine("						</div>")
            Me.Response.WriteLine("						System.Collections.ArrayList ArrayOf_" & CommonClass.GetProperName(Table.PrimaryKeys(0).Name, True) & " =<br>")
            Me.Response.WriteLine("						" & ParametersText & "new System.Collections.ArrayList();<br>")
            Me.Response.WriteLine("						<br>")
            Me.Response.WriteLine("						ArrayOf_" & CommonClass.GetProperName(Table.PrimaryKeys(0).Name, True) & ".Add(...);<br>")
            Me.Response.WriteLine("						ArrayOf_" & CommonClass.GetProperName(Table.PrimaryKeys(0).Name, True) & ".Add(...);<br>")
            Me.Response.WriteLine("						<br>")
            Me.Response.WriteLine("						" & ControlInstanceName & ".RefreshData(ArrayOf_" & CommonClass.GetProperName(Table.PrimaryKeys(0).Name, True) & ");<br>")
            Me.Response.WriteLine("						<br>")
            Me.Response.WriteLine("						<div class=""FixedComment"">")
            Me.Response.WriteLine("							// If a record is selected in the control, we can ask the control<br>")
            Me.Response.WriteLine("							// to refresh all the table fields related to this record.")
            Me.Response.WriteLine("						</div>")
        ElseIf (Not IsASPCustomSort) Then
            Me.Response.WriteLine("						<div class=""FixedComment"">")
            Me.Response.WriteLine("							// If you want the control to select automatically a specific record,<br>")
            Me.Response.WriteLine("							// give the desired primay key. If a null value is supplied, the control<br>")
            Me.Response.WriteLine("							// will select the first record.")
            Me.Response.WriteLine("						</div>")
            ' If the first primary key is also a foreign key, its _Name variable was already
            ' declared in the foreign-key block. The sample therefore only assigns it, so it does
            ' not declare it twice.
            If Table.Columns(Table.PrimaryKeys(0).Name).IsForeignKey Then
                Me.Response.WriteLine("						_" & CommonClass.GetProperName(Table.PrimaryKeys(0).Name, False) & " = null;<br>")
            Else
                Me.Response.WriteLine("						object _" & CommonClass.GetProperName(Table.PrimaryKeys(0).Name, False) & " = null;<br>")
            End If
            Me.Response.WriteLine("						<br>")
            ' Passing null here selects the first record, as the sample's own comment explains.
            Me.Response.WriteLine("						" & ControlInstanceName & ".RefreshData(_" & CommonClass.GetProperName(Table.PrimaryKeys(0).Name, False) & ");<br>")
        Else
            ' Custom-sort controls are refreshed without a key argument.
            Me.Response.WriteLine("						" & ControlInstanceName & ".RefreshData();")
            Me.Response.WriteLine("						<br>")
        End If

        ' Custom-sort controls skip the block that refreshes and reads the selected record.
        If Not IsASPCustomSort Then
            Me.Response.WriteLine("						<br>")
            Me.Response.WriteLine("						<div class=""FixedComment"">")
            Me.Response.WriteLine("							// Once a record is selected in the control, we can ask the control<br>")
            Me.Response.WriteLine("							// to refresh all the table fields related to this record.")
            Me.Response.WriteLine("						</div>")
            ' Guards RefreshCurrentRecord so that it runs only when a row is selected, with -1
            ' meaning no selection.
            Me.Response.WriteLine("						if (" & ControlInstanceName & ".SelectedIndex != -1)<br>")
            Me.Response.WriteLine("						{<br>")
            Me.Response.WriteLine("						<br>")
            Me.Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;" & ControlInstanceName & ".RefreshCurrentRecord();<br>")
            Me.Response.WriteLine("						<br>")
            Me.Response.WriteLine("						<div class=""FixedComment"">")
            Me.Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;// We can now access all the table fields via the abstract class")
            Me.Response.WriteLine("						</div>")

            ' Primary-key columns are left out; each remaining column is read through
            ' Abstract_<table>.Col_<name>, guarded by its IsNull check.
            For Each Column In Table.Columns
                If Not Column.IsPrimaryKey Then
                    Me.Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;if (!" & ControlInstanceName & ".Abstract_" & TableName & ".Col_" & CommonClass.GetProperName(Column.Name, False) & ".IsNull) {<br>")
                    Me.Response.WriteLine("							<br>")
                    Me.Response.WriteLine("								&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;... = " & ControlInstanceName & ".Abstract_" & TableName & ".Col_" & CommonClass.GetProperName(Column.Name, False) & ";<br>")
                    Me.Response.WriteLine("							&nbsp;&nbsp;&nbsp;&nbsp;}")
                    Me.Response.WriteLine("						<br>")
                End If
            Next
            Me.Response.WriteLine("						}<br>")
        End If

        ' Closes the code div and then two blockquote levels that this method never opens itself.
        Me.Response.WriteLine("					</div>")

        Me.Response.WriteLine("				</blockquote>")
        Me.Response.WriteLine("			</blockquote>")

    End Sub

#End Region

#End Region

End Class
