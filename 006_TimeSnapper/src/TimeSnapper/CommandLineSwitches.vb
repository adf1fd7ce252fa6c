Namespace TimeSnapper
''' <summary>
''' The command-line switches, filled by Parse at start:
''' /dbfolder:"folder" keeps the database file in that folder;
''' /server opens it through the Firebird server on localhost instead of the embedded engine.
''' Either may start with - instead of /, and names ignore case.
''' </summary>
Friend Class CommandLineSwitches
    Public Shared DbFolder As String = ""
    Public Shared UseServerVersion As Boolean = False

    Public Shared Sub Parse(ByVal args() As String)
        Dim parser As New TSLib.CommandLineParser
        parser.AddCommand("dbfolder", TSLib.CommandTypeEnum.Value)
        parser.AddCommand("server", TSLib.CommandTypeEnum.Flag)
        ' Each argument is quoted again, so the tokenizer keeps one with spaces whole.
        parser.Parse(String.Join(" ", Array.ConvertAll(args, Function(arg) """" & arg & """")))

        DbFolder = parser.GetValue("dbfolder")
        UseServerVersion = parser.Contains("server")
        For Each word As String In parser.Unmatched
            Log.WriteLine("Unknown command-line argument ignored: " & word)
        Next
    End Sub
End Class
End Namespace
