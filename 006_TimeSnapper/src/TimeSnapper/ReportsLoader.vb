' Lists the available reports and manages the two report folders. Templates ship beside the
' executable and are copied into a per-user folder under local application data, where program
' icons and the intro page are also placed. Each constant is the data key a Report carries,
' matching the literal strings ReportData passes to ShouldLoadData.
Imports System.IO
Imports System.IO.Path

Namespace TimeSnapper
    Class ReportsLoader

        Public Const DataProgramStatistics As String = "prog-stats"
        Public Const DataFlags As String = "flags"
        Public Const DataDiskSpaceUsage As String = "disk-space-usage"
        Public Const DataProductivityGrades As String = "productivity-grades"
        Public Const DataTimeSpent As String = "time-spent"
        Public Const DataActivityCloud As String = "activity-cloud"

        ''' <summary>
        ''' Each entry pairs a title, a stylesheet file and the data key that decides which
        ''' ReportData sections load. The list order is fixed.
        ''' </summary>
        Shared Function GetReports() As ArrayList

            Dim reports As New ArrayList
            reports.Add(New Report("Program Statistics", "", "prog-stats.xslt", DataProgramStatistics))
            reports.Add(New Report("Time spent in front of computer", "", "time-spent.xslt", DataTimeSpent))
            reports.Add(New Report("Disk Space Usage", "", "disk-space-usage.xslt", DataDiskSpaceUsage))
            reports.Add(New Report("Flags", "", "flags.xslt", DataFlags))
            reports.Add(New Report("Productivity Grades", "", "productivity-grades.xslt", DataProductivityGrades))
            reports.Add(New Report("Activity Cloud", "", "activity-cloud.xslt", DataActivityCloud))

            Return reports

        End Function

        Friend Shared Function GetReportsBaseFolder() As String
            Return Combine(Application.StartupPath, "Reports\")
        End Function

        Shared Function GetReportsDestinationFolder() As String

            ' The path ends in a backslash because callers append file names directly. The folder
            ' is created on first use, so every call may touch the disk.
            Dim reportFolder As String = Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "TimeSnapper\Reports\")

            If Not Directory.Exists(reportFolder) Then
                Directory.CreateDirectory(reportFolder)
            End If

            Return reportFolder

        End Function

        Shared Function GetIntroPagePath() As String

            Return GetReportsDestinationFolder() & "IntroPage.html"

        End Function

        ''' <summary>
        ''' Copies each top-level file from the base folder when the user's copy is missing or
        ''' older. Read-only is cleared first so the delete and overwrite can succeed. The first
        ''' failure stops the loop and shows a message, and files copied before it stay in place.
        ''' </summary>
        Shared Sub SyncFolders()

            Dim baseFolder As String = GetReportsBaseFolder()
            Dim reportsFolder As String = GetReportsDestinationFolder()

            Try
                For Each filePath As String In Directory.GetFiles(baseFolder)
                    Dim sourceFile As New FileInfo(filePath)
                    Dim destFile As New FileInfo(Combine(reportsFolder, sourceFile.Name))

                    If destFile.Exists Then
                        If (destFile.Attributes And FileAttributes.ReadOnly) <> 0 Then
                            destFile.Attributes = destFile.Attributes And Not (FileAttributes.ReadOnly)
                        End If
                    End If

                    If Not destFile.Exists OrElse sourceFile.LastWriteTime > destFile.LastWriteTime Then
                        ' File.Delete does nothing when the file does not exist, so a first-time
                        ' copy still works.
                        File.Delete(destFile.FullName)
                        File.Copy(sourceFile.FullName, destFile.FullName, True)
                    End If
                Next
            Catch ex As Exception
                MessageBox.Show("Unable to copy report files to temporary folder.  Error message: " & vbCrLf & ex.Message, "TimeSnapper Reports", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        End Sub

    End Class
End Namespace
