Partial Public Class Group6
    ''' <summary>
    ''' Builds a relative page path from the table name, e.g. Orders gives
    ''' Documentation\Documentation\AbstractClasses\Orders.htm.
    ''' </summary>
    Public Function HowToAbstract_GetName(ByVal Table As Olymars.SqlDbScan.Table) As String
        Return "Documentation\Documentation\AbstractClasses\" & Table.Name & ".htm"
    End Function

End Class
