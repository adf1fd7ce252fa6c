' Appends timestamped lines to a per-user log file, renames that file aside when it grows past a
' size limit, and opens it for viewing on request. WriteLine(text) does all the writing, and both
' the format overload and WriteException pass their text to it. The shared flag s_writeToLog turns
' logging off for the rest of the process after a failed append or an I/O error during the size
' check. Nothing in the class sets it back to True. ShowLog tries the shell "Open" verb first,
' then Notepad, then shows a message box.
Imports System.IO
Imports System.Windows.Forms

Friend Class Log
    ''' <summary>
    ''' The folder is not created here, so if it is missing, AppendText throws and logging switches
    ''' off.
    ''' </summary>
    Private Shared LogFilename As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "TimeSnapper\Animated_Gif_Plugin\TimeSnapper.log")
    Private Shared s_writeToLog As Boolean = True
    ''' <summary>
    ''' Starting at -1 makes the first successful write bring the count to 0, so the size check runs
    ''' on writes 0, 20, 40 and so on.
    ''' </summary>
    Private Shared writeNum As Int32 = -1
    ''' <summary>
    ''' Size limit in bytes, compared with FileInfo.Length.
    ''' </summary>
    Private Shared maxLogFileSize As Int32 = 100000
    Public Shared Sub WriteException(ByRef exception As Exception, ByVal message As String)
        Dim sb As New System.Text.StringBuilder
        ' The built text is never written; the caller's message and exception.ToString are.
        sb.AppendFormat("EXCEPTION! Type: " + exception.GetType.ToString + "; MESSAGE:" + exception.Message + ";ToString:" + exception.ToString)
        WriteLine(message + vbCrLf + exception.ToString)
    End Sub
    Public Shared Sub WriteLine(ByVal text As String)
        ' Continuation lines get a tab so that multi-line text, such as a stack trace, stays
        ' visually under its timestamp.
        text = text.Replace(vbCrLf, vbCrLf + vbTab)
        Dim ts As StreamWriter = Nothing
        If s_writeToLog Then
            Try
                ts = File.AppendText(LogFilename)
                ts.WriteLine("[" + DateAndTime.Now().ToString("yyyy-MM-dd HH:mm:ss") + "] " + text)
                writeNum = writeNum + 1
            Catch ex As Exception
                s_writeToLog = False

            Finally
                Try
                    If ts IsNot Nothing Then
                        ts.Close()
                    End If

                    ' This runs in Finally, after the writer is closed. Example: writeNum 20 gives
                    ' 20 Mod 20 = 0, and a length of 120000 is over 100000, so the file is
                    ' archived. The next append then starts a new file.
                    If (writeNum Mod 20) = 0 AndAlso FileIO.FileSystem.GetFileInfo(LogFilename).Length > maxLogFileSize Then
                        ArchiveFile(LogFilename)
                    End If
                Catch ex As IO.IOException
                    s_writeToLog = False
                End Try
            End Try
        End If
    End Sub

    Public Shared Sub ArchiveFile(ByVal fileName As String)
        ' The new name is the base name, then a _yyyy_MM_dd_HH_mm_ss_ stamp, then the original
        ' extension, in the same folder.
        Dim toMove As String = Path.GetFileNameWithoutExtension(fileName) + DateAndTime.Now.ToString("_yyyy_MM_dd_HH_mm_ss_") + Path.GetExtension(fileName)
        toMove = Path.Combine(Path.GetDirectoryName(fileName), toMove)
        File.Move(fileName, toMove)
    End Sub

    Public Shared Sub WriteLine(ByVal format As String, ByVal ParamArray val() As Object)
        WriteLine(String.Format(format, val))
    End Sub

    ''' <summary>
    ''' Because of Conditional("DEBUG"), calls to this method are compiled only when DEBUG is
    ''' defined.
    ''' </summary>
    <Diagnostics.Conditional("DEBUG")> _
    Public Shared Sub WriteDebug(ByVal text As String)
    End Sub

    Public Shared Sub ShowLog()
        If File.Exists(LogFilename) Then
            Dim p As New ProcessStartInfo
            ' Shell execute opens the file with whatever application is associated with its
            ' extension.
            p.UseShellExecute = True
            p.FileName = LogFilename
            Try
                p.Verb = "Open"
                Process.Start(p)
            Catch ex As System.ComponentModel.Win32Exception
                Try
                    System.Diagnostics.Process.Start("notepad", LogFilename)
                Catch ex2 As Exception
                    MessageBox.Show("There was a problem while trying to view the log file using your default log file editor." + vbCrLf + vbCrLf + "When that happened we decided to try using 'NotePad' to open the file." + vbCrLf + vbCrLf + "That failed too." + vbCrLf + vbCrLf + "Here's the two errors:" + vbCrLf + vbCrLf + ex.Message + vbCrLf + vbCrLf + "And Secondly:" + vbCrLf + ex2.Message, "TimeSnapper - Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try
            Catch ex As Exception
                MessageBox.Show("There was a problem while loading your default log file editor." + vbCrLf + ex.Message, "TimeSnapper - Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        Else
            MessageBox.Show("No logfile generated.", "TimeSnapper", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
End Class
