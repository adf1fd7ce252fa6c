Namespace TimeSnapper
Partial Class frmScoreCardWizard
    Inherits TimeSnapper.Controls.BaseForm

#Region " Windows Form Designer generated code "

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents pnlExtraOptions As Controls.BlendPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnFinish As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnDeleteKeyword As System.Windows.Forms.Button
    Friend WithEvents btnExamplesWindowTitle As System.Windows.Forms.Button
    Friend WithEvents btnAddKeyword As System.Windows.Forms.Button
    Friend WithEvents txtKeyword As System.Windows.Forms.TextBox
    Friend WithEvents lbKeywords As System.Windows.Forms.ListBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lbUncategorisedApps As System.Windows.Forms.ListBox
    Friend WithEvents lbCategorisedApps As System.Windows.Forms.ListBox
    Friend WithEvents btnUncategorise As System.Windows.Forms.Button
    Friend WithEvents btnCategorise As System.Windows.Forms.Button
    Friend WithEvents txtProgramDescription As System.Windows.Forms.TextBox
    Friend WithEvents lblCoverage As System.Windows.Forms.Label
    Friend WithEvents lblCoveragePercentage As System.Windows.Forms.Label
    Friend WithEvents chkAlwaysDisplayWizardWelcomePage As System.Windows.Forms.CheckBox
    Friend WithEvents cboSortOrder As System.Windows.Forms.ComboBox
    Friend WithEvents pbBriefcaseInHeader As System.Windows.Forms.PictureBox
    Friend WithEvents pbProgramIcon As System.Windows.Forms.PictureBox
    Friend WithEvents lblWelcomeText As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmScoreCardWizard))
        Me.pnlExtraOptions = New TimeSnapper.Controls.BlendPanel
        Me.Label1 = New System.Windows.Forms.Label
        Me.pbBriefcaseInHeader = New System.Windows.Forms.PictureBox
        Me.btnBack = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnFinish = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.chkAlwaysDisplayWizardWelcomePage = New System.Windows.Forms.CheckBox
        Me.lblWelcomeText = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.btnUncategorise = New System.Windows.Forms.Button
        Me.btnCategorise = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.lbUncategorisedApps = New System.Windows.Forms.ListBox
        Me.lbCategorisedApps = New System.Windows.Forms.ListBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cboSortOrder = New System.Windows.Forms.ComboBox
        Me.txtProgramDescription = New System.Windows.Forms.TextBox
        Me.pbProgramIcon = New System.Windows.Forms.PictureBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.lblCoverage = New System.Windows.Forms.Label
        Me.lblCoveragePercentage = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.btnDeleteKeyword = New System.Windows.Forms.Button
        Me.btnExamplesWindowTitle = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnAddKeyword = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtKeyword = New System.Windows.Forms.TextBox
        Me.lbKeywords = New System.Windows.Forms.ListBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.Label6 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlExtraOptions.SuspendLayout()
        CType(Me.pbBriefcaseInHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.pbProgramIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlExtraOptions
        '
        Me.pnlExtraOptions.BackColor = System.Drawing.SystemColors.Window
        Me.pnlExtraOptions.Controls.Add(Me.Label1)
        Me.pnlExtraOptions.Controls.Add(Me.pbBriefcaseInHeader)
        Me.pnlExtraOptions.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlExtraOptions.Location = New System.Drawing.Point(0, 0)
        Me.pnlExtraOptions.Name = "pnlExtraOptions"
        Me.pnlExtraOptions.SecondColor = System.Drawing.SystemColors.ControlLightLight
        Me.pnlExtraOptions.Size = New System.Drawing.Size(544, 72)
        Me.pnlExtraOptions.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(377, 25)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Define Your Productivity Scorecard"
        '
        'pbBriefcaseInHeader
        '
        Me.pbBriefcaseInHeader.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbBriefcaseInHeader.Image = CType(resources.GetObject("pbBriefcaseInHeader.Image"), System.Drawing.Image)
        Me.pbBriefcaseInHeader.Location = New System.Drawing.Point(479, 11)
        Me.pbBriefcaseInHeader.Name = "pbBriefcaseInHeader"
        Me.pbBriefcaseInHeader.Size = New System.Drawing.Size(56, 48)
        Me.pbBriefcaseInHeader.TabIndex = 0
        Me.pbBriefcaseInHeader.TabStop = False
        '
        'btnBack
        '
        Me.btnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBack.Enabled = False
        Me.btnBack.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBack.Location = New System.Drawing.Point(296, 440)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(75, 23)
        Me.btnBack.TabIndex = 2
        Me.btnBack.Text = "< &Back"
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnNext.Location = New System.Drawing.Point(376, 440)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 3
        Me.btnNext.Text = "&Next >"
        '
        'btnFinish
        '
        Me.btnFinish.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFinish.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnFinish.Location = New System.Drawing.Point(456, 440)
        Me.btnFinish.Name = "btnFinish"
        Me.btnFinish.Size = New System.Drawing.Size(75, 23)
        Me.btnFinish.TabIndex = 4
        Me.btnFinish.Text = "&Finish"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Appearance = System.Windows.Forms.TabAppearance.Buttons
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.ItemSize = New System.Drawing.Size(50, 10)
        Me.TabControl1.Location = New System.Drawing.Point(0, 72)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(544, 362)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.chkAlwaysDisplayWizardWelcomePage)
        Me.TabPage1.Controls.Add(Me.lblWelcomeText)
        Me.TabPage1.Location = New System.Drawing.Point(4, 14)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(536, 344)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Welcome"
        '
        'chkAlwaysDisplayWizardWelcomePage
        '
        Me.chkAlwaysDisplayWizardWelcomePage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAlwaysDisplayWizardWelcomePage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAlwaysDisplayWizardWelcomePage.Location = New System.Drawing.Point(336, 291)
        Me.chkAlwaysDisplayWizardWelcomePage.Name = "chkAlwaysDisplayWizardWelcomePage"
        Me.chkAlwaysDisplayWizardWelcomePage.Size = New System.Drawing.Size(208, 16)
        Me.chkAlwaysDisplayWizardWelcomePage.TabIndex = 1
        Me.chkAlwaysDisplayWizardWelcomePage.Text = "Always display this welcome page"
        '
        'lblWelcomeText
        '
        Me.lblWelcomeText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblWelcomeText.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblWelcomeText.Location = New System.Drawing.Point(8, 32)
        Me.lblWelcomeText.Name = "lblWelcomeText"
        Me.lblWelcomeText.Size = New System.Drawing.Size(529, 256)
        Me.lblWelcomeText.TabIndex = 0
        Me.lblWelcomeText.Text = "Text assigned through code (LoadCaptions)"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.TableLayoutPanel1)
        Me.TabPage2.Controls.Add(Me.cboSortOrder)
        Me.TabPage2.Controls.Add(Me.txtProgramDescription)
        Me.TabPage2.Controls.Add(Me.pbProgramIcon)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.lblCoverage)
        Me.TabPage2.Controls.Add(Me.lblCoveragePercentage)
        Me.TabPage2.Location = New System.Drawing.Point(4, 14)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(536, 344)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Program list"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lbUncategorisedApps, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lbCategorisedApps, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 2, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(8, 52)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 14.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(446, 209)
        Me.TableLayoutPanel1.TabIndex = 11
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.Controls.Add(Me.btnUncategorise, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.btnCategorise, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(206, 17)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 4
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(34, 189)
        Me.TableLayoutPanel2.TabIndex = 12
        '
        'btnUncategorise
        '
        Me.btnUncategorise.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUncategorise.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnUncategorise.Location = New System.Drawing.Point(7, 98)
        Me.btnUncategorise.Name = "btnUncategorise"
        Me.btnUncategorise.Size = New System.Drawing.Size(24, 23)
        Me.btnUncategorise.TabIndex = 5
        Me.btnUncategorise.Text = "<"
        Me.ToolTip1.SetToolTip(Me.btnUncategorise, "Remove the currently selected 'Productive Application' from the list of 'Producti" & _
                "ve Applications'")
        '
        'btnCategorise
        '
        Me.btnCategorise.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCategorise.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCategorise.Location = New System.Drawing.Point(7, 67)
        Me.btnCategorise.Name = "btnCategorise"
        Me.btnCategorise.Size = New System.Drawing.Size(24, 23)
        Me.btnCategorise.TabIndex = 4
        Me.btnCategorise.Text = ">"
        Me.ToolTip1.SetToolTip(Me.btnCategorise, "Add the currently selected 'Uncategorised' application to the list of 'Productive" & _
                " Applications'")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Location = New System.Drawing.Point(3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(140, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Uncategorised Applications:"
        '
        'lbUncategorisedApps
        '
        Me.lbUncategorisedApps.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbUncategorisedApps.IntegralHeight = False
        Me.lbUncategorisedApps.Location = New System.Drawing.Point(3, 17)
        Me.lbUncategorisedApps.Name = "lbUncategorisedApps"
        Me.lbUncategorisedApps.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lbUncategorisedApps.Size = New System.Drawing.Size(197, 189)
        Me.lbUncategorisedApps.TabIndex = 3
        '
        'lbCategorisedApps
        '
        Me.lbCategorisedApps.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbCategorisedApps.IntegralHeight = False
        Me.lbCategorisedApps.Location = New System.Drawing.Point(246, 17)
        Me.lbCategorisedApps.Name = "lbCategorisedApps"
        Me.lbCategorisedApps.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lbCategorisedApps.Size = New System.Drawing.Size(197, 189)
        Me.lbCategorisedApps.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.lbCategorisedApps, "Productive Applications are those that relate to your work." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Solitaire, for example, is NOT a productive " & _
                "application, " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "unless you are working on becoming the world champion of " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "solitaire.")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.Location = New System.Drawing.Point(246, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(122, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Productive Applications:"
        Me.ToolTip1.SetToolTip(Me.Label4, "Productive Applications are those that relate to your work." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Solitaire, for example, is NOT a productive " & _
                "application, " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "unless you are working on becoming the world champion of " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "solitaire.")
        '
        'cboSortOrder
        '
        Me.cboSortOrder.Items.AddRange(New Object() {"Frequency of usage", "Alphabetically", "Last used", "First encountered order"})
        Me.cboSortOrder.Location = New System.Drawing.Point(8, 25)
        Me.cboSortOrder.Name = "cboSortOrder"
        Me.cboSortOrder.Size = New System.Drawing.Size(200, 21)
        Me.cboSortOrder.TabIndex = 1
        '
        'txtProgramDescription
        '
        Me.txtProgramDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtProgramDescription.Location = New System.Drawing.Point(8, 267)
        Me.txtProgramDescription.Multiline = True
        Me.txtProgramDescription.Name = "txtProgramDescription"
        Me.txtProgramDescription.ReadOnly = True
        Me.txtProgramDescription.Size = New System.Drawing.Size(446, 71)
        Me.txtProgramDescription.TabIndex = 10
        '
        'pbProgramIcon
        '
        Me.pbProgramIcon.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbProgramIcon.Location = New System.Drawing.Point(462, 270)
        Me.pbProgramIcon.Name = "pbProgramIcon"
        Me.pbProgramIcon.Size = New System.Drawing.Size(64, 50)
        Me.pbProgramIcon.TabIndex = 2
        Me.pbProgramIcon.TabStop = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label9.Location = New System.Drawing.Point(8, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(94, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Sort programs by:"
        '
        'lblCoverage
        '
        Me.lblCoverage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCoverage.AutoSize = True
        Me.lblCoverage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblCoverage.Location = New System.Drawing.Point(459, 72)
        Me.lblCoverage.Name = "lblCoverage"
        Me.lblCoverage.Size = New System.Drawing.Size(58, 13)
        Me.lblCoverage.TabIndex = 8
        Me.lblCoverage.Text = "Coverage:"
        '
        'lblCoveragePercentage
        '
        Me.lblCoveragePercentage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCoveragePercentage.AutoSize = True
        Me.lblCoveragePercentage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblCoveragePercentage.Location = New System.Drawing.Point(459, 88)
        Me.lblCoveragePercentage.Name = "lblCoveragePercentage"
        Me.lblCoveragePercentage.Size = New System.Drawing.Size(24, 13)
        Me.lblCoveragePercentage.TabIndex = 9
        Me.lblCoveragePercentage.Text = "0%"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.btnDeleteKeyword)
        Me.TabPage3.Controls.Add(Me.btnExamplesWindowTitle)
        Me.TabPage3.Controls.Add(Me.Label5)
        Me.TabPage3.Controls.Add(Me.btnAddKeyword)
        Me.TabPage3.Controls.Add(Me.Label8)
        Me.TabPage3.Controls.Add(Me.txtKeyword)
        Me.TabPage3.Controls.Add(Me.lbKeywords)
        Me.TabPage3.Controls.Add(Me.Label7)
        Me.TabPage3.Location = New System.Drawing.Point(4, 14)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(536, 344)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Keywords"
        '
        'btnDeleteKeyword
        '
        Me.btnDeleteKeyword.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteKeyword.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDeleteKeyword.Location = New System.Drawing.Point(453, 136)
        Me.btnDeleteKeyword.Name = "btnDeleteKeyword"
        Me.btnDeleteKeyword.Size = New System.Drawing.Size(72, 23)
        Me.btnDeleteKeyword.TabIndex = 7
        Me.btnDeleteKeyword.Text = "Delete"
        '
        'btnExamplesWindowTitle
        '
        Me.btnExamplesWindowTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExamplesWindowTitle.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnExamplesWindowTitle.Location = New System.Drawing.Point(453, 24)
        Me.btnExamplesWindowTitle.Name = "btnExamplesWindowTitle"
        Me.btnExamplesWindowTitle.Size = New System.Drawing.Size(72, 23)
        Me.btnExamplesWindowTitle.TabIndex = 1
        Me.btnExamplesWindowTitle.Text = "Examples"
        '
        'Label5
        '
        Me.Label5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label5.Location = New System.Drawing.Point(8, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(439, 56)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = resources.GetString("Label5.Text")
        '
        'btnAddKeyword
        '
        Me.btnAddKeyword.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddKeyword.Enabled = False
        Me.btnAddKeyword.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAddKeyword.Location = New System.Drawing.Point(453, 86)
        Me.btnAddKeyword.Name = "btnAddKeyword"
        Me.btnAddKeyword.Size = New System.Drawing.Size(72, 23)
        Me.btnAddKeyword.TabIndex = 4
        Me.btnAddKeyword.Text = "&Add"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label8.Location = New System.Drawing.Point(8, 119)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(118, 13)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "Productivity Keywords:"
        '
        'txtKeyword
        '
        Me.txtKeyword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtKeyword.Location = New System.Drawing.Point(8, 88)
        Me.txtKeyword.Name = "txtKeyword"
        Me.txtKeyword.Size = New System.Drawing.Size(439, 21)
        Me.txtKeyword.TabIndex = 3
        '
        'lbKeywords
        '
        Me.lbKeywords.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbKeywords.Location = New System.Drawing.Point(8, 136)
        Me.lbKeywords.Name = "lbKeywords"
        Me.lbKeywords.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lbKeywords.Size = New System.Drawing.Size(439, 160)
        Me.lbKeywords.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label7.Location = New System.Drawing.Point(8, 72)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(182, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Window Title Productivity Keywords:"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Label6)
        Me.TabPage4.Location = New System.Drawing.Point(4, 14)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(536, 344)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Congrats"
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(48, 115)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(450, 56)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = resources.GetString("Label6.Text")
        '
        'frmScoreCardWizard
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(544, 472)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.pnlExtraOptions)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnFinish)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(560, 464)
        Me.Name = "frmScoreCardWizard"
        Me.Text = "Scorecard Wizard"
        Me.pnlExtraOptions.ResumeLayout(False)
        Me.pnlExtraOptions.PerformLayout()
        CType(Me.pbBriefcaseInHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.pbProgramIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
End Namespace
