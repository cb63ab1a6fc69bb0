' Stores the scan application, executor response, source and two dynamic parameter strings passed
' at construction, and builds the relative path of a table's C# abstract class file from the
' stored application and source.
Partial Public Class Group3

    Private Application As Olymars.SqlDbScan.Application
    Private Response As Olymars.Executor.Response
    Private Source As Olymars.Executor.Source
    Private DynamicParameters_Language As String
    Private DynamicParameters_DeveloperAlias As String

    Public Sub New(ByVal Application As Olymars.SqlDbScan.Application, ByVal Response As Olymars.Executor.Response, ByVal Source As Olymars.Executor.Source, ByVal DynamicParameters_Language As String, ByVal DynamicParameters_DeveloperAlias As String)
        Me.Application = Application
        Me.Response = Response
        Me.Source = Source
        Me.DynamicParameters_Language = DynamicParameters_Language
        Me.DynamicParameters_DeveloperAlias = DynamicParameters_DeveloperAlias
    End Sub

    Public Function CSAbstractClasses_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        ' The path is a fixed folder plus the helper's class name and a .cs extension, so a
        ' returned name of Orders yields AbstractClasses\CS\Orders.cs.
        CSAbstractClasses_GetName = "AbstractClasses\CS\" + BuiltInGroupsExtension.CommonClass.GetAbstractClassName(Application, Source, Table, False) + ".cs"
    End Function

End Class
