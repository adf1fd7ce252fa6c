' Gives plugins raw SQL access: ExecuteQuery hands the SQL and table name to
' Common.DB.ExecuteSqlDataTable and returns its table.
Imports TimeSnapperPluginAPI

Namespace TimeSnapper
Public Class DatabaseServices
    Implements IDatabaseServices

    Public Function ExecuteQuery(ByVal sql As String, ByVal tableName As String) As DataTable Implements IDatabaseServices.ExecuteQuery
        Return Common.DB.ExecuteSqlDataTable(sql, tableName)
    End Function

End Class
End Namespace
