Imports System.IO

Namespace TimeSnapper
Partial Friend Class MyResources

    ''' <summary>
    ''' The schema script of one database version, embedded from Scripts\&lt;version&gt;.sql.
    ''' </summary>
    Public Shared Function GetScript(ByVal version As Integer) As String
        Return GetEmbeddedScript(version & ".sql")
    End Function

    ''' <summary>
    ''' The stored procedures, run as database version 7.
    ''' </summary>
    Public Shared Function GetScriptForProcs() As String
        Return GetEmbeddedScript("Procs.sql")
    End Function

    Private Shared Function GetEmbeddedScript(ByVal filename As String) As String
        Using reader As New StreamReader(GetType(MyResources).Assembly.GetManifestResourceStream("TimeSnapper.Scripts." & filename))
            Return reader.ReadToEnd()
        End Using
    End Function

End Class
End Namespace
