Imports System.Text.RegularExpressions
Imports System.Xml
Imports Xunit

''' <summary>Group6: the HTML Help project of the database, from one batch run over the sample.</summary>
Public Class Group6Tests
    ' The sample plus a copy of Regions named Archive, flagged Olymars/Ignore and depending on Regions.
    Shared ReadOnly Run As New Lazy(Of SampleRun)(
        Function() New SampleRun("Group6",
            Sub(db)
                Dim copy = CType(db.SelectSingleNode("//Table[@Name='Regions']").CloneNode(True), XmlElement)
                copy.SetAttribute("Name", "Archive")
                CType(copy.SelectSingleNode("Column[@Name='RegionID']"), XmlElement).SetAttribute("References", "Regions.RegionID")
                SampleRun.AddProperty(copy, "Olymars/Ignore", "True")
                db.DocumentElement.AppendChild(copy)
            End Sub))

    Shared Function Page(path As String) As String
        Return Run.Value.File("Documentation\Documentation\" & path)
    End Function

    <Fact>
    Public Sub WritesTheHelpProjectWhoseTableOfContentsLinksResolve()
        Dim r = Run.Value
        Assert.Equal(0, r.ExitCode)
        Assert.Contains("Contents file=Table of Contents.hhc", r.File("Documentation\Documentation.hhp"))
        Assert.True(r.Exists("Documentation\Documentation\Overview.htm"))

        ' Every page a Group6 template is named for must be written when the contents or a page link
        ' to it. The other links are the pages Group7 writes, named after a real procedure; under the
        ' tables in the contents these are only the members and code pages of the controls.
        Dim written = New HashSet(Of String)(From m In Regex.Matches(r.Log, "-> (.+?\.(?:htm|hhc|css)):").Cast(Of Match)()
                                             Select m.Groups(1).Value.Replace("\", "/"))
        Dim procedures = String.Join("|", From p In r.Database().SelectNodes("//StoredProcedure/@Name").Cast(Of XmlAttribute)() Select p.Value)
        Dim group7 = New Regex("^Documentation/Documentation/(Stored_Procedures/(Stored_Procedures|(" & procedures & ")(_\w+)?)|(Windows|Web)_Objects/\w+/(Win|Web)\w+?_(" & procedures & ")(_Members|_CS|_VB)?)\.htm$")
        Dim contents = r.File("Documentation\Table of Contents.hhc")
        Dim tablesEnd = contents.IndexOf("value=""Stored Procedures""")
        Dim links = From m In Regex.Matches(contents, "name=""Local"" value=""([^""#]+)").Cast(Of Match)()
                    Select Link = "Documentation/" & m.Groups(1).Value, UnderTables = m.Index < tablesEnd
        For Each file In written.Where(Function(name) name.EndsWith(".htm") AndAlso r.Exists(name))
            links = links.Concat(From m In Regex.Matches(r.File(file), "href=""(?![\w-]+:)([^""#]+)").Cast(Of Match)()
                                 Select Link = IO.Path.GetDirectoryName(file) & "/" & m.Groups(1).Value, UnderTables = False)
        Next
        For Each l In links
            Dim link = New Uri(New Uri("file:///"), l.Link.Replace("\", "/")).AbsolutePath.Substring(1).Replace("%20", " ")
            If written.Contains(link) Then
                Assert.True(r.Exists(link), link)
            Else
                Dim other = group7.Match(link)
                Assert.True(other.Success AndAlso (Not l.UnderTables OrElse other.Groups(8).Success OrElse other.Groups(5).Value = ""), l.Link)
            End If
        Next

        ' The ignored table has no page and no link anywhere.
        Assert.DoesNotContain(written, Function(name) name.Contains("Archive") AndAlso r.Exists(name))
        For Each file In IO.Directory.GetFiles(r.Folder, "*", IO.SearchOption.AllDirectories)
            Assert.DoesNotContain("Archive", IO.File.ReadAllText(file))
        Next
    End Sub

    <Fact>
    Public Sub TablePagesListColumnsKeysDependingTablesAndTriggers()
        Dim columns = Page("Tables\Columns\Orders.htm")
        For Each name In {"OrderID", "CustomerID", "OrderDate", "Amount"}
            Assert.Contains(name, columns)
        Next
        Dim keys = Page("Tables\PrimaryKeys\OrderLines.htm")
        Assert.Contains("LineNumber", keys)
        Assert.DoesNotContain("Quantity", keys)
        Dim foreignKeys = Page("Tables\ForeignKeys\Orders.htm")
        Assert.Contains("CustomerID", foreignKeys)
        Assert.DoesNotContain("OrderDate", foreignKeys)
        Assert.Contains("Orders", Page("Tables\DependingTables\Customers.htm"))
        ' Regions has Customers and the ignored Archive depending on it: one table is named.
        Assert.Contains("The following table is depending on [Regions]", Page("Tables\DependingTables\Regions.htm"))
        Assert.Contains("trOrders_Insert", Page("Tables\Triggers\Orders.htm"))
        Assert.False(Run.Value.Exists("Documentation\Documentation\Tables\Triggers\Customers.htm"))
    End Sub

    <Fact>
    Public Sub HowToPagesNameTheProceduresGroup1Generates()
        Assert.Contains(">spI_Orders</a>", Page("Tables\HowTo_Insert\Orders_Overview.htm"))
        Assert.Contains(">spU_Orders</a>", Page("Tables\HowTo_Update\Orders_Overview.htm"))
        Assert.Contains(">spD_Orders</a>", Page("Tables\HowTo_Delete\Orders_Overview.htm"))
        Dim selects = Page("Tables\HowTo_Select\Orders_Overview.htm")
        For Each name In {"[spS_Orders]", "[spS_Orders_Display]", "[spS_Orders_Full]", "[spS_Orders_SelectDisplay]"}
            Assert.Contains(name, selects)
        Next
        Assert.Contains("Stored_Procedures/spI_Orders_CS.htm", Page("Tables\HowTo_Insert\Orders.htm"))
        Assert.Contains("Stored_Procedures/spS_Orders_VB.htm", Page("Tables\HowTo_Select\Orders.htm"))
        Assert.Contains("Stored_Procedures/spS_Orders.htm", Page("AbstractClasses\Orders.htm"))
    End Sub

    <Fact>
    Public Sub ProcedureKindsChooseTheOverviewAndTheControls()
        ' FindRelatedTable's kinds: the generated procedures open their table's how-to overview, the
        ' database-wide and user procedures their own overview.
        Dim contents = Run.Value.File("Documentation\Table of Contents.hhc")
        Assert.Contains("Documentation\Tables\HowTo_Select\Orders_Overview.htm#Full", contents)
        Assert.Contains("Documentation\Tables\HowTo_Insert\Orders_Overview.htm", contents)
        Assert.Contains("Documentation/Stored_Procedures/spX_xRebuildIndexes_Overview.htm", contents)
        Assert.Contains("Documentation/Stored_Procedures/GetCustomerOrders_Overview.htm", contents)

        ' List controls of a table call its display procedure, grids its select procedure; only the
        ' Windows DataGrid is editable. The procedure lists leave out what the table controls use.
        Dim combo = Page("Windows_Objects\ComboBoxes\WinComboBox_spS_Orders_Display.htm")
        Assert.Contains("calls the <b>spS_Orders_Display</b>", combo)
        Assert.Contains("WinComboBox_spS_Orders_Display_Members.htm", combo)
        Assert.Contains("calls the <b>spS_Orders_Display</b>", Page("Web_Objects\CheckBoxLists\WebCheckBoxList_spS_Orders_Display.htm"))
        Assert.Contains("calls the <b>spS_Orders</b>", Page("Web_Objects\Repeaters\WebRepeater_spS_Orders.htm"))
        Assert.Contains("<b>editable</b>", Page("Windows_Objects\DataGrids\WinDataGrid_spS_Orders.htm"))
        Assert.DoesNotContain("<b>editable</b>", Page("Web_Objects\DataGrids\WebDataGrid_spS_Orders.htm"))
        Dim combos = Page("Windows_Objects\WinComboBoxes.htm")
        Assert.Contains("ComboBoxes/WinComboBox_spS_Orders_Full.htm", combos)
        Assert.Contains("ComboBoxes/WinComboBox_GetCustomerOrders.htm", combos)
        Assert.Single(Regex.Matches(combos, "WinComboBox_spS_Orders_Display\.htm"))
        Dim grids = Page("Web_Objects\WebDataGrids.htm")
        Assert.Single(Regex.Matches(grids, "WebDataGrid_spS_Orders\.htm"))
        Assert.DoesNotContain("WebDataGrid_spS_Orders_Display", grids)
        Assert.Contains("WebDataGrid_spS_Orders_SelectDisplay.htm", grids)
    End Sub

    <Fact>
    Public Sub FormsAndAdaptersAreLinkedOnlyForTablesThatGetThem()
        Dim howTo = Page("Tables\HowTo_OrderLines.htm")
        Assert.Contains("HowTo_SqlDataAdapterClass_OrderLines.htm", howTo)
        Assert.DoesNotContain("Forms/OrderLines.htm", howTo)
        Assert.Contains("Windows_Objects/Forms/Orders.htm", Page("Tables\HowTo_Orders.htm"))
        Dim adapters = Page("SqlDataAdapters.htm")
        Assert.Contains("HowTo_SqlDataAdapterClass_OrderLines.htm", adapters)
        Assert.DoesNotContain("AuditLog", adapters)

        ' The in-page links of a form's members page and of the connection dialog's page reach their anchors.
        For Each path In {"Windows_Objects\Forms\Orders_Members.htm", "Windows_Objects\Forms\WinForm_DBConnection.htm"}
            Dim text = Page(path)
            For Each m As Match In Regex.Matches(text, "href=""#([^""]+)""")
                Assert.Contains("<a name=""" & m.Groups(1).Value & """>", text)
            Next
        Next
    End Sub
End Class
