Namespace TimeSnapper
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTrialDialog
    Inherits TimeSnapper.Controls.BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblDuration As TimeSnapper.Controls.SmoothLabel
    Friend WithEvents btnContinue As System.Windows.Forms.Button
    Friend WithEvents lblAlready As System.Windows.Forms.Label
    Friend WithEvents lnkValidate As System.Windows.Forms.LinkLabel
    Friend WithEvents pnlSearch As TimeSnapper.Controls.BlendPanel
    Friend WithEvents picTitleLogo As System.Windows.Forms.PictureBox
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents lblConsidering As System.Windows.Forms.Label
    Friend WithEvents lblYouHave As System.Windows.Forms.Label
    Friend WithEvents lblDaysToGo As System.Windows.Forms.Label
    Friend WithEvents lblYourTrialhasExpired As TimeSnapper.Controls.SmoothLabel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTrialDialog))
        Me.lblYouHave = New System.Windows.Forms.Label
        Me.lblDuration = New TimeSnapper.Controls.SmoothLabel
        Me.lblDaysToGo = New System.Windows.Forms.Label
        Me.btnContinue = New System.Windows.Forms.Button
        Me.lnkValidate = New System.Windows.Forms.LinkLabel
        Me.lblAlready = New System.Windows.Forms.Label
        Me.pnlSearch = New TimeSnapper.Controls.BlendPanel
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.lblConsidering = New System.Windows.Forms.Label
        Me.picTitleLogo = New System.Windows.Forms.PictureBox
        Me.lblYourTrialhasExpired = New TimeSnapper.Controls.SmoothLabel
        Me.pnlSearch.SuspendLayout()
        CType(Me.picTitleLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblYouHave
        '
        Me.lblYouHave.AutoSize = True
        Me.lblYouHave.BackColor = System.Drawing.Color.Transparent
        Me.lblYouHave.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblYouHave.Location = New System.Drawing.Point(253, 16)
        Me.lblYouHave.Name = "lblYouHave"
        Me.lblYouHave.Size = New System.Drawing.Size(104, 25)
        Me.lblYouHave.TabIndex = 0
        Me.lblYouHave.Text = "You have"
        '
        'lblDuration
        '
        Me.lblDuration.BackColor = System.Drawing.Color.Transparent
        Me.lblDuration.Font = New System.Drawing.Font("Microsoft Sans Serif", 72.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDuration.Location = New System.Drawing.Point(331, 16)
        Me.lblDuration.Name = "lblDuration"
        Me.lblDuration.Size = New System.Drawing.Size(170, 97)
        Me.lblDuration.TabIndex = 1
        Me.lblDuration.Text = "Oh"
        Me.lblDuration.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDaysToGo
        '
        Me.lblDaysToGo.AutoSize = True
        Me.lblDaysToGo.BackColor = System.Drawing.Color.Transparent
        Me.lblDaysToGo.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDaysToGo.Location = New System.Drawing.Point(472, 16)
        Me.lblDaysToGo.Name = "lblDaysToGo"
        Me.lblDaysToGo.Size = New System.Drawing.Size(130, 25)
        Me.lblDaysToGo.TabIndex = 2
        Me.lblDaysToGo.Text = "days to go..."
        '
        'btnContinue
        '
        Me.btnContinue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnContinue.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnContinue.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnContinue.Location = New System.Drawing.Point(541, 198)
        Me.btnContinue.Name = "btnContinue"
        Me.btnContinue.Size = New System.Drawing.Size(72, 23)
        Me.btnContinue.TabIndex = 5
        Me.btnContinue.Text = "Continue..."
        '
        'lnkValidate
        '
        Me.lnkValidate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkValidate.AutoSize = True
        Me.lnkValidate.BackColor = System.Drawing.Color.Transparent
        Me.lnkValidate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkValidate.Location = New System.Drawing.Point(379, 144)
        Me.lnkValidate.Name = "lnkValidate"
        Me.lnkValidate.Size = New System.Drawing.Size(159, 16)
        Me.lnkValidate.TabIndex = 7
        Me.lnkValidate.TabStop = True
        Me.lnkValidate.Text = "Enter your Unique Code..."
        '
        'lblAlready
        '
        Me.lblAlready.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblAlready.AutoSize = True
        Me.lblAlready.BackColor = System.Drawing.Color.Transparent
        Me.lblAlready.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAlready.Location = New System.Drawing.Point(253, 144)
        Me.lblAlready.Name = "lblAlready"
        Me.lblAlready.Size = New System.Drawing.Size(129, 16)
        Me.lblAlready.TabIndex = 8
        Me.lblAlready.Text = "Already purchased?"
        '
        'pnlSearch
        '
        Me.pnlSearch.BackColor = System.Drawing.SystemColors.Control
        Me.pnlSearch.Controls.Add(Me.LinkLabel1)
        Me.pnlSearch.Controls.Add(Me.lblConsidering)
        Me.pnlSearch.Controls.Add(Me.lblDaysToGo)
        Me.pnlSearch.Controls.Add(Me.lblYouHave)
        Me.pnlSearch.Controls.Add(Me.lblDuration)
        Me.pnlSearch.Controls.Add(Me.btnContinue)
        Me.pnlSearch.Controls.Add(Me.lnkValidate)
        Me.pnlSearch.Controls.Add(Me.picTitleLogo)
        Me.pnlSearch.Controls.Add(Me.lblAlready)
        Me.pnlSearch.Controls.Add(Me.lblYourTrialhasExpired)
        Me.pnlSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSearch.Location = New System.Drawing.Point(0, 0)
        Me.pnlSearch.Name = "pnlSearch"
        Me.pnlSearch.SecondColor = System.Drawing.SystemColors.ControlLightLight
        Me.pnlSearch.Size = New System.Drawing.Size(626, 232)
        Me.pnlSearch.TabIndex = 9
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.Location = New System.Drawing.Point(406, 168)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(151, 16)
        Me.LinkLabel1.TabIndex = 10
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "View Purchase Details..."
        '
        'lblConsidering
        '
        Me.lblConsidering.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblConsidering.AutoSize = True
        Me.lblConsidering.BackColor = System.Drawing.Color.Transparent
        Me.lblConsidering.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConsidering.Location = New System.Drawing.Point(253, 168)
        Me.lblConsidering.Name = "lblConsidering"
        Me.lblConsidering.Size = New System.Drawing.Size(157, 16)
        Me.lblConsidering.TabIndex = 11
        Me.lblConsidering.Text = "Considering a purchase?"
        '
        'picTitleLogo
        '
        Me.picTitleLogo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picTitleLogo.Image = CType(resources.GetObject("picTitleLogo.Image"), System.Drawing.Image)
        Me.picTitleLogo.Location = New System.Drawing.Point(16, 16)
        Me.picTitleLogo.Name = "picTitleLogo"
        Me.picTitleLogo.Size = New System.Drawing.Size(201, 116)
        Me.picTitleLogo.TabIndex = 9
        Me.picTitleLogo.TabStop = False
        '
        'lblYourTrialhasExpired
        '
        Me.lblYourTrialhasExpired.BackColor = System.Drawing.Color.Transparent
        Me.lblYourTrialhasExpired.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblYourTrialhasExpired.ForeColor = System.Drawing.Color.Firebrick
        Me.lblYourTrialhasExpired.Location = New System.Drawing.Point(252, 16)
        Me.lblYourTrialhasExpired.Name = "lblYourTrialhasExpired"
        Me.lblYourTrialhasExpired.Size = New System.Drawing.Size(343, 116)
        Me.lblYourTrialhasExpired.TabIndex = 12
        Me.lblYourTrialhasExpired.Text = "Your Trial Has Expired"
        Me.lblYourTrialhasExpired.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblYourTrialhasExpired.Visible = False
        '
        'frmTrialDialog
        '
        Me.AcceptButton = Me.btnContinue
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnContinue
        Me.ClientSize = New System.Drawing.Size(626, 232)
        Me.Controls.Add(Me.pnlSearch)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTrialDialog"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TimeSnapper Professional"
        Me.pnlSearch.ResumeLayout(False)
        Me.pnlSearch.PerformLayout()
        CType(Me.picTitleLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
