' Builds the relative path of the members documentation page for one stored procedure.
Imports Olymars.SqlDbScan

Partial Public Class Group7

    Public Function StoredProcedureStoredProcedureMembers_GetName(ByVal storedProcedure As StoredProcedure) As String
        ' The name is inserted as is, so "GetUser" gives
        ' "...\Stored_Procedures\GetUser_Sp_Members.htm".
        Return "Documentation\Documentation\Stored_Procedures\" & storedProcedure.Name & "_Sp_Members.htm"
    End Function

End Class
