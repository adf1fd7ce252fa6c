Imports System.Drawing
Imports System.Windows.Forms
Imports TimeSnapper
Imports TimeSnapperPluginAPI

''' <summary>
''' A plugin the flag tests load through Settings.LoadPluginFile; it cancels only when told to.
''' </summary>
Public Class FlagTestPlugin
    Implements ITimeSnapperPlugin

    ''' <summary>
    ''' The switches and counter are shared because the plugin loader makes its own instance, which
    ''' the tests cannot reach.
    ''' </summary>
    Public Shared CancelFlagSaving As Boolean
    Public Shared CancelAutoPopup As Boolean
    ''' <summary>
    ''' Counts every AutoPoppingUpCancel event, cancelled or not, so a test can see that a timer
    ''' tick reached the plugin.
    ''' </summary>
    Public Shared AutoPopupsSeen As Integer

    Public Shared Sub Register()
        ' The test assembly is loaded as a plugin file only when no FlagTestPlugin is registered
        ' yet, so repeated calls do not add a second copy.
        If Common.MySettings.Plugins Is Nothing OrElse Not Common.MySettings.Plugins.OfType(Of FlagTestPlugin).Any Then
            Common.MySettings.LoadPluginFile(GetType(FlagTestPlugin).Assembly.Location)
        End If
        Assert.Contains(Common.MySettings.Plugins, Function(p) TypeOf p Is FlagTestPlugin)
    End Sub

    Public Function HandleEvent(evt As TimeSnapperEvent, services As IServices, args As EventArgs) As Object Implements ITimeSnapperPlugin.HandleEvent
        ' Cancel is written on every event from the current switch, so each test must set its
        ' switch back after use.
        If evt = TimeSnapperEvent.FlagSavingCancel Then DirectCast(args, FlagSavingCancelEventArgs).Cancel = CancelFlagSaving
        If evt = TimeSnapperEvent.AutoPoppingUpCancel Then
            AutoPopupsSeen += 1
            DirectCast(args, AutoPoppingUpCancelEventArgs).Cancel = CancelAutoPopup
        End If
        Return Nothing
    End Function

    Public Function SubscribesTo() As TimeSnapperEvent() Implements ITimeSnapperPlugin.SubscribesTo
        ' Only these two events reach HandleEvent.
        Return {TimeSnapperEvent.FlagSavingCancel, TimeSnapperEvent.AutoPoppingUpCancel}
    End Function

    Public ReadOnly Property PluginID As Guid Implements ITimeSnapperPlugin.PluginID
        Get
            Return New Guid("6d0f3c52-6a59-4c1e-9a57-2f1c7e1b0a11")
        End Get
    End Property

    Public ReadOnly Property FriendlyName As String Implements ITimeSnapperPlugin.FriendlyName
        Get
            Return "Flag test plugin"
        End Get
    End Property

    Public ReadOnly Property Description As String Implements ITimeSnapperPlugin.Description
        Get
            Return ""
        End Get
    End Property

    Public ReadOnly Property Configurable As Boolean Implements ITimeSnapperPlugin.Configurable
        Get
            Return False
        End Get
    End Property

    Public Sub Configure() Implements ITimeSnapperPlugin.Configure
    End Sub

    Public Function MenuItems() As TimeSnapperMenuItem() Implements ITimeSnapperPlugin.MenuItems
        Return Nothing
    End Function
End Class

Public Class FlagTests
    ''' <summary>
    ''' ShowNewFlagForm opens the flag window, and the newest open frmFlagInfo is taken as that
    ''' window.
    ''' </summary>
    Private Shared Function NewFlagWindow(flag As Flag) As frmFlagInfo
        Common.MyMediator.ShowNewFlagForm(flag, False)
        Return TestShots.OpenForm(Of frmFlagInfo)()
    End Function

    ''' <summary>
    ''' Settings under which the popup is due now.
    ''' </summary>
    Private Shared Sub PopupDue()
        With Common.MySettings
            ' With "day" the popup may come on any day. The window runs from minute 0 to minute
            ' 1439, covering the whole day. The last popup was 2 minutes ago, more than the
            ' 60-second interval, and with an idle time of -1 inactivity is not required.
            .AutoPopupEnabled = True
            .AutoPopupDaysToPopup = "day"
            .AutoPopupTimeFrom = 0
            .AutoPopupTimeTo = 24 * 60 - 1
            .AutoPopupEveryXSeconds = 60
            .AutoPopupLatestPopupTime = Now.AddMinutes(-2)
            .AutoPopupIdleTimeInSeconds = -1
        End With
    End Sub

    <Fact> Public Sub FlagWindowCreatesEditsAndDeletesAFlagKeepingItsType()
        Dim main As frmMain = TestShots.NewMain()
        Dim day As Date = Today.AddDays(-1301)
        Dim frm As frmFlagInfo = NewFlagWindow(New Flag With {.FlagDate = day.AddHours(9).AddMinutes(15), .FlagType = "TASK"})
        frm.txtComment.Text = "write report"
        frm.btnOk.PerformClick()
        ' The flag is read back by its date with an ID of 0, and it must keep the TASK type passed
        ' to the window.
        Dim flag As Flag = Common.DB.GetFlag(0, day.AddHours(9).AddMinutes(15))
        Assert.Equal({"TASK", "write report"}, {flag.FlagType, flag.Comment})

        frm = NewFlagWindow(flag)
        ' The time moves from 9:15 to 10:30 on the same day.
        frm.cboTime.SetTime(10, 30)
        frm.txtComment.Text = "review"
        frm.btnOk.PerformClick()

        ' A fresh FireBirdDatabase opens the store itself, so the assert sees what was saved
        ' rather than anything held by Common.DB.
        Dim restarted As New FireBirdDatabase
        restarted.OpenDatabase()
        Dim rows As DataTable = restarted.GetFlags(day, day.AddDays(1))
        Assert.Equal(1, rows.Rows.Count)
        ' CObj makes the expected array an Object array, comparable item by item with the row
        ' values. The ID is unchanged, and the edit moved the time and comment but kept the type.
        Assert.Equal({CObj(flag.FlagId), day.AddHours(10).AddMinutes(30), "TASK", "review"}, {rows.Rows(0)("ID"), rows.Rows(0)("FLAGDATE"), rows.Rows(0)("FLAGTYPE"), rows.Rows(0)("COMMENT")})

        frm = NewFlagWindow(Common.DB.GetFlag(flag.FlagId, Nothing))
        ' Delete asks for confirmation in a modal box, which the timer answers with Yes.
        TestShots.WhileModal(Sub() frm.btnDelete.PerformClick(), Sub(box) box.DialogResult = DialogResult.Yes)
        frm.Close()
        Assert.Equal(0, Common.DB.GetFlags(day, day.AddDays(1)).Rows.Count)
        main.Dispose()
    End Sub

    <Fact> Public Sub FlagWindowKeepsTheColourOfAStoredFlag()
        Dim main As frmMain = TestShots.NewMain()
        Dim day As Date = Today.AddDays(-1304)
        Dim picked As New Flag With {.FlagDate = day.AddHours(9), .FlagType = "NOTE", .Comment = "picked green", .Color = Color.LimeGreen}
        Dim plain As New Flag With {.FlagDate = day.AddHours(10), .FlagType = "NOTE", .Comment = "no colour"}
        Common.DB.SetFlag(picked)
        Common.DB.SetFlag(plain)
        Dim frm As frmFlagInfo = NewFlagWindow(Common.DB.GetFlag(picked.FlagId, Nothing))
        ' A stored colour is shown as it is and survives OK, while a flag stored without one shows
        ' DeepSkyBlue in the window.
        Assert.Equal(Color.LimeGreen.ToArgb, frm.lblColor.BackColor.ToArgb)
        frm.btnOk.PerformClick()
        Assert.Equal(Color.LimeGreen.ToArgb, Common.DB.GetFlag(picked.FlagId, Nothing).Color.ToArgb)
        frm = NewFlagWindow(Common.DB.GetFlag(plain.FlagId, Nothing))
        Assert.Equal(Color.DeepSkyBlue.ToArgb, frm.lblColor.BackColor.ToArgb)
        frm.Close()
        Common.DB.DeleteFlag(picked.FlagId)
        Common.DB.DeleteFlag(plain.FlagId)
        main.Dispose()
    End Sub

    <Fact> Public Sub NewFlagOnACapturedShotInAFlaggedMinuteOpensThatFlag()
        Dim main As frmMain = TestShots.NewMain()
        main.TakeSnapshot(True)
        Dim rows As DataTable = Common.DB.GetActivity(Today, Today.AddDays(1))
        Dim taken As Date = CDate(rows.Rows(rows.Rows.Count - 1)("SNAPDATE"))
        ' The capture time is cut down to its minute, so 14:37:52.300 becomes 14:37:00, the start
        ' of the flagged minute.
        Dim minute As Date = taken.Date.AddHours(taken.Hour).AddMinutes(taken.Minute)
        Common.DB.SetFlag(New Flag With {.FlagDate = minute, .FlagType = "TASK", .Comment = "design notes"})
        Common.MySettings.DayBrowserShowScore = False
        Common.MyMediator.ShowBrowseDayForm(taken)
        Dim frm As frmBrowser2 = TestShots.OpenForm(Of frmBrowser2)()
        Dim shown As String = Nothing
        ' New flag on the shot opens the flag already in that minute, whose comment is read from
        ' the modal window before OK closes it.
        TestShots.WhileModal(Sub() frm.miTbNewFlag.PerformClick(),
                             Sub(dlg)
                                 shown = DirectCast(dlg, frmFlagInfo).txtComment.Text
                                 DirectCast(dlg, frmFlagInfo).btnOk.PerformClick()
                             End Sub)
        frm.Close()
        main.Dispose()
        Assert.Equal("design notes", shown)
        ' Pressing OK on the existing flag still leaves exactly one flag in that minute.
        Assert.Equal(1, Common.DB.GetFlags(minute, minute.AddMinutes(1)).Rows.Count)
    End Sub

    <Fact> Public Sub PluginCanCancelSavingAFlag()
        Dim main As frmMain = TestShots.NewMain()
        FlagTestPlugin.Register()
        Dim day As Date = Today.AddDays(-1302)
        FlagTestPlugin.CancelFlagSaving = True
        Try
            Dim frm As frmFlagInfo = NewFlagWindow(New Flag With {.FlagDate = day.AddHours(9), .FlagType = "TASK"})
            ' With the plugin cancelling, OK stores nothing.
            frm.btnOk.PerformClick()
        Finally
            FlagTestPlugin.CancelFlagSaving = False
        End Try
        Assert.Equal(0, Common.DB.GetFlags(day, day.AddDays(1)).Rows.Count)
        ' DB.SetFlag is called directly and does not pass through the plugin, so the flag is
        ' stored.
        Common.DB.SetFlag(New Flag With {.FlagDate = day.AddHours(9), .FlagType = "TASK"})
        Assert.Equal(1, Common.DB.GetFlags(day, day.AddDays(1)).Rows.Count)
        main.Dispose()
    End Sub

    <Fact> Public Sub ShouldPopupNowFollowsDaysTimeRangeIntervalAndIdleSettings()
        TestDb.Folder()
        PopupDue()
        With Common.MySettings
            Try
                Assert.True(.ShouldPopupNow)
                .AutoPopupDaysToPopup = "weekday"
                ' "weekday" is due only from Monday to Friday, so the expectation follows today's
                ' day.
                Assert.Equal(Today.DayOfWeek <> DayOfWeek.Saturday AndAlso Today.DayOfWeek <> DayOfWeek.Sunday, .ShouldPopupNow)
                .AutoPopupDaysToPopup = "day"
                ' Two hours from now as minutes of the day, wrapping past midnight: at 23:30, 1410
                ' + 120 = 1530, and 1530 mod 1440 gives 90, which is 01:30. A window from that
                ' minute to itself leaves now outside.
                Dim elsewhere As Integer = (Now.Hour * 60 + Now.Minute + 120) Mod (24 * 60)
                .AutoPopupTimeFrom = elsewhere
                .AutoPopupTimeTo = elsewhere
                Assert.False(.ShouldPopupNow)
                .AutoPopupTimeFrom = 0
                .AutoPopupTimeTo = 24 * 60 - 1
                ' A popup 30 seconds ago is within the 60-second interval, so none is due. The
                ' next check restores 2 minutes ago and instead requires a full day of inactivity,
                ' which does not hold.
                .AutoPopupLatestPopupTime = Now.AddSeconds(-30)
                Assert.False(.ShouldPopupNow)
                .AutoPopupLatestPopupTime = Now.AddMinutes(-2)
                .AutoPopupIdleTimeInSeconds = 24 * 3600
                Assert.False(.ShouldPopupNow)
                .AutoPopupIdleTimeInSeconds = -1
                .AutoPopupEnabled = False
                Assert.False(.ShouldPopupNow)
            Finally
                .AutoPopupEnabled = False
            End Try
        End With
    End Sub

    <Fact> Public Sub AutoPopupTickOpensTheFlagWindowUnlessAPluginCancels()
        Dim main As frmMain = TestShots.NewMain()
        FlagTestPlugin.Register()
        PopupDue()
        Dim seen As Integer = FlagTestPlugin.AutoPopupsSeen
        FlagTestPlugin.CancelAutoPopup = True
        ' A 20 ms interval makes the timer tick almost at once instead of waiting for its normal
        ' period.
        main.tmrAutoPopup.Interval = 20
        main.tmrAutoPopup.Enabled = True
        Try
            TestShots.Pump(Function() FlagTestPlugin.AutoPopupsSeen > seen)
            ' After the first event, 200 ms more of pumping checks that the ticks in that span
            ' raised no further event and opened no flag window.
            TestShots.Pump(Function() False, 200)
            Assert.Equal(seen + 1, FlagTestPlugin.AutoPopupsSeen)
            Assert.Null(TestShots.OpenForm(Of frmFlagInfo)())

            FlagTestPlugin.CancelAutoPopup = False
            ' Moving the last popup back two minutes makes it due again, now with nothing
            ' cancelling it.
            Common.MySettings.AutoPopupLatestPopupTime = Now.AddMinutes(-2)
            TestShots.Pump(Function() TestShots.OpenForm(Of frmFlagInfo)() IsNot Nothing)
            Dim frm As frmFlagInfo = TestShots.OpenForm(Of frmFlagInfo)()
            Assert.NotNull(frm)
            frm.Close()
        Finally
            main.tmrAutoPopup.Enabled = False
            FlagTestPlugin.CancelAutoPopup = False
            Common.MySettings.AutoPopupEnabled = False
            main.Dispose()
        End Try
    End Sub

    <Fact> Public Sub PopupConfigurationKeepsItsValuesAndABlankIntervalFallsBackToItsDefault()
        TestDb.Folder()
        With Common.MySettings
            .AutoPopupEnabled = True
            .AutoPopupEveryXSeconds = 90 * 60
            .AutoPopupIdleTimeInSeconds = 45
            .AutoPopupDaysToPopup = "weekday"
            .AutoPopupDialogPopupStyle = 1
        End With
        Dim frm As New frmAutoPopupConfiguration
        frm.Show()
        ' 90 * 60 seconds is shown as 90 minutes, 45 seconds stays in seconds, and style 1 is
        ' shown as "minimized and flashing".
        Assert.Equal({"90", "minutes", "45", "seconds", "weekday", "minimized and flashing"},
                     {frm.txtTimeInterval.Text, frm.cboTimeIntervalType.Text, frm.txtInactivityInterval.Text, frm.cboInactivityIntervalType.Text, frm.cboDaysType.Text, frm.cboDialogPopupStyle.Text})
        ' A blank interval is stored as the default of 2 minutes (120 seconds), while the other
        ' values keep what they were.
        frm.txtTimeInterval.Text = ""
        frm.btnOk.PerformClick()
        With Common.MySettings
            Assert.Equal(2 * 60, .AutoPopupEveryXSeconds)
            Assert.Equal(45, .AutoPopupIdleTimeInSeconds)
            Assert.Equal("weekday", .AutoPopupDaysToPopup)
            Assert.Equal(1, .AutoPopupDialogPopupStyle)
            Assert.True(.AutoPopupEnabled)
            ' Popup settings go back to off, style 0 and every day for the tests that follow.
            .AutoPopupEnabled = False
            .AutoPopupDialogPopupStyle = 0
            .AutoPopupDaysToPopup = "day"
        End With
    End Sub

    <Fact> Public Sub LookupConfigurationOpenedFromTheSettingsKeepsTheStoredConnectionString()
        TestDb.Folder()
        Dim stored As String = "Provider=SQLOLEDB;Data Source=tasks;Initial Catalog=Projects"
        Common.MySettings.LookupConnectionString = stored
        Try
            Dim frm As New frmLookupsConfig
            frm.Show()
            ' The window must show the stored connection string and write the same text back on
            ' OK.
            Assert.Equal(stored, frm.txtTaskLookupConnectionString.Text)
            frm.btnOk.PerformClick()
            Assert.Equal(stored, Common.MySettings.LookupConnectionString)
        Finally
            ' Lookup settings are cleared so later tests start without integration.
            Common.MySettings.LookupConnectionString = ""
            Common.MySettings.LookupIntegrationEnabled = False
        End Try
    End Sub

    <Fact> Public Sub FlagLookupReturnsTheTextOfTheFieldAsked()
        TestDb.Folder()
        Dim flag As New Flag With {.FlagDate = Today.AddDays(-1303).AddHours(9), .FlagType = "TASK", .Text1 = "lookup-one", .Text2 = "lookup-two"}
        Common.DB.SetFlag(flag)
        ' Lookup(n, flag) returns a DataSet, and values collects column 0 of its first table as
        ' strings. Field 1 gives Text1 and field 2 gives Text2.
        Dim values As Func(Of Integer, String()) = Function(n) Common.MyLookup().Lookup(n, flag).Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray
        Assert.Contains("lookup-one", values(1))
        Assert.Contains("lookup-two", values(2))
        Assert.DoesNotContain("lookup-one", values(2))
        Common.DB.DeleteFlag(flag.FlagId)
    End Sub
End Class
