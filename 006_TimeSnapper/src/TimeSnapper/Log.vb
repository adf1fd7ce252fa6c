' Appends timestamped lines and exception reports to a log file under the user's local application
' data folder, and opens that file for viewing. Every write overload formats its text and ends in
' the two-argument WriteLine, which opens, appends to and closes the file on each call. That
' method also checks the file's size on every twentieth successful write and moves an oversized
' file to a timestamped name. A shared flag turns all logging off for the rest of the process once
' a write fails or the size check raises an IOException. Exception reports recurse through inner
' exceptions, indenting each one under its outer exception.
Option Explicit On
Option Strict On
Imports System
Imports System.Windows.Forms

Namespace TimeSnapper

    Friend Class Log
        ''' <summary>
        ''' File.AppendText does not create the folder, so if it is missing the first write fails
        ''' and logging is switched off.
        ''' </summary>
        Private Shared LogFilename As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "TimeSnapper\TimeSnapper.log")
        ''' <summary>
        ''' Nothing in this class sets this back to True, so once it is cleared every later write is
        ''' silently dropped.
        ''' </summary>
        Private Shared s_writeToLog As Boolean = True
        ''' <summary>
        ''' Starts at -1 so the size check runs after the 1st, 21st, 41st successful write, and so
        ''' on; in VB, -1 Mod 20 is -1, so no check runs before the first write.
        ''' </summary>
        Private Shared writeNum As Integer = -1
        ''' <summary>
        ''' Bytes. The size is checked only after a write, so the file can grow past this by up to
        ''' 19 entries before it is archived.
        ''' </summary>
        Private Shared maxLogFileSize As Integer = 100000

        Public Shared Sub WriteException(ByVal exception As Exception, ByVal format As String, ByVal ParamArray val() As Object)
            ' String.Format runs outside the other overload's Try, so a bad format string throws
            ' to the caller.
            WriteException(exception, String.Format(format, val))
        End Sub

        Public Shared Sub WriteException(ByVal exception As Exception, ByVal context As String, Optional ByVal isInnerException As Boolean = False)

            ' Any failure while reporting is swallowed, so logging an exception never raises a new
            ' one.
            Try
                Dim prefix As String = If(isInnerException, "             + ", "**** EXCEPTION!")

                If exception Is Nothing Then
                    prefix = "(Missing Exception)"
                    WriteLine("{0}, Context: {1}", prefix, context)
                Else
                    ' The {2}{3} newline and tab are indented once more by WriteLine, so each
                    ' continuation line starts with two tabs.
                    WriteLine("[ERROR]{0}, Type: {1}{2}{3}Context: {4}{2}{3}MESSAGE: {5}", prefix, exception.GetType, vbCrLf, vbTab, context, exception.Message)

                    ' write stack trace
                    If exception.StackTrace IsNot Nothing Then WriteLine("[ERROR]{0}{1}", vbTab, exception.StackTrace.Replace(" in ", vbCrLf & "[ERROR]" & vbTab & "in: "), "")

                    ' If inner exception then report it
                    If exception IsNot Nothing And exception.InnerException IsNot Nothing Then WriteException(exception.InnerException, "Inner Exception", True)
                End If
            Catch e As Exception
            End Try
        End Sub

        Public Shared Sub WriteLine(ByVal text As String, Optional ByVal NoNewLine As Boolean = False)
            ' Indents continuation lines so a multi-line entry stays grouped under its single
            ' timestamp.
            text = text.Replace(vbCrLf, vbCrLf & vbTab)

            Dim sw As IO.StreamWriter = Nothing
            If s_writeToLog = True Then
                Try
                    sw = IO.File.AppendText(LogFilename)
                    If NoNewLine Then
                        sw.Write("[" & Now.ToString("yyyy-MM-dd HH:mm:ss") & "] " & text)
                    Else
                        sw.WriteLine("[" & Now.ToString("yyyy-MM-dd HH:mm:ss") & "] " & text)
                    End If
                    writeNum = writeNum + 1
                Catch e As Exception
                    ' dont write to log as already writing to it
                    s_writeToLog = False
                Finally
                    ' This runs even after a failed write. Only IOException is caught here; other
                    ' exception types leave WriteLine.
                    Try
                        If sw IsNot Nothing Then sw.Close()

                        ' only do filesize check every so often
                        If writeNum Mod 20 = 0 Then
                            ' For example, at a check after the 21st write, a 100,500-byte file is
                            ' archived, and the next AppendText starts a new file.
                            If FileIO.FileSystem.GetFileInfo(LogFilename).Length > maxLogFileSize Then
                                ArchiveFile(LogFilename)
                            End If
                        End If
                    Catch e As System.IO.IOException
                        s_writeToLog = False
                    End Try
                End Try
            End If
        End Sub

        Public Shared Sub ArchiveFile(fileName As String)
            ' For example, TimeSnapper.log becomes TimeSnapper_yyyy_MM_dd_HH_mm_ss_.log, filled in
            ' with the current local time.
            Dim archivePath As String = IO.Path.GetFileNameWithoutExtension(fileName) & Now.ToString("_yyyy_MM_dd_HH_mm_ss_") & IO.Path.GetExtension(fileName)

            ' add folder path back on
            archivePath = IO.Path.Combine(IO.Path.GetDirectoryName(fileName), archivePath)

            ' File.Move throws if the target already exists, for example after two archives within
            ' the same second; when called from WriteLine, that IOException turns logging off.
            System.IO.File.Move(fileName, archivePath)
        End Sub

        Public Shared Sub Write(ByVal format As String, ByVal ParamArray val() As Object)
            ' No trailing newline is written, so the next entry follows on the same line after its
            ' own timestamp.
            WriteLine(String.Format(format, val), True)
        End Sub

        Public Shared Sub WriteLine(ByVal format As String, ByVal NoNewLine As Boolean, ByVal ParamArray val() As Object)
            If NoNewLine Then
                WriteLine(String.Format(format, val), True)
            Else
                WriteLine(String.Format(format, val))
            End If
        End Sub

        Public Shared Sub WriteLine(ByVal format As String, ByVal ParamArray val() As Object)
            WriteLine(format, False, val)
        End Sub

        ''' <summary>
        ''' Calls are removed, arguments included, from builds compiled without the DEBUG symbol.
        ''' </summary>
        <System.Diagnostics.Conditional("DEBUG")> _
        Public Shared Sub WriteDebug(ByVal text As String)
            WriteLine("[DEBUG]" & text)
        End Sub

        <System.Diagnostics.Conditional("DEBUG")> _
        Public Shared Sub WriteDebugException(ByVal exception As Exception, ByVal context As String, Optional ByVal isInnerException As Boolean = False)
            WriteException(exception, "[DEBUG]" & context, isInnerException)
        End Sub

        Public Shared Sub ShowLog()
            If System.IO.File.Exists(LogFilename) Then
                Dim startinfo As New System.Diagnostics.ProcessStartInfo
                ' Shell execution opens the file in whatever program is registered for its
                ' extension.
                startinfo.UseShellExecute = True
                startinfo.FileName = LogFilename

                Try
                    startinfo.Verb = "Open"
                    System.Diagnostics.Process.Start(startinfo)
                Catch winEx As System.ComponentModel.Win32Exception
                    ' Don't have a reg entry for txt files (or are we on Mono?)
                    Try
                        ' Falls back to Notepad only when the shell association fails with a
                        ' Win32Exception.
                        System.Diagnostics.Process.Start("notepad", LogFilename)
                    Catch ex As Exception
                        ' Shows both errors so the user can see why each attempt failed.
                        MessageBox.Show("There was a problem while trying to view the log file using your default log file editor." & vbCrLf & vbCrLf & "When that happened we decided to try using 'NotePad' to open the file." & vbCrLf & vbCrLf & "That failed too." & vbCrLf & vbCrLf & "Here's the two errors:" & vbCrLf & vbCrLf & winEx.Message & vbCrLf & vbCrLf & "And Secondly:" & vbCrLf & ex.Message, "TimeSnapper - Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End Try
                Catch e As Exception
                    MessageBox.Show("There was a problem while loading your default log file editor." & vbCrLf & e.Message, "TimeSnapper - Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try
            Else
                MessageBox.Show("No logfile generated.", "TimeSnapper", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End Sub

    End Class
End Namespace
