' Imports screenshot files from a folder laid out with one subfolder per day into the activity
' database, on a background thread with a progress window. The shared entry point opens the
' progress observer, stores the folder and observer on a new instance, and starts the private
' worker on a new thread. The worker walks the date-named subfolders and builds the full time of
' each file from the folder date plus the time in its name. It stores one Activity per file and
' advances progress once per folder. Cancellation is checked before each file.
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Threading
Imports TimeSnapper.Controls
Imports System.Globalization
Imports TimeSnapperPluginAPI
Namespace TimeSnapper
Class OldVersionImporter

#Region " Private declarations "

    Private Folder As String
    Private Progress As IProgressObserver

#End Region

#Region " Public methods to kick off import "

    Public Shared Sub ImportFrom1_6(ByVal folder As String)
        Dim observer As IProgressObserver = Common.ShowProgressIndicator("Importing Images")
        Dim imp As New OldVersionImporter
        imp.Folder = folder
        imp.Progress = observer
        ' The thread runs the instance method, so Folder and Progress must be set before Start;
        ' the shared call returns at once.
        Dim t As New Thread(AddressOf imp.ImportFrom1_6)
        t.Start()
    End Sub

#End Region

#Region " Private methods to do the work "

    Private Sub ImportFrom1_6()
        ' A Settings.ini without Path leaves the default folder, which may not exist.
        Dim dirs() As String = Nothing
        ' The pattern selects folders named like a date, and the parse below relies on the last
        ' ten characters being that date.
        If Directory.Exists(Folder) Then dirs = Directory.GetDirectories(Folder, "????-??-??")

        Log.WriteLine("Starting import of images")

        ' Captures hour, minute, second and fraction; for example, a name beginning
        ' "09.15.30.12345." yields 9, 15, 30 and "12345".
        Dim regexFromFilename As New Regex("(\d+)\.(\d+)\.(\d+)\.(\d+)\.")
        If Not dirs Is Nothing AndAlso dirs.Length > 0 Then
            Progress.SetMaximum(dirs.Length)
            For Each dir As String In dirs
                Progress.SetText("Importing images from folder: " & ControlChars.CrLf & dir)
                Log.WriteLine("Importing folder: " & dir)

                Dim snapDateOfDir As Date = Date.MinValue
                Try
                    ' A name that fits the wildcard but is not a real date throws into the Catch,
                    ' which skips the whole folder.
                    snapDateOfDir = Date.ParseExact(Right(dir, 10), "yyyy-MM-dd", CultureInfo.InvariantCulture)

                    Dim oldSnapshotFiles() As String = Directory.GetFiles(dir, "??.??.??.?????.*")
                    For Each file As String In oldSnapshotFiles
                        ' See if we've been told to cancel
                        If Progress.HasCancelled Then
                            Progress.Close()
                            Return
                        End If
                        Dim regMatch As Match = regexFromFilename.Match(file)
                        If regMatch.Success Then
                            Dim fi As New FileInfo(file)
                            Dim act As New Activity
                            Dim hh As Integer = CInt(regMatch.Groups(1).Value)
                            Dim mm As Integer = CInt(regMatch.Groups(2).Value)
                            Dim ss As Integer = CInt(regMatch.Groups(3).Value)
                            ' The fraction is read as a decimal: ".12345" gives 0.12345, times
                            ' 1000 is 123.45 ms.
                            Dim ms As Double = 1000 * Val("." & regMatch.Groups(4).Value)
                            Dim snapTime, snapDate As Date
                            snapTime = snapDateOfDir.AddHours(hh)
                            snapTime = snapTime.AddMinutes(mm)
                            snapTime = snapTime.AddSeconds(ss)
                            snapDate = snapTime.AddMilliseconds(ms)
                            act.Filename = file
                            ' A file larger than Integer.MaxValue bytes overflows here and ends
                            ' this folder's loop through the Catch.
                            act.FileSize = CInt(fi.Length)
                            act.Duration = 1
                            act.SnapDate = snapDate
                            Common.DB().AddActivity(act)
                        End If
                    Next
                Catch ex As Exception
                    Log.WriteException(ex, "Error while importing from old version")
                End Try

                ' Sits outside the Try, so a folder that failed still advances the bar.
                Progress.Increment()
            Next
        End If

        Progress.Close()
        Log.WriteLine("Import of images completed")
    End Sub

#End Region

End Class
End Namespace
