Imports System.IO

Namespace Snapper
''' <summary>
''' Log is shared by the whole process; one failed write turns logging off for every later caller
''' until the program restarts.
''' </summary>
Public Class Log

    Private Shared LogFilename As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TimeSnapper.log")

    Private Shared s_writeToLog As Boolean = True

    Public Shared Sub WriteLine(ByVal text As String)

        Dim sw As StreamWriter = Nothing
        If Not s_writeToLog Then Exit Sub
        Try
            ' The file is opened and closed on each call, so nothing stays locked between writes.
            sw = File.AppendText(LogFilename)
            sw.WriteLine("[" & Now.ToString("yyyy-MM-dd HH:mm:ss") & "] " & text)
        Catch ex As Exception
            ' we can't seem to write to the log file, so stop trying to do so.
            ' most likely reason why we can't write to the log file is simply because
            ' it's being used by another instance of TimeSnapper.
            s_writeToLog = False
        Finally
            If Not sw Is Nothing Then sw.Close()
        End Try

    End Sub

End Class
End Namespace
