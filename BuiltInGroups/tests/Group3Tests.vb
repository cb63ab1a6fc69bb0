Imports System.IO
Imports System.Xml
Imports Xunit

''' <summary>Group3: record classes, SqlDataAdapters, standard controls and scripts, from batch runs over the sample.</summary>
Public Class Group3Tests
    ''' <summary>
    ''' Checks that batch runs of the Group3 templates over the sample write, for each table, a
    ''' record class, a SqlDataAdapter, list and grid controls, and the build and toolbox scripts,
    ''' and that each template logs a status for each table. Plain runs over the sample as is.
    ''' Edited first changes the sample through its callback. Each Lazy builds its run once, on
    ''' first Value, and every fact that reads it shares that run. Facts match the log against
    ''' "Status +Template(Table) -&gt; message" patterns and look up files by their path in the
    ''' output folder.
    ''' </summary>
    Shared ReadOnly Plain As New Lazy(Of SampleRun)(Function() New SampleRun("Group3", Nothing))
    ' The sample plus a copy of Regions named Archive flagged Olymars/Ignore, without spS_Regions_Display and spU_Regions,
    ' and with OrderLines a link table: its keys alone, and no spU_OrderLines, as Group1 leaves it.
    Shared ReadOnly Edited As New Lazy(Of SampleRun)(
        Function() New SampleRun("Group3",
            Sub(db)
                ' A deep clone copies the Regions columns and properties. Renaming it Archive lets
                ' AnIgnoredTableGetsItsStatusAndNoFile look for that name in every output path and
                ' text.
                Dim copy = CType(db.SelectSingleNode("//Table[@Name='Regions']").CloneNode(True), XmlElement)
                copy.SetAttribute("Name", "Archive")
                SampleRun.AddProperty(copy, "Olymars/Ignore", "True")
                db.DocumentElement.AppendChild(copy)
                ' Removing every column without a PrimaryKey attribute leaves OrderLines holding
                ' only its composite key.
                For Each column As XmlNode In db.SelectNodes("//Table[@Name='OrderLines']/Column[not(@PrimaryKey)]")
                    column.ParentNode.RemoveChild(column)
                Next
                ' Each removal starves specific templates: the list controls lose
                ' spS_Regions_Display, the Regions adapter loses spU_Regions, and OrderLines loses
                ' its update procedure. SelectSingleNode must find each name, or the callback
                ' fails with a null reference.
                For Each name In {"spS_Regions_Display", "spU_Regions", "spU_OrderLines"}
                    Dim procedure = db.SelectSingleNode("//StoredProcedure[@Name='" & name & "']")
                    procedure.ParentNode.RemoveChild(procedure)
                Next
            End Sub))

    ''' <summary>
    ''' Each entry is a path prefix; the table name and ".cs" complete the file path, e.g.
    ''' "Web\ListBoxes\CS\WebListBox_Regions.cs".
    ''' </summary>
    Shared ReadOnly ListControls As String() = {"Windows\ListBoxes\CS\WinListBox_", "Windows\ComboBoxes\CS\WinComboBox_", "Windows\CheckedListBoxes\CS\WinCheckedListBox_",
                                                "Web\DropDownLists\CS\WebDropDownList_", "Web\ListBoxes\CS\WebListBox_", "Web\CheckBoxLists\CS\WebCheckBoxList_"}

    ''' <summary>
    ''' Status and message are regex fragments and are not escaped. For example, "Problem",
    ''' CSListBox and Regions give "Problem +CSListBox\(Regions\) -&gt; .*" followed by the message,
    ''' where any dot in the message matches any character.
    ''' </summary>
    Shared Sub NoListControls(r As SampleRun, table As String, status As String, message As String)
        For Each template In {"CSListBox", "CSComboBox", "CSCheckedListBox", "CSWebFormDropDownList", "CSWebFormListBox", "CSWebFormCheckBoxList"}
            Assert.Matches(status & " +" & template & "\(" & table & "\) -> .*" & message, r.Log)
        Next
        For Each control In ListControls
            Assert.False(r.Exists(control & table & ".cs"), control)
        Next
    End Sub

    ''' <summary>
    ''' Uses the three tables that have a single-column key. The record class and the web grids call
    ''' the select procedure directly, while the Windows DataGrid goes through the table's
    ''' SqlDataAdapter.
    ''' </summary>
    <Fact>
    Public Sub WritesForEachTableItsClassesAndTenControlsBoundToTheirProceduresAndTheScripts()
        Dim r = Plain.Value
        Assert.Equal(0, r.ExitCode)
        For Each t In {"Regions", "Customers", "Orders"}
            Assert.Contains("SPs.spS_" & t & " SP = ", r.File("AbstractClasses\CS\Abstract_" & t & ".cs"))
            Dim adapter = r.File("SqlDataAdapters\CS\SqlDataAdapter_" & t & ".cs")
            For Each procedure In {"spS_", "spI_", "spU_", "spD_"}
                Assert.Contains("SqlCommand(""" & procedure & t & """, connection)", adapter)
            Next
            ' List controls show the display procedure, grids the select procedure.
            For Each control In ListControls
                Assert.Contains("SPs.spS_" & t & "_Display SP = ", r.File(control & t & ".cs"))
            Next
            For Each control In {"Web\DataGrids\CS\WebDataGrid_", "Web\Repeaters\CS\WebRepeater_", "Web\DataLists\CS\WebDataList_"}
                Assert.Contains("SPs.spS_" & t & " SP = ", r.File(control & t & ".cs"))
            Next
            Assert.Contains("new Sales.SqlDataAdapters.SqlDataAdapter_" & t & "(this.connectionString", r.File("Windows\DataGrids\CS\WinDataGrid_" & t & ".cs"))
        Next
        For Each script In {"Compile .NET Framework Objects.bat", "Publish Assembly.vbs", "Unpublish Assembly.vbs", "Customize ToolBox (Windows).vbs",
                            "Uncustomize ToolBox (Windows).vbs", "Customize ToolBox (Web).vbs", "Uncustomize ToolBox (Web).vbs"}
            ' The .vbs scripts sit under "Visual Studio .NET\", and the batch file sits at the top
            ' of the output folder.
            Assert.True(r.Exists(If(script.EndsWith(".vbs"), "Visual Studio .NET\" & script, script)), script)
        Next
        Assert.Contains("SqlDataAdapters\CS\*.cs", r.File("Compile .NET Framework Objects.bat"))
        ' The custom tabs list the controls of the procedures generated for a table, not those of user procedures.
        For Each script In {"Customize ToolBox (Windows).vbs", "Customize ToolBox (Web).vbs"}
            Dim text = r.File("Visual Studio .NET\" & script)
            Assert.Contains("Custom_spS_Regions_Display""", text)
            ' GetCustomerOrders is a user procedure, so its controls stay off these tabs.
            Assert.DoesNotContain("GetCustomerOrders", text)
        Next
    End Sub

    ''' <summary>
    ''' Matches the Windows DataGrid's constructor and FillDataSet calls against the signatures the
    ''' adapter declares.
    ''' </summary>
    <Fact>
    Public Sub TheSqlDataAdapterOffersWhatTheWindowsDataGridCallsAndFiltersOnItsForeignKeys()
        Dim r = Plain.Value
        Dim grid = r.File("Windows\DataGrids\CS\WinDataGrid_Customers.cs")
        Assert.Contains("(this.sqlConnection, this.FK_RegionID, ""Customers"")", grid)
        Assert.Contains("FillDataSet(ref this.dataSet, startRecord, maxRecords)", grid)
        Dim adapter = r.File("SqlDataAdapters\CS\SqlDataAdapter_Customers.cs")
        Assert.Contains("public SqlDataAdapter_Customers(System.Data.SqlClient.SqlConnection sqlConnection, System.Data.SqlTypes.SqlInt32 FK_RegionID, string tableName)", adapter)
        Assert.Contains("public void FillDataSet(ref System.Data.DataSet dataSet, int startRecord, int maxRecords)", adapter)
        Assert.Contains("public System.Data.SqlClient.SqlDataAdapter SqlDataAdapter {", adapter)
        ' Only the select command takes a foreign key value of its own; update writes Nulls; insert returns the identity.
        Assert.Equal(1, adapter.Split({"sqlParameter.Value = FK_RegionID;"}, StringSplitOptions.None).Length - 1)
        ' The exact tabs and line breaks tie the true value to the @ConsiderNull_Phone parameter
        ' itself, not to some later parameter.
        Assert.Contains("""@ConsiderNull_Phone"", System.Data.SqlDbType.Bit, 1);" & vbCrLf & vbTab & vbTab & vbTab & "sqlParameter.Direction = System.Data.ParameterDirection.Input;" & vbCrLf & vbTab & vbTab & vbTab & "sqlParameter.Value = true;", adapter)
        ' The InputOutput parameter must be followed directly by an insert-command parameter,
        ' which places it in the insert command.
        Assert.Contains("ParameterDirection.InputOutput;" & vbCrLf & vbTab & vbTab & vbTab & "this.sqlDataAdapter.InsertCommand.Parameters.Add", adapter)
    End Sub

    <Fact>
    Public Sub TablesWithoutOrWithACompositeKeyGetNoListControls()
        Dim r = Plain.Value
        ' OrderLines has a two-column key and AuditLog has none; both log Information for each
        ' list-control template.
        NoListControls(r, "OrderLines", "Information", "more than one primary key")
        NoListControls(r, "AuditLog", "Information", "has no primary key")
        ' A composite key keeps its record class, SqlDataAdapter and grids; without a key there are none of them but the web grids.
        For Each file In {"AbstractClasses\CS\Abstract_", "SqlDataAdapters\CS\SqlDataAdapter_", "Windows\DataGrids\CS\WinDataGrid_", "Web\DataGrids\CS\WebDataGrid_"}
            Assert.True(r.Exists(file & "OrderLines.cs"), file)
        Next
        Assert.Matches("Ignore +CSAbstractClasses\(AuditLog\)", r.Log)
        Assert.Matches("Ignore +CSSqlDataAdapter\(AuditLog\)", r.Log)
        ' The same cause logs a different status word per template: Ignore for the class and
        ' adapter, Skipped for the Windows grid.
        Assert.Matches("Skipped +CSWinFormDataGrid\(AuditLog\)", r.Log)
        Assert.False(r.Exists("SqlDataAdapters\CS\SqlDataAdapter_AuditLog.cs"))
        Assert.False(r.Exists("Windows\DataGrids\CS\WinDataGrid_AuditLog.cs"))
    End Sub

    <Fact>
    Public Sub AnIgnoredTableGetsItsStatusAndNoFile()
        Dim r = Edited.Value
        ' Every template that runs for a table logs the ignored table under its own status word.
        ' The message must name the flag for each one.
        For Each status In {"Ignore +CSAbstractClasses", "Ignore +CSSqlDataAdapter", "Skipped +CSListBox", "Skipped +CSComboBox", "Skipped +CSCheckedListBox",
                            "Skipped +CSWinFormDataGrid", "ErrorAndContinue +CSWebFormDropDownList", "ErrorAndContinue +CSWebFormListBox",
                            "ErrorAndContinue +CSWebFormCheckBoxList", "ErrorAndContinue +CSWebFormDataGrid", "Ignored +CSWebFormRepeater", "Ignored +CSWebFormDataList"}
            Assert.Matches(status & "\(Archive\) -> .*'Ignore' flag is set", r.Log)
        Next
        ' Both the path and the content of every written file must be free of the ignored table's
        ' name.
        For Each file In Directory.GetFiles(r.Folder, "*", SearchOption.AllDirectories)
            Assert.DoesNotContain("Archive", file)
            Assert.DoesNotContain("Archive", IO.File.ReadAllText(file))
        Next
    End Sub

    <Fact>
    Public Sub AMissingProcedureStopsOnlyTheTemplatesBoundToIt()
        Dim r = Edited.Value
        ' Only the list controls need the display procedure, so they alone report it missing.
        NoListControls(r, "Regions", "Problem", "'spS_Regions_Display' stored procedure does not exist")
        Assert.Matches("Error +CSSqlDataAdapter\(Regions\) -> .*'spU_Regions' stored procedure does not exist", r.Log)
        ' The adapter needs all four procedures, so the missing update procedure makes it fail and
        ' write nothing.
        Assert.False(r.Exists("SqlDataAdapters\CS\SqlDataAdapter_Regions.cs"))
        ' A link table has no update procedure, and its adapter no UpdateCommand.
        Assert.Matches("Success +CSSqlDataAdapter\(OrderLines\)", r.Log)
        Dim adapter = r.File("SqlDataAdapters\CS\SqlDataAdapter_OrderLines.cs")
        For Each procedure In {"spS_", "spI_", "spD_"}
            Assert.Contains("SqlCommand(""" & procedure & "OrderLines"", connection)", adapter)
        Next
        Assert.DoesNotContain("UpdateCommand", adapter)
        ' Regions still gets the outputs that depend on neither removed procedure.
        For Each file In {"AbstractClasses\CS\Abstract_", "Windows\DataGrids\CS\WinDataGrid_", "Web\DataGrids\CS\WebDataGrid_", "Web\Repeaters\CS\WebRepeater_"}
            Assert.True(r.Exists(file & "Regions.cs"), file)
        Next
    End Sub
End Class
