Imports System.Xml
Imports Xunit

''' <summary>Group2: the C# data classes of the stored procedures and their shared files, from batch runs over the sample.</summary>
Public Class Group2Tests
    Shared ReadOnly Plain As New Lazy(Of SampleRun)(Function() New SampleRun("Group2", Nothing))
    ' A namespace in the description, MonthlyReport's error ignored, spX_xRebuildIndexes ignored, and
    ' GetCustomerOrders (which returns rows) given a @ReturnXML and an output parameter.
    Shared ReadOnly Edited As New Lazy(Of SampleRun)(
        Function() New SampleRun("Group2",
            Sub(db)
                SampleRun.AddProperty(db.DocumentElement, "Olymars/DataClassesNamespaceName", "Acme.Data")
                SampleRun.AddProperty(db.SelectSingleNode("//StoredProcedure[@Name='MonthlyReport']"), "Olymars/IgnoreErrorState", "True")
                SampleRun.AddProperty(db.SelectSingleNode("//StoredProcedure[@Name='spX_xRebuildIndexes']"), "Olymars/Ignore", "True")
                Dim orders = db.SelectSingleNode("//StoredProcedure[@Name='GetCustomerOrders']")
                For Each p In {"@ReturnXML bit Input", "@Total money InputOutput"}
                    Dim parameter = db.CreateElement("Parameter")
                    parameter.SetAttribute("Name", p.Split(" "c)(0))
                    parameter.SetAttribute("Type", p.Split(" "c)(1))
                    parameter.SetAttribute("Direction", p.Split(" "c)(2))
                    orders.InsertBefore(parameter, orders.SelectSingleNode("Resultset"))
                Next
            End Sub))

    <Fact>
    Public Sub WritesADataClassForEachProcedureAndTheSharedFiles()
        Dim r = Plain.Value
        ' The procedure in error with no decision fails, saying why; every other call succeeds.
        Assert.Equal(1, r.ExitCode)
        Assert.Matches("Break +CSDataClass\(MonthlyReport\) -> .*: The \[MonthlyReport\] stored procedure is in an error state \(Invalid object name 'dbo.Sales2003'.\)", r.Log)
        Assert.Contains("1 call(s) failed.", r.Log)
        Assert.False(r.Exists("DataClasses\CS\MonthlyReport.cs"))
        For Each file In {"DataClasses\CS\Common\CommonClass.cs", "DataClasses\CS\Common\CustomException.cs", "Version\CS\Version.cs"}
            Assert.True(r.Exists(file), file)
        Next
        Assert.Contains("/out:Sales.DataClasses.dll Common\*.cs *.cs ..\..\Version\CS\*.cs", r.File("DataClasses\CS\Compile.bat"))

        ' Rows: reader and DataSet Execute methods and a Fields class naming the columns; no XML.
        Dim orders = r.File("DataClasses\CS\GetCustomerOrders.cs")
        Assert.Contains("namespace Sales.DataClasses.StoredProcedures {", orders)
        Assert.Contains("public bool Execute(ref Sales.DataClasses.Parameters.GetCustomerOrders parameters, out System.Data.SqlClient.SqlDataReader sqlDataReader) {", orders)
        Assert.Contains("public bool Execute(ref Sales.DataClasses.Parameters.GetCustomerOrders parameters, ref System.Data.DataSet dataset) {", orders)
        Assert.Contains("public sealed class Column_OrderDate {", orders)
        Assert.Contains("public const System.String ColumnName = ""OrderDate"";", orders)
        Assert.DoesNotContain("System.Xml", orders)
        ' Output parameters: declared as such, read back after ExecuteNonQuery, offered as properties.
        Dim totals = r.File("DataClasses\CS\GetCustomerTotals.cs")
        Assert.Contains("sqlCommand.ExecuteNonQuery();", totals)
        Assert.Contains("sqlParameter.Direction = System.Data.ParameterDirection.InputOutput;", totals)
        Assert.Contains("parameters.Param_TotalAmount = (System.Data.SqlTypes.SqlMoney)sqlCommand.Parameters[""@TotalAmount""].Value;", totals)
        Assert.Contains("public System.Data.SqlTypes.SqlMoney Param_TotalAmount {", totals)
        ' XML: string and XmlReader Execute methods.
        Dim xml = r.File("DataClasses\CS\GetCustomersXml.cs")
        Assert.Contains("parameters, ref string xml) {", xml)
        Assert.Contains("xmlReader = sqlCommand.ExecuteXmlReader();", xml)

        ' No namespace in the description: the defaults are used and stored.
        Assert.Equal("Sales.DataClasses", CType(r.Database().SelectSingleNode("/Database/ExtendedProperty[@Name='Olymars/DataClassesNamespaceName']"), XmlElement).GetAttribute("Value"))
    End Sub

    <Fact>
    Public Sub TheDescriptionNamesTheNamespaceAndDecidesOnErrorsAndIgnoredProcedures()
        Dim r = Edited.Value
        Assert.Equal(0, r.ExitCode)
        Assert.Contains("namespace Acme.Data.Parameters {", r.File("DataClasses\CS\MonthlyReport.cs"))
        Assert.Contains("namespace Acme.Data {", r.File("DataClasses\CS\Common\CommonClass.cs"))
        Assert.Matches("Ignore +CSDataClass\(spX_xRebuildIndexes\) -> .*Olymars/Ignore = True", r.Log)
        Assert.False(r.Exists("DataClasses\CS\spX_xRebuildIndexes.cs"))
    End Sub

    <Fact>
    Public Sub OnlyProceduresGeneratedForATableSetReturnXmlAndCaptions()
        Dim r = Plain.Value
        Assert.Contains("parameters.Param_ReturnXML = new System.Data.SqlTypes.SqlBoolean(false);", r.File("DataClasses\CS\spS_Regions.cs"))
        Assert.Contains("dataset.Tables[tableName].Columns[""Name""].Caption = ""Name (update this label", r.File("DataClasses\CS\spS_Regions.cs"))
        Assert.Contains("Columns[""RegionID_Name""].Caption = ", r.File("DataClasses\CS\spS_Customers_Full.cs"))
        Assert.Contains("Columns[""CustomerID_Display""].Caption = ""Update this description in the \""Olymars/Description\"" extended property of the \""Customers\"" table."";", r.File("DataClasses\CS\spS_Orders_SelectDisplay.cs"))
        Dim orders = Edited.Value.File("DataClasses\CS\GetCustomerOrders.cs")
        Assert.DoesNotContain("Param_ReturnXML = new", orders)
        Assert.DoesNotContain(".Caption = ", orders)
        ' An output parameter of a procedure returning rows is read back once the reader is closed,
        ' through its CLR type when the SqlTypes cast fails.
        Assert.Contains("this.Param_Total = ( System.Decimal)this.sqlCommand.Parameters[""@Total""].Value;", orders)
    End Sub

    <Fact>
    Public Sub TheSetterCreatesTheIgnoreFlagsOfUserProceduresAndTheirParameters()
        Dim db = Plain.Value.Database()
        Assert.Equal("False", CType(db.SelectSingleNode("//StoredProcedure[@Name='GetCustomerTotals']/ExtendedProperty[@Name='Olymars/Ignore']"), XmlElement).GetAttribute("Value"))
        Assert.Equal("False", CType(db.SelectSingleNode("//StoredProcedure[@Name='GetCustomerTotals']/Parameter[@Name='@OrderCount']/ExtendedProperty[@Name='Olymars/Ignore']"), XmlElement).GetAttribute("Value"))
        Assert.Null(db.SelectSingleNode("//StoredProcedure[@Name='spI_Regions']//ExtendedProperty[@Name='Olymars/Ignore']"))
    End Sub
End Class
