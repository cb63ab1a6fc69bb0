' Stores an application, response, source and two dynamic-parameter strings once at construction,
' so members of the class can share them without passing them around.
Partial Public Class Group4

    Dim Application As Olymars.SqlDbScan.Application
    Dim Response As Olymars.Executor.Response
    Dim Source As Olymars.Executor.Source
    Dim DynamicParameters_Language As String
    Dim DynamicParameters_DeveloperAlias As String

    ''' <summary>
    ''' Copies each argument into its same-named field through Me, because the parameters hide the
    ''' fields; no argument is checked, so Nothing is stored as given.
    ''' </summary>
    Public Sub New(ByVal Application As Olymars.SqlDbScan.Application, ByVal Response As Olymars.Executor.Response, ByVal Source As Olymars.Executor.Source, ByVal DynamicParameters_Language As String, ByVal DynamicParameters_DeveloperAlias As String)
        Me.Application = Application
        Me.Response = Response
        Me.Source = Source
        Me.DynamicParameters_Language = DynamicParameters_Language
        Me.DynamicParameters_DeveloperAlias = DynamicParameters_DeveloperAlias
    End Sub

End Class
