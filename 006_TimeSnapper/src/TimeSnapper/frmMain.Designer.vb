Namespace TimeSnapper
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits TimeSnapper.Controls.BaseForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.mnuMain = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuStartStop = New System.Windows.Forms.MenuItem
        Me.mnuSnapshot = New System.Windows.Forms.MenuItem
        Me.mnuSep1 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuTools = New System.Windows.Forms.MenuItem
        Me.mnuFilters = New System.Windows.Forms.MenuItem
        Me.mnuViewLog = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuCheckForUpdates = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.lblStatus = New System.Windows.Forms.Label
        Me.btnStartStop = New System.Windows.Forms.Button
        Me.btnSnapshot = New System.Windows.Forms.Button
        Me.lblInterval = New System.Windows.Forms.Label
        Me.nudInterval = New System.Windows.Forms.NumericUpDown
        Me.lblSeconds = New System.Windows.Forms.Label
        Me.notifyIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.tmrCapture = New System.Windows.Forms.Timer(Me.components)
        Me.tmrAutoPopup = New System.Windows.Forms.Timer(Me.components)
        Me.tmrCleanup = New System.Windows.Forms.Timer(Me.components)
        CType(Me.nudInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuTools, Me.mnuHelp})
        '
        'mnuFile
        '
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuStartStop, Me.mnuSnapshot, Me.mnuSep1, Me.mnuExit})
        Me.mnuFile.Text = "&File"
        Me.mnuStartStop.Text = "&Start"
        Me.mnuSnapshot.Text = "Take a snapshot &now"
        Me.mnuSep1.Text = "-"
        Me.mnuExit.Text = "E&xit"
        '
        'mnuTools
        '
        Me.mnuTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFilters, Me.mnuViewLog})
        Me.mnuTools.Text = "&Tools"
        Me.mnuFilters.Text = "Capture &Filters..."
        Me.mnuViewLog.Text = "View &log"
        '
        'mnuHelp
        '
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCheckForUpdates, Me.mnuAbout})
        Me.mnuHelp.Text = "&Help"
        Me.mnuCheckForUpdates.Text = "Check for &updates"
        Me.mnuAbout.Text = "&About..."
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(12, 12)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(300, 20)
        '
        'btnStartStop
        '
        Me.btnStartStop.Location = New System.Drawing.Point(12, 40)
        Me.btnStartStop.Name = "btnStartStop"
        Me.btnStartStop.Size = New System.Drawing.Size(140, 28)
        '
        'btnSnapshot
        '
        Me.btnSnapshot.Location = New System.Drawing.Point(160, 40)
        Me.btnSnapshot.Name = "btnSnapshot"
        Me.btnSnapshot.Size = New System.Drawing.Size(140, 28)
        Me.btnSnapshot.Text = "Take snapshot"
        '
        'lblInterval
        '
        Me.lblInterval.Location = New System.Drawing.Point(12, 84)
        Me.lblInterval.Name = "lblInterval"
        Me.lblInterval.Size = New System.Drawing.Size(140, 20)
        Me.lblInterval.Text = "Take a snapshot every"
        '
        'nudInterval
        '
        Me.nudInterval.Location = New System.Drawing.Point(160, 82)
        Me.nudInterval.Maximum = New Decimal(New Integer() {3600, 0, 0, 0})
        Me.nudInterval.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudInterval.Name = "nudInterval"
        Me.nudInterval.Size = New System.Drawing.Size(70, 23)
        Me.nudInterval.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'lblSeconds
        '
        Me.lblSeconds.Location = New System.Drawing.Point(236, 84)
        Me.lblSeconds.Name = "lblSeconds"
        Me.lblSeconds.Size = New System.Drawing.Size(70, 20)
        Me.lblSeconds.Text = "seconds"
        '
        'notifyIcon
        '
        Me.notifyIcon.Text = "TimeSnapper"
        Me.notifyIcon.Visible = True
        '
        'tmrAutoPopup
        '
        Me.tmrAutoPopup.Interval = 10000
        '
        'tmrCleanup
        '
        Me.tmrCleanup.Interval = 3600000
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(324, 120)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.btnStartStop)
        Me.Controls.Add(Me.btnSnapshot)
        Me.Controls.Add(Me.lblInterval)
        Me.Controls.Add(Me.nudInterval)
        Me.Controls.Add(Me.lblSeconds)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Menu = Me.mnuMain
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TimeSnapper"
        CType(Me.nudInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuStartStop As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSnapshot As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilters As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewLog As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCheckForUpdates As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents btnStartStop As System.Windows.Forms.Button
    Friend WithEvents btnSnapshot As System.Windows.Forms.Button
    Friend WithEvents lblInterval As System.Windows.Forms.Label
    Friend WithEvents nudInterval As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblSeconds As System.Windows.Forms.Label
    Friend WithEvents notifyIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents tmrCapture As System.Windows.Forms.Timer
    Friend WithEvents tmrAutoPopup As System.Windows.Forms.Timer
    Friend WithEvents tmrCleanup As System.Windows.Forms.Timer
End Class
End Namespace
