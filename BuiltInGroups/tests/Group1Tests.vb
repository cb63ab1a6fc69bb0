Imports System.Text.RegularExpressions
Imports System.Xml
Imports Xunit

''' <summary>Group1: the T-SQL procedures and functions of each table, from batch runs over the sample.</summary>
Public Class Group1Tests
    Shared ReadOnly Plain As New Lazy(Of SampleRun)(Function() New SampleRun("Group1", Nothing))
    ' Regions flagged Olymars/Ignore, Orders without its display function and procedure, in French over a linked server.
    Shared ReadOnly Edited As New Lazy(Of SampleRun)(
        Function() New SampleRun("Group1",
            Sub(db)
                SampleRun.AddProperty(db.SelectSingleNode("//Table[@Name='Regions']"), "Olymars/Ignore", "True")
                For Each node As XmlNode In db.SelectNodes("//Function[@Name='fnOrders_Display'] | //StoredProcedure[@Name='spS_Orders_Display']")
                    node.ParentNode.RemoveChild(node)
                Next
            End Sub, "Language", "French", "LinkedServerNameIfAny", "Remote.Sales"))

    Shared Function Text(r As SampleRun, name As String) As String
        ' Carriage returns are stripped so every expected string can use vbLf alone, whatever line
        ' endings the generator writes.
        Return r.File(name).Replace(vbCr, "")
    End Function

    <Fact>
    Public Sub WritesEachTablesProceduresAndFunctionsForItsKeysAndTheSetterCreatesTheProperties()
        ' Plain is a Lazy, so the sample run happens once and its output is shared by every fact
        ' in this class that reads Plain.Value.
        Dim r = Plain.Value
        Assert.Equal(0, r.ExitCode)
        ' Identity key: optional Output parameter, two inserts.
        Dim insert = Text(r, "spI_Regions")
        ' In the plain run the object already exists in the database, and this file opens with
        ' Alter; compare the Create Function asserted for the removed display function further
        ' down.
        Assert.StartsWith("Alter Procedure [spI_Regions]" & vbLf & vbLf & "-- Inserts a new record in [Regions] table", insert)
        Assert.Contains("@RegionID [int] = Null Output", insert)
        Assert.Contains("Set @RegionID = Cast(SCOPE_IDENTITY() As [int])", insert)
        Assert.Contains("Set Identity_Insert [dbo].[Regions] On", insert)
        Assert.Contains("Generator name: Sample developer", insert)
        ' User-defined type, column default.
        Assert.Contains(", @Phone [PhoneNumber] = Null", Text(r, "spI_Customers"))
        Assert.Contains("If @OrderDate Is Null" & vbLf & vbTab & "Set @OrderDate = (getdate())", Text(r, "spI_Orders"))
        ' Composite key, foreign key filter.
        Assert.Contains("Where" & vbLf & vbTab & "     ([OrderID] = @OrderID)" & vbLf & vbTab & "And ([LineNumber] = @LineNumber)", Text(r, "spU_OrderLines"))
        Assert.Contains(",@CustomerID [int] = Null -- for [Orders].[CustomerID] column", Text(r, "spD_Orders"))
        Assert.Contains("From [fnOrders](@OrderID, @CustomerID) As [Orders_Records]", Text(r, "spS_Orders"))
        ' Nullable foreign key: outer join; the _Full procedure returns the referenced columns.
        Assert.Contains("Left Outer Join [dbo].[Regions] [Regions1] On [Customers].[RegionID] = [Regions1].[RegionID]", Text(r, "fnCustomers_Full"))
        Assert.Contains("Inner Join [dbo].[Orders] [Orders1] On [OrderLines].[OrderID] = [Orders1].[OrderID]", Text(r, "fnOrderLines_Full"))
        ' Exactly two references to the OrderID_CustomerID column are expected, so a third or a
        ' missing one fails the test.
        Assert.Equal(2, Regex.Matches(Text(r, "spS_OrderLines_Full"), ",\[OrderLines_Records\]\.\[OrderID_CustomerID\]").Count)
        Assert.Contains("Inner Join [fnOrders_Display](Null, Null) [Orders1] On [OrderID] = [Orders1].[ID1]", Text(r, "fnOrderLines_SelectDisplay"))
        ' No primary key, no foreign key.
        For Each template In {"spU_Table(AuditLog) -> spU_AuditLog", "spD_Table(AuditLog) -> spD_AuditLog"}
            ' The log separates the level word and the template with two spaces, so this literal
            ' must keep both.
            Assert.Contains("Information  " & template & ": The 'AuditLog' table has no primary key.", r.Log)
        Next
        For Each name In {"spU_AuditLog", "spD_AuditLog", "fnRegions_Full", "spS_Regions_SelectDisplay"}
            Assert.False(r.Exists(name), name)
        Next
        ' The delete procedures return the number of deleted rows, kept before Set NoCount Off resets it.
        Dim sum = vbLf & "Set @RowCount = @RowCount + @@RowCount" & vbLf
        ' The four deletes run from child table to parent table, and each one adds its @@RowCount
        ' to the running total right after it runs.
        Assert.Contains("Delete From [dbo].[OrderLines]" & sum & "Delete From [dbo].[Orders]" & sum & "Delete From [dbo].[Customers]" & sum & "Delete From [dbo].[Regions]" & sum, Text(r, "spD_xDeleteDatabase"))
        For Each name In {"spD_xDeleteDatabase", "spD_Orders"}
            ' Because carriage returns were stripped, \n here matches each line break, and the
            ' pattern fixes the order: accumulate @RowCount, blank line, Set NoCount Off, then
            ' return the total.
            Assert.Matches("Set @RowCount = [^\n]*@@RowCount\n\nSet NoCount Off\n\nReturn\(@RowCount\)", Text(r, name))
        Next
        Assert.Contains("DBCC DBREINDEX ('[dbo].[AuditLog]', '', 70)", Text(r, "spX_xRebuildIndexes"))

        Dim db = r.Database()
        ' Each entry packs an XPath, an extended property name and the expected value, separated
        ' by "|" and split below.
        For Each p In {"Table[@Name='Regions']|Olymars/Alias|Regions", "Table[@Name='Regions']|Olymars/Ignore|False",
                       "Table[@Name='Orders']/Column[@Name='OrderDate']|Olymars/DefaultValue|(getdate())",
                       "Table[@Name='Orders']/Column[@Name='OrderID']|Olymars/IsReadOnly|True",
                       "Table[@Name='Customers']/Column[@Name='RegionID']|Olymars/HookupValue|RegionID"}
            Dim part = p.Split("|"c)
            ' If the property node is missing, CType yields Nothing and GetAttribute throws, so
            ' the test fails with an exception rather than an assertion message.
            Assert.Equal(part(2), CType(db.SelectSingleNode("//" & part(0) & "/ExtendedProperty[@Name='" & part(1) & "']"), XmlElement).GetAttribute("Value"))
        Next
        ' Only the foreign key column in Customers gets a HookupValue, as checked above; the Name
        ' column of Regions gets none.
        Assert.Null(db.SelectSingleNode("//Table[@Name='Regions']/Column[@Name='Name']/ExtendedProperty[@Name='Olymars/HookupValue']"))
    End Sub

    <Fact>
    Public Sub FrenchAndLinkedServerChangeTheCommentsAndPrefixEveryTable()
        Dim r = Edited.Value
        Assert.Equal(0, r.ExitCode)
        Dim insert = Text(r, "spI_Orders")
        Assert.Contains("-- Insère un nouvel enregistrement dans la table [Orders]", insert)
        ' The Remote.Sales prefix comes from the LinkedServerNameIfAny option passed to the Edited
        ' run.
        Assert.Contains("Insert Into Remote.Sales.[dbo].[Orders]", insert)
        ' Identity_Insert takes no linked server name: it is left out.
        Assert.DoesNotContain("Identity_Insert", insert)
        Assert.Contains("Update Remote.Sales.[dbo].[Orders]", Text(r, "spU_Orders"))
        Assert.Contains("Inner Join Remote.Sales.[dbo].[Customers] [Customers1]", Text(r, "fnOrders_Full"))
    End Sub

    <Fact>
    Public Sub ATableFlaggedIgnoreGetsInformationAndNoFile()
        Dim r = Edited.Value
        ' The + allows any run of spaces after the level word, and exactly twelve log lines must
        ' report the Ignore flag for Regions.
        Assert.Equal(12, Regex.Matches(r.Log, "Information +\w+\(Regions\) -> .*: The 'Ignore' flag is set on the 'Regions' table").Count)
        For Each name In {"spI_Regions", "spU_Regions", "spD_Regions", "fnRegions", "spS_Regions"}
            Assert.False(r.Exists(name), name)
        Next
        ' In the plain run Regions gets an Olymars/Alias property; once it is flagged Ignore, no
        ' alias is written.
        Assert.Null(r.Database().SelectSingleNode("//Table[@Name='Regions']/ExtendedProperty[@Name='Olymars/Alias']"))
    End Sub

    <Fact>
    Public Sub DisplayFunctionAndProcedureAreWrittenOnlyWhenTheDatabaseLacksThem()
        ' In the plain run the display function already exists in the database, so the log notes
        ' it instead of writing a file.
        Assert.Contains("Information  fnTableDisplay(Orders) -> fnOrders_Display: This function already exists in the database.", Plain.Value.Log)
        Assert.False(Plain.Value.Exists("spS_Orders_Display"))
        Dim r = Edited.Value
        Dim display = Text(r, "fnOrders_Display")
        ' With the function removed from the Edited sample's database, the generated file opens
        ' with Create instead of Alter.
        Assert.StartsWith("Create Function [fnOrders_Display]", display)
        ' The generated function selects OrderID both as ID1 and as Display.
        Assert.Contains(" [OrderID] As [ID1]" & vbLf & ",[OrderID] As [Display]", display)
        ' The generated procedure reads from the new display function, passing both of the Orders
        ' function's parameters.
        Assert.Contains("From [fnOrders_Display](@OrderID, @CustomerID) As [Orders_Records]", Text(r, "spS_Orders_Display"))
    End Sub
End Class
