Namespace TimeSnapper
Partial Class frmOptions
    Inherits TimeSnapper.Controls.BaseForm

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

    Friend WithEvents btnImportPlugin As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnExploreArchiveFolder As System.Windows.Forms.Button
    Friend WithEvents lblArchiveFolder As System.Windows.Forms.Label
    Friend WithEvents btnBrowseForArchiveFolder As System.Windows.Forms.Button
    Friend WithEvents txtArchivePath As System.Windows.Forms.TextBox
    Friend WithEvents lblArchiveFolder_OptionalNote As System.Windows.Forms.Label
    Friend WithEvents tabImageQuality As System.Windows.Forms.TabPage
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pbPreview As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblFileType As System.Windows.Forms.Label
    Friend WithEvents txtResolution As System.Windows.Forms.DomainUpDown
    Friend WithEvents cboFileType As System.Windows.Forms.ComboBox
    Friend WithEvents lblResolution As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDays As System.Windows.Forms.Label
    Friend WithEvents chkMaxAllowedSpace As System.Windows.Forms.CheckBox
    Friend WithEvents txtArchiveSizeLimits As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblMB As System.Windows.Forms.Label
    Friend WithEvents chkImageMaximumAge As System.Windows.Forms.CheckBox
    Private WithEvents txtArchiveImageAge As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnDeleteSnapshots As System.Windows.Forms.Button
    Friend WithEvents btnArchiveNow As System.Windows.Forms.Button
    Friend WithEvents lblStats As System.Windows.Forms.Label
    Friend WithEvents tabAdvancedOptions As System.Windows.Forms.TabPage
    Friend WithEvents rbActiveApp As System.Windows.Forms.RadioButton
    Friend WithEvents rbAllScreens As System.Windows.Forms.RadioButton
    Friend WithEvents rbScreen1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbScreen2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbScreen3 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents tvOptions As System.Windows.Forms.TreeView
    Friend WithEvents tabProxy As System.Windows.Forms.TabPage
    Friend WithEvents grpProxyConfig As System.Windows.Forms.GroupBox
    Friend WithEvents chkProxyAuthentication As System.Windows.Forms.CheckBox
    Friend WithEvents txtProxyPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtProxyUsername As System.Windows.Forms.TextBox
    Friend WithEvents lblProxyPassword As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblProxyUsername As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents grpSettings As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblEstimatedSize As System.Windows.Forms.GroupBox
    Friend WithEvents rbDetectProxyAuto As System.Windows.Forms.RadioButton
    Friend WithEvents rbUseProxy As System.Windows.Forms.RadioButton
    Friend WithEvents txtProxyPort As System.Windows.Forms.TextBox
    Friend WithEvents txtProxyHost As System.Windows.Forms.TextBox
    Friend WithEvents lblImageFolder As System.Windows.Forms.Label
    Friend WithEvents txtImagePath As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseForImageFolder As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnExploreImageFolder As System.Windows.Forms.Button
    Friend WithEvents btnConfigureAutoPopup As System.Windows.Forms.Button
    Friend WithEvents txtGlobalShortcutKey As System.Windows.Forms.TextBox
    Friend WithEvents lblGlobalShortcut As System.Windows.Forms.Label
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents picSpinner As System.Windows.Forms.PictureBox
    Friend WithEvents tabPlugins As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cboPlugins As System.Windows.Forms.ComboBox
    Friend WithEvents chkEnablePlugin As System.Windows.Forms.CheckBox
    Friend WithEvents btnPluginConfigure As System.Windows.Forms.Button
    Friend WithEvents lblPluginDescription As System.Windows.Forms.Label
    Friend WithEvents pnlPlugins As System.Windows.Forms.Panel
    Friend WithEvents tabPrivacy As System.Windows.Forms.TabPage
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtRetypePassword As System.Windows.Forms.TextBox
    Friend WithEvents chkProtectScreenshots As System.Windows.Forms.CheckBox
    Friend WithEvents lblRetypePassword As System.Windows.Forms.Label
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtQuality As System.Windows.Forms.DomainUpDown
    Friend WithEvents lblQuality As System.Windows.Forms.Label
    Friend WithEvents tabOptions As System.Windows.Forms.TabControl
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents chkTimesheetEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents btnTimesheetDetails As System.Windows.Forms.Button
    Friend WithEvents txtTimesheetConnectionString As System.Windows.Forms.TextBox
    Friend WithEvents btnEditTimesheetConnectionString As System.Windows.Forms.Button
    Friend WithEvents lblTimesheetConnectionString As System.Windows.Forms.Label
    Friend WithEvents btnTaskLookupDetails As System.Windows.Forms.Button
    Friend WithEvents txtTaskLookupConnectionString As System.Windows.Forms.TextBox
    Friend WithEvents btnEditTaskLookupConnectionString As System.Windows.Forms.Button
    Friend WithEvents lblTaskLookupConnectionString As System.Windows.Forms.Label
    Friend WithEvents chkTaskLookupEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents btnImportTimesheet As System.Windows.Forms.Button
    Friend WithEvents btnImportLookups As System.Windows.Forms.Button
    Friend WithEvents OpenXMLFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tabIntegration As System.Windows.Forms.TabPage
    Friend WithEvents tabAutoCleanup As System.Windows.Forms.TabPage

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.tabOptions = New System.Windows.Forms.TabControl
        Me.tabImageQuality = New System.Windows.Forms.TabPage
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.cboFileType = New System.Windows.Forms.ComboBox
        Me.txtResolution = New System.Windows.Forms.DomainUpDown
        Me.lblResolution = New System.Windows.Forms.Label
        Me.lblFileType = New System.Windows.Forms.Label
        Me.txtQuality = New System.Windows.Forms.DomainUpDown
        Me.lblQuality = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbScreen2 = New System.Windows.Forms.RadioButton
        Me.rbScreen1 = New System.Windows.Forms.RadioButton
        Me.rbAllScreens = New System.Windows.Forms.RadioButton
        Me.rbActiveApp = New System.Windows.Forms.RadioButton
        Me.rbScreen3 = New System.Windows.Forms.RadioButton
        Me.lblEstimatedSize = New System.Windows.Forms.GroupBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pbPreview = New TimeSnapper.Controls.UnbufferedPictureBox
        Me.tabAutoCleanup = New System.Windows.Forms.TabPage
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lblArchiveFolder_OptionalNote = New System.Windows.Forms.Label
        Me.btnExploreArchiveFolder = New System.Windows.Forms.Button
        Me.lblArchiveFolder = New System.Windows.Forms.Label
        Me.btnBrowseForArchiveFolder = New System.Windows.Forms.Button
        Me.txtArchivePath = New System.Windows.Forms.TextBox
        Me.btnExploreImageFolder = New System.Windows.Forms.Button
        Me.lblImageFolder = New System.Windows.Forms.Label
        Me.btnBrowseForImageFolder = New System.Windows.Forms.Button
        Me.txtImagePath = New System.Windows.Forms.TextBox
        Me.btnDeleteSnapshots = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.btnArchiveNow = New System.Windows.Forms.Button
        Me.lblDays = New System.Windows.Forms.Label
        Me.txtArchiveImageAge = New System.Windows.Forms.NumericUpDown
        Me.chkImageMaximumAge = New System.Windows.Forms.CheckBox
        Me.chkMaxAllowedSpace = New System.Windows.Forms.CheckBox
        Me.txtArchiveSizeLimits = New System.Windows.Forms.NumericUpDown
        Me.lblMB = New System.Windows.Forms.Label
        Me.picSpinner = New System.Windows.Forms.PictureBox
        Me.lblStats = New System.Windows.Forms.Label
        Me.tabPrivacy = New System.Windows.Forms.TabPage
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.lblRetypePassword = New System.Windows.Forms.Label
        Me.txtRetypePassword = New System.Windows.Forms.TextBox
        Me.chkProtectScreenshots = New System.Windows.Forms.CheckBox
        Me.lblPassword = New System.Windows.Forms.Label
        Me.tabAdvancedOptions = New System.Windows.Forms.TabPage
        Me.grpSettings = New System.Windows.Forms.GroupBox
        Me.txtGlobalShortcutKey = New System.Windows.Forms.TextBox
        Me.lblGlobalShortcut = New System.Windows.Forms.Label
        Me.btnConfigureAutoPopup = New System.Windows.Forms.Button
        Me.tvOptions = New System.Windows.Forms.TreeView
        Me.tabPlugins = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.pnlPlugins = New System.Windows.Forms.Panel
        Me.btnImportPlugin = New System.Windows.Forms.Button
        Me.chkEnablePlugin = New System.Windows.Forms.CheckBox
        Me.lblPluginDescription = New System.Windows.Forms.Label
        Me.btnPluginConfigure = New System.Windows.Forms.Button
        Me.cboPlugins = New System.Windows.Forms.ComboBox
        Me.tabIntegration = New System.Windows.Forms.TabPage
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.btnImportLookups = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnTaskLookupDetails = New System.Windows.Forms.Button
        Me.txtTaskLookupConnectionString = New System.Windows.Forms.TextBox
        Me.btnEditTaskLookupConnectionString = New System.Windows.Forms.Button
        Me.lblTaskLookupConnectionString = New System.Windows.Forms.Label
        Me.chkTaskLookupEnabled = New System.Windows.Forms.CheckBox
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.btnImportTimesheet = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.btnTimesheetDetails = New System.Windows.Forms.Button
        Me.chkTimesheetEnabled = New System.Windows.Forms.CheckBox
        Me.txtTimesheetConnectionString = New System.Windows.Forms.TextBox
        Me.btnEditTimesheetConnectionString = New System.Windows.Forms.Button
        Me.lblTimesheetConnectionString = New System.Windows.Forms.Label
        Me.tabProxy = New System.Windows.Forms.TabPage
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.btnTest = New System.Windows.Forms.Button
        Me.rbDetectProxyAuto = New System.Windows.Forms.RadioButton
        Me.rbUseProxy = New System.Windows.Forms.RadioButton
        Me.grpProxyConfig = New System.Windows.Forms.GroupBox
        Me.chkProxyAuthentication = New System.Windows.Forms.CheckBox
        Me.txtProxyPassword = New System.Windows.Forms.TextBox
        Me.txtProxyUsername = New System.Windows.Forms.TextBox
        Me.txtProxyPort = New System.Windows.Forms.TextBox
        Me.txtProxyHost = New System.Windows.Forms.TextBox
        Me.lblProxyPassword = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblProxyUsername = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.OpenXMLFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.tabOptions.SuspendLayout()
        Me.tabImageQuality.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.lblEstimatedSize.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.pbPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabAutoCleanup.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.txtArchiveImageAge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtArchiveSizeLimits, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSpinner, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPrivacy.SuspendLayout()
        Me.tabAdvancedOptions.SuspendLayout()
        Me.grpSettings.SuspendLayout()
        Me.tabPlugins.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.pnlPlugins.SuspendLayout()
        Me.tabIntegration.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.tabProxy.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.grpProxyConfig.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabOptions
        '
        Me.tabOptions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabOptions.Controls.Add(Me.tabImageQuality)
        Me.tabOptions.Controls.Add(Me.tabAutoCleanup)
        Me.tabOptions.Controls.Add(Me.tabPrivacy)
        Me.tabOptions.Controls.Add(Me.tabAdvancedOptions)
        Me.tabOptions.Controls.Add(Me.tabPlugins)
        Me.tabOptions.Controls.Add(Me.tabIntegration)
        Me.tabOptions.Controls.Add(Me.tabProxy)
        Me.tabOptions.Location = New System.Drawing.Point(8, 8)
        Me.tabOptions.Name = "tabOptions"
        Me.tabOptions.Padding = New System.Drawing.Point(0, 0)
        Me.tabOptions.SelectedIndex = 0
        Me.tabOptions.Size = New System.Drawing.Size(448, 384)
        Me.tabOptions.TabIndex = 0
        '
        'tabImageQuality
        '
        Me.tabImageQuality.Controls.Add(Me.GroupBox4)
        Me.tabImageQuality.Controls.Add(Me.GroupBox1)
        Me.tabImageQuality.Controls.Add(Me.lblEstimatedSize)
        Me.tabImageQuality.Location = New System.Drawing.Point(4, 22)
        Me.tabImageQuality.Name = "tabImageQuality"
        Me.tabImageQuality.Size = New System.Drawing.Size(440, 358)
        Me.tabImageQuality.TabIndex = 0
        Me.tabImageQuality.Text = "Image Quality"
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.cboFileType)
        Me.GroupBox4.Controls.Add(Me.txtResolution)
        Me.GroupBox4.Controls.Add(Me.lblResolution)
        Me.GroupBox4.Controls.Add(Me.lblFileType)
        Me.GroupBox4.Controls.Add(Me.txtQuality)
        Me.GroupBox4.Controls.Add(Me.lblQuality)
        Me.GroupBox4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox4.Location = New System.Drawing.Point(232, 8)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(200, 120)
        Me.GroupBox4.TabIndex = 1
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = " Quality "
        '
        'cboFileType
        '
        Me.cboFileType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFileType.Location = New System.Drawing.Point(88, 22)
        Me.cboFileType.Name = "cboFileType"
        Me.cboFileType.Size = New System.Drawing.Size(64, 21)
        Me.cboFileType.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.cboFileType, "The format of the image that will be stored (affects the quality and the size)")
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
        Me.txtResolution.Location = New System.Drawing.Point(88, 49)
        Me.txtResolution.Name = "txtResolution"
        Me.txtResolution.SelectedIndex = 0
        Me.txtResolution.Size = New System.Drawing.Size(64, 21)
        Me.txtResolution.TabIndex = 5
        Me.txtResolution.Text = "100%"
        Me.ToolTip1.SetToolTip(Me.txtResolution, "The size of the image")
        '
        'lblResolution
        '
        Me.lblResolution.AutoSize = True
        Me.lblResolution.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblResolution.Location = New System.Drawing.Point(16, 51)
        Me.lblResolution.Name = "lblResolution"
        Me.lblResolution.Size = New System.Drawing.Size(61, 13)
        Me.lblResolution.TabIndex = 0
        Me.lblResolution.Text = "Resolution:"
        Me.ToolTip1.SetToolTip(Me.lblResolution, "The size of the image")
        '
        'lblFileType
        '
        Me.lblFileType.AutoSize = True
        Me.lblFileType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblFileType.Location = New System.Drawing.Point(16, 24)
        Me.lblFileType.Name = "lblFileType"
        Me.lblFileType.Size = New System.Drawing.Size(54, 13)
        Me.lblFileType.TabIndex = 0
        Me.lblFileType.Text = "File Type:"
        '
        'txtQuality
        '
        Me.txtQuality.Items.Add("100%")
        Me.txtQuality.Items.Add("90%")
        Me.txtQuality.Items.Add("80%")
        Me.txtQuality.Items.Add("70%")
        Me.txtQuality.Items.Add("60%")
        Me.txtQuality.Items.Add("50%")
        Me.txtQuality.Items.Add("40%")
        Me.txtQuality.Items.Add("30%")
        Me.txtQuality.Items.Add("20%")
        Me.txtQuality.Items.Add("10%")
        Me.txtQuality.Items.Add("0%")
        Me.txtQuality.Location = New System.Drawing.Point(88, 76)
        Me.txtQuality.Name = "txtQuality"
        Me.txtQuality.SelectedIndex = 0
        Me.txtQuality.Size = New System.Drawing.Size(64, 21)
        Me.txtQuality.TabIndex = 5
        Me.txtQuality.Text = "100%"
        Me.ToolTip1.SetToolTip(Me.txtQuality, "The quality of the image (only available for Jpg)")
        '
        'lblQuality
        '
        Me.lblQuality.AutoSize = True
        Me.lblQuality.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblQuality.Location = New System.Drawing.Point(16, 78)
        Me.lblQuality.Name = "lblQuality"
        Me.lblQuality.Size = New System.Drawing.Size(45, 13)
        Me.lblQuality.TabIndex = 0
        Me.lblQuality.Text = "Quality:"
        Me.ToolTip1.SetToolTip(Me.lblQuality, "The quality of the image (only available for Jpg)")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbScreen2)
        Me.GroupBox1.Controls.Add(Me.rbScreen1)
        Me.GroupBox1.Controls.Add(Me.rbAllScreens)
        Me.GroupBox1.Controls.Add(Me.rbActiveApp)
        Me.GroupBox1.Controls.Add(Me.rbScreen3)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(200, 120)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " Screens to capture "
        '
        'rbScreen2
        '
        Me.rbScreen2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbScreen2.Location = New System.Drawing.Point(16, 79)
        Me.rbScreen2.Name = "rbScreen2"
        Me.rbScreen2.Size = New System.Drawing.Size(140, 16)
        Me.rbScreen2.TabIndex = 3
        Me.rbScreen2.Tag = "2"
        Me.rbScreen2.Text = "Screen 2"
        '
        'rbScreen1
        '
        Me.rbScreen1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbScreen1.Location = New System.Drawing.Point(16, 59)
        Me.rbScreen1.Name = "rbScreen1"
        Me.rbScreen1.Size = New System.Drawing.Size(140, 16)
        Me.rbScreen1.TabIndex = 2
        Me.rbScreen1.Tag = "1"
        Me.rbScreen1.Text = "Screen 1"
        '
        'rbAllScreens
        '
        Me.rbAllScreens.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbAllScreens.Location = New System.Drawing.Point(16, 39)
        Me.rbAllScreens.Name = "rbAllScreens"
        Me.rbAllScreens.Size = New System.Drawing.Size(140, 16)
        Me.rbAllScreens.TabIndex = 1
        Me.rbAllScreens.Tag = "0"
        Me.rbAllScreens.Text = "All screens"
        '
        'rbActiveApp
        '
        Me.rbActiveApp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbActiveApp.Location = New System.Drawing.Point(16, 19)
        Me.rbActiveApp.Name = "rbActiveApp"
        Me.rbActiveApp.Size = New System.Drawing.Size(140, 16)
        Me.rbActiveApp.TabIndex = 0
        Me.rbActiveApp.Tag = "-1"
        Me.rbActiveApp.Text = "Active application"
        '
        'rbScreen3
        '
        Me.rbScreen3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbScreen3.Location = New System.Drawing.Point(16, 99)
        Me.rbScreen3.Name = "rbScreen3"
        Me.rbScreen3.Size = New System.Drawing.Size(140, 16)
        Me.rbScreen3.TabIndex = 4
        Me.rbScreen3.Tag = "3"
        Me.rbScreen3.Text = "Screen 3"
        '
        'lblEstimatedSize
        '
        Me.lblEstimatedSize.Controls.Add(Me.Panel1)
        Me.lblEstimatedSize.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblEstimatedSize.Location = New System.Drawing.Point(8, 142)
        Me.lblEstimatedSize.Name = "lblEstimatedSize"
        Me.lblEstimatedSize.Size = New System.Drawing.Size(424, 210)
        Me.lblEstimatedSize.TabIndex = 2
        Me.lblEstimatedSize.TabStop = False
        Me.lblEstimatedSize.Text = " Preview (100 KB) "
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.pbPreview)
        Me.Panel1.Location = New System.Drawing.Point(8, 16)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(2)
        Me.Panel1.Size = New System.Drawing.Size(408, 184)
        Me.Panel1.TabIndex = 3
        '
        'pbPreview
        '
        Me.pbPreview.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbPreview.Location = New System.Drawing.Point(2, 2)
        Me.pbPreview.Name = "pbPreview"
        Me.pbPreview.Size = New System.Drawing.Size(400, 176)
        Me.pbPreview.TabIndex = 0
        Me.pbPreview.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pbPreview, "Click to Preview...")
        '
        'tabAutoCleanup
        '
        Me.tabAutoCleanup.Controls.Add(Me.Panel2)
        Me.tabAutoCleanup.Controls.Add(Me.GroupBox3)
        Me.tabAutoCleanup.Location = New System.Drawing.Point(4, 22)
        Me.tabAutoCleanup.Name = "tabAutoCleanup"
        Me.tabAutoCleanup.Padding = New System.Windows.Forms.Padding(8)
        Me.tabAutoCleanup.Size = New System.Drawing.Size(440, 358)
        Me.tabAutoCleanup.TabIndex = 2
        Me.tabAutoCleanup.Text = "Auto Cleanup"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lblArchiveFolder_OptionalNote)
        Me.Panel2.Controls.Add(Me.btnExploreArchiveFolder)
        Me.Panel2.Controls.Add(Me.lblArchiveFolder)
        Me.Panel2.Controls.Add(Me.btnBrowseForArchiveFolder)
        Me.Panel2.Controls.Add(Me.txtArchivePath)
        Me.Panel2.Controls.Add(Me.btnExploreImageFolder)
        Me.Panel2.Controls.Add(Me.lblImageFolder)
        Me.Panel2.Controls.Add(Me.btnBrowseForImageFolder)
        Me.Panel2.Controls.Add(Me.txtImagePath)
        Me.Panel2.Controls.Add(Me.btnDeleteSnapshots)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(8, 192)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(424, 158)
        Me.Panel2.TabIndex = 1
        '
        'lblArchiveFolder_OptionalNote
        '
        Me.lblArchiveFolder_OptionalNote.AutoSize = True
        Me.lblArchiveFolder_OptionalNote.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblArchiveFolder_OptionalNote.Location = New System.Drawing.Point(92, 61)
        Me.lblArchiveFolder_OptionalNote.Name = "lblArchiveFolder_OptionalNote"
        Me.lblArchiveFolder_OptionalNote.Size = New System.Drawing.Size(47, 13)
        Me.lblArchiveFolder_OptionalNote.TabIndex = 5
        Me.lblArchiveFolder_OptionalNote.Text = "Optional"
        Me.ToolTip1.SetToolTip(Me.lblArchiveFolder_OptionalNote, "If specified, then images will be archived " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to this location instead of being delet" & _
                "ed." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This folder should be on a different" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "physical drive to the image folder." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'btnExploreArchiveFolder
        '
        Me.btnExploreArchiveFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExploreArchiveFolder.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnExploreArchiveFolder.Location = New System.Drawing.Point(360, 81)
        Me.btnExploreArchiveFolder.Name = "btnExploreArchiveFolder"
        Me.btnExploreArchiveFolder.Size = New System.Drawing.Size(53, 23)
        Me.btnExploreArchiveFolder.TabIndex = 8
        Me.btnExploreArchiveFolder.Text = "Explore"
        Me.ToolTip1.SetToolTip(Me.btnExploreArchiveFolder, "If specified, then images will be archived " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to this location instead of being delet" & _
                "ed." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This folder should be on a different" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "physical drive to the image folder." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'lblArchiveFolder
        '
        Me.lblArchiveFolder.AutoSize = True
        Me.lblArchiveFolder.Location = New System.Drawing.Point(8, 61)
        Me.lblArchiveFolder.Name = "lblArchiveFolder"
        Me.lblArchiveFolder.Size = New System.Drawing.Size(80, 13)
        Me.lblArchiveFolder.TabIndex = 4
        Me.lblArchiveFolder.Text = "Archive Folder:"
        Me.ToolTip1.SetToolTip(Me.lblArchiveFolder, "If specified, then images will be archived " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to this location instead of being delet" & _
                "ed." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This folder should be on a different" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "physical drive to the image folder." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'btnBrowseForArchiveFolder
        '
        Me.btnBrowseForArchiveFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowseForArchiveFolder.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowseForArchiveFolder.Location = New System.Drawing.Point(320, 81)
        Me.btnBrowseForArchiveFolder.Name = "btnBrowseForArchiveFolder"
        Me.btnBrowseForArchiveFolder.Size = New System.Drawing.Size(32, 23)
        Me.btnBrowseForArchiveFolder.TabIndex = 7
        Me.btnBrowseForArchiveFolder.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnBrowseForArchiveFolder, "If specified, then images will be archived " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to this location instead of being delet" & _
                "ed." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This folder should be on a different" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "physical drive to the image folder." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'txtArchivePath
        '
        Me.txtArchivePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtArchivePath.Location = New System.Drawing.Point(8, 82)
        Me.txtArchivePath.Name = "txtArchivePath"
        Me.txtArchivePath.Size = New System.Drawing.Size(304, 21)
        Me.txtArchivePath.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.txtArchivePath, "If specified, then images will be archived " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to this location instead of being delet" & _
                "ed." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This folder should be on a different" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "physical drive to the image folder.")
        '
        'btnExploreImageFolder
        '
        Me.btnExploreImageFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExploreImageFolder.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnExploreImageFolder.Location = New System.Drawing.Point(360, 31)
        Me.btnExploreImageFolder.Name = "btnExploreImageFolder"
        Me.btnExploreImageFolder.Size = New System.Drawing.Size(53, 23)
        Me.btnExploreImageFolder.TabIndex = 3
        Me.btnExploreImageFolder.Text = "Explore"
        Me.ToolTip1.SetToolTip(Me.btnExploreImageFolder, "Explore Image Folder")
        '
        'lblImageFolder
        '
        Me.lblImageFolder.AutoSize = True
        Me.lblImageFolder.Location = New System.Drawing.Point(8, 11)
        Me.lblImageFolder.Name = "lblImageFolder"
        Me.lblImageFolder.Size = New System.Drawing.Size(74, 13)
        Me.lblImageFolder.TabIndex = 0
        Me.lblImageFolder.Text = "Image Folder:"
        '
        'btnBrowseForImageFolder
        '
        Me.btnBrowseForImageFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowseForImageFolder.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowseForImageFolder.Location = New System.Drawing.Point(320, 31)
        Me.btnBrowseForImageFolder.Name = "btnBrowseForImageFolder"
        Me.btnBrowseForImageFolder.Size = New System.Drawing.Size(32, 23)
        Me.btnBrowseForImageFolder.TabIndex = 2
        Me.btnBrowseForImageFolder.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnBrowseForImageFolder, "Find Image Folder")
        '
        'txtImagePath
        '
        Me.txtImagePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtImagePath.Location = New System.Drawing.Point(8, 32)
        Me.txtImagePath.Name = "txtImagePath"
        Me.txtImagePath.Size = New System.Drawing.Size(304, 21)
        Me.txtImagePath.TabIndex = 1
        '
        'btnDeleteSnapshots
        '
        Me.btnDeleteSnapshots.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnDeleteSnapshots.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDeleteSnapshots.Location = New System.Drawing.Point(8, 128)
        Me.btnDeleteSnapshots.Name = "btnDeleteSnapshots"
        Me.btnDeleteSnapshots.Size = New System.Drawing.Size(128, 23)
        Me.btnDeleteSnapshots.TabIndex = 9
        Me.btnDeleteSnapshots.Text = "Delete all images..."
        Me.ToolTip1.SetToolTip(Me.btnDeleteSnapshots, "Delete ALL snapshots ever taken")
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnArchiveNow)
        Me.GroupBox3.Controls.Add(Me.lblDays)
        Me.GroupBox3.Controls.Add(Me.txtArchiveImageAge)
        Me.GroupBox3.Controls.Add(Me.chkImageMaximumAge)
        Me.GroupBox3.Controls.Add(Me.chkMaxAllowedSpace)
        Me.GroupBox3.Controls.Add(Me.txtArchiveSizeLimits)
        Me.GroupBox3.Controls.Add(Me.lblMB)
        Me.GroupBox3.Controls.Add(Me.picSpinner)
        Me.GroupBox3.Controls.Add(Me.lblStats)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(424, 184)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = " Automatic image removal "
        '
        'btnArchiveNow
        '
        Me.btnArchiveNow.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnArchiveNow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnArchiveNow.Location = New System.Drawing.Point(34, 155)
        Me.btnArchiveNow.Name = "btnArchiveNow"
        Me.btnArchiveNow.Size = New System.Drawing.Size(102, 23)
        Me.btnArchiveNow.TabIndex = 7
        Me.btnArchiveNow.Text = "Clean up Now!"
        Me.ToolTip1.SetToolTip(Me.btnArchiveNow, "Immediately remove any images that meet the removal rules (specified above)")
        '
        'lblDays
        '
        Me.lblDays.AutoSize = True
        Me.lblDays.Location = New System.Drawing.Point(265, 27)
        Me.lblDays.Name = "lblDays"
        Me.lblDays.Size = New System.Drawing.Size(38, 13)
        Me.lblDays.TabIndex = 2
        Me.lblDays.Text = "(days)"
        '
        'txtArchiveImageAge
        '
        Me.txtArchiveImageAge.Location = New System.Drawing.Point(212, 25)
        Me.txtArchiveImageAge.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.txtArchiveImageAge.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtArchiveImageAge.Name = "txtArchiveImageAge"
        Me.txtArchiveImageAge.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.txtArchiveImageAge.Size = New System.Drawing.Size(48, 21)
        Me.txtArchiveImageAge.TabIndex = 1
        Me.txtArchiveImageAge.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        Me.txtArchiveImageAge.Value = New Decimal(New Integer() {14, 0, 0, 0})
        '
        'chkImageMaximumAge
        '
        Me.chkImageMaximumAge.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkImageMaximumAge.Location = New System.Drawing.Point(16, 26)
        Me.chkImageMaximumAge.Name = "chkImageMaximumAge"
        Me.chkImageMaximumAge.Size = New System.Drawing.Size(179, 16)
        Me.chkImageMaximumAge.TabIndex = 0
        Me.chkImageMaximumAge.Text = "Remove images older than:"
        '
        'chkMaxAllowedSpace
        '
        Me.chkMaxAllowedSpace.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkMaxAllowedSpace.Location = New System.Drawing.Point(16, 54)
        Me.chkMaxAllowedSpace.Name = "chkMaxAllowedSpace"
        Me.chkMaxAllowedSpace.Size = New System.Drawing.Size(171, 16)
        Me.chkMaxAllowedSpace.TabIndex = 3
        Me.chkMaxAllowedSpace.Text = "Maximum allowed space:"
        '
        'txtArchiveSizeLimits
        '
        Me.txtArchiveSizeLimits.Location = New System.Drawing.Point(196, 52)
        Me.txtArchiveSizeLimits.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.txtArchiveSizeLimits.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtArchiveSizeLimits.Name = "txtArchiveSizeLimits"
        Me.txtArchiveSizeLimits.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.txtArchiveSizeLimits.Size = New System.Drawing.Size(64, 21)
        Me.txtArchiveSizeLimits.TabIndex = 4
        Me.txtArchiveSizeLimits.ThousandsSeparator = True
        Me.txtArchiveSizeLimits.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        Me.txtArchiveSizeLimits.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'lblMB
        '
        Me.lblMB.AutoSize = True
        Me.lblMB.Location = New System.Drawing.Point(265, 54)
        Me.lblMB.Name = "lblMB"
        Me.lblMB.Size = New System.Drawing.Size(29, 13)
        Me.lblMB.TabIndex = 5
        Me.lblMB.Text = "(MB)"
        '
        'picSpinner
        '
        Me.picSpinner.Image = CType(resources.GetObject("picSpinner.Image"), System.Drawing.Image)
        Me.picSpinner.Location = New System.Drawing.Point(170, 96)
        Me.picSpinner.Name = "picSpinner"
        Me.picSpinner.Size = New System.Drawing.Size(17, 17)
        Me.picSpinner.TabIndex = 12
        Me.picSpinner.TabStop = False
        Me.picSpinner.Visible = False
        '
        'lblStats
        '
        Me.lblStats.AutoSize = True
        Me.lblStats.Enabled = False
        Me.lblStats.Location = New System.Drawing.Point(34, 96)
        Me.lblStats.Name = "lblStats"
        Me.lblStats.Size = New System.Drawing.Size(101, 13)
        Me.lblStats.TabIndex = 6
        Me.lblStats.Text = "You have ?? images"
        '
        'tabPrivacy
        '
        Me.tabPrivacy.Controls.Add(Me.txtPassword)
        Me.tabPrivacy.Controls.Add(Me.lblRetypePassword)
        Me.tabPrivacy.Controls.Add(Me.txtRetypePassword)
        Me.tabPrivacy.Controls.Add(Me.chkProtectScreenshots)
        Me.tabPrivacy.Controls.Add(Me.lblPassword)
        Me.tabPrivacy.Location = New System.Drawing.Point(4, 22)
        Me.tabPrivacy.Name = "tabPrivacy"
        Me.tabPrivacy.Padding = New System.Windows.Forms.Padding(8)
        Me.tabPrivacy.Size = New System.Drawing.Size(440, 358)
        Me.tabPrivacy.TabIndex = 7
        Me.tabPrivacy.Text = "Privacy"
        '
        'txtPassword
        '
        Me.txtPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPassword.Enabled = False
        Me.txtPassword.Font = New System.Drawing.Font("Wingdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPassword.Location = New System.Drawing.Point(167, 67)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(108)
        Me.txtPassword.Size = New System.Drawing.Size(168, 20)
        Me.txtPassword.TabIndex = 2
        '
        'lblRetypePassword
        '
        Me.lblRetypePassword.AutoSize = True
        Me.lblRetypePassword.Enabled = False
        Me.lblRetypePassword.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblRetypePassword.Location = New System.Drawing.Point(50, 95)
        Me.lblRetypePassword.Name = "lblRetypePassword"
        Me.lblRetypePassword.Size = New System.Drawing.Size(95, 13)
        Me.lblRetypePassword.TabIndex = 3
        Me.lblRetypePassword.Text = "&Retype Password:"
        '
        'txtRetypePassword
        '
        Me.txtRetypePassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRetypePassword.Enabled = False
        Me.txtRetypePassword.Font = New System.Drawing.Font("Wingdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRetypePassword.Location = New System.Drawing.Point(167, 94)
        Me.txtRetypePassword.Name = "txtRetypePassword"
        Me.txtRetypePassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(108)
        Me.txtRetypePassword.Size = New System.Drawing.Size(168, 20)
        Me.txtRetypePassword.TabIndex = 4
        '
        'chkProtectScreenshots
        '
        Me.chkProtectScreenshots.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkProtectScreenshots.Location = New System.Drawing.Point(32, 37)
        Me.chkProtectScreenshots.Name = "chkProtectScreenshots"
        Me.chkProtectScreenshots.Size = New System.Drawing.Size(344, 16)
        Me.chkProtectScreenshots.TabIndex = 0
        Me.chkProtectScreenshots.Text = "&Protect Screenshots with a Password"
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Enabled = False
        Me.lblPassword.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPassword.Location = New System.Drawing.Point(50, 68)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(57, 13)
        Me.lblPassword.TabIndex = 1
        Me.lblPassword.Text = "P&assword:"
        '
        'tabAdvancedOptions
        '
        Me.tabAdvancedOptions.Controls.Add(Me.grpSettings)
        Me.tabAdvancedOptions.Location = New System.Drawing.Point(4, 22)
        Me.tabAdvancedOptions.Name = "tabAdvancedOptions"
        Me.tabAdvancedOptions.Padding = New System.Windows.Forms.Padding(8)
        Me.tabAdvancedOptions.Size = New System.Drawing.Size(440, 358)
        Me.tabAdvancedOptions.TabIndex = 3
        Me.tabAdvancedOptions.Text = "Options"
        '
        'grpSettings
        '
        Me.grpSettings.Controls.Add(Me.txtGlobalShortcutKey)
        Me.grpSettings.Controls.Add(Me.lblGlobalShortcut)
        Me.grpSettings.Controls.Add(Me.btnConfigureAutoPopup)
        Me.grpSettings.Controls.Add(Me.tvOptions)
        Me.grpSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpSettings.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpSettings.Location = New System.Drawing.Point(8, 8)
        Me.grpSettings.Name = "grpSettings"
        Me.grpSettings.Size = New System.Drawing.Size(424, 342)
        Me.grpSettings.TabIndex = 2
        Me.grpSettings.TabStop = False
        Me.grpSettings.Text = " Settings "
        '
        'txtGlobalShortcutKey
        '
        Me.txtGlobalShortcutKey.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGlobalShortcutKey.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtGlobalShortcutKey.Location = New System.Drawing.Point(142, 309)
        Me.txtGlobalShortcutKey.MaxLength = 1
        Me.txtGlobalShortcutKey.Name = "txtGlobalShortcutKey"
        Me.txtGlobalShortcutKey.Size = New System.Drawing.Size(19, 21)
        Me.txtGlobalShortcutKey.TabIndex = 3
        Me.txtGlobalShortcutKey.Text = "S"
        Me.txtGlobalShortcutKey.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblGlobalShortcut
        '
        Me.lblGlobalShortcut.AutoSize = True
        Me.lblGlobalShortcut.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblGlobalShortcut.Location = New System.Drawing.Point(11, 312)
        Me.lblGlobalShortcut.Name = "lblGlobalShortcut"
        Me.lblGlobalShortcut.Size = New System.Drawing.Size(136, 13)
        Me.lblGlobalShortcut.TabIndex = 2
        Me.lblGlobalShortcut.Text = "Global Shortcut:    [WIN] +"
        Me.lblGlobalShortcut.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnConfigureAutoPopup
        '
        Me.btnConfigureAutoPopup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnConfigureAutoPopup.Location = New System.Drawing.Point(8, 280)
        Me.btnConfigureAutoPopup.Name = "btnConfigureAutoPopup"
        Me.btnConfigureAutoPopup.Size = New System.Drawing.Size(101, 23)
        Me.btnConfigureAutoPopup.TabIndex = 1
        Me.btnConfigureAutoPopup.Text = "Auto Popup..."
        Me.ToolTip1.SetToolTip(Me.btnConfigureAutoPopup, "Configure Automatic Popup of the New Flag dialog")
        '
        'tvOptions
        '
        Me.tvOptions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tvOptions.CheckBoxes = True
        Me.tvOptions.Location = New System.Drawing.Point(8, 33)
        Me.tvOptions.Name = "tvOptions"
        Me.tvOptions.Scrollable = False
        Me.tvOptions.ShowLines = False
        Me.tvOptions.ShowPlusMinus = False
        Me.tvOptions.ShowRootLines = False
        Me.tvOptions.Size = New System.Drawing.Size(408, 239)
        Me.tvOptions.TabIndex = 0
        '
        'tabPlugins
        '
        Me.tabPlugins.Controls.Add(Me.GroupBox2)
        Me.tabPlugins.Location = New System.Drawing.Point(4, 22)
        Me.tabPlugins.Name = "tabPlugins"
        Me.tabPlugins.Padding = New System.Windows.Forms.Padding(8)
        Me.tabPlugins.Size = New System.Drawing.Size(440, 358)
        Me.tabPlugins.TabIndex = 6
        Me.tabPlugins.Text = "Plugins"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.pnlPlugins)
        Me.GroupBox2.Controls.Add(Me.btnPluginConfigure)
        Me.GroupBox2.Controls.Add(Me.cboPlugins)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(424, 342)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Plugins"
        '
        'pnlPlugins
        '
        Me.pnlPlugins.Controls.Add(Me.btnImportPlugin)
        Me.pnlPlugins.Controls.Add(Me.chkEnablePlugin)
        Me.pnlPlugins.Controls.Add(Me.lblPluginDescription)
        Me.pnlPlugins.Location = New System.Drawing.Point(14, 54)
        Me.pnlPlugins.Name = "pnlPlugins"
        Me.pnlPlugins.Size = New System.Drawing.Size(397, 275)
        Me.pnlPlugins.TabIndex = 2
        Me.pnlPlugins.Visible = False
        '
        'btnImportPlugin
        '
        Me.btnImportPlugin.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnImportPlugin.Location = New System.Drawing.Point(0, 252)
        Me.btnImportPlugin.Name = "btnImportPlugin"
        Me.btnImportPlugin.Size = New System.Drawing.Size(88, 23)
        Me.btnImportPlugin.TabIndex = 3
        Me.btnImportPlugin.Text = "Add Plugin..."
        Me.ToolTip1.SetToolTip(Me.btnImportPlugin, "Import new plugins into TimeSnapper")
        '
        'chkEnablePlugin
        '
        Me.chkEnablePlugin.Location = New System.Drawing.Point(94, 255)
        Me.chkEnablePlugin.Name = "chkEnablePlugin"
        Me.chkEnablePlugin.Size = New System.Drawing.Size(300, 19)
        Me.chkEnablePlugin.TabIndex = 0
        Me.chkEnablePlugin.Text = "Enable {Plugin}"
        Me.chkEnablePlugin.Visible = False
        '
        'lblPluginDescription
        '
        Me.lblPluginDescription.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPluginDescription.Location = New System.Drawing.Point(3, 3)
        Me.lblPluginDescription.Name = "lblPluginDescription"
        Me.lblPluginDescription.Size = New System.Drawing.Size(391, 243)
        Me.lblPluginDescription.TabIndex = 1
        Me.lblPluginDescription.Text = "lblPluginDescription"
        '
        'btnPluginConfigure
        '
        Me.btnPluginConfigure.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPluginConfigure.Location = New System.Drawing.Point(329, 24)
        Me.btnPluginConfigure.Name = "btnPluginConfigure"
        Me.btnPluginConfigure.Size = New System.Drawing.Size(82, 23)
        Me.btnPluginConfigure.TabIndex = 2
        Me.btnPluginConfigure.Text = "Configure..."
        Me.ToolTip1.SetToolTip(Me.btnPluginConfigure, "Show the configurable settings for this plugin")
        '
        'cboPlugins
        '
        Me.cboPlugins.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPlugins.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPlugins.Location = New System.Drawing.Point(14, 25)
        Me.cboPlugins.Name = "cboPlugins"
        Me.cboPlugins.Size = New System.Drawing.Size(309, 21)
        Me.cboPlugins.TabIndex = 1
        '
        'tabIntegration
        '
        Me.tabIntegration.Controls.Add(Me.GroupBox7)
        Me.tabIntegration.Controls.Add(Me.GroupBox6)
        Me.tabIntegration.Location = New System.Drawing.Point(4, 22)
        Me.tabIntegration.Name = "tabIntegration"
        Me.tabIntegration.Padding = New System.Windows.Forms.Padding(8)
        Me.tabIntegration.Size = New System.Drawing.Size(440, 358)
        Me.tabIntegration.TabIndex = 8
        Me.tabIntegration.Text = "Integration"
        '
        'GroupBox7
        '
        Me.GroupBox7.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox7.Controls.Add(Me.btnImportLookups)
        Me.GroupBox7.Controls.Add(Me.Label2)
        Me.GroupBox7.Controls.Add(Me.btnTaskLookupDetails)
        Me.GroupBox7.Controls.Add(Me.txtTaskLookupConnectionString)
        Me.GroupBox7.Controls.Add(Me.btnEditTaskLookupConnectionString)
        Me.GroupBox7.Controls.Add(Me.lblTaskLookupConnectionString)
        Me.GroupBox7.Controls.Add(Me.chkTaskLookupEnabled)
        Me.GroupBox7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox7.Location = New System.Drawing.Point(8, 184)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(432, 168)
        Me.GroupBox7.TabIndex = 1
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Task Lookup Integration"
        '
        'btnImportLookups
        '
        Me.btnImportLookups.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnImportLookups.Enabled = False
        Me.btnImportLookups.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnImportLookups.Location = New System.Drawing.Point(123, 139)
        Me.btnImportLookups.Name = "btnImportLookups"
        Me.btnImportLookups.Size = New System.Drawing.Size(75, 23)
        Me.btnImportLookups.TabIndex = 6
        Me.btnImportLookups.Text = "Import"
        Me.ToolTip1.SetToolTip(Me.btnImportLookups, "Import task lookup integration settings from an Xml file")
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(3, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(426, 40)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "When you create a new flag, of type 'Task' you can pick values from an external d" & _
            "atabase. This is an advanced feature."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnTaskLookupDetails
        '
        Me.btnTaskLookupDetails.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTaskLookupDetails.Enabled = False
        Me.btnTaskLookupDetails.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTaskLookupDetails.Location = New System.Drawing.Point(40, 139)
        Me.btnTaskLookupDetails.Name = "btnTaskLookupDetails"
        Me.btnTaskLookupDetails.Size = New System.Drawing.Size(75, 23)
        Me.btnTaskLookupDetails.TabIndex = 5
        Me.btnTaskLookupDetails.Text = "Details"
        '
        'txtTaskLookupConnectionString
        '
        Me.txtTaskLookupConnectionString.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTaskLookupConnectionString.Enabled = False
        Me.txtTaskLookupConnectionString.Location = New System.Drawing.Point(144, 86)
        Me.txtTaskLookupConnectionString.Name = "txtTaskLookupConnectionString"
        Me.txtTaskLookupConnectionString.Size = New System.Drawing.Size(248, 21)
        Me.txtTaskLookupConnectionString.TabIndex = 3
        Me.txtTaskLookupConnectionString.Text = "Provider=SQLNCLI.1;Integrated Security=SSPI;Persist Security Info=False;Initial C" & _
            "atalog=Northwind;Data Source=dbserver.example\secretserver"
        '
        'btnEditTaskLookupConnectionString
        '
        Me.btnEditTaskLookupConnectionString.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEditTaskLookupConnectionString.Enabled = False
        Me.btnEditTaskLookupConnectionString.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEditTaskLookupConnectionString.Location = New System.Drawing.Point(400, 86)
        Me.btnEditTaskLookupConnectionString.Name = "btnEditTaskLookupConnectionString"
        Me.btnEditTaskLookupConnectionString.Size = New System.Drawing.Size(24, 21)
        Me.btnEditTaskLookupConnectionString.TabIndex = 4
        Me.btnEditTaskLookupConnectionString.Text = "..."
        '
        'lblTaskLookupConnectionString
        '
        Me.lblTaskLookupConnectionString.Enabled = False
        Me.lblTaskLookupConnectionString.Location = New System.Drawing.Point(40, 88)
        Me.lblTaskLookupConnectionString.Name = "lblTaskLookupConnectionString"
        Me.lblTaskLookupConnectionString.Size = New System.Drawing.Size(96, 16)
        Me.lblTaskLookupConnectionString.TabIndex = 2
        Me.lblTaskLookupConnectionString.Text = "Connection String"
        '
        'chkTaskLookupEnabled
        '
        Me.chkTaskLookupEnabled.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkTaskLookupEnabled.Location = New System.Drawing.Point(16, 57)
        Me.chkTaskLookupEnabled.Name = "chkTaskLookupEnabled"
        Me.chkTaskLookupEnabled.Size = New System.Drawing.Size(392, 19)
        Me.chkTaskLookupEnabled.TabIndex = 1
        Me.chkTaskLookupEnabled.Text = "Enable Task Lookup Integration"
        '
        'GroupBox6
        '
        Me.GroupBox6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox6.Controls.Add(Me.btnImportTimesheet)
        Me.GroupBox6.Controls.Add(Me.Label10)
        Me.GroupBox6.Controls.Add(Me.btnTimesheetDetails)
        Me.GroupBox6.Controls.Add(Me.chkTimesheetEnabled)
        Me.GroupBox6.Controls.Add(Me.txtTimesheetConnectionString)
        Me.GroupBox6.Controls.Add(Me.btnEditTimesheetConnectionString)
        Me.GroupBox6.Controls.Add(Me.lblTimesheetConnectionString)
        Me.GroupBox6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox6.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(432, 168)
        Me.GroupBox6.TabIndex = 0
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Timesheet Integration"
        '
        'btnImportTimesheet
        '
        Me.btnImportTimesheet.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnImportTimesheet.Enabled = False
        Me.btnImportTimesheet.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnImportTimesheet.Location = New System.Drawing.Point(123, 139)
        Me.btnImportTimesheet.Name = "btnImportTimesheet"
        Me.btnImportTimesheet.Size = New System.Drawing.Size(75, 23)
        Me.btnImportTimesheet.TabIndex = 6
        Me.btnImportTimesheet.Text = "Import"
        Me.ToolTip1.SetToolTip(Me.btnImportTimesheet, "Import timesheet integration settings from an Xml file")
        '
        'Label10
        '
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label10.Location = New System.Drawing.Point(3, 17)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(426, 40)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "You can create timesheets within TimeSnapper and send them to external systems. T" & _
            "his is an advanced feature."
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnTimesheetDetails
        '
        Me.btnTimesheetDetails.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTimesheetDetails.Enabled = False
        Me.btnTimesheetDetails.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTimesheetDetails.Location = New System.Drawing.Point(40, 139)
        Me.btnTimesheetDetails.Name = "btnTimesheetDetails"
        Me.btnTimesheetDetails.Size = New System.Drawing.Size(75, 23)
        Me.btnTimesheetDetails.TabIndex = 5
        Me.btnTimesheetDetails.Text = "Details"
        '
        'chkTimesheetEnabled
        '
        Me.chkTimesheetEnabled.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkTimesheetEnabled.Location = New System.Drawing.Point(16, 57)
        Me.chkTimesheetEnabled.Name = "chkTimesheetEnabled"
        Me.chkTimesheetEnabled.Size = New System.Drawing.Size(392, 19)
        Me.chkTimesheetEnabled.TabIndex = 1
        Me.chkTimesheetEnabled.Text = "Enable Timesheet Integration"
        '
        'txtTimesheetConnectionString
        '
        Me.txtTimesheetConnectionString.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTimesheetConnectionString.Enabled = False
        Me.txtTimesheetConnectionString.Location = New System.Drawing.Point(144, 86)
        Me.txtTimesheetConnectionString.Name = "txtTimesheetConnectionString"
        Me.txtTimesheetConnectionString.Size = New System.Drawing.Size(248, 21)
        Me.txtTimesheetConnectionString.TabIndex = 3
        Me.txtTimesheetConnectionString.Text = "Provider=SQLNCLI.1;Integrated Security=SSPI;Persist Security Info=False;Initial C" & _
            "atalog=Northwind;Data Source=dbserver.example\secretserver"
        '
        'btnEditTimesheetConnectionString
        '
        Me.btnEditTimesheetConnectionString.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEditTimesheetConnectionString.Enabled = False
        Me.btnEditTimesheetConnectionString.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEditTimesheetConnectionString.Location = New System.Drawing.Point(400, 86)
        Me.btnEditTimesheetConnectionString.Name = "btnEditTimesheetConnectionString"
        Me.btnEditTimesheetConnectionString.Size = New System.Drawing.Size(24, 21)
        Me.btnEditTimesheetConnectionString.TabIndex = 4
        Me.btnEditTimesheetConnectionString.Text = "..."
        '
        'lblTimesheetConnectionString
        '
        Me.lblTimesheetConnectionString.Enabled = False
        Me.lblTimesheetConnectionString.Location = New System.Drawing.Point(40, 88)
        Me.lblTimesheetConnectionString.Name = "lblTimesheetConnectionString"
        Me.lblTimesheetConnectionString.Size = New System.Drawing.Size(96, 16)
        Me.lblTimesheetConnectionString.TabIndex = 2
        Me.lblTimesheetConnectionString.Text = "Connection String"
        '
        'tabProxy
        '
        Me.tabProxy.Controls.Add(Me.GroupBox5)
        Me.tabProxy.Controls.Add(Me.Label5)
        Me.tabProxy.Location = New System.Drawing.Point(4, 22)
        Me.tabProxy.Name = "tabProxy"
        Me.tabProxy.Padding = New System.Windows.Forms.Padding(8)
        Me.tabProxy.Size = New System.Drawing.Size(440, 358)
        Me.tabProxy.TabIndex = 5
        Me.tabProxy.Text = "Proxy"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.btnTest)
        Me.GroupBox5.Controls.Add(Me.rbDetectProxyAuto)
        Me.GroupBox5.Controls.Add(Me.rbUseProxy)
        Me.GroupBox5.Controls.Add(Me.grpProxyConfig)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox5.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(424, 270)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = " Proxy Configuration "
        '
        'btnTest
        '
        Me.btnTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTest.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTest.Location = New System.Drawing.Point(16, 237)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(75, 23)
        Me.btnTest.TabIndex = 0
        Me.btnTest.Text = "Test..."
        '
        'rbDetectProxyAuto
        '
        Me.rbDetectProxyAuto.Checked = True
        Me.rbDetectProxyAuto.Location = New System.Drawing.Point(16, 24)
        Me.rbDetectProxyAuto.Name = "rbDetectProxyAuto"
        Me.rbDetectProxyAuto.Size = New System.Drawing.Size(184, 24)
        Me.rbDetectProxyAuto.TabIndex = 1
        Me.rbDetectProxyAuto.TabStop = True
        Me.rbDetectProxyAuto.Text = "&Detect proxy automatically"
        '
        'rbUseProxy
        '
        Me.rbUseProxy.Location = New System.Drawing.Point(16, 48)
        Me.rbUseProxy.Name = "rbUseProxy"
        Me.rbUseProxy.Size = New System.Drawing.Size(176, 24)
        Me.rbUseProxy.TabIndex = 2
        Me.rbUseProxy.Text = "Use the following proxy:"
        '
        'grpProxyConfig
        '
        Me.grpProxyConfig.Controls.Add(Me.chkProxyAuthentication)
        Me.grpProxyConfig.Controls.Add(Me.txtProxyPassword)
        Me.grpProxyConfig.Controls.Add(Me.txtProxyUsername)
        Me.grpProxyConfig.Controls.Add(Me.txtProxyPort)
        Me.grpProxyConfig.Controls.Add(Me.txtProxyHost)
        Me.grpProxyConfig.Controls.Add(Me.lblProxyPassword)
        Me.grpProxyConfig.Controls.Add(Me.Label4)
        Me.grpProxyConfig.Controls.Add(Me.Label3)
        Me.grpProxyConfig.Controls.Add(Me.lblProxyUsername)
        Me.grpProxyConfig.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpProxyConfig.Location = New System.Drawing.Point(32, 77)
        Me.grpProxyConfig.Name = "grpProxyConfig"
        Me.grpProxyConfig.Size = New System.Drawing.Size(363, 144)
        Me.grpProxyConfig.TabIndex = 3
        Me.grpProxyConfig.TabStop = False
        '
        'chkProxyAuthentication
        '
        Me.chkProxyAuthentication.Location = New System.Drawing.Point(16, 43)
        Me.chkProxyAuthentication.Name = "chkProxyAuthentication"
        Me.chkProxyAuthentication.Size = New System.Drawing.Size(192, 24)
        Me.chkProxyAuthentication.TabIndex = 4
        Me.chkProxyAuthentication.Text = "Proxy Requires Authentication"
        '
        'txtProxyPassword
        '
        Me.txtProxyPassword.Enabled = False
        Me.txtProxyPassword.Location = New System.Drawing.Point(120, 104)
        Me.txtProxyPassword.Name = "txtProxyPassword"
        Me.txtProxyPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtProxyPassword.Size = New System.Drawing.Size(233, 21)
        Me.txtProxyPassword.TabIndex = 8
        '
        'txtProxyUsername
        '
        Me.txtProxyUsername.Enabled = False
        Me.txtProxyUsername.Location = New System.Drawing.Point(120, 72)
        Me.txtProxyUsername.Name = "txtProxyUsername"
        Me.txtProxyUsername.Size = New System.Drawing.Size(232, 21)
        Me.txtProxyUsername.TabIndex = 6
        '
        'txtProxyPort
        '
        Me.txtProxyPort.Location = New System.Drawing.Point(289, 16)
        Me.txtProxyPort.Name = "txtProxyPort"
        Me.txtProxyPort.Size = New System.Drawing.Size(64, 21)
        Me.txtProxyPort.TabIndex = 3
        '
        'txtProxyHost
        '
        Me.txtProxyHost.Location = New System.Drawing.Point(80, 16)
        Me.txtProxyHost.Name = "txtProxyHost"
        Me.txtProxyHost.Size = New System.Drawing.Size(152, 21)
        Me.txtProxyHost.TabIndex = 1
        '
        'lblProxyPassword
        '
        Me.lblProxyPassword.Enabled = False
        Me.lblProxyPassword.Location = New System.Drawing.Point(16, 103)
        Me.lblProxyPassword.Name = "lblProxyPassword"
        Me.lblProxyPassword.Size = New System.Drawing.Size(100, 23)
        Me.lblProxyPassword.TabIndex = 7
        Me.lblProxyPassword.Text = "Password:"
        Me.lblProxyPassword.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 15)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 23)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Host:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(248, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 23)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Port:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblProxyUsername
        '
        Me.lblProxyUsername.Enabled = False
        Me.lblProxyUsername.Location = New System.Drawing.Point(16, 71)
        Me.lblProxyUsername.Name = "lblProxyUsername"
        Me.lblProxyUsername.Size = New System.Drawing.Size(100, 23)
        Me.lblProxyUsername.TabIndex = 5
        Me.lblProxyUsername.Text = "Username:"
        Me.lblProxyUsername.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label5.Location = New System.Drawing.Point(8, 278)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(424, 72)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Internet connection (and proxy settings) are used when checking for updates, and " & _
            "when activating the product (if you purchase a license).  No other information i" & _
            "s transmitted over the internet."
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(304, 396)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(384, 396)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        '
        'ToolTip1
        '
        Me.ToolTip1.ShowAlways = True
        '
        'OpenXMLFileDialog
        '
        Me.OpenXMLFileDialog.DefaultExt = "xml"
        Me.OpenXMLFileDialog.Filter = "XML file|*.xml"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'frmOptions
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(466, 424)
        Me.Controls.Add(Me.tabOptions)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "TimeSnapper Options"
        Me.tabOptions.ResumeLayout(False)
        Me.tabImageQuality.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.lblEstimatedSize.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.pbPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabAutoCleanup.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.txtArchiveImageAge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtArchiveSizeLimits, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSpinner, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPrivacy.ResumeLayout(False)
        Me.tabPrivacy.PerformLayout()
        Me.tabAdvancedOptions.ResumeLayout(False)
        Me.grpSettings.ResumeLayout(False)
        Me.grpSettings.PerformLayout()
        Me.tabPlugins.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.pnlPlugins.ResumeLayout(False)
        Me.tabIntegration.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.tabProxy.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.grpProxyConfig.ResumeLayout(False)
        Me.grpProxyConfig.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
