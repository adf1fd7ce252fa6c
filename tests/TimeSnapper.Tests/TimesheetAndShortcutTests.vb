Imports System.Windows.Forms
Imports TimeSnapper
Imports TimeSnapper.Win32
Imports TimeSnapperPluginAPI

Public Class TimesheetAndShortcutTests
    <Fact> Public Sub TimesheetBuildsSlotsFromNonNoteFlagsAndPluginOpensIt()
        Dim main As frmMain = TestShots.NewMain()
        Dim day As Date = Today.AddDays(-1501)
        Dim flags As New FlagServices
        ' TASK 9:00, NOTE 9:30, BREAK 10:20, EOD 11:00 on one day.
        For Each f As String() In {({"TASK", "9:00", "design"}), ({"NOTE", "9:30", "call"}), ({"BREAK", "10:20", "lunch"}), ({"EOD", "11:00", ""})}
            flags.SaveFlag(New Flag With {.FlagType = f(0), .FlagDate = day.Add(TimeSpan.Parse(f(1))), .Comment = f(2)})
        Next
        Dim sheet As DataTable = New TimeSheet().GenerateTimeSheet(day)
        ' Each slot runs to the next flag that is not a NOTE, and the EOD only ends the day. TASK
        ' runs from 9:00 to 10:20, 80 minutes or 1.33 h. BREAK runs from 10:20 to 11:00, 40
        ' minutes or 0.67 h. The hours are rounded to two places.
        Assert.Equal({"TASK", "BREAK"}, sheet.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("FlagType"))))
        Assert.Equal({1.33, 0.67}, sheet.Rows.Cast(Of DataRow).Select(Function(r) CDbl(r("Hours"))))
        Assert.Equal({"design", "lunch"}, sheet.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Comment"))))
        ' The day before has no flags, so its sheet has no rows.
        Assert.Equal(0, New TimeSheet().GenerateTimeSheet(day.AddDays(-1)).Rows.Count)

        ' The idle span from an end of day to the next flag is no slot.
        Dim later As Date = day.AddDays(-2)
        For Each f As String() In {({"TASK", "9:00"}), ({"EOD", "12:00"}), ({"TASK", "13:00"}), ({"EOD", "14:00"})}
            flags.SaveFlag(New Flag With {.FlagType = f(0), .FlagDate = later.Add(TimeSpan.Parse(f(1)))})
        Next
        Dim split As DataTable = New TimeSheet().GenerateTimeSheet(later)
        Assert.Equal({"TASK", "TASK"}, split.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("FlagType"))))
        ' 9:00 to 12:00 gives 3 h and 13:00 to 14:00 gives 1 h; the hour from 12:00 to 13:00 after
        ' the first EOD is not counted.
        Assert.Equal({3.0, 1.0}, split.Rows.Cast(Of DataRow).Select(Function(r) CDbl(r("Hours"))))

        Dim services As IServices = New PluginServices
        ' The plugin interface opens the timesheet window. Setting its date picker to the day
        ' fills the grid with that day's two slots.
        services.WindowsServices.ShowForm(eForm.Timesheet)
        Dim frm As frmTimeSheet = TestShots.OpenForm(Of frmTimeSheet)()
        Try
            frm.DateTimePicker1.Value = day
            Assert.Equal(2, DirectCast(frm.grdTimeSheet.DataSource, DataTable).Rows.Count)
        Finally
            frm.Close()
            main.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Raises a form event as the window system would: there is no keyboard nor window manager
    ''' under Xvfb.
    ''' </summary>
    Private Shared Sub Raise(frm As Form, onEvent As String, e As EventArgs)
        ' The On… method is looked up by name among Form's non-public instance methods, inherited
        ' protected ones included. Invoking this virtual method runs the form's own override, the
        ' way a real key press or activation would.
        GetType(Form).GetMethod(onEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, {e})
    End Sub

    Private Shared Function Shortcut() As frmShortcut
        Return TestShots.OpenForm(Of frmShortcut)()
    End Function

    <Fact> Public Sub HotkeyMessageOpensTheShortcutPanelWhoseSKeyTogglesMonitoring()
        Dim main As frmMain = TestShots.NewMain()
        ' &H312 is WM_HOTKEY with hotkey id 1; PreFilterMessage returns True to mark it as handled
        ' and shows the panel.
        Dim hotkey As Message = Message.Create(IntPtr.Zero, &H312, New IntPtr(1), IntPtr.Zero)
        Try
            Assert.True(main.PreFilterMessage(hotkey))
            Assert.True(Shortcut().Visible)
            ' S starts monitoring and hides the panel.
            Raise(Shortcut(), "OnKeyDown", New KeyEventArgs(Keys.S))
            Assert.True(main.IsMonitoring)
            Assert.False(Shortcut().Visible)

            main.PreFilterMessage(hotkey)
            Assert.True(Shortcut().Visible)
            ' Activation rebuilds the list, and with monitoring on, its second item now offers to
            ' stop.
            Raise(Shortcut(), "OnActivated", EventArgs.Empty)
            Assert.Equal("  S: Stop snapping", Shortcut().lbShortcuts.Items(1))
            Raise(Shortcut(), "OnKeyDown", New KeyEventArgs(Keys.S))
            Assert.False(main.IsMonitoring)
        Finally
            ' Monitoring and the panel are ended even on failure, so later tests start with
            ' neither.
            If main.IsMonitoring Then main.StopMonitoring()
            Shortcut()?.Dispose()
            main.Dispose()
        End Try
    End Sub

    <Fact> Public Sub ChangingTheShortcutKeyUnregistersTheOldKeyAndRegistersTheNew()
        TestDb.Folder()
        Const probe As Integer = 99
        Common.MySettings.ShortcutFormGlobalShortcut = Keys.S
        Try
            Common.MySettings.ShortcutFormGlobalShortcut = Keys.K
            ' While the program holds Win+K, this probe registration of the same combination
            ' fails. Win+S has been released and can be taken, and the probe gives it back at once
            ' so the Finally block can register it again.
            Assert.False(User32.RegisterHotkey(IntPtr.Zero, probe, User32.MOD_WIN, Keys.K))
            Assert.True(User32.RegisterHotkey(IntPtr.Zero, probe, User32.MOD_WIN, Keys.S))
            User32.UnregisterHotkey(IntPtr.Zero, probe)
        Finally
            Common.MySettings.ShortcutFormGlobalShortcut = Keys.S
        End Try
    End Sub
End Class
