Imports System.Drawing
Imports System.Globalization
Imports System.Threading
Imports System.Windows.Forms
Imports TimeSnapper

Public Class SharedRulesTests
    ''' <summary>
    ''' Only DBNull and Nothing give the default: an empty string and 0 pass through unchanged, and
    ''' 12L comes back as the Integer 12.
    ''' </summary>
    <Fact> Public Sub NullConversionsGiveTheDefaultOnlyForDbNullAndNothing()
        Assert.Equal("none", Common.CStrNull(DBNull.Value, "none"))
        Assert.Equal("none", Common.CStrNull(Nothing, "none"))
        Assert.Equal("", Common.CStrNull("", "none"))
        Assert.Equal(7, Common.CIntNull(DBNull.Value, 7))
        Assert.Equal(7, Common.CIntNull(Nothing, 7))
        Assert.Equal(0, Common.CIntNull(0, 7))
        Assert.Equal(12, Common.CIntNull(12L, 7))
    End Sub

    <Fact> Public Sub DurationTextGivesHoursAndMinutesAndDropsSeconds()
        ' The input is in seconds and what is left below a minute is dropped: 659 s is 10 m 59 s
        ' and reads "10m". 5400 s is 90 minutes and reads "1h 30m". 90060 s reads "25h 1m", so
        ' hours are never turned into days.
        Assert.Equal("10m", Common.ConvertToDuration(600))
        Assert.Equal("10m", Common.ConvertToDuration(659))
        Assert.Equal("1h 30m", Common.ConvertToDuration(5400))
        Assert.Equal("25h 1m", Common.ConvertToDuration(90060))
    End Sub

    <Fact> Public Sub TimeRangeIncludesBothEndsAndMayRunPastMidnight()
        ' Bounds are minutes after midnight: 480 is 08:00 and 1080 is 18:00. Both ends count, so
        ' 18:00 is in, while 18:01 and 07:59 are out.
        Assert.True(Common.IsInTimeRange(Today.AddHours(8), 480, 1080))
        Assert.True(Common.IsInTimeRange(Today.AddHours(18), 480, 1080))
        Assert.False(Common.IsInTimeRange(Today.AddHours(18).AddMinutes(1), 480, 1080))
        Assert.False(Common.IsInTimeRange(Today.AddHours(7).AddMinutes(59), 480, 1080))
        ' 22:00 to 06:00
        Assert.True(Common.IsInTimeRange(Today.AddHours(23).AddMinutes(30), 1320, 360))
        ' Because the start is later than the end, the range wraps past midnight: 05:00 is inside
        ' and noon is outside.
        Assert.True(Common.IsInTimeRange(Today.AddHours(5), 1320, 360))
        Assert.False(Common.IsInTimeRange(Today.AddHours(12), 1320, 360))

        ' The auto-popup window the user sets may end before it starts: from just after now round to now.
        Using New FreshDatabase("/dbfolder:" & FreshDatabase.NewFolder())
            ' An interval of 0 and an idle time of -1 are set before each check, so the answers
            ' below turn on AutoPopupTimeFrom and AutoPopupTimeTo.
            Common.MySettings.AutoPopupEnabled = True
            Common.MySettings.AutoPopupEveryXSeconds = 0
            Common.MySettings.AutoPopupIdleTimeInSeconds = -1
            ' Now as minutes of the day. At 10:00 that is 600, giving From 602 and To 601: a
            ' window from 10:02 round through midnight to 10:01, which holds now. Mod 1440 keeps
            ' both values inside one day, so at 23:59 they become 1 and 0.
            Dim minute As Integer = Now.Hour * 60 + Now.Minute
            Common.MySettings.AutoPopupTimeFrom = (minute + 2) Mod 1440
            Common.MySettings.AutoPopupTimeTo = (minute + 1) Mod 1440
            Assert.True(Common.MySettings.ShouldPopupNow)
            ' A window opening an hour from now and closing two hours from now does not hold now.
            Common.MySettings.AutoPopupTimeFrom = (minute + 60) Mod 1440
            Common.MySettings.AutoPopupTimeTo = (minute + 120) Mod 1440
            Assert.False(Common.MySettings.ShouldPopupNow)
        End Using
    End Sub

    <Fact> Public Sub FixedDateStringsIgnoreTheCultureRoundTripAndRejectOtherText()
        TestDb.Folder()
        Dim culture As CultureInfo = Thread.CurrentThread.CurrentCulture
        ' th-TH formats with the Thai Buddhist calendar by default, so a culture-bound format
        ' would write another year than 2024; the fixed string must not.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("th-TH")
        Try
            Dim d As New Date(2024, 3, 5, 14, 7, 9)
            Assert.Equal("2024-03-05 14:07:09", Common.ToFixedDateString(d))
            Assert.Equal(d, Common.FromFixedDateString("2024-03-05 14:07:09"))
            ' Date.MinValue also survives the round trip.
            Assert.Equal(Date.MinValue, Common.FromFixedDateString(Common.ToFixedDateString(Date.MinValue)))
            ' An empty string and any other layout, such as day.month.year, are rejected with a
            ' FormatException or a subtype.
            Assert.ThrowsAny(Of FormatException)(Sub() Common.FromFixedDateString(""))
            Assert.ThrowsAny(Of FormatException)(Sub() Common.FromFixedDateString("05.03.2024 14:07"))

            ' A stored date that does not parse gives the fallback, which is written back.
            Common.DB.SetOption("T1DateProbe", "soon")
            Assert.Equal(d, Common.DB.GetOptionDate("T1DateProbe", d))
            ' The fallback is written back in the fixed layout, not in the Thai culture's form.
            Assert.Equal("2024-03-05 14:07:09", Common.DB.GetOption("T1DateProbe", ""))
        Finally
            ' The thread culture is put back even if an assertion fails, so later tests on this
            ' thread run in their usual culture.
            Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact> Public Sub QuotingDoublesApostrophesSoTextSitsInASqlLiteral()
        TestDb.Folder()
        ' Nothing becomes an empty string rather than failing.
        Assert.Equal("", Common.DblApostrophe(Nothing))
        Assert.Equal("O''Brien''s", Common.DblApostrophe("O'Brien's"))
        ' rdb$database is Firebird's one-row system table. The doubled apostrophe inside the
        ' literal comes back from the database as a single one.
        Assert.Equal("it's", Common.DB.ExecuteScalar(Of String)("select '" & Common.DblApostrophe("it's") & "' from rdb$database", ""))
    End Sub

    <Fact> Public Sub TrimCharsStripsOnlyBothEnds()
        ' Every character named in the first argument is stripped repeatedly from both ends only:
        ' "((a(b)c))" keeps its inner parentheses, and "()" leaves nothing.
        Assert.Equal("ab", Common.TrimChars("()", "(ab)"))
        Assert.Equal("a(b)c", Common.TrimChars("()", "((a(b)c))"))
        Assert.Equal("", Common.TrimChars("()", "()"))
    End Sub

    <Fact> Public Sub DayBrowserZoomDrivesThePictureBox()
        TestDb.Folder()
        Using browser As New frmBrowser2(Nothing)
            browser.Show()
            Dim box As Controls.PictureBoxEx = browser.pbScreenshot
            box.Image = New Bitmap(100, 50)
            ' 250% sets a factor of 2.5, and the panel's scroll area becomes the image size times
            ' that factor: 100×50 grows to 250×125.
            browser.cboZoom.SelectedItem = "250%"
            Assert.Equal(2.5, box.ZoomFactor)
            Assert.Equal(New Size(250, 125), browser.pnlContainer.AutoScrollMinSize)

            browser.cboZoom.SelectedItem = "(To Fit)"
            Assert.True(box.ZoomToFit)
            ' Fitting to the window needs no scrolling, so the scroll area is cleared.
            Assert.Equal(Size.Empty, browser.pnlContainer.AutoScrollMinSize)

            ' A factor below zero becomes ZeroValue, leaves "to fit" and is reported through ZoomChanged.
            box.ZoomFactor = -1
            Assert.False(box.ZoomToFit)
            Assert.Equal(0.0, box.ZoomFactor)
            ' The zoom combo shows the new factor, and the info label appears to warn of the 0%
            ' level.
            Assert.Equal("0%", browser.cboZoom.Text)
            Assert.True(browser.lblInfo.Visible)
            Assert.Equal("Zoom level is 0%", browser.lblInfo.Text)

            browser.cboZoom.SelectedItem = "100%"
            ' Picking an ordinary level hides the warning again.
            Assert.False(browser.lblInfo.Visible)
        End Using
    End Sub

    <Fact> Public Sub WholeNumberBoxReadsBlankAsDefaultAndRaisesToMinimum()
        TestDb.Folder()
        ' These three settings are saved first, because the OK button writes the popup settings
        ' and the Finally block puts them back.
        Dim every As Integer = Common.MySettings.AutoPopupEveryXSeconds
        Dim fromMinute As Integer = Common.MySettings.AutoPopupTimeFrom
        Dim toMinute As Integer = Common.MySettings.AutoPopupTimeTo
        Try
            Using frm As New frmAutoPopupConfiguration
                frm.Show()
                ' Each entry is corrected as soon as it is typed. "0" is raised to the interval's
                ' minimum of 1, and text that is not a number is replaced with 2.
                frm.txtTimeInterval.Text = "0"
                Assert.Equal("1", frm.txtTimeInterval.Text)
                frm.txtTimeInterval.Text = "abc"
                Assert.Equal("2", frm.txtTimeInterval.Text)
                frm.txtInactivityInterval.Text = "-5"
                ' The inactivity box has a minimum of 0, so -5 becomes 0.
                Assert.Equal("0", frm.txtInactivityInterval.Text)

                frm.txtTimeInterval.Text = ""
                frm.cboTimeIntervalType.SelectedItem = "minutes"
                frm.btnOk.PerformClick()
            End Using
            ' The blank interval is read as 2 and, with "minutes" selected, saved as 2 × 60
            ' seconds.
            Assert.Equal(2 * 60, Common.MySettings.AutoPopupEveryXSeconds)
        Finally
            Common.MySettings.AutoPopupEveryXSeconds = every
            Common.MySettings.AutoPopupTimeFrom = fromMinute
            Common.MySettings.AutoPopupTimeTo = toMinute
        End Try
    End Sub

    <Fact> Public Sub PluginMenuEventForAMenuWithoutPluginItemsDoesNothing()
        TestDb.Folder()
        ' The Animated Gif Creator adds items to the time bar and activity browser menus only.
        Common.MySettings.LoadPluginFile(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Plugins", "AnimatedGifPlugin.dll"))
        ' This plugin registers no handler for the day browser context menu, so GetMenuHandlers
        ' returns Nothing for it.
        Assert.Null(Common.MySettings.GetMenuHandlers(TimeSnapperPluginAPI.TimeSnapperMenu.DayBrowserContext))
        ' The test passes if this call returns without throwing when no handlers exist.
        Common.MySettings.NotifyPlugins(TimeSnapperPluginAPI.TimeSnapperMenu.DayBrowserContext, TimeSnapperPluginAPI.MenuAction.Popup, Nothing, EventArgs.Empty)
    End Sub

    <Fact> Public Sub LookupFieldWhoseOwnRedirectIsUnsetTakesItsOwnFieldName()
        Dim tfi As New TextFieldInfo
        ' For each field the first name that is not Nothing is kept: field 1 stays CLIENT though
        ' OTHER comes later, and the Nothing entry for field 2 does not block PROJECT.
        tfi.AddRedirectField(1, "CLIENT")
        tfi.AddRedirectField(2, Nothing)
        ' The self entry, as GetTextFieldInfo adds it last.
        tfi.AddRedirectField(2, "PROJECT")
        tfi.AddRedirectField(1, "OTHER")
        Assert.Equal("CLIENT", tfi(1))
        Assert.Equal("PROJECT", tfi(2))
    End Sub

    <Fact> Public Sub CommandLineSwitchesReadAFolderWithSpacesAndServerEitherWay()
        TestDb.Folder()
        ' These are static values that TestDb set at the start of the run, so they are saved here
        ' and restored in the Finally block.
        Dim folder As String = CommandLineSwitches.DbFolder
        Dim server As Boolean = CommandLineSwitches.UseServerVersion
        Try
            ' A value with a space arrives as one argument and is kept whole; an argument that is
            ' not a switch, such as "extra", is ignored.
            CommandLineSwitches.Parse(New String() {"/dbfolder:/tmp/my data", "/server", "extra"})
            Assert.Equal("/tmp/my data", CommandLineSwitches.DbFolder)
            Assert.True(CommandLineSwitches.UseServerVersion)

            ' Switches may start with "-" as well as "/", in any case, and take their value after
            ' "=" as well as ":".
            CommandLineSwitches.Parse(New String() {"-SERVER", "-dbfolder=C:\x y"})
            Assert.True(CommandLineSwitches.UseServerVersion)
            Assert.Equal("C:\x y", CommandLineSwitches.DbFolder)

            ' Without a prefix "server" is not a switch, and each Parse resets what it is not
            ' given. A /dbfolder with no value therefore leaves an empty folder and the server
            ' flag off.
            CommandLineSwitches.Parse(New String() {"server", "/dbfolder"})
            Assert.False(CommandLineSwitches.UseServerVersion)
            Assert.Equal("", CommandLineSwitches.DbFolder)
        Finally
            CommandLineSwitches.DbFolder = folder
            CommandLineSwitches.UseServerVersion = server
        End Try
    End Sub
End Class
