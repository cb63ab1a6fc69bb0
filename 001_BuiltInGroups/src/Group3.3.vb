Imports BuiltInGroupsExtension

Imports aspNetSqlDbScan = Olymars.SqlDbScan

Partial Public Class Group3

#Region "Common"
    Private Sub BuildParameter(ByVal Column As aspNetSqlDbScan.Column, ByVal ForeignKey As Boolean)

        Dim ParameterName As String = CommonClass.GetProperName(Column.Name, False)

        ' The generated code needs a local named sqlParameter already declared, and each call
        ' reassigns it.
        Me.Response.WriteLine("			sqlParameter = new System.Data.SqlClient.SqlParameter(""@" & ParameterName & """, " & Column.DotNetType.FullSqlDbTypeEquivalent & ", " & Column.Length.ToString & ");")
        Me.Response.WriteLine("			sqlParameter.SourceColumn = """ & ParameterName & """;")
        Me.Response.WriteLine("			sqlParameter.Direction = System.Data.ParameterDirection.Input;")

        ' Only foreign-key columns get a value, read from the generated FK_ member, and fall back
        ' to DBNull when that member is null; every other column is always sent as DBNull.
        If ForeignKey Then
            Me.Response.WriteLine("			if (!FK_" & ParameterName & ".IsNull) {")
            Me.Response.WriteLine("")
            Me.Response.WriteLine("				sqlParameter.Value = FK_" & CommonClass.GetProperName(Column.Name, False) & ";")
            Me.Response.WriteLine("			}")
            Me.Response.WriteLine("")
            Me.Response.WriteLine("			else {")
            Me.Response.WriteLine("")
            Me.Response.WriteLine("				sqlParameter.IsNullable = true;")
            Me.Response.WriteLine("				sqlParameter.Value = System.DBNull.Value;")
            Me.Response.WriteLine("			}")

        Else
            Me.Response.WriteLine("			sqlParameter.IsNullable = true;")
            Me.Response.WriteLine("			sqlParameter.Value = System.DBNull.Value;")
        End If

    End Sub

    Private Sub BuildConsiderNullParameter(ByVal Column As aspNetSqlDbScan.Column, ByVal Value As Boolean)

        Dim ParameterName As String = CommonClass.GetSPConsiderNullParameterName(Column)

        Me.Response.WriteLine("			sqlParameter = new System.Data.SqlClient.SqlParameter(""@" & ParameterName & """, System.Data.SqlDbType.Bit, 1);")
        Me.Response.WriteLine("			sqlParameter.Direction = System.Data.ParameterDirection.Input;")
        ' Emits lowercase literals because C# needs true or false; Boolean.ToString would give
        ' True or False.
        Me.Response.WriteLine("			sqlParameter.Value = " & IIf(Value, "true", "false") & ";")

    End Sub
#End Region

#Region "WebFormulaProvider"
    Public Function CSSqlDataAdapter_GetName(ByVal Table As aspNetSqlDbScan.Table) As String

        ' Relative Windows path whose file name matches the generated adapter class name.
        Return "SqlDataAdapters\CS\" & CommonClass.GetSqlDataAdapterClassName(Me.Application, Me.Source, Table, False) & ".cs"

    End Function
#End Region

End Class
