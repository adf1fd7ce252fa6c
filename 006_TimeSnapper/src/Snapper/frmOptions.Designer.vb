Namespace Snapper
Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents tabImageQuality As System.Windows.Forms.TabPage
    Friend WithEvents tabMultiMonitors As System.Windows.Forms.TabPage
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.tabOptions = New System.Windows.Forms.TabControl
        Me.tabImageQuality = New System.Windows.Forms.TabPage
        Me.txtResolution = New System.Windows.Forms.DomainUpDown
        Me.cboFileType = New System.Windows.Forms.ComboBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pbPreview = New System.Windows.Forms.PictureBox
        Me.lblEstimatedSize = New System.Windows.Forms.Label
        Me.lblFileType = New System.Windows.Forms.Label
        Me.lblResolution = New System.Windows.Forms.Label
        Me.tabMultiMonitors = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkConfirmOnClose = New System.Windows.Forms.CheckBox
        Me.chkVersionCheckatStartUp = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbActiveApp = New System.Windows.Forms.RadioButton
        Me.rbAllScreens = New System.Windows.Forms.RadioButton
        Me.rbScreen1 = New System.Windows.Forms.RadioButton
        Me.rbScreen2 = New System.Windows.Forms.RadioButton
        Me.rbScreen3 = New System.Windows.Forms.RadioButton
        Me.tabArchive = New System.Windows.Forms.TabPage
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.lblDays = New System.Windows.Forms.Label
        Me.txtArchiveImageAge = New System.Windows.Forms.NumericUpDown
        Me.chkImageMaximumAge = New System.Windows.Forms.CheckBox
        Me.chkMaxAllowedSpace = New System.Windows.Forms.CheckBox
        Me.rbArchiveNeverRemove = New System.Windows.Forms.RadioButton
        Me.rbArchiveRemove = New System.Windows.Forms.RadioButton
        Me.txtArchiveSizeLimits = New System.Windows.Forms.NumericUpDown
        Me.lblMB = New System.Windows.Forms.Label
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnDeleteSnapshots = New System.Windows.Forms.Button
        Me.btnArchiveNow = New System.Windows.Forms.Button
        Me.lblStats = New System.Windows.Forms.Label
        Me.tabOptions.SuspendLayout()
        Me.tabImageQuality.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.tabMultiMonitors.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tabArchive.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.txtArchiveImageAge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtArchiveSizeLimits, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabOptions
        '
        Me.tabOptions.Controls.Add(Me.tabImageQuality)
        Me.tabOptions.Controls.Add(Me.tabMultiMonitors)
        Me.tabOptions.Controls.Add(Me.tabArchive)
        Me.tabOptions.Location = New System.Drawing.Point(8, 8)
        Me.tabOptions.Name = "tabOptions"
        Me.tabOptions.SelectedIndex = 0
        Me.tabOptions.Size = New System.Drawing.Size(448, 328)
        Me.tabOptions.TabIndex = 0
        '
        'tabImageQuality
        '
        Me.tabImageQuality.Controls.Add(Me.txtResolution)
        Me.tabImageQuality.Controls.Add(Me.cboFileType)
        Me.tabImageQuality.Controls.Add(Me.Panel1)
        Me.tabImageQuality.Controls.Add(Me.lblEstimatedSize)
        Me.tabImageQuality.Controls.Add(Me.lblFileType)
        Me.tabImageQuality.Controls.Add(Me.lblResolution)
        Me.tabImageQuality.Location = New System.Drawing.Point(4, 22)
        Me.tabImageQuality.Name = "tabImageQuality"
        Me.tabImageQuality.Size = New System.Drawing.Size(440, 302)
        Me.tabImageQuality.TabIndex = 0
        Me.tabImageQuality.Text = "Image Quality"
        '
        'txtResolution
        '
        Me.txtResolution.Items.Add("100%")
        Me.txtResolution.Items.Add("90%")
        Me.txtResolution.Items.Add("80%")
        Me.txtResolution.Items.Add("70%")
        Me.txtResolution.Items.Add("60%")
        Me.txtResolution.Items.Add("50%")
        Me.txtResolution.Items.Add("40%")
        Me.txtResolution.Items.Add("30%")
        Me.txtResolution.Items.Add("20%")
        Me.txtResolution.Items.Add("10%")
        Me.txtResolution.Location = New System.Drawing.Point(80, 47)
        Me.txtResolution.Name = "txtResolution"
        Me.txtResolution.Size = New System.Drawing.Size(64, 21)
        Me.txtResolution.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.txtResolution, "The size of the image")
        '
        'cboFileType
        '
        Me.cboFileType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFileType.Location = New System.Drawing.Point(80, 15)
        Me.cboFileType.Name = "cboFileType"
        Me.cboFileType.Size = New System.Drawing.Size(64, 21)
        Me.cboFileType.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.cboFileType, "The format of the image that will be stored (affects the quality and the size)")
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.pbPreview)
        Me.Panel1.DockPadding.All = 2
        Me.Panel1.Location = New System.Drawing.Point(16, 96)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(408, 192)
        Me.Panel1.TabIndex = 3
        '
        'pbPreview
        '
        Me.pbPreview.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbPreview.Location = New System.Drawing.Point(2, 2)
        Me.pbPreview.Name = "pbPreview"
        Me.pbPreview.Size = New System.Drawing.Size(400, 184)
        Me.pbPreview.TabIndex = 0
        Me.pbPreview.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pbPreview, "Preview...")
        '
        'lblEstimatedSize
        '
        Me.lblEstimatedSize.AutoSize = True
        Me.lblEstimatedSize.Location = New System.Drawing.Point(16, 80)
        Me.lblEstimatedSize.Name = "lblEstimatedSize"
        Me.lblEstimatedSize.Size = New System.Drawing.Size(95, 17)
        Me.lblEstimatedSize.TabIndex = 2
        Me.lblEstimatedSize.Text = "Preview (100 KB):"
        '
        'lblFileType
        '
        Me.lblFileType.AutoSize = True
        Me.lblFileType.Location = New System.Drawing.Point(16, 17)
        Me.lblFileType.Name = "lblFileType"
        Me.lblFileType.Size = New System.Drawing.Size(53, 17)
        Me.lblFileType.TabIndex = 0
        Me.lblFileType.Text = "File Type:"
        '
        'lblResolution
        '
        Me.lblResolution.AutoSize = True
        Me.lblResolution.Location = New System.Drawing.Point(16, 49)
        Me.lblResolution.Name = "lblResolution"
        Me.lblResolution.Size = New System.Drawing.Size(60, 17)
        Me.lblResolution.TabIndex = 0
        Me.lblResolution.Text = "Resolution:"
        '
        'tabMultiMonitors
        '
        Me.tabMultiMonitors.Controls.Add(Me.GroupBox2)
        Me.tabMultiMonitors.Controls.Add(Me.GroupBox1)
        Me.tabMultiMonitors.Location = New System.Drawing.Point(4, 22)
        Me.tabMultiMonitors.Name = "tabMultiMonitors"
        Me.tabMultiMonitors.Size = New System.Drawing.Size(440, 302)
        Me.tabMultiMonitors.TabIndex = 1
        Me.tabMultiMonitors.Text = "Options"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkConfirmOnClose)
        Me.GroupBox2.Controls.Add(Me.chkVersionCheckatStartUp)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(16, 184)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(408, 104)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Options:"
        '
        'chkConfirmOnClose
        '
        Me.chkConfirmOnClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkConfirmOnClose.Location = New System.Drawing.Point(18, 23)
        Me.chkConfirmOnClose.Name = "chkConfirmOnClose"
        Me.chkConfirmOnClose.Size = New System.Drawing.Size(374, 16)
        Me.chkConfirmOnClose.TabIndex = 3
        Me.chkConfirmOnClose.Text = "Confirm on exit"
        '
        'chkVersionCheckatStartUp
        '
        Me.chkVersionCheckatStartUp.Enabled = False
        Me.chkVersionCheckatStartUp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkVersionCheckatStartUp.Location = New System.Drawing.Point(18, 47)
        Me.chkVersionCheckatStartUp.Name = "chkVersionCheckatStartUp"
        Me.chkVersionCheckatStartUp.Size = New System.Drawing.Size(374, 16)
        Me.chkVersionCheckatStartUp.TabIndex = 4
        Me.chkVersionCheckatStartUp.Text = "Check for new version at startup"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbActiveApp)
        Me.GroupBox1.Controls.Add(Me.rbAllScreens)
        Me.GroupBox1.Controls.Add(Me.rbScreen1)
        Me.GroupBox1.Controls.Add(Me.rbScreen2)
        Me.GroupBox1.Controls.Add(Me.rbScreen3)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(16, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(408, 152)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Screens to capture:"
        '
        'rbActiveApp
        '
        Me.rbActiveApp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbActiveApp.Location = New System.Drawing.Point(13, 24)
        Me.rbActiveApp.Name = "rbActiveApp"
        Me.rbActiveApp.Size = New System.Drawing.Size(379, 16)
        Me.rbActiveApp.TabIndex = 0
        Me.rbActiveApp.Tag = "-1"
        Me.rbActiveApp.Text = "Active application"
        '
        'rbAllScreens
        '
        Me.rbAllScreens.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbAllScreens.Location = New System.Drawing.Point(13, 48)
        Me.rbAllScreens.Name = "rbAllScreens"
        Me.rbAllScreens.Size = New System.Drawing.Size(379, 16)
        Me.rbAllScreens.TabIndex = 0
        Me.rbAllScreens.Tag = "0"
        Me.rbAllScreens.Text = "All screens"
        '
        'rbScreen1
        '
        Me.rbScreen1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbScreen1.Location = New System.Drawing.Point(13, 72)
        Me.rbScreen1.Name = "rbScreen1"
        Me.rbScreen1.Size = New System.Drawing.Size(379, 16)
        Me.rbScreen1.TabIndex = 0
        Me.rbScreen1.Tag = "1"
        Me.rbScreen1.Text = "Screen 1"
        '
        'rbScreen2
        '
        Me.rbScreen2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbScreen2.Location = New System.Drawing.Point(13, 96)
        Me.rbScreen2.Name = "rbScreen2"
        Me.rbScreen2.Size = New System.Drawing.Size(379, 16)
        Me.rbScreen2.TabIndex = 0
        Me.rbScreen2.Tag = "2"
        Me.rbScreen2.Text = "Screen 2"
        '
        'rbScreen3
        '
        Me.rbScreen3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbScreen3.Location = New System.Drawing.Point(13, 120)
        Me.rbScreen3.Name = "rbScreen3"
        Me.rbScreen3.Size = New System.Drawing.Size(379, 16)
        Me.rbScreen3.TabIndex = 0
        Me.rbScreen3.Tag = "3"
        Me.rbScreen3.Text = "Screen 3"
        '
        'tabArchive
        '
        Me.tabArchive.Controls.Add(Me.GroupBox3)
        Me.tabArchive.Controls.Add(Me.btnDeleteSnapshots)
        Me.tabArchive.Location = New System.Drawing.Point(4, 22)
        Me.tabArchive.Name = "tabArchive"
        Me.tabArchive.Size = New System.Drawing.Size(440, 302)
        Me.tabArchive.TabIndex = 2
        Me.tabArchive.Text = "Archive"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnArchiveNow)
        Me.GroupBox3.Controls.Add(Me.lblDays)
        Me.GroupBox3.Controls.Add(Me.txtArchiveImageAge)
        Me.GroupBox3.Controls.Add(Me.chkImageMaximumAge)
        Me.GroupBox3.Controls.Add(Me.chkMaxAllowedSpace)
        Me.GroupBox3.Controls.Add(Me.rbArchiveNeverRemove)
        Me.GroupBox3.Controls.Add(Me.rbArchiveRemove)
        Me.GroupBox3.Controls.Add(Me.txtArchiveSizeLimits)
        Me.GroupBox3.Controls.Add(Me.lblMB)
        Me.GroupBox3.Controls.Add(Me.lblStats)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.Location = New System.Drawing.Point(16, 16)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(408, 184)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Automatic image removal:"
        '
        'lblDays
        '
        Me.lblDays.AutoSize = True
        Me.lblDays.Enabled = False
        Me.lblDays.Location = New System.Drawing.Point(245, 73)
        Me.lblDays.Name = "lblDays"
        Me.lblDays.Size = New System.Drawing.Size(36, 17)
        Me.lblDays.TabIndex = 4
        Me.lblDays.Text = "(days)"
        '
        'txtArchiveImageAge
        '
        Me.txtArchiveImageAge.Enabled = False
        Me.txtArchiveImageAge.Location = New System.Drawing.Point(192, 71)
        Me.txtArchiveImageAge.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.txtArchiveImageAge.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtArchiveImageAge.Name = "txtArchiveImageAge"
        Me.txtArchiveImageAge.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.txtArchiveImageAge.Size = New System.Drawing.Size(48, 21)
        Me.txtArchiveImageAge.TabIndex = 3
        Me.txtArchiveImageAge.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        Me.txtArchiveImageAge.Value = New Decimal(New Integer() {14, 0, 0, 0})
        '
        'chkImageMaximumAge
        '
        Me.chkImageMaximumAge.Enabled = False
        Me.chkImageMaximumAge.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkImageMaximumAge.Location = New System.Drawing.Point(35, 72)
        Me.chkImageMaximumAge.Name = "chkImageMaximumAge"
        Me.chkImageMaximumAge.Size = New System.Drawing.Size(157, 16)
        Me.chkImageMaximumAge.TabIndex = 2
        Me.chkImageMaximumAge.Text = "Remove images older than:"
        '
        'chkMaxAllowedSpace
        '
        Me.chkMaxAllowedSpace.Enabled = False
        Me.chkMaxAllowedSpace.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkMaxAllowedSpace.Location = New System.Drawing.Point(35, 100)
        Me.chkMaxAllowedSpace.Name = "chkMaxAllowedSpace"
        Me.chkMaxAllowedSpace.Size = New System.Drawing.Size(141, 16)
        Me.chkMaxAllowedSpace.TabIndex = 5
        Me.chkMaxAllowedSpace.Text = "Maximum allowed space:"
        '
        'rbArchiveNeverRemove
        '
        Me.rbArchiveNeverRemove.Checked = True
        Me.rbArchiveNeverRemove.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbArchiveNeverRemove.Location = New System.Drawing.Point(13, 24)
        Me.rbArchiveNeverRemove.Name = "rbArchiveNeverRemove"
        Me.rbArchiveNeverRemove.Size = New System.Drawing.Size(379, 16)
        Me.rbArchiveNeverRemove.TabIndex = 0
        Me.rbArchiveNeverRemove.TabStop = True
        Me.rbArchiveNeverRemove.Tag = "-1"
        Me.rbArchiveNeverRemove.Text = "Do not automatically remove old images"
        '
        'rbArchiveRemove
        '
        Me.rbArchiveRemove.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbArchiveRemove.Location = New System.Drawing.Point(13, 48)
        Me.rbArchiveRemove.Name = "rbArchiveRemove"
        Me.rbArchiveRemove.Size = New System.Drawing.Size(379, 16)
        Me.rbArchiveRemove.TabIndex = 1
        Me.rbArchiveRemove.Tag = "1"
        Me.rbArchiveRemove.Text = "Remove:"
        '
        'txtArchiveSizeLimits
        '
        Me.txtArchiveSizeLimits.Enabled = False
        Me.txtArchiveSizeLimits.Location = New System.Drawing.Point(176, 98)
        Me.txtArchiveSizeLimits.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.txtArchiveSizeLimits.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtArchiveSizeLimits.Name = "txtArchiveSizeLimits"
        Me.txtArchiveSizeLimits.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.txtArchiveSizeLimits.Size = New System.Drawing.Size(64, 21)
        Me.txtArchiveSizeLimits.TabIndex = 6
        Me.txtArchiveSizeLimits.ThousandsSeparator = True
        Me.txtArchiveSizeLimits.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        Me.txtArchiveSizeLimits.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'lblMB
        '
        Me.lblMB.AutoSize = True
        Me.lblMB.Enabled = False
        Me.lblMB.Location = New System.Drawing.Point(245, 100)
        Me.lblMB.Name = "lblMB"
        Me.lblMB.Size = New System.Drawing.Size(28, 17)
        Me.lblMB.TabIndex = 7
        Me.lblMB.Text = "(MB)"
        '
        'btnOk
        '
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(280, 340)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(360, 340)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        '
        'btnDeleteSnapshots
        '
        Me.btnDeleteSnapshots.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnDeleteSnapshots.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDeleteSnapshots.Location = New System.Drawing.Point(16, 216)
        Me.btnDeleteSnapshots.Name = "btnDeleteSnapshots"
        Me.btnDeleteSnapshots.Size = New System.Drawing.Size(128, 23)
        Me.btnDeleteSnapshots.TabIndex = 10
        Me.btnDeleteSnapshots.Text = "Delete all history..."
        Me.ToolTip1.SetToolTip(Me.btnDeleteSnapshots, "Delete all snapshots that are stored under the selected path")
        '
        'btnArchiveNow
        '
        Me.btnArchiveNow.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnArchiveNow.Enabled = False
        Me.btnArchiveNow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnArchiveNow.Location = New System.Drawing.Point(35, 128)
        Me.btnArchiveNow.Name = "btnArchiveNow"
        Me.btnArchiveNow.Size = New System.Drawing.Size(102, 23)
        Me.btnArchiveNow.TabIndex = 11
        Me.btnArchiveNow.Text = "Archive now"
        Me.ToolTip1.SetToolTip(Me.btnArchiveNow, "Delete all snapshots that are stored under the selected path")
        '
        'lblStats
        '
        Me.lblStats.AutoSize = True
        Me.lblStats.Enabled = False
        Me.lblStats.Location = New System.Drawing.Point(144, 133)
        Me.lblStats.Name = "lblStats"
        Me.lblStats.Size = New System.Drawing.Size(0, 17)
        Me.lblStats.TabIndex = 4
        '
        'frmOptions
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(464, 368)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.tabOptions)
        Me.Controls.Add(Me.btnCancel)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "TimeSnapper Options"
        Me.tabOptions.ResumeLayout(False)
        Me.tabImageQuality.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.tabMultiMonitors.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.tabArchive.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.txtArchiveImageAge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtArchiveSizeLimits, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblEstimatedSize As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pbPreview As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblFileType As System.Windows.Forms.Label
    Friend WithEvents txtResolution As System.Windows.Forms.DomainUpDown
    Friend WithEvents cboFileType As System.Windows.Forms.ComboBox
    Friend WithEvents lblResolution As System.Windows.Forms.Label
    Friend WithEvents tabOptions As System.Windows.Forms.TabControl
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbActiveApp As System.Windows.Forms.RadioButton
    Friend WithEvents rbAllScreens As System.Windows.Forms.RadioButton
    Friend WithEvents rbScreen1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbScreen2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbScreen3 As System.Windows.Forms.RadioButton
    Friend WithEvents chkConfirmOnClose As System.Windows.Forms.CheckBox
    Friend WithEvents chkVersionCheckatStartUp As System.Windows.Forms.CheckBox
    Friend WithEvents tabArchive As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rbArchiveNeverRemove As System.Windows.Forms.RadioButton
    Friend WithEvents rbArchiveRemove As System.Windows.Forms.RadioButton
    Friend WithEvents lblDays As System.Windows.Forms.Label
    Friend WithEvents chkMaxAllowedSpace As System.Windows.Forms.CheckBox
    Friend WithEvents txtArchiveSizeLimits As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblMB As System.Windows.Forms.Label
    Friend WithEvents chkImageMaximumAge As System.Windows.Forms.CheckBox
    Private WithEvents txtArchiveImageAge As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnDeleteSnapshots As System.Windows.Forms.Button
    Friend WithEvents btnArchiveNow As System.Windows.Forms.Button
    Friend WithEvents lblStats As System.Windows.Forms.Label
End Class
End Namespace
