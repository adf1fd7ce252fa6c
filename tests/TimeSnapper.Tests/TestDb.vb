Imports TimeSnapper

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One fresh embedded database for the whole run, in a temporary folder, opened as the start does.
''' </summary>
Friend Module TestDb
    Private s_folder As String

    Public Function Folder() As String
        If s_folder Is Nothing Then
            s_folder = IO.Path.Combine(IO.Path.GetTempPath(), "ts-tests-" & Guid.NewGuid.ToString("N"))
            CommandLineSwitches.Parse(New String() {"/dbfolder:" & IO.Path.Combine(s_folder, "db")})
            Common.DB.OpenDatabase()
            Common.MySettings.Path = IO.Path.Combine(s_folder, "shots")
        End If
        Return s_folder
    End Function
End Module
