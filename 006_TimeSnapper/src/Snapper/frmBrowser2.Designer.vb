Namespace Snapper
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBrowser2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnPlay As System.Windows.Forms.Button
    Friend WithEvents btnDayBack As System.Windows.Forms.Button
    Friend WithEvents btnDayFront As System.Windows.Forms.Button
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents timer As System.Windows.Forms.Timer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents txtInterval As System.Windows.Forms.DomainUpDown
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents miViewStretched As System.Windows.Forms.MenuItem
    Friend WithEvents miViewOriginalSizeCentered As System.Windows.Forms.MenuItem
    Friend WithEvents miViewOriginalSizeTopLeft As System.Windows.Forms.MenuItem
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents miOpenContainingFolder As System.Windows.Forms.MenuItem
    Friend WithEvents lblAd As LinkLabel

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.miOpenContainingFolder = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.miViewOriginalSizeCentered = New System.Windows.Forms.MenuItem
        Me.miViewOriginalSizeTopLeft = New System.Windows.Forms.MenuItem
        Me.miViewStretched = New System.Windows.Forms.MenuItem
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.txtInterval = New System.Windows.Forms.DomainUpDown
        Me.btnDayBack = New System.Windows.Forms.Button
        Me.btnDayFront = New System.Windows.Forms.Button
        Me.btnPlay = New System.Windows.Forms.Button
        Me.lblInfo = New System.Windows.Forms.Label
        Me.timer = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblAd = New System.Windows.Forms.LinkLabel
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.ContextMenu = Me.ContextMenu1
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(0, 56)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(720, 414)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox1, "Right click for image options")
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2, Me.MenuItem3, Me.MenuItem1})
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 0
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miOpenContainingFolder})
        Me.MenuItem2.Text = "Image"
        '
        'miOpenContainingFolder
        '
        Me.miOpenContainingFolder.Index = 0
        Me.miOpenContainingFolder.Text = "Open containing folder..."
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 1
        Me.MenuItem3.Text = "-"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 2
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miViewOriginalSizeCentered, Me.miViewOriginalSizeTopLeft, Me.miViewStretched})
        Me.MenuItem1.Text = "View"
        '
        'miViewOriginalSizeCentered
        '
        Me.miViewOriginalSizeCentered.Index = 0
        Me.miViewOriginalSizeCentered.RadioCheck = True
        Me.miViewOriginalSizeCentered.Text = "Original size, Centered"
        '
        'miViewOriginalSizeTopLeft
        '
        Me.miViewOriginalSizeTopLeft.Index = 1
        Me.miViewOriginalSizeTopLeft.RadioCheck = True
        Me.miViewOriginalSizeTopLeft.Text = "Original size, Top left corner"
        '
        'miViewStretched
        '
        Me.miViewStretched.Index = 2
        Me.miViewStretched.RadioCheck = True
        Me.miViewStretched.Text = "Stretched"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.DateTimePicker1)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.txtInterval)
        Me.Panel1.Controls.Add(Me.btnDayBack)
        Me.Panel1.Controls.Add(Me.btnDayFront)
        Me.Panel1.Controls.Add(Me.btnPlay)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(720, 56)
        Me.Panel1.TabIndex = 0
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.DateTimePicker1.Location = New System.Drawing.Point(626, 4)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(88, 21)
        Me.DateTimePicker1.TabIndex = 3
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Location = New System.Drawing.Point(120, 4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(504, 48)
        Me.Panel2.TabIndex = 2
        '
        'txtInterval
        '
        Me.txtInterval.Items.Add("1000 ms")
        Me.txtInterval.Items.Add("600 ms")
        Me.txtInterval.Items.Add("500 ms")
        Me.txtInterval.Items.Add("400 ms")
        Me.txtInterval.Items.Add("300 ms")
        Me.txtInterval.Items.Add("200 ms")
        Me.txtInterval.Items.Add("100 ms")
        Me.txtInterval.Items.Add("75 ms")
        Me.txtInterval.Items.Add("50 ms")
        Me.txtInterval.Items.Add("40 ms")
        Me.txtInterval.Items.Add("30 ms")
        Me.txtInterval.Items.Add("20 ms")
        Me.txtInterval.Items.Add("10 ms")
        Me.txtInterval.Items.Add("5 ms")
        Me.txtInterval.Items.Add("1 ms")
        Me.txtInterval.Location = New System.Drawing.Point(60, 15)
        Me.txtInterval.Name = "txtInterval"
        Me.txtInterval.Size = New System.Drawing.Size(60, 21)
        Me.txtInterval.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.txtInterval, "Controls the speed")
        '
        'btnDayBack
        '
        Me.btnDayBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDayBack.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDayBack.Location = New System.Drawing.Point(626, 29)
        Me.btnDayBack.Name = "btnDayBack"
        Me.btnDayBack.Size = New System.Drawing.Size(32, 23)
        Me.btnDayBack.TabIndex = 4
        Me.btnDayBack.Text = "<<"
        Me.ToolTip1.SetToolTip(Me.btnDayBack, "Back One Day (Shortcut: P)")
        '
        'btnDayFront
        '
        Me.btnDayFront.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDayFront.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDayFront.Location = New System.Drawing.Point(682, 29)
        Me.btnDayFront.Name = "btnDayFront"
        Me.btnDayFront.Size = New System.Drawing.Size(32, 23)
        Me.btnDayFront.TabIndex = 5
        Me.btnDayFront.Text = ">>"
        Me.ToolTip1.SetToolTip(Me.btnDayFront, "Forward One Day (Shortcut: N)")
        '
        'btnPlay
        '
        Me.btnPlay.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPlay.Location = New System.Drawing.Point(8, 13)
        Me.btnPlay.Name = "btnPlay"
        Me.btnPlay.Size = New System.Drawing.Size(48, 23)
        Me.btnPlay.TabIndex = 0
        Me.btnPlay.Text = "Play"
        Me.ToolTip1.SetToolTip(Me.btnPlay, "Loop through the generated pictures (Shortcut: F5)")
        '
        'lblInfo
        '
        Me.lblInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblInfo.Location = New System.Drawing.Point(0, 56)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(720, 414)
        Me.lblInfo.TabIndex = 1
        Me.lblInfo.Text = "No snapshots generated for current day"
        Me.lblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblInfo.Visible = False
        '
        'timer
        '
        Me.timer.Interval = 300
        '
        'lblAd
        '
        Me.lblAd.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblAd.AutoSize = True
        Me.lblAd.Location = New System.Drawing.Point(289, 58)
        Me.lblAd.Name = "lblAd"
        Me.lblAd.Size = New System.Drawing.Size(143, 17)
        Me.lblAd.TabIndex = 0
        Me.lblAd.TabStop = True
        Me.lblAd.Text = "Check out TimeSnapper Pro"
        '
        'frmBrowser2
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(720, 470)
        Me.Controls.Add(Me.lblAd)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.Name = "frmBrowser2"
        Me.ShowInTaskbar = False
        Me.Text = "TimeSnapper: Browse day"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
