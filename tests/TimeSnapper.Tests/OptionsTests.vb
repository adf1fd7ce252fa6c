Imports System.Windows.Forms
Imports TimeSnapper
Imports TimeSnapperPluginAPI

Public Class OptionsTests
    ''' <summary>
    ''' Every value of eOptionsTabPage is requested in enum value order. The expected list pairs
    ''' each value with the caption of the tab it must select.
    ''' </summary>
    <Fact> Public Sub EachOptionsTabRequestOpensThePageItNames()
        Dim main As frmMain = TestShots.NewMain()
        Dim opened As New List(Of String)
        For Each page As Mediator.eOptionsTabPage In [Enum].GetValues(GetType(Mediator.eOptionsTabPage))
            ' The second action receives the modal options form while it is open. Closing it lets
            ' ShowOptionsForm return before the next page is requested.
            TestShots.WhileModal(Sub() Common.MyMediator.ShowOptionsForm(page),
                                 Sub(frm)
                                     opened.Add(DirectCast(frm, frmOptions).tabOptions.SelectedTab.Text)
                                     frm.Close()
                                 End Sub)
        Next
        Assert.Equal({"Image Quality", "Auto Cleanup", "Options", "Proxy"}, opened)
        main.Dispose()
    End Sub

    ''' <summary>
    ''' The form opens on the proxy tab and is then switched to Image Quality, so the preview is
    ''' built by that selection. The pixel at (5,5) of the preview bitmap must match the screen
    ''' color at the same point of the picture box.
    ''' </summary>
    <Fact> Public Sub ImageQualityPreviewShowsTheTestShotOnTheScreen()
        Dim main As frmMain = TestShots.NewMain()
        Dim started As Boolean, seen, shown As Integer
        TestShots.WhileModal(Sub() Common.MyMediator.ShowOptionsForm(Mediator.eOptionsTabPage.tabProxy),
                             Sub(frm)
                                 ' Making the preview and reading the screen let this timer tick again.
                                 If started Then Return
                                 ' Set before any work, because building the preview and reading
                                 ' the screen let the callback run again and it must act only
                                 ' once.
                                 started = True
                                 Dim options As frmOptions = DirectCast(frm, frmOptions)
                                 options.tabOptions.SelectedTab = options.tabImageQuality
                                 shown = DirectCast(options.pbPreview.Image, Drawing.Bitmap).GetPixel(5, 5).ToArgb
                                 seen = TestShots.ScreenColor(options.pbPreview, New Drawing.Point(5, 5)).ToArgb
                                 frm.Close()
                             End Sub)
        Assert.Equal(shown, seen)
        main.Dispose()
    End Sub

    <Fact> Public Sub OkWithABlankProxyPortAsksForAPortAndKeepsTheStoredOne()
        Dim main As frmMain = TestShots.NewMain()
        Dim s As Settings = Common.MySettings
        ' Settings is shared by all tests, so the three proxy values are saved here and put back
        ' in Finally.
        Dim saved As Object() = {s.ProxyAutoDetect, s.ProxyHost, s.ProxyPort}
        ' result starts as Abort so that an untouched value cannot pass as None.
        Dim started As Boolean, thrown As Exception = Nothing, result As DialogResult = DialogResult.Abort
        Try
            Using boxes As New MessageBoxWatcher(DialogResult.OK)
                TestShots.WhileModal(Sub() Common.MyMediator.ShowOptionsForm(Mediator.eOptionsTabPage.tabProxy),
                                     Sub(frm)
                                         If started Then Return
                                         started = True
                                         Dim options As frmOptions = DirectCast(frm, frmOptions)
                                         options.rbUseProxy.Checked = True
                                         options.txtProxyPort.Text = ""
                                         ' An exception raised in the modal callback is captured
                                         ' here so that it reaches Assert.Null instead of escaping
                                         ' the dialog's loop.
                                         Try
                                             options.btnOk.PerformClick()
                                         Catch ex As Exception
                                             thrown = ex
                                         End Try
                                         ' None means OK did not accept the form, so the blank
                                         ' port was refused.
                                         result = frm.DialogResult
                                         frm.Close()
                                     End Sub)
                Assert.Null(thrown)
                Assert.Equal(DialogResult.None, result)
                Assert.Equal(1, boxes.Shown.Count)
                Assert.Contains("proxy port", boxes.Shown(0))
            End Using
            ' The refused OK leaves the stored port as it was.
            Assert.Equal(CInt(saved(2)), s.ProxyPort)
        Finally
            s.ProxyAutoDetect = CBool(saved(0))
            s.ProxyHost = CStr(saved(1))
            s.ProxyPort = CInt(saved(2))
            main.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Shots older and newer than the limit; the old pinned one stays.
    ''' </summary>
    Private Shared Function RecordAges(days As Integer) As Activity()
        ' Worked example for days = 3000: two shots taken 3010 days ago at 9:00 and 10:00, the
        ' second pinned, and one taken 2990 days ago. Callers rely on this order: old, old pinned,
        ' new.
        Return {TestShots.Add(Today.AddDays(-days - 10).AddHours(9), "cleanold", "old"),
                TestShots.Add(Today.AddDays(-days - 10).AddHours(10), "cleanold", "old pinned", pin:=True),
                TestShots.Add(Today.AddDays(-days + 10).AddHours(9), "cleannew", "new")}
    End Function

    ''' <summary>
    ''' Checks both the image file and the database row. The expected {False, True, True} follows
    ''' the order of RecordAges.
    ''' </summary>
    Private Shared Sub AssertOnlyOldUnpinnedRemoved(shots As Activity())
        Assert.Equal({False, True, True}, shots.Select(Function(a) IO.File.Exists(a.Filename)))
        ' Looks up the rows for the shot's own day, from midnight to the next midnight, and
        ' matches its ActivityId against the ID column.
        Dim kept As Func(Of Activity, Boolean) = Function(a) Common.DB.GetActivity(a.SnapDate.Date, a.SnapDate.Date.AddDays(1)).Rows.Cast(Of DataRow).Any(Function(r) CInt(r("ID")) = a.ActivityId)
        Assert.Equal({False, True, True}, shots.Select(kept))
    End Sub

    <Fact> Public Sub DeleteTooOldSnapshotsRemovesOlderUnpinnedFilesAndRowsAndSpaceCountsWhatIsLeft()
        TestDb.Folder()
        Dim spaceBefore As Long, countBefore As Integer
        ' Other tests may leave shots in the shared database, so counts and space are checked as
        ' differences from this baseline.
        Common.DB.CalculateSpace(spaceBefore, countBefore)
        Dim shots As Activity() = RecordAges(3000)
        Dim space As Long, count As Integer
        Common.DB.CalculateSpace(space, count)
        Assert.Equal(countBefore + 3, count)
        ' CalculateSpace adds up the FileSize of the rows, so the three new shots add exactly
        ' their sizes.
        Assert.Equal(spaceBefore + shots.Sum(Function(a) CLng(a.FileSize)), space)

        ' With a limit of 3000 days, only the unpinned shot 3010 days old is older than the limit.
        ' The pinned one and the one 2990 days old remain.
        Common.DB.DeleteTooOldSnapshots(3000)
        AssertOnlyOldUnpinnedRemoved(shots)
        Dim spaceAfter As Long, countAfter As Integer
        Common.DB.CalculateSpace(spaceAfter, countAfter)
        ' Only shots(0) goes, so space drops by its size and count by one. countAfter is widened
        ' so both arrays are Long and compare equal.
        Assert.Equal({space - shots(0).FileSize, count - 1}, {spaceAfter, CLng(countAfter)})
    End Sub

    ''' <summary>
    ''' The same three shots, but with a 2000-day limit, removed by the cleanup timer instead of a
    ''' direct call.
    ''' </summary>
    <Fact> Public Sub AutomaticCleanUpDeletesTooOldShotsAsCleanUpNowDoes()
        Dim main As frmMain = TestShots.NewMain()
        Dim shots As Activity() = RecordAges(2000)
        Dim s As Settings = Common.MySettings
        ' The archive settings are shared, so they are saved here and restored in Finally before
        ' the final check.
        Dim saved As Object() = {s.ArchiveAutoImageRemoval, s.ArchivePath, s.ArchiveImageMaximumAgeChecked, s.ArchiveImageMaximumAge, s.ArchiveMaximumAllowedSpaceChecked}
        s.ArchiveAutoImageRemoval = True
        s.ArchivePath = ""
        s.ArchiveImageMaximumAgeChecked = True
        s.ArchiveImageMaximumAge = 2000
        ' Only the age rule is enabled, so the space limit cannot remove other shots.
        s.ArchiveMaximumAllowedSpaceChecked = False
        ' A 20 ms interval makes the cleanup tick come almost at once.
        main.tmrCleanup.Interval = 20
        main.tmrCleanup.Enabled = True
        Try
            ' Pumps messages until the oldest unpinned file is gone. The full outcome is checked
            ' after the settings are restored.
            TestShots.Pump(Function() Not IO.File.Exists(shots(0).Filename))
        Finally
            main.tmrCleanup.Enabled = False
            s.ArchiveAutoImageRemoval = CBool(saved(0))
            s.ArchivePath = CStr(saved(1))
            s.ArchiveImageMaximumAgeChecked = CBool(saved(2))
            s.ArchiveImageMaximumAge = CInt(saved(3))
            s.ArchiveMaximumAllowedSpaceChecked = CBool(saved(4))
            main.Dispose()
        End Try
        AssertOnlyOldUnpinnedRemoved(shots)
    End Sub
End Class
