Imports System.Text.RegularExpressions
Imports System.Xml
Imports Xunit

''' <summary>Group7: the documentation of the stored procedures and of the controls built on them.</summary>
Public Class Group7Tests
    ' The sample, with a return code text on GetCustomerOrders and GetCustomersXml flagged Olymars/Ignore.
    Shared ReadOnly Run As New Lazy(Of SampleRun)(
        Function() New SampleRun("Group7",
            Sub(db)
                For Each p In {"GetCustomerOrders|Olymars/ReturnCodeValues|0 when the orders were found", "GetCustomersXml|Olymars/Ignore|True"}
                    Dim v = p.Split("|"c)
                    SampleRun.AddProperty(db.SelectSingleNode("//StoredProcedure[@Name='" & v(0) & "']"), v(1), v(2))
                Next
            End Sub))

    Shared Function Page(path As String) As String
        Return Run.Value.File("Documentation\Documentation\" & path)
    End Function

    <Fact>
    Public Sub DocumentsEachProcedureAndItsControlsWithLinksThatResolve()
        Dim r = Run.Value
        ' Only the procedure in error fails, each template with the message the code sets.
        Assert.Equal(1, r.ExitCode)
        Dim failed = Regex.Matches(r.Log, "^(?!Success)(\w+) +(\w+)\((\w+)\).*: (.*)$", RegexOptions.Multiline).Cast(Of Match)()
        Assert.Equal(47, failed.Count)
        For Each m In failed
            Assert.Equal("MonthlyReport", m.Groups(3).Value)
            Assert.Equal(If(m.Groups(2).Value = "StoredProcedureSqlScript", "ScriptError", "Failure"), m.Groups(1).Value)
            Assert.Equal("The [MonthlyReport] stored procedure is in an error state (Invalid object name 'dbo.Sales2003'.).", m.Groups(4).Value.TrimEnd())
        Next

        Dim overview = Page("Stored_Procedures\GetCustomerOrders_Overview.htm")
        Assert.Contains("0 when the orders were found", overview)
        Assert.Matches("\[@CustomerID\]\s*</div>\s*</td>\s*<td width=""250px"">\s*<div class=""TableRow"">\s*\[int\]\s*</div>\s*</td>\s*<td width=""200px"">\s*<div class=""TableRow"">\s*Input\s", overview)
        Assert.DoesNotContain("RETURN_VALUE", overview)
        Assert.Contains("CREATE PROCEDURE [dbo].[GetCustomerOrders] @CustomerID int AS SELECT [OrderID], [OrderDate], [Amount]", Page("Stored_Procedures\GetCustomerOrders_SqlScript.htm"))
        For Each field In {"OrderID", "OrderDate", "Amount"}
            Assert.Contains("Fields." & field & ".ColumnIndex", Page("Stored_Procedures\GetCustomerOrders_CS.htm"))
        Next
        Assert.Contains("Public Property Param_CustomerID As System.Data.SqlTypes.SqlInt32", Page("Stored_Procedures\GetCustomerOrders_Param_Members.htm"))
        Dim totals = Page("Stored_Procedures\GetCustomerTotals_Param_Members.htm")
        Assert.Contains("stored procedure Input parameter '<b>@CustomerID</b>'", totals)
        Assert.Contains("stored procedure Input/Output parameter '<b>@OrderCount</b>'", totals)

        ' Every control gets its four pages; the members page lists the custom control's members.
        For Each control In {"Windows_Objects\ComboBoxes\WinComboBox", "Windows_Objects\ListBoxes\WinListBox", "Windows_Objects\CheckedListBoxes\WinCheckedListBox", "Windows_Objects\DataGrids\WinDataGrid",
                             "Web_Objects\DropDownLists\WebDropDownList", "Web_Objects\ListBoxes\WebListBox", "Web_Objects\CheckBoxLists\WebCheckBoxList", "Web_Objects\DataGrids\WebDataGrid", "Web_Objects\Repeaters\WebRepeater", "Web_Objects\DataLists\WebDataList"}
            Dim name = control.Substring(control.LastIndexOf("\") + 1)
            Assert.Contains("_GetCustomerOrders_Members.htm#Initialize1", Page(control & "_GetCustomerOrders.htm"))
            Dim members = Page(control & "_GetCustomerOrders_Members.htm")
            Assert.Contains("<b>Sales." & If(name.StartsWith("Win"), "Windows.", "Web.") & control.Split("\"c)(1) & "." & name & "Custom_GetCustomerOrders</b>", members)
            For Each anchor In {"Initialize1", "Initialize2", "RefreshData1", "RefreshData2"}
                Assert.Contains("<a name=""" & anchor & """></a>", members)
            Next
            Assert.Contains("System.Data.SqlTypes.SqlInt32 param_CustomerID);", members)
            ' The samples pass the procedure's parameters but its return value, as Initialize takes them.
            For Each language In {"CS", "VB"}
                Dim code = Page(control & "_GetCustomerOrders_" & language & ".htm")
                Assert.Contains(", _CustomerID", code)
                Assert.DoesNotContain("RETURN_VALUE", code)
            Next
            Assert.True(r.Exists("Documentation\Documentation\" & control & "_GetCustomerOrders_CS.htm"))
            Assert.True(r.Exists("Documentation\Documentation\" & control & "_GetCustomerOrders_VB.htm"))
        Next

        ' Every relative link reaches a page of this run, but for Group6's pages (the style sheet, the
        ' table and data class pages, the standard controls' overviews) and the procedure in error.
        Dim group6 = New Regex("^(StyleSheet\.css|(Tables|Data_Classes)/.*|\w+_Objects/\w+/\w+_spS_[A-Za-z]+(_Display)?\.htm|Stored_Procedures/MonthlyReport\.htm)$")
        Dim root = IO.Path.Combine(r.Folder, "Documentation", "Documentation")
        For Each file In IO.Directory.GetFiles(root, "*.htm", IO.SearchOption.AllDirectories)
            For Each m As Match In Regex.Matches(IO.File.ReadAllText(file), "href=""(?![\w-]+:)([^""#]+)")
                Dim target = IO.Path.GetFullPath(IO.Path.Combine(IO.Path.GetDirectoryName(file), m.Groups(1).Value))
                Assert.True(IO.File.Exists(target) OrElse group6.IsMatch(target.Substring(root.Length + 1).Replace("\", "/")), file & " -> " & m.Groups(1).Value)
            Next
        Next

        ' The ignored procedure has no page and is not listed.
        Assert.DoesNotContain("GetCustomersXml", Page("Stored_Procedures\Stored_Procedures.htm"))
        Assert.Empty(IO.Directory.GetFiles(r.Folder, "*GetCustomersXml*", IO.SearchOption.AllDirectories))
    End Sub

    <Fact>
    Public Sub TheStandardControlsProcedureGetsTheTablesControlOnItsMembersPage()
        ' List controls are built on the display procedure, the grid-like ones on the select procedure.
        Dim combo = Page("Windows_Objects\ComboBoxes\WinComboBox_spS_Orders_Display_Members.htm")
        Assert.Contains("<b>Sales.Windows.ComboBoxes.WinComboBox_Orders</b>", combo)
        Assert.Contains("public void RefreshData(System.Data.SqlTypes.SqlInt32 PK_OrderID);", combo)
        Assert.Contains("<a name=""RefreshCurrentRecord""></a>", combo)
        Assert.Contains("System.Data.SqlTypes.SqlInt32 FK_CustomerID);", combo)
        Dim grid = Page("Windows_Objects\DataGrids\WinDataGrid_spS_Orders_Members.htm")
        Assert.Contains("<b>Sales.Windows.DataGrids.WinDataGrid_Orders</b>", grid)
        Assert.Contains("<a name=""CommitChanges""></a>", grid)
        Assert.Contains("public void RefreshData(System.Collections.ArrayList ArrayOf_PK_CustomerID);", Page("Web_Objects\CheckBoxLists\WebCheckBoxList_spS_Customers_Display_Members.htm"))
        Assert.Contains("<b>Sales.Web.DataLists.WebDataList_Orders</b>", Page("Web_Objects\DataLists\WebDataList_spS_Orders_Members.htm"))

        ' The Visual Basic sample is Visual Basic; both samples close every div they open.
        Dim sample = Page("Windows_Objects\ListBoxes\WinListBox_spS_Regions_Display_VB.htm")
        Assert.Contains("Dim _RegionID As Object = Nothing<br>", sample)
        For Each code In {sample, Page("Windows_Objects\ListBoxes\WinListBox_spS_Regions_Display_CS.htm")}
            Assert.Equal(Regex.Matches(code, "<div").Count, Regex.Matches(code, "</div>").Count)
        Next

        ' A grid gets no page for the display procedure, a list control none for a composite key.
        Assert.False(Run.Value.Exists("Documentation\Documentation\Windows_Objects\DataGrids\WinDataGrid_spS_Orders_Display_Members.htm"))
        Assert.False(Run.Value.Exists("Documentation\Documentation\Web_Objects\Repeaters\WebRepeater_spS_Orders_Display_Members.htm"))
        Assert.False(Run.Value.Exists("Documentation\Documentation\Windows_Objects\ListBoxes\WinListBox_spS_OrderLines_Display_Members.htm"))

        ' Any other procedure gets its own custom control, without the @ReturnXML of a generated one.
        Dim custom = Page("Web_Objects\Repeaters\WebRepeater_spS_Orders_Full_Members.htm")
        Assert.Contains("<b>Sales.Web.Repeaters.WebRepeaterCustom_spS_Orders_Full</b>", custom)
        Assert.Contains("param_CustomerID);", custom)
        Assert.DoesNotContain("ReturnXML", custom)
    End Sub

    <Fact>
    Public Sub EachKindOfGeneratedProcedureLinksItsOwnPages()
        ' Generated procedures link the table's How-to page, at their kind's anchor.
        Assert.Contains("href=""../Tables/HowTo_Select/Orders_Overview.htm#Full""", Page("Stored_Procedures\spS_Orders_Full.htm"))
        Assert.Contains("href=""../Tables/HowTo_Insert/Orders_Overview.htm""", Page("Stored_Procedures\spI_Orders.htm"))
        Assert.False(Run.Value.Exists("Documentation\Documentation\Stored_Procedures\spS_Orders_Overview.htm"))
        Assert.Contains("DBCC DBREINDEX", Page("Stored_Procedures\spX_xRebuildIndexes_Overview.htm"))
        Assert.Contains("correct order", Page("Stored_Procedures\spD_xDeleteDatabase_Overview.htm"))

        ' A select procedure's script page adds the script of the function it reads.
        For Each kind In {"", "_Display", "_Full", "_SelectDisplay"}
            Assert.Contains("CREATE FUNCTION [dbo].[fnOrders" & kind & "] ()", Page("Stored_Procedures\spS_Orders" & kind & "_SqlScript.htm"))
        Next
        Assert.DoesNotContain("CREATE FUNCTION", Page("Stored_Procedures\spI_Orders_SqlScript.htm"))

        ' The code samples set every parameter but the return value; only an insert's mark the identity.
        Dim insert = Page("Stored_Procedures\spI_Orders_VB.htm")
        Assert.Contains("' Param.Param_CustomerID = ...", insert)
        Assert.DoesNotContain("Param_RETURN_VALUE = ...", insert)
        Assert.Contains("a new one will be generated for you", Page("Stored_Procedures\spI_Orders_CS.htm"))
        Assert.DoesNotContain("a new one will be generated for you", Page("Stored_Procedures\spS_Orders_CS.htm"))
    End Sub
End Class
