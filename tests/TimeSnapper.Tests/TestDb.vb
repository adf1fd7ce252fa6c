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

    ''' <summary>
    ''' The file Log writes, made with its folder and writing on again, as where a start without
    ''' /dbfolder made the folder before the first line.
    ''' </summary>
    Public Function LogFile() As String
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        Dim file As String = CStr(GetType(Log).GetField("LogFilename", flags).GetValue(Nothing)).Replace("\"c, "/"c)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(file))
        IO.File.AppendAllText(file, "")
        GetType(Log).GetField("s_writeToLog", flags).SetValue(Nothing, True)
        Return file
    End Function
End Module
