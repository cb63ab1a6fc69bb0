Imports System.Xml
Imports Xunit

''' <summary>Group4: custom Windows and Web controls for the stored procedures, from batch runs over the sample.</summary>
Public Class Group4Tests
    Shared ReadOnly Plain As New Lazy(Of SampleRun)(Function() New SampleRun("Group4", Nothing))
    ' GetCustomerOrders flagged Olymars/Ignore; GetCustomerTotals flagged as returning a resultset, with a @ReturnXML parameter.
    Shared ReadOnly Edited As New Lazy(Of SampleRun)(
        Function() New SampleRun("Group4",
            Sub(db)
                Dim orders = db.SelectSingleNode("//StoredProcedure[@Name='GetCustomerOrders']")
                SampleRun.AddProperty(orders, "Olymars/Ignore", "True")
                Dim totals = db.SelectSingleNode("//StoredProcedure[@Name='GetCustomerTotals']")
                SampleRun.AddProperty(totals, "Olymars/KnownToReturnResultset", "True")
                Dim returnXml = db.CreateElement("Parameter")
                returnXml.SetAttribute("Name", "@ReturnXML")
                returnXml.SetAttribute("Type", "bit")
                totals.InsertBefore(returnXml, totals.SelectSingleNode("Script"))
            End Sub))

    ' Template, output path prefix, base class; the first six are list controls, the last four grid-like ones.
    Shared ReadOnly Controls As String()() = {
        ({"CSCustomWinFormComboBox", "Windows\ComboBoxes\CS\WinComboBoxCustom_", "System.Windows.Forms.ComboBox"}),
        ({"CSCustomWinFormListBox", "Windows\ListBoxes\CS\WinListBoxCustom_", "System.Windows.Forms.ListBox"}),
        ({"CSCustomWinFormCheckedListBox", "Windows\CheckedListBoxes\CS\WinCheckedListBoxCustom_", "System.Windows.Forms.CheckedListBox"}),
        ({"CSCustomWebFormDropDownList", "Web\DropDownLists\CS\WebDropDownListCustom_", "System.Web.UI.WebControls.DropDownList"}),
        ({"CSCustomWebFormListBox", "Web\ListBoxes\CS\WebListBoxCustom_", "System.Web.UI.WebControls.ListBox"}),
        ({"CSCustomWebFormCheckBoxList", "Web\CheckBoxLists\CS\WebCheckBoxListCustom_", "System.Web.UI.WebControls.CheckBoxList"}),
        ({"CSCustomWinFormDatagrid", "Windows\DataGrids\CS\WinDataGridCustom_", "System.Windows.Forms.DataGrid"}),
        ({"CSCustomWebFormRepeater", "Web\Repeaters\CS\WebRepeaterCustom_", "System.Web.UI.WebControls.Repeater"}),
        ({"CSCustomWebFormDataGrid", "Web\DataGrids\CS\WebDataGridCustom_", "System.Web.UI.WebControls.DataGrid"}),
        ({"CSCustomWebFormDataList", "Web\DataLists\CS\WebDataListCustom_", "System.Web.UI.WebControls.DataList"})}

    ''' <summary>Checks the status and message of the given controls (first..last) for a procedure, and that none wrote a file.</summary>
    Shared Sub NoControls(r As SampleRun, procedure As String, first As Integer, last As Integer, status As String, message As String)
        For i = first To last
            Assert.Matches(status & " +" & Controls(i)(0) & "\(" & procedure & "\) -> .*" & message, r.Log)
            Assert.False(r.Exists(Controls(i)(1) & procedure & ".cs"), Controls(i)(1))
        Next
    End Sub

    <Fact>
    Public Sub WritesTenCustomControlsForTheUserProcedureThatReturnsAResultset()
        Dim r = Plain.Value
        For Each c In Controls
            Assert.Matches("Success +" & c(0) & "\(GetCustomerOrders\) -> .*successfully generated", r.Log)
            Dim text = r.File(c(1) & "GetCustomerOrders.cs")
            Dim name = c(1).Substring(c(1).LastIndexOf("\"c) + 1) & "GetCustomerOrders"
            Assert.Contains("public sealed class " & name & " : " & c(2) & " {", text)
            Assert.Contains("/// one of the resultset returned back by the", text)
            Assert.Contains("private Params.GetCustomerOrders param;", text)
            Assert.Contains("private System.Data.SqlTypes.SqlInt32 param_CustomerID = ", text)
        Next
        ' With no related table, the Web DataGrid and DataList take their data key from the caller.
        Assert.Contains("this.DataKeyField = this.primaryKey;", r.File("Web\DataGrids\CS\WebDataGridCustom_GetCustomerOrders.cs"))
        Assert.True(r.Exists("Images\WinComboBox.bmp"))
    End Sub

    <Fact>
    Public Sub AProcedureWithoutResultsetOrInErrorGetsItsStatusAndNoFile()
        Dim r = Plain.Value
        Assert.NotEqual(0, r.ExitCode)
        NoControls(r, "GetCustomerTotals", 0, 5, "Error", "is not known as returning any resultset")
        NoControls(r, "GetCustomerTotals", 6, 9, "Positive_DoNotTry_DoNotIgnore_LogError", "is not known as returning any resultset")
        NoControls(r, "MonthlyReport", 0, 9, "GenerationError", "is in an error state \(Invalid object name 'dbo.Sales2003'.\)")
    End Sub

    <Fact>
    Public Sub GeneratedProceduresGetNoCustomControlWhereGroup3ServesThemOrItMakesNoSense()
        Dim r = Plain.Value
        ' Group3's list controls show the display procedure, its grids the select procedure.
        NoControls(r, "spS_Customers_Display", 0, 5, "Error", "already be used by the standard equivalent control from Group #3")
        NoControls(r, "spS_Customers", 6, 9, "Positive_DoNotTry_DoNotIgnore_LogError", "already be used by the standard equivalent control from Group #3")
        NoControls(r, "spS_Customers_Display", 6, 9, "Positive_DoNotTry_DoNotIgnore_LogError", "it makes no sense to generate a custom control")
        For i = 0 To 5
            Assert.True(r.Exists(Controls(i)(1) & "spS_Customers.cs"), Controls(i)(1))
        Next
        ' Other generated procedures get all ten; @ReturnXML is theirs, not the caller's, and the grid's key is the table's.
        For Each c In Controls
            Dim text = r.File(c(1) & "spS_Customers_Full.cs")
            Assert.Contains("/// the resultset returned back by the", text)
            Assert.DoesNotContain("ReturnXML", text)
        Next
        Assert.Contains("this.DataKeyField = ""CustomerID"";", r.File("Web\DataGrids\CS\WebDataGridCustom_spS_Customers_Full.cs"))
    End Sub

    <Fact>
    Public Sub AnIgnoredProcedureGetsNoFileAndOneKnownToReturnAResultsetGetsItsControls()
        Dim r = Edited.Value
        NoControls(r, "GetCustomerOrders", 0, 9, "Ignored", "The 'Ignore' flag is set on the 'GetCustomerOrders' stored procedure")
        For Each c In Controls
            ' In a user procedure @ReturnXML is an ordinary parameter.
            Assert.Contains("param_ReturnXML = ", r.File(c(1) & "GetCustomerTotals.cs"))
        Next
    End Sub
End Class
