' Implements a small shortcut popup that turns key presses, Enter and double-clicks on list rows
' into application actions carried out through Common.MyMediator. The key handler calls the
' QuickAction overload of TakeAction directly. List rows are first parsed into a single letter or
' digit, which is mapped to the same QuickAction values. The previous foreground window is
' recorded so that a manual snapshot can bring it back before capturing. Mouse handlers let the
' user drag the form, and Activated rewrites row 1 to match the current monitoring state.
Option Compare Text

Namespace TimeSnapper
Partial Friend Class frmShortcut

    Private Enum QuickAction As Integer
        Close = 0
        Monitoring = 1
        BrowseDay = 2
        Reports = 3
        Options = 4
        ManualSnapshot = 5
        NewFlag = 6
        Find = 7
        TimeSnapperMain = 8
    End Enum

    Private Enum flagtype
        unknown = 0
    End Enum

    ''' <summary>
    ''' Window handle saved by the constructor or SaveForegroundWindow, and later restored by
    ''' BringPreviousWindowToFront.
    ''' </summary>
    Private m_prevForegroundWindow As IntPtr

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.Icon = MyResources.TimeSnapperIcon

        ' Runs before the form is shown, so it records the window that was active before this
        ' popup appeared.
        SaveForegroundWindow()
    End Sub

    Public Sub SaveForegroundWindow()
        m_prevForegroundWindow = Win32.User32.GetForegroundWindow()
    End Sub

    ''' <summary>
    ''' Turns a list row into a shortcut letter and calls the enum overload; a row that does not
    ''' match the pattern leaves the letter empty, so nothing happens.
    ''' </summary>
    Private Sub TakeAction(ByVal CurrentItem As Object)

        Dim action_short_cut As String = ""

        If CurrentItem IsNot Nothing Then
            ' Requires a leading space and the first colon at index 3; for "  S: Stop snapping",
            ' trimming leaves "S: Stop snapping", and the first character "S" becomes the
            ' shortcut.
            If (CurrentItem.ToString.IndexOf(" ".ToCharArray) = 0 And CurrentItem.ToString.IndexOf(":".ToCharArray) = 3) Then
                action_short_cut = CurrentItem.ToString.Trim().Substring(0, 1)
            End If
            ' Option Compare Text makes these matches case-insensitive, so a lowercase letter
            ' would select the same action.
            Select Case action_short_cut
                Case "S"
                    TakeAction(QuickAction.Monitoring)
                Case "B"
                    TakeAction(QuickAction.BrowseDay)
                Case "F"
                    TakeAction(QuickAction.Find)
                Case "T"
                    TakeAction(QuickAction.TimeSnapperMain)
                Case "O"
                    TakeAction(QuickAction.Options)
                Case "M"
                    TakeAction(QuickAction.ManualSnapshot)
                Case "R"
                    TakeAction(QuickAction.Reports)
                Case "1"
                    TakeAction(QuickAction.NewFlag, "TASK")
                Case "2"
                    TakeAction(QuickAction.NewFlag, "BREAK")
                Case "3"
                    TakeAction(QuickAction.NewFlag, "NOTE")
                Case "4"
                    TakeAction(QuickAction.NewFlag, "EOD")
            End Select
        End If

    End Sub

    ''' <summary>
    ''' The form is hidden before most mediator calls; the main-window case shows the main form
    ''' first and then hides.
    ''' </summary>
    Private Sub TakeAction(ByVal eAction As QuickAction, Optional ByVal flagtype As String = "")

        Select Case eAction
            Case QuickAction.Close
                Hide()
            Case QuickAction.Monitoring
                ' Highlights the monitoring row and pauses briefly as visible feedback before
                ' hiding.
                SelectItem(1)
                Hide()
                Common.MyMediator.ToggleMonitoring()
            Case QuickAction.BrowseDay
                Hide()
                Common.MyMediator.ShowBrowseDayForm()
            Case QuickAction.Find
                Hide()
                Common.MyMediator.ShowActivityGrid(Today, False, False)
            Case QuickAction.TimeSnapperMain
                Common.MyMediator.ShowMainForm()
                Hide()
            Case QuickAction.Options
                Hide()
                Common.MyMediator.ShowOptionsForm(False)
            Case QuickAction.Reports
                Hide()
                Common.MyMediator.ShowReportsForm()
            Case QuickAction.ManualSnapshot
                ' Hides the popup and restores the earlier window before the snapshot, so the
                ' capture shows that window rather than this form.
                Hide()
                BringPreviousWindowToFront()
                Common.MyMediator.TakeManualSnapshot()
            Case QuickAction.NewFlag
                Hide()
                ShowNewFlagForm(flagtype)
        End Select

    End Sub

    Private Sub ShowNewFlagForm(ByVal flagtype As String)
        Dim flag As New TimeSnapperPluginAPI.Flag

        ' The new flag is stamped with the current time and the type string chosen by the key or
        ' row.
        flag.FlagDate = Now
        flag.FlagType = flagtype
        Common.MyMediator.ShowNewFlagForm(flag, True, False)
    End Sub


    Private Sub frmShortcut_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Keys.Escape
                TakeAction(QuickAction.Close)
            Case Keys.S
                TakeAction(QuickAction.Monitoring)
            Case Keys.B
                TakeAction(QuickAction.BrowseDay)
            Case Keys.F
                TakeAction(QuickAction.Find)
            Case Keys.T
                TakeAction(QuickAction.TimeSnapperMain)
            Case Keys.O
                TakeAction(QuickAction.Options)
            Case Keys.M
                TakeAction(QuickAction.ManualSnapshot)
            Case Keys.R
                TakeAction(QuickAction.Reports)
            ' Digit keys on both the top row and the numeric keypad map to the same flag types.
            Case Keys.D1, Keys.NumPad1
                TakeAction(QuickAction.NewFlag, "TASK")
            Case Keys.D2, Keys.NumPad2
                TakeAction(QuickAction.NewFlag, "BREAK")
            Case Keys.D3, Keys.NumPad3
                TakeAction(QuickAction.NewFlag, "NOTE")
            Case Keys.D4, Keys.NumPad4
                TakeAction(QuickAction.NewFlag, "EOD")
            Case Keys.Enter
                ' Enter acts on the highlighted row through the string-parsing overload.
                TakeAction(lbShortcuts.SelectedItem)
            Case Else
                ' Unmapped keys are marked unhandled and leave without any action.
                e.Handled = False
                Exit Sub
        End Select

    End Sub

    Private Sub BringPreviousWindowToFront()
        ' A failure is only logged; the snapshot still goes ahead.
        If Not Win32.User32.SetForegroundWindow(m_prevForegroundWindow) Then
            Log.WriteLine("Unable to bring window to foreground", False)
        End If

        ' Pumps messages around a short sleep so the hide and the window switch are repainted
        ' before the capture.
        Application.DoEvents()
        Threading.Thread.Sleep(100)
        Application.DoEvents()
    End Sub

    Private Sub SelectItem(ByVal idx As Integer)
        lbShortcuts.SelectedIndex = idx
        ' Refresh paints the selection at once, since the following Sleep blocks the UI thread.
        lbShortcuts.Refresh()
        Threading.Thread.Sleep(200)
    End Sub

    Private m_captured As Boolean
    ''' <summary>
    ''' Cursor position inside the pressed control at mouse-down, kept so the grab point stays under
    ''' the cursor while dragging.
    ''' </summary>
    Private m_offset As Point

    Private Sub frmShortcut_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblHeading.MouseDown, Me.MouseDown
        ' Capturing the mouse keeps move events arriving even when the cursor leaves the form.
        Capture = True
        m_offset = New Point(e.X, e.Y)
    End Sub

    Private Sub frmShortcut_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblHeading.MouseMove, Me.MouseMove
        If Capture Then
            ' With an offset of (10,5) and the cursor at (15,8), the client point (5,3) is
            ' converted to screen coordinates and becomes the new Location.
            Location = PointToScreen(New Point(e.X - m_offset.X, e.Y - m_offset.Y))
        End If
    End Sub

    Private Sub frmShortcut_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblHeading.MouseUp, Me.MouseUp
        Capture = False
    End Sub

    Private Sub lbShortcuts_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbShortcuts.DoubleClick
        TakeAction(lbShortcuts.SelectedItem)
    End Sub

    Private Sub picClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picClose.Click
        ' Closes the popup without taking any action.
        Hide()

    End Sub

    Private Sub frmShortcut_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If Common.MyMediator.IsMonitoring Then
            ' Row 1 is the same row that SelectItem(1) highlights; keeping the "  S:" layout lets
            ' the row parser still read it as "S".
            lbShortcuts.Items(1) = "  S: Stop snapping"
        Else
            lbShortcuts.Items(1) = "  S: Start snapping"
        End If
    End Sub
End Class
End Namespace
