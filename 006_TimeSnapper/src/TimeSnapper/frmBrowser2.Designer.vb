Namespace TimeSnapper
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBrowser2
    Inherits TimeSnapper.Controls.BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBrowser2))
        Me.pnlPlayControl = New System.Windows.Forms.Panel
        Me.btnPlay = New System.Windows.Forms.Button
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.pnlTimeBarContainer = New System.Windows.Forms.Panel
        Me.btnDayBack = New System.Windows.Forms.Button
        Me.btnDayForward = New System.Windows.Forms.Button
        Me.lblInfo = New System.Windows.Forms.Label
        Me.timer = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblEncryptedHint = New System.Windows.Forms.Label
        Me.mnuTimeBar = New System.Windows.Forms.ContextMenu
        Me.miTbNewFlag = New System.Windows.Forms.MenuItem
        Me.miSelectAll = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.miZoomIn = New System.Windows.Forms.MenuItem
        Me.miZoomOut = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.miPinImages = New System.Windows.Forms.MenuItem
        Me.miUnpintImages = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.miTbDeleteSelectedImages = New System.Windows.Forms.MenuItem
        Me.pnlProductivityScore = New TimeSnapper.Controls.BlendPanel
        Me.btnToggleProd = New System.Windows.Forms.Button
        Me.picCloseProductivity = New TimeSnapper.Controls.HoverButton
        Me.picSpinner = New System.Windows.Forms.PictureBox
        Me.lblConfigureScorecard = New System.Windows.Forms.LinkLabel
        Me.lblScore = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.pnlSelectionInfo = New TimeSnapper.Controls.BlendPanel
        Me.picCloseSelection = New TimeSnapper.Controls.HoverButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblActivityCount = New System.Windows.Forms.Label
        Me.lblTimeSpan = New System.Windows.Forms.Label
        Me.lblActive = New System.Windows.Forms.Label
        Me.lblIdle = New System.Windows.Forms.Label
        Me.lblSelectionInfo = New System.Windows.Forms.Label
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel
        Me.cboPlaySpeed = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.cboQuickFilter = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel
        Me.cboZoom = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.miImage = New System.Windows.Forms.ToolStripDropDownButton
        Me.mnuImageActions = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miCopyImageToClipboard = New System.Windows.Forms.ToolStripMenuItem
        Me.miCopyImagePathToClipboard = New System.Windows.Forms.ToolStripMenuItem
        Me.miOpenParentFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.miEditImageInDefaultEditor = New System.Windows.Forms.ToolStripMenuItem
        Me.miOCR = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.miExcludeFromCapture = New System.Windows.Forms.ToolStripMenuItem
        Me.miDeleteSelectedImages = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.miImageProperties = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuView = New System.Windows.Forms.ToolStripDropDownButton
        Me.miViewProductivityScore = New System.Windows.Forms.ToolStripMenuItem
        Me.miPin = New System.Windows.Forms.ToolStripButton
        Me.pnlContainer = New System.Windows.Forms.Panel
        Me.miExample = New System.Windows.Forms.ToolStripMenuItem
        Me.miNewFlag = New System.Windows.Forms.ToolStripButton
        Me.pnlPlayControl.SuspendLayout()
        Me.pnlProductivityScore.SuspendLayout()
        CType(Me.picCloseProductivity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSpinner, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSelectionInfo.SuspendLayout()
        CType(Me.picCloseSelection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.mnuImageActions.SuspendLayout()
        Me.pnlContainer.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlPlayControl
        '
        Me.pnlPlayControl.Controls.Add(Me.btnPlay)
        Me.pnlPlayControl.Controls.Add(Me.DateTimePicker1)
        Me.pnlPlayControl.Controls.Add(Me.pnlTimeBarContainer)
        Me.pnlPlayControl.Controls.Add(Me.btnDayBack)
        Me.pnlPlayControl.Controls.Add(Me.btnDayForward)
        Me.pnlPlayControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlPlayControl.Location = New System.Drawing.Point(0, 0)
        Me.pnlPlayControl.Name = "pnlPlayControl"
        Me.pnlPlayControl.Size = New System.Drawing.Size(824, 73)
        Me.pnlPlayControl.TabIndex = 0
        '
        'btnPlay
        '
        Me.btnPlay.BackColor = System.Drawing.Color.Transparent
        Me.btnPlay.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnPlay.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPlay.Location = New System.Drawing.Point(10, 15)
        Me.btnPlay.Name = "btnPlay"
        Me.btnPlay.Size = New System.Drawing.Size(81, 43)
        Me.btnPlay.TabIndex = 0
        Me.btnPlay.Text = "Play"
        Me.btnPlay.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPlay.UseVisualStyleBackColor = False
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker1.Location = New System.Drawing.Point(710, 5)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(105, 23)
        Me.DateTimePicker1.TabIndex = 3
        '
        'pnlTimeBarContainer
        '
        Me.pnlTimeBarContainer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlTimeBarContainer.BackColor = System.Drawing.SystemColors.Control
        Me.pnlTimeBarContainer.Location = New System.Drawing.Point(98, 5)
        Me.pnlTimeBarContainer.Name = "pnlTimeBarContainer"
        Me.pnlTimeBarContainer.Size = New System.Drawing.Size(607, 68)
        Me.pnlTimeBarContainer.TabIndex = 2
        '
        'btnDayBack
        '
        Me.btnDayBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDayBack.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDayBack.Image = My.Resources.Resources.GoToPrevious
        Me.btnDayBack.Location = New System.Drawing.Point(710, 35)
        Me.btnDayBack.Name = "btnDayBack"
        Me.btnDayBack.Size = New System.Drawing.Size(49, 27)
        Me.btnDayBack.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.btnDayBack, "Back One Day (Ctrl+Minus)")
        '
        'btnDayForward
        '
        Me.btnDayForward.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDayForward.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDayForward.Image = My.Resources.Resources.GoToNextHS
        Me.btnDayForward.Location = New System.Drawing.Point(767, 35)
        Me.btnDayForward.Name = "btnDayForward"
        Me.btnDayForward.Size = New System.Drawing.Size(48, 27)
        Me.btnDayForward.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.btnDayForward, "Forward One Day (Ctrl+Plus)")
        '
        'lblInfo
        '
        Me.lblInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblInfo.Location = New System.Drawing.Point(0, 0)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(824, 445)
        Me.lblInfo.TabIndex = 2
        Me.lblInfo.Text = "No snapshots generated for current day"
        Me.lblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblInfo.Visible = False
        '
        'timer
        '
        Me.timer.Interval = 300
        '
        'lblEncryptedHint
        '
        Me.lblEncryptedHint.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblEncryptedHint.BackColor = System.Drawing.Color.Transparent
        Me.lblEncryptedHint.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblEncryptedHint.Location = New System.Drawing.Point(292, 8)
        Me.lblEncryptedHint.Name = "lblEncryptedHint"
        Me.lblEncryptedHint.Size = New System.Drawing.Size(243, 46)
        Me.lblEncryptedHint.TabIndex = 5
        Me.lblEncryptedHint.Text = "Encrypted screenshot Click to enter password"
        Me.lblEncryptedHint.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'mnuTimeBar
        '
        Me.mnuTimeBar.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miTbNewFlag, Me.miSelectAll, Me.MenuItem7, Me.miZoomIn, Me.miZoomOut, Me.MenuItem8, Me.miPinImages, Me.miUnpintImages, Me.MenuItem3, Me.miTbDeleteSelectedImages})
        '
        'miTbNewFlag
        '
        Me.miTbNewFlag.Index = 0
        Me.miTbNewFlag.Text = "New Flag..."
        '
        'miSelectAll
        '
        Me.miSelectAll.Index = 1
        Me.miSelectAll.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        Me.miSelectAll.Text = "Select All"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 2
        Me.MenuItem7.Text = "-"
        '
        'miZoomIn
        '
        Me.miZoomIn.Index = 3
        Me.miZoomIn.Text = "Zoom In"
        '
        'miZoomOut
        '
        Me.miZoomOut.Index = 4
        Me.miZoomOut.Text = "Zoom Out"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 5
        Me.MenuItem8.Text = "-"
        '
        'miPinImages
        '
        Me.miPinImages.Index = 6
        Me.miPinImages.Text = "Pin Selected Image(s)"
        '
        'miUnpintImages
        '
        Me.miUnpintImages.Index = 7
        Me.miUnpintImages.Text = "Unpin Selected Image(s)"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 8
        Me.MenuItem3.Text = "-"
        '
        'miTbDeleteSelectedImages
        '
        Me.miTbDeleteSelectedImages.Index = 9
        Me.miTbDeleteSelectedImages.Shortcut = System.Windows.Forms.Shortcut.CtrlDel
        Me.miTbDeleteSelectedImages.Text = "Delete Selected Image(s)"
        '
        'pnlProductivityScore
        '
        Me.pnlProductivityScore.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlProductivityScore.Controls.Add(Me.btnToggleProd)
        Me.pnlProductivityScore.Controls.Add(Me.picCloseProductivity)
        Me.pnlProductivityScore.Controls.Add(Me.picSpinner)
        Me.pnlProductivityScore.Controls.Add(Me.lblConfigureScorecard)
        Me.pnlProductivityScore.Controls.Add(Me.lblScore)
        Me.pnlProductivityScore.Controls.Add(Me.Label5)
        Me.pnlProductivityScore.Location = New System.Drawing.Point(14, 8)
        Me.pnlProductivityScore.Name = "pnlProductivityScore"
        Me.pnlProductivityScore.SecondColor = System.Drawing.SystemColors.ControlLightLight
        Me.pnlProductivityScore.Size = New System.Drawing.Size(183, 135)
        Me.pnlProductivityScore.TabIndex = 4
        '
        'btnToggleProd
        '
        Me.btnToggleProd.AutoEllipsis = True
        Me.btnToggleProd.BackColor = System.Drawing.Color.LightCoral
        Me.btnToggleProd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnToggleProd.Location = New System.Drawing.Point(4, 98)
        Me.btnToggleProd.Name = "btnToggleProd"
        Me.btnToggleProd.Size = New System.Drawing.Size(172, 29)
        Me.btnToggleProd.TabIndex = 5
        Me.btnToggleProd.Text = "[Prog Name]"
        Me.btnToggleProd.UseVisualStyleBackColor = False
        Me.btnToggleProd.Visible = False
        '
        'picCloseProductivity
        '
        Me.picCloseProductivity.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picCloseProductivity.Image = CType(resources.GetObject("picCloseProductivity.Image"), System.Drawing.Image)
        Me.picCloseProductivity.Location = New System.Drawing.Point(160, 1)
        Me.picCloseProductivity.Name = "picCloseProductivity"
        Me.picCloseProductivity.OffImage = CType(resources.GetObject("picCloseProductivity.OffImage"), System.Drawing.Image)
        Me.picCloseProductivity.OnImage = CType(resources.GetObject("picCloseProductivity.OnImage"), System.Drawing.Image)
        Me.picCloseProductivity.Size = New System.Drawing.Size(19, 18)
        Me.picCloseProductivity.TabIndex = 14
        Me.picCloseProductivity.TabStop = False
        '
        'picSpinner
        '
        Me.picSpinner.BackColor = System.Drawing.Color.Transparent
        Me.picSpinner.Image = CType(resources.GetObject("picSpinner.Image"), System.Drawing.Image)
        Me.picSpinner.Location = New System.Drawing.Point(76, 40)
        Me.picSpinner.Name = "picSpinner"
        Me.picSpinner.Size = New System.Drawing.Size(20, 19)
        Me.picSpinner.TabIndex = 13
        Me.picSpinner.TabStop = False
        Me.picSpinner.Visible = False
        '
        'lblConfigureScorecard
        '
        Me.lblConfigureScorecard.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblConfigureScorecard.BackColor = System.Drawing.Color.Transparent
        Me.lblConfigureScorecard.Location = New System.Drawing.Point(10, 75)
        Me.lblConfigureScorecard.Name = "lblConfigureScorecard"
        Me.lblConfigureScorecard.Size = New System.Drawing.Size(163, 20)
        Me.lblConfigureScorecard.TabIndex = 11
        Me.lblConfigureScorecard.TabStop = True
        Me.lblConfigureScorecard.Text = "Configure..."
        Me.lblConfigureScorecard.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblScore
        '
        Me.lblScore.BackColor = System.Drawing.Color.Transparent
        Me.lblScore.Location = New System.Drawing.Point(10, 29)
        Me.lblScore.Name = "lblScore"
        Me.lblScore.Size = New System.Drawing.Size(163, 42)
        Me.lblScore.TabIndex = 4
        Me.lblScore.Text = "78%"
        Me.lblScore.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblScore.Visible = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(10, 5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(163, 19)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Productivity Score"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlSelectionInfo
        '
        Me.pnlSelectionInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSelectionInfo.Controls.Add(Me.picCloseSelection)
        Me.pnlSelectionInfo.Controls.Add(Me.Label1)
        Me.pnlSelectionInfo.Controls.Add(Me.Label2)
        Me.pnlSelectionInfo.Controls.Add(Me.Label3)
        Me.pnlSelectionInfo.Controls.Add(Me.Label4)
        Me.pnlSelectionInfo.Controls.Add(Me.lblActivityCount)
        Me.pnlSelectionInfo.Controls.Add(Me.lblTimeSpan)
        Me.pnlSelectionInfo.Controls.Add(Me.lblActive)
        Me.pnlSelectionInfo.Controls.Add(Me.lblIdle)
        Me.pnlSelectionInfo.Controls.Add(Me.lblSelectionInfo)
        Me.pnlSelectionInfo.Location = New System.Drawing.Point(14, 150)
        Me.pnlSelectionInfo.Name = "pnlSelectionInfo"
        Me.pnlSelectionInfo.SecondColor = System.Drawing.SystemColors.ControlLightLight
        Me.pnlSelectionInfo.Size = New System.Drawing.Size(183, 146)
        Me.pnlSelectionInfo.TabIndex = 3
        Me.pnlSelectionInfo.Visible = False
        '
        'picCloseSelection
        '
        Me.picCloseSelection.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picCloseSelection.Image = CType(resources.GetObject("picCloseSelection.Image"), System.Drawing.Image)
        Me.picCloseSelection.Location = New System.Drawing.Point(160, 1)
        Me.picCloseSelection.Name = "picCloseSelection"
        Me.picCloseSelection.OffImage = CType(resources.GetObject("picCloseSelection.OffImage"), System.Drawing.Image)
        Me.picCloseSelection.OnImage = CType(resources.GetObject("picCloseSelection.OnImage"), System.Drawing.Image)
        Me.picCloseSelection.Size = New System.Drawing.Size(19, 18)
        Me.picCloseSelection.TabIndex = 15
        Me.picCloseSelection.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(10, 37)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 15)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Image Count:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(10, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 15)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Time span:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(10, 91)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 15)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Active:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(10, 119)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 15)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Idle:"
        '
        'lblActivityCount
        '
        Me.lblActivityCount.AutoSize = True
        Me.lblActivityCount.BackColor = System.Drawing.Color.Transparent
        Me.lblActivityCount.Location = New System.Drawing.Point(103, 37)
        Me.lblActivityCount.Name = "lblActivityCount"
        Me.lblActivityCount.Size = New System.Drawing.Size(79, 15)
        Me.lblActivityCount.TabIndex = 1
        Me.lblActivityCount.Text = "Image Count:"
        '
        'lblTimeSpan
        '
        Me.lblTimeSpan.AutoSize = True
        Me.lblTimeSpan.BackColor = System.Drawing.Color.Transparent
        Me.lblTimeSpan.Location = New System.Drawing.Point(103, 64)
        Me.lblTimeSpan.Name = "lblTimeSpan"
        Me.lblTimeSpan.Size = New System.Drawing.Size(64, 15)
        Me.lblTimeSpan.TabIndex = 2
        Me.lblTimeSpan.Text = "Time span:"
        '
        'lblActive
        '
        Me.lblActive.AutoSize = True
        Me.lblActive.BackColor = System.Drawing.Color.Transparent
        Me.lblActive.Location = New System.Drawing.Point(103, 91)
        Me.lblActive.Name = "lblActive"
        Me.lblActive.Size = New System.Drawing.Size(43, 15)
        Me.lblActive.TabIndex = 3
        Me.lblActive.Text = "Active:"
        '
        'lblIdle
        '
        Me.lblIdle.AutoSize = True
        Me.lblIdle.BackColor = System.Drawing.Color.Transparent
        Me.lblIdle.Location = New System.Drawing.Point(103, 119)
        Me.lblIdle.Name = "lblIdle"
        Me.lblIdle.Size = New System.Drawing.Size(29, 15)
        Me.lblIdle.TabIndex = 4
        Me.lblIdle.Text = "Idle:"
        '
        'lblSelectionInfo
        '
        Me.lblSelectionInfo.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectionInfo.Location = New System.Drawing.Point(10, 5)
        Me.lblSelectionInfo.Name = "lblSelectionInfo"
        Me.lblSelectionInfo.Size = New System.Drawing.Size(163, 19)
        Me.lblSelectionInfo.TabIndex = 0
        Me.lblSelectionInfo.Text = "Selection Info"
        Me.lblSelectionInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel3, Me.cboPlaySpeed, Me.ToolStripSeparator1, Me.ToolStripLabel1, Me.cboQuickFilter, Me.ToolStripSeparator2, Me.ToolStripLabel2, Me.cboZoom, Me.ToolStripSeparator3, Me.miNewFlag, Me.miImage, Me.mnuView, Me.miPin})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 73)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(4, 0, 1, 0)
        Me.ToolStrip1.Size = New System.Drawing.Size(824, 25)
        Me.ToolStrip1.TabIndex = 8
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(42, 22)
        Me.ToolStripLabel3.Text = "Speed:"
        '
        'cboPlaySpeed
        '
        Me.cboPlaySpeed.Name = "cboPlaySpeed"
        Me.cboPlaySpeed.Size = New System.Drawing.Size(90, 25)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(36, 22)
        Me.ToolStripLabel1.Text = "Filter:"
        '
        'cboQuickFilter
        '
        Me.cboQuickFilter.Name = "cboQuickFilter"
        Me.cboQuickFilter.Size = New System.Drawing.Size(144, 25)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(42, 22)
        Me.ToolStripLabel2.Text = "Zoom:"
        '
        'cboZoom
        '
        Me.cboZoom.Items.AddRange(New Object() {"(To Fit)", "1000%", "500%", "333%", "250%", "200%", "167%", "143%", "125%", "111%", "100%", "75%", "50%", "25%", "10%"})
        Me.cboZoom.Name = "cboZoom"
        Me.cboZoom.Size = New System.Drawing.Size(90, 25)
        Me.cboZoom.Text = "100%"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'miImage
        '
        Me.miImage.DropDown = Me.mnuImageActions
        Me.miImage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miImage.Name = "miImage"
        Me.miImage.Size = New System.Drawing.Size(53, 22)
        Me.miImage.Text = "Image"
        '
        'mnuImageActions
        '
        Me.mnuImageActions.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miCopyImageToClipboard, Me.miCopyImagePathToClipboard, Me.miOpenParentFolder, Me.miEditImageInDefaultEditor, Me.miOCR, Me.ToolStripMenuItem2, Me.miExcludeFromCapture, Me.miDeleteSelectedImages, Me.ToolStripMenuItem3, Me.miImageProperties})
        Me.mnuImageActions.Name = "ContextMenuStrip1"
        Me.mnuImageActions.OwnerItem = Me.miImage
        Me.mnuImageActions.Size = New System.Drawing.Size(247, 192)
        '
        'miCopyImageToClipboard
        '
        Me.miCopyImageToClipboard.Name = "miCopyImageToClipboard"
        Me.miCopyImageToClipboard.ShortcutKeyDisplayString = "Ctrl+C"
        Me.miCopyImageToClipboard.Size = New System.Drawing.Size(246, 22)
        Me.miCopyImageToClipboard.Text = "Copy Image"
        '
        'miCopyImagePathToClipboard
        '
        Me.miCopyImagePathToClipboard.Name = "miCopyImagePathToClipboard"
        Me.miCopyImagePathToClipboard.Size = New System.Drawing.Size(246, 22)
        Me.miCopyImagePathToClipboard.Text = "Copy Path"
        '
        'miOpenParentFolder
        '
        Me.miOpenParentFolder.Name = "miOpenParentFolder"
        Me.miOpenParentFolder.Size = New System.Drawing.Size(246, 22)
        Me.miOpenParentFolder.Text = "Open Parent Folder..."
        '
        'miEditImageInDefaultEditor
        '
        Me.miEditImageInDefaultEditor.Name = "miEditImageInDefaultEditor"
        Me.miEditImageInDefaultEditor.Size = New System.Drawing.Size(246, 22)
        Me.miEditImageInDefaultEditor.Text = "Edit..."
        '
        'miOCR
        '
        Me.miOCR.Name = "miOCR"
        Me.miOCR.Size = New System.Drawing.Size(246, 22)
        Me.miOCR.Text = "Extract Text..."
        Me.miOCR.Visible = False
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(243, 6)
        '
        'miExcludeFromCapture
        '
        Me.miExcludeFromCapture.Name = "miExcludeFromCapture"
        Me.miExcludeFromCapture.Size = New System.Drawing.Size(246, 22)
        Me.miExcludeFromCapture.Text = "Exclude from Capture..."
        '
        'miDeleteSelectedImages
        '
        Me.miDeleteSelectedImages.Name = "miDeleteSelectedImages"
        Me.miDeleteSelectedImages.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Delete), System.Windows.Forms.Keys)
        Me.miDeleteSelectedImages.Size = New System.Drawing.Size(246, 22)
        Me.miDeleteSelectedImages.Text = "Delete Selected Images"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(243, 6)
        '
        'miImageProperties
        '
        Me.miImageProperties.Name = "miImageProperties"
        Me.miImageProperties.ShortcutKeyDisplayString = "F4"
        Me.miImageProperties.Size = New System.Drawing.Size(246, 22)
        Me.miImageProperties.Text = "Properties..."
        '
        'mnuView
        '
        Me.mnuView.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miViewProductivityScore})
        Me.mnuView.Image = CType(resources.GetObject("mnuView.Image"), System.Drawing.Image)
        Me.mnuView.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(45, 22)
        Me.mnuView.Text = "View"
        '
        'miViewProductivityScore
        '
        Me.miViewProductivityScore.Checked = True
        Me.miViewProductivityScore.CheckState = System.Windows.Forms.CheckState.Checked
        Me.miViewProductivityScore.Name = "miViewProductivityScore"
        Me.miViewProductivityScore.Size = New System.Drawing.Size(170, 22)
        Me.miViewProductivityScore.Text = "Productivity Score"
        '
        'miPin
        '
        Me.miPin.Image = CType(resources.GetObject("miPin.Image"), System.Drawing.Image)
        Me.miPin.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miPin.Name = "miPin"
        Me.miPin.Size = New System.Drawing.Size(44, 22)
        Me.miPin.Text = "Pin"
        Me.miPin.ToolTipText = "Pin this snapsot (prevents auto deletion)"
        '
        'pnlContainer
        '
        Me.pnlContainer.Controls.Add(Me.lblEncryptedHint)
        Me.pnlContainer.Controls.Add(Me.pnlSelectionInfo)
        Me.pnlContainer.Controls.Add(Me.pnlProductivityScore)
        Me.pnlContainer.Controls.Add(Me.lblInfo)
        Me.pnlContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlContainer.Location = New System.Drawing.Point(0, 98)
        Me.pnlContainer.Name = "pnlContainer"
        Me.pnlContainer.Size = New System.Drawing.Size(824, 445)
        Me.pnlContainer.TabIndex = 9
        '
        'miExample
        '
        Me.miExample.Name = "miExample"
        Me.miExample.Size = New System.Drawing.Size(183, 22)
        Me.miExample.Text = "ToolStripMenuItem1"
        '
        'miNewFlag
        '
        Me.miNewFlag.Image = CType(resources.GetObject("miNewFlag.Image"), System.Drawing.Image)
        Me.miNewFlag.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miNewFlag.Name = "miNewFlag"
        Me.miNewFlag.Size = New System.Drawing.Size(49, 22)
        Me.miNewFlag.Tag = "NOTE"
        Me.miNewFlag.Text = "Flag"
        '
        'frmBrowser2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.ClientSize = New System.Drawing.Size(824, 543)
        Me.Controls.Add(Me.pnlContainer)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.pnlPlayControl)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(442, 274)
        Me.Name = "frmBrowser2"
        Me.Text = "TimeSnapper: Browse day"
        Me.pnlPlayControl.ResumeLayout(False)
        Me.pnlProductivityScore.ResumeLayout(False)
        CType(Me.picCloseProductivity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSpinner, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSelectionInfo.ResumeLayout(False)
        Me.pnlSelectionInfo.PerformLayout()
        CType(Me.picCloseSelection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.mnuImageActions.ResumeLayout(False)
        Me.pnlContainer.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnDayBack As System.Windows.Forms.Button
    Friend WithEvents btnDayForward As System.Windows.Forms.Button
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents timer As System.Windows.Forms.Timer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents pnlSelectionInfo As TimeSnapper.Controls.BlendPanel
    Friend WithEvents pnlPlayControl As System.Windows.Forms.Panel
    Friend WithEvents pnlTimeBarContainer As System.Windows.Forms.Panel
    Friend WithEvents lblActivityCount As System.Windows.Forms.Label
    Friend WithEvents lblTimeSpan As System.Windows.Forms.Label
    Friend WithEvents lblActive As System.Windows.Forms.Label
    Friend WithEvents lblIdle As System.Windows.Forms.Label
    Friend WithEvents lblSelectionInfo As System.Windows.Forms.Label
    Friend WithEvents mnuTimeBar As System.Windows.Forms.ContextMenu
    Friend WithEvents miTbDeleteSelectedImages As System.Windows.Forms.MenuItem
    Friend WithEvents pnlProductivityScore As TimeSnapper.Controls.BlendPanel
    Friend WithEvents lblScore As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblConfigureScorecard As System.Windows.Forms.LinkLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents picSpinner As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents miSelectAll As System.Windows.Forms.MenuItem
    Friend WithEvents miTbNewFlag As System.Windows.Forms.MenuItem
    Friend WithEvents picCloseProductivity As TimeSnapper.Controls.HoverButton
    Friend WithEvents picCloseSelection As TimeSnapper.Controls.HoverButton
    Friend WithEvents lblEncryptedHint As System.Windows.Forms.Label
    Friend WithEvents miZoomIn As System.Windows.Forms.MenuItem
    Friend WithEvents miZoomOut As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents btnPlay As System.Windows.Forms.Button
    Friend WithEvents btnToggleProd As System.Windows.Forms.Button
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cboQuickFilter As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cboZoom As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents miImage As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuView As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuImageActions As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents miCopyImageToClipboard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miCopyImagePathToClipboard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miEditImageInDefaultEditor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miOpenParentFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miDeleteSelectedImages As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miImageProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miExcludeFromCapture As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miViewProductivityScore As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cboPlaySpeed As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miOCR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents pnlContainer As System.Windows.Forms.Panel
    Friend WithEvents miExample As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miPinImages As System.Windows.Forms.MenuItem
    Friend WithEvents miUnpintImages As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents miPin As System.Windows.Forms.ToolStripButton
    Friend WithEvents miNewFlag As System.Windows.Forms.ToolStripButton

End Class
End Namespace
