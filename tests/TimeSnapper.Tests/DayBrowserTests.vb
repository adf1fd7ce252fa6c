Imports System.Drawing
Imports System.Windows.Forms
Imports TimeSnapper
Imports TimeSnapperPluginAPI

''' <summary>
''' Recorded shots and a pumped UI for the tests of the screens.
''' </summary>
Friend Module TestShots
    ''' <summary>
    ''' Saves a width x 40 image where the capture puts it and records its activity row.
    ''' </summary>
    Public Function Add(snapDate As Date, program As String, caption As String, Optional width As Integer = 80, Optional pin As Boolean = False) As Activity
        ' Each shot goes into a folder named for its day (yyyy-MM-dd) under the settings path,
        ' with the time of day as the file name, so a shot at 09:01:00 becomes 09.01.00.000.png.
        Dim folder As String = IO.Path.Combine(Common.MySettings.Path, snapDate.ToString("yyyy-MM-dd"))
        IO.Directory.CreateDirectory(folder)
        Dim file As String = IO.Path.Combine(folder, snapDate.ToString("HH.mm.ss.fff") & ".png")
        ' The bitmap is blank, so its width is the only thing that tells shots apart; the tests
        ' pass 81, 82 and 83 and later read Image.Width to see which shot the browser is showing.
        Using bmp As New Bitmap(width, 40)
            bmp.Save(file, Imaging.ImageFormat.Png)
        End Using
        ' FileSize is read back from the PNG just written, so the file must be saved before the
        ' Activity is built.
        Dim a As New Activity With {.SnapDate = snapDate, .Filename = file, .FileSize = CInt(New IO.FileInfo(file).Length),
            .Program = program, .ProgramPath = "/usr/bin/" & program, .ProgramCaption = caption, .Duration = 60, .Pin = pin}
        ' The tests later compare the returned object's ActivityId with the ID column of the
        ' stored rows.
        Common.DB.AddActivity(a)
        Return a
    End Function

    ''' <summary>
    ''' The main window and the mediator the start creates.
    ''' </summary>
    Public Function NewMain() As frmMain
        TestDb.Folder()
        Dim main As New frmMain
        ' ShowBrowseDayForm and ShowNewFlagForm are reached through Common.MyMediator, so every
        ' test that opens those windows calls NewMain first.
        Common.MyMediator = New Mediator(main)
        Return main
    End Function

    ''' <summary>
    ''' Pumps messages and polls done after each round, returning as soon as it is true. On timeout
    ''' it returns without failing, so callers assert afterwards. Passing Function() False just
    ''' keeps the UI running for timeoutMs. The loop always runs at least once, even with a timeout
    ''' of 0.
    ''' </summary>
    Public Sub Pump(done As Func(Of Boolean), Optional timeoutMs As Integer = 5000)
        Dim sw As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew
        Do
            Application.DoEvents()
            If done() Then Return
            ' The short sleep keeps the poll from spinning a core while background work or timers
            ' catch up.
            Threading.Thread.Sleep(10)
        Loop While sw.ElapsedMilliseconds < timeoutMs
    End Sub

    ''' <summary>
    ''' The colour the screen shows at a point of a control, once its window has painted.
    ''' </summary>
    Public Function ScreenColor(c As Control, p As Point) As Color
        ' The window is raised and given 500 ms of pumping so it has painted before its pixel is
        ' read. Otherwise the grab could pick up whatever window was in front.
        c.FindForm.BringToFront()
        Pump(Function() False, 500)
        Using grab As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(grab)
            ' PointToScreen turns the control-relative point into screen coordinates, and exactly
            ' one pixel is copied.
            g.CopyFromScreen(c.PointToScreen(p), Point.Empty, New Size(1, 1))
            Return grab.GetPixel(0, 0)
        End Using
    End Function

    Public Function OpenForm(Of T As Form)() As T
        ' LastOrDefault gives the most recently listed form of type T, or Nothing when none is
        ' open; a test relies on that Nothing to show that no flag window appeared.
        Return Application.OpenForms.OfType(Of T)().LastOrDefault()
    End Function

    ''' <summary>
    ''' Runs show, answering each modal form it opens with closeWith(form) from a timer.
    ''' </summary>
    Public Sub WhileModal(show As Action, closeWith As Action(Of Form))
        ' Forms open before show runs are remembered, so the timer only answers dialogs that show
        ' itself opens.
        Dim before As Form() = Application.OpenForms.Cast(Of Form).ToArray
        ' This is a Windows Forms timer, so Tick runs on the UI thread inside the message loop of
        ' the modal dialog while show is still blocked in it.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               ' Each tick takes the first new modal form. closeWith has to end
                               ' the dialog, for example by setting DialogResult, or the same form
                               ' is answered again on the next tick.
                               Dim modal As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) Not before.Contains(f) AndAlso f.Modal)
                               If modal IsNot Nothing Then closeWith(modal)
                           End Sub
        t.Start()
        Try
            show()
        Finally
            ' Disposing in Finally stops the timer even when show throws, so later ticks cannot
            ' answer dialogs opened by other tests.
            t.Dispose()
        End Try
    End Sub
End Module

Public Class DayBrowserTests
    Private Shared Function RecordDay(day As Date) As Activity()
        ' Indexes 0, 1 and 2 are in time order (9:00, 9:01, 10:00). The first two share the
        ' program tsbrowse, and only the third has "beta" in its caption.
        Return {TestShots.Add(day.AddHours(9), "tsbrowse", "first page", 81),
                TestShots.Add(day.AddHours(9).AddMinutes(1), "tsbrowse", "second page", 82),
                TestShots.Add(day.AddHours(10), "tsother", "beta report", 83)}
    End Function

    Private Shared Function OpenBrowser(shot As Date) As frmBrowser2
        ' The score is turned off so opening the browser starts no score work. The browser opens
        ' on the given shot's day with that shot selected.
        Common.MySettings.DayBrowserShowScore = False
        Common.MyMediator.ShowBrowseDayForm(shot)
        Return TestShots.OpenForm(Of frmBrowser2)()
    End Function

    <Fact> Public Sub BrowserShowsTheRecordedDayAndMovingShowsEachImage()
        Dim main As frmMain = TestShots.NewMain()
        ' Each test uses its own day far in the past (-1001 to -1007), so the shots it records do
        ' not mix with other tests' rows in the shared database.
        Dim shots As Activity() = RecordDay(Today.AddDays(-1001))
        Dim frm As frmBrowser2 = OpenBrowser(shots(1).SnapDate)
        Try
            ' Opened on shots(1), the bar selects index 1 (width 82). Right moves to index 2
            ' (width 83), and Home goes back to index 0 (width 81).
            Assert.Equal(3, frm.timebar.TimePoints.Count)
            Assert.Equal(1, frm.timebar.SelectedIndex)
            Assert.Equal(82, frm.pbScreenshot.Image.Width)
            frm.timebar.ProcessManualMovement(Keys.Right)
            Assert.Equal(83, frm.pbScreenshot.Image.Width)
            frm.timebar.ProcessManualMovement(Keys.Home)
            Assert.Equal(81, frm.pbScreenshot.Image.Width)
        Finally
            frm.Close()
            main.Dispose()
        End Try
    End Sub

    <Fact> Public Sub ZoomLevelIsKeptAfterClosing()
        Dim main As frmMain = TestShots.NewMain()
        Dim shots As Activity() = RecordDay(Today.AddDays(-1002))
        Dim frm As frmBrowser2 = OpenBrowser(shots(0).SnapDate)
        ' Choosing 50% and then closing the window stores 0.5 in DayBrowserZoomLevel. The second
        ' window must start at that factor with ZoomToFit off.
        frm.cboZoom.SelectedItem = "50%"
        frm.Close()
        Assert.Equal(0.5, Common.MySettings.DayBrowserZoomLevel)
        frm = OpenBrowser(shots(0).SnapDate)
        Try
            Assert.Equal(0.5, frm.pbScreenshot.ZoomFactor)
            Assert.False(frm.pbScreenshot.ZoomToFit)
            ' Set back to 100% so the level stored when this window closes is not the 50% chosen
            ' above.
            frm.cboZoom.SelectedItem = "100%"
        Finally
            frm.Close()
            main.Dispose()
        End Try
    End Sub

    <Fact> Public Sub DeleteSelectedImageRemovesItsFileAndRow()
        Dim main As frmMain = TestShots.NewMain()
        Dim day As Date = Today.AddDays(-1003)
        Dim shots As Activity() = RecordDay(day)
        Dim frm As frmBrowser2 = OpenBrowser(shots(1).SnapDate)
        Try
            ' The browser was opened on shots(1), so that is the selected image. Its file and row
            ' go, the neighbours stay, and the bar drops from 3 points to 2.
            frm.miDeleteSelectedImages.PerformClick()
            Assert.False(IO.File.Exists(shots(1).Filename))
            Assert.True(IO.File.Exists(shots(0).Filename) AndAlso IO.File.Exists(shots(2).Filename))
            Dim rows As DataTable = Common.DB.GetActivity(day, day.AddDays(1))
            ' The expected IDs are in the order the rows come back: the 9:00 shot, then the 10:00
            ' shot.
            Assert.Equal({shots(0).ActivityId, shots(2).ActivityId}, rows.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("ID"))))
            Assert.Equal(2, frm.timebar.TimePoints.Count)
        Finally
            frm.Close()
            main.Dispose()
        End Try
    End Sub

    <Fact> Public Sub ProgramOrCaptionFilterNarrowsTheShots()
        Dim main As frmMain = TestShots.NewMain()
        Dim shots As Activity() = RecordDay(Today.AddDays(-1004))
        Dim frm As frmBrowser2 = OpenBrowser(shots(0).SnapDate)
        Try
            ' "tsbrowse" matches the program of the first two shots. "beta" matches only the
            ' caption "beta report" of the third, which then becomes the shown image. Clearing the
            ' text brings back all three.
            frm.cboQuickFilter.Text = "tsbrowse"
            Assert.Equal({shots(0).SnapDate, shots(1).SnapDate}, frm.timebar.TimePoints.Keys)
            frm.cboQuickFilter.Text = "beta"
            Assert.Equal({shots(2).SnapDate}, frm.timebar.TimePoints.Keys)
            Assert.Equal(83, frm.pbScreenshot.Image.Width)
            frm.cboQuickFilter.Text = ""
            Assert.Equal(3, frm.timebar.TimePoints.Count)
        Finally
            frm.Close()
            main.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The browser is opened five times to check that every opening shows the score once it has
    ''' been worked out, not just the first.
    ''' </summary>
    <Fact> Public Sub ScoreIsShownByTheUIThreadEachTimeTheBrowserOpens()
        Dim main As frmMain = TestShots.NewMain()
        Dim shots As Activity() = RecordDay(Today.AddDays(-1005))
        Common.MySettings.DayBrowserShowScore = True
        Try
            For i As Integer = 1 To 5
                Common.MyMediator.ShowBrowseDayForm(shots(0).SnapDate)
                Dim frm As frmBrowser2 = TestShots.OpenForm(Of frmBrowser2)()
                ' Waits until the label is visible with text. The text must be a whole percentage
                ' or N/A, and the spinner must be hidden.
                TestShots.Pump(Function() frm.lblScore.Visible AndAlso frm.lblScore.Text <> "")
                Assert.Matches("^(\d+%|N/A)$", frm.lblScore.Text)
                Assert.False(frm.picSpinner.Visible)
                ' InvokeRequired being False means the label's handle belongs to this test's UI
                ' thread.
                Assert.False(frm.lblScore.InvokeRequired, "the score label's window was made off the UI thread")
                frm.Close()
            Next
        Finally
            Common.MySettings.DayBrowserShowScore = False
            main.Dispose()
        End Try
    End Sub

    <Fact> Public Sub BrowserDrawsTheShotAsTheCaptureSavesItOnTheScreen()
        Dim main As frmMain = TestShots.NewMain()
        ' TestShots.Add writes a small blank PNG. The yellow screen-sized image below overwrites
        ' it under the same file name, so the row points at the yellow picture.
        Dim shot As Activity = TestShots.Add(Today.AddDays(-1006).AddHours(9), "tsbrowse", "yellow page")
        ' A screen-sized 24bpp image, as the capture saves one.
        Using bmp As New Bitmap(1280, 1024, Imaging.PixelFormat.Format24bppRgb), g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.Yellow)
            bmp.Save(shot.Filename, Imaging.ImageFormat.Png)
        End Using
        Dim frm As frmBrowser2 = OpenBrowser(shot.SnapDate)
        Try
            ' Colours are compared by ToArgb because Color equality also compares the known-colour
            ' name, which a pixel read from the screen does not carry.
            Assert.Equal(Color.Yellow.ToArgb, TestShots.ScreenColor(frm.pbScreenshot, New Point(5, 5)).ToArgb)
        Finally
            frm.Close()
            main.Dispose()
        End Try
    End Sub

    <Fact> Public Sub TimeBarCrawlsBackToTheFirstShowablePoint()
        Dim bar As New TimeSnapper.Controls.TimeBar
        Dim t As Date = Today.AddHours(9)
        ' True marks a productive point and False one that is not. Under ShowProductiveOnly only
        ' indexes 0 and 2 can be shown.
        bar.TimePoints = New SortedList(Of Date, Boolean?) From {{t, True}, {t.AddMinutes(1), False}, {t.AddMinutes(2), True}}
        bar.ShowProductivity(TimeSnapper.Controls.TimeBar.DisplayMode.ShowProductiveOnly)
        ' Trace: LastImage lands on 2, PreviousImage from 2 skips the unproductive 1 and lands on
        ' 0, and NextImage from 0 skips 1 again to 2.
        Assert.Equal(2, bar.LastImage())
        Assert.Equal(0, bar.PreviousImage())
        Assert.Equal(2, bar.NextImage())
        bar.Dispose()
    End Sub

    <Fact> Public Sub TimeBarKeysAndNewPointsLeaveTheSelectionOnAPoint()
        Dim bar As New TimeSnapper.Controls.TimeBar
        Dim t As Date = Today.AddHours(9)
        ' Page Up from the third point goes before the first and stops on it.
        bar.TimePoints = New SortedList(Of Date, Boolean?) From {{t, True}, {t.AddMinutes(1), False}, {t.AddMinutes(2), True}}
        bar.ShowProductivity(TimeSnapper.Controls.TimeBar.DisplayMode.ShowProductiveOnly)
        bar.LastImage()
        ' True means the key was handled.
        Assert.True(bar.ProcessManualMovement(Keys.PageUp))
        Assert.Equal(0, bar.SelectedIndex)

        ' With no productive point the arrow key ends on the next point.
        bar.TimePoints = New SortedList(Of Date, Boolean?) From {{t, False}, {t.AddMinutes(1), False}}
        bar.ShowProductivity(TimeSnapper.Controls.TimeBar.DisplayMode.ShowProductiveOnly)
        ' The key runs on a pool thread with a 5-second wait, so a search for a showable point
        ' that never ends fails the test instead of hanging it.
        Dim seek As Threading.Tasks.Task = Threading.Tasks.Task.Run(Sub() bar.ProcessManualMovement(Keys.Right))
        Assert.True(seek.Wait(5000), "the Right key did not return")
        Assert.Equal(1, bar.SelectedIndex)

        ' A day with no shots, then shots, both kept by MaintainSelection (Ctrl+F5).
        bar.MaintainSelection = True
        ' Assigning the empty list and then a filled one must leave the selection on a real point,
        ' which the assert checks as the first point t.
        bar.TimePoints = New SortedList(Of Date, Boolean?)
        bar.TimePoints = New SortedList(Of Date, Boolean?) From {{t, True}, {t.AddMinutes(1), False}}
        Assert.Equal(t, bar.SelectedTime)
        bar.Dispose()
    End Sub

    <Fact> Public Sub GradeThatFailsInTheBackgroundIsLoggedAndTheProgramRuns()
        Dim main As frmMain = TestShots.NewMain()
        Dim shots As Activity() = RecordDay(Today.AddDays(-1007))
        Dim logFile As String = TestDb.LogFile()
        ' Only log text written after this length is searched, so earlier entries from other tests
        ' cannot satisfy the check.
        Dim logStart As Integer = IO.File.ReadAllText(logFile).Length
        Dim logged As Func(Of String) = Function() IO.File.ReadAllText(logFile).Substring(logStart)
        ' m_cs is the database's private connection string. It is read by reflection so it can be
        ' broken for the second grade and restored in Finally.
        Dim cs As Reflection.FieldInfo = GetType(FireBirdDatabase).GetField("m_cs", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim good As String = CStr(cs.GetValue(Common.DB))
        Common.MySettings.DayBrowserShowScore = True
        Common.MyMediator.ShowBrowseDayForm(shots(0).SnapDate)
        Dim frm As frmBrowser2 = TestShots.OpenForm(Of frmBrowser2)()
        Try
            ' Waits for the first grade to show, then pumps another 500 ms so that grade has
            ' finished before the connection string changes.
            TestShots.Pump(Function() frm.lblScore.Visible AndAlso frm.lblScore.Text <> "")
            TestShots.Pump(Function() False, 500)
            ' The database cannot be opened while the grade is worked out again; the open gives up
            ' after its retries.
            cs.SetValue(Common.DB, good.Replace("TimeSnapper.fdb", "Missing.fdb"))
            ' CalculateScore is private, so it is invoked by reflection to start a second grade in
            ' the background.
            GetType(frmBrowser2).GetMethod("CalculateScore", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, Nothing)
            ' The wait is up to 30 seconds because the database open keeps retrying before giving
            ' up. Pump does not fail on timeout, so the assert below checks the message.
            TestShots.Pump(Function() logged().Contains("Callback from score calculator"), 30000)
            Assert.Contains("Callback from score calculator", logged())
        Finally
            ' The good connection string is restored first, so closing the form and later tests
            ' use the real database.
            cs.SetValue(Common.DB, good)
            Common.MySettings.DayBrowserShowScore = False
            frm.Close()
            main.Dispose()
        End Try
    End Sub
End Class
