' Builds a "Go To" menu whose seven child items open the program's main windows through the shared
' mediator object. It also lets the creator grey out one of those items. The constructor creates
' and labels every item, attaches them to the parent in display order, enables them all, then
' disables the single item matching the passed enum value. Clicks reach the matching routine
' through WithEvents/Handles, without any manual event subscription.
Namespace TimeSnapper
Friend Class GotoMenu

    Friend WithEvents mnuGoTo As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMainForm As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlay As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFind As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReports As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProductivityWizard As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNewFlag As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptions As System.Windows.Forms.MenuItem

    ''' <summary>
    ''' The disabled value picks at most one item to grey out; a value with no matching case, such
    ''' as TimeSheet, leaves every item enabled.
    ''' </summary>
    Public Sub New(ByVal disabled As Settings.enumGotoMenuItems)
        MyBase.New()

        mnuGoTo = New System.Windows.Forms.MenuItem
        mnuMainForm = New System.Windows.Forms.MenuItem
        mnuPlay = New System.Windows.Forms.MenuItem
        mnuFind = New System.Windows.Forms.MenuItem
        mnuReports = New System.Windows.Forms.MenuItem
        mnuProductivityWizard = New System.Windows.Forms.MenuItem
        mnuNewFlag = New System.Windows.Forms.MenuItem
        mnuOptions = New System.Windows.Forms.MenuItem

        '
        'mnuGoTo
        '
        Me.mnuGoTo.Text = "&Go To"
        '
        'mnuMainForm
        '
        Me.mnuMainForm.Enabled = False
        Me.mnuMainForm.Index = 0
        Me.mnuMainForm.Text = "Main Form..."
        '
        'mnuPlay
        '
        Me.mnuPlay.Index = 2
        Me.mnuPlay.Text = "Play/Browse your day"
        '
        'mnuFind
        '
        Me.mnuFind.Index = 3
        Me.mnuFind.Text = "Find..."
        '
        'mnuReports
        '
        Me.mnuReports.Index = 4
        Me.mnuReports.Text = "Reports..."
        '
        'mnuProductivityWizard
        '
        Me.mnuProductivityWizard.Index = 5
        Me.mnuProductivityWizard.Text = "Productivity Wizard..."
        '
        'mnuNewFlag
        '
        Me.mnuNewFlag.Index = 1
        Me.mnuNewFlag.Text = "New Flag..."
        '
        'mnuOptions
        '
        Me.mnuOptions.Index = 6
        Me.mnuOptions.Text = "Options..."

        ' Display order follows this array, so New Flag appears second, right after Main Form,
        ' which agrees with the Index of 1 given to it above.
        Me.mnuGoTo.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuMainForm, _
            Me.mnuNewFlag, _
            Me.mnuPlay, _
            Me.mnuFind, _
            Me.mnuReports, _
            Me.mnuProductivityWizard, _
            Me.mnuOptions})
        Me.mnuGoTo.Text = "&Go To"

        '### Enable all menu items ###
        Me.mnuFind.Enabled = True
        Me.mnuMainForm.Enabled = True
        Me.mnuNewFlag.Enabled = True
        Me.mnuOptions.Enabled = True
        Me.mnuPlay.Enabled = True
        Me.mnuProductivityWizard.Enabled = True
        Me.mnuReports.Enabled = True

        ' Every item, including Main Form, which was created disabled, has just been switched on.
        ' So after this Select at most one item stays disabled.
        Select Case disabled
            Case Settings.enumGotoMenuItems.Find
                Me.mnuFind.Enabled = False
            Case Settings.enumGotoMenuItems.MainForm
                Me.mnuMainForm.Enabled = False
            Case Settings.enumGotoMenuItems.NewFlag
                Me.mnuNewFlag.Enabled = False
            Case Settings.enumGotoMenuItems.Options
                Me.mnuOptions.Enabled = False
            Case Settings.enumGotoMenuItems.Play
                Me.mnuPlay.Enabled = False
            Case Settings.enumGotoMenuItems.ProductivityWizard
                Me.mnuProductivityWizard.Enabled = False
            Case Settings.enumGotoMenuItems.Reports
                Me.mnuReports.Enabled = False
            Case Settings.enumGotoMenuItems.TimeSheet
        End Select

    End Sub

    Private Sub mnuNewFlag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNewFlag.Click
        ' A flag with Id 0, the current time and the default type from settings is handed to the
        ' mediator, which uses it to pre-fill the new-flag form.
        Dim fNew As New TimeSnapperPluginAPI.Flag With { _
         .FlagId = 0, _
         .FlagDate = Now, _
         .FlagType = MySettings.DefaultFlagType}

        MyMediator.ShowNewFlagForm(fNew, True, False)
    End Sub

    Private Sub mnuPlay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPlay.Click
        MyMediator.ShowBrowseDayForm()
    End Sub

    Private Sub mnuFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFind.Click
        ' Today carries a midnight time part, so the activity grid opens on the current date.
        MyMediator.ShowActivityGrid(Today, False, False)
    End Sub

    Private Sub mnuReports_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuReports.Click
        MyMediator.ShowReportsForm()
    End Sub

    Private Sub mnuProductivityWizard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuProductivityWizard.Click
        ' ShowDialog blocks until the wizard closes; a form shown modally is not disposed when it
        ' closes, so the Using block releases it afterwards.
        Using f As New frmScoreCardWizard
            f.ShowDialog()
        End Using
    End Sub

    Private Sub mnuOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOptions.Click
        MyMediator.ShowOptionsForm(False)
    End Sub

    Private Sub mnuMainForm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMainForm.Click
        MyMediator.ShowMainForm()
    End Sub

End Class
End Namespace
