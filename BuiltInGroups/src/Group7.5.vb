Imports Olymars.CodeGen
Imports Olymars.SqlDbScan

Partial Public Class Group7

    ''' <summary>
    ''' Builds the relative path of a stored procedure's _CS.htm page by joining the fixed
    ''' Stored_Procedures folder, the procedure name unchanged, and that suffix.
    ''' </summary>
    Public Function StoredProcedureCS_GetName(ByVal StoredProcedure As StoredProcedure) As String
        ' Relative path; for example, GetOrders yields
        ' Documentation\Documentation\Stored_Procedures\GetOrders_CS.htm.
        Return "Documentation\Documentation\Stored_Procedures\" & StoredProcedure.Name & "_CS.htm"
    End Function
End Class
