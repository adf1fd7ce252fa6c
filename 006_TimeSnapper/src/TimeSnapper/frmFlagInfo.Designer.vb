Imports TimeSnapper.Controls

Namespace TimeSnapper
Partial Class frmFlagInfo
    Inherits BaseForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtComment As System.Windows.Forms.TextBox
    Friend WithEvents dtpFlagDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboTime As TimeSnapper.Controls.TimePicker
    Friend WithEvents lblStartTime As System.Windows.Forms.Label
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents lblColor As System.Windows.Forms.Label
    Friend WithEvents lnkAutoPopupConfig As System.Windows.Forms.LinkLabel
    Friend WithEvents chkAutoPopupEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents pnlCurrentFlag As System.Windows.Forms.Panel
    Friend WithEvents lblCurrentFlag As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.txtComment = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.dtpFlagDate = New System.Windows.Forms.DateTimePicker()
        Me.cboTime = New TimeSnapper.Controls.TimePicker()
        Me.lblStartTime = New System.Windows.Forms.Label()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblColor = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.chkAutoPopupEnabled = New System.Windows.Forms.CheckBox()
        Me.lnkAutoPopupConfig = New System.Windows.Forms.LinkLabel()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.pnlCurrentFlag = New System.Windows.Forms.Panel()
        Me.lblCurrentFlag = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.pnlCurrentFlag.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtComment
        '
        Me.txtComment.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtComment.Location = New System.Drawing.Point(14, 32)
        Me.txtComment.Multiline = True
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Size = New System.Drawing.Size(412, 290)
        Me.txtComment.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.Location = New System.Drawing.Point(17, 10)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 15)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Comment:"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(260, 349)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(80, 23)
        Me.btnOk.TabIndex = 5
        Me.btnOk.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(346, 349)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "&Cancel"
        '
        'dtpFlagDate
        '
        Me.dtpFlagDate.CustomFormat = ""
        Me.dtpFlagDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFlagDate.Location = New System.Drawing.Point(102, 12)
        Me.dtpFlagDate.Name = "dtpFlagDate"
        Me.dtpFlagDate.Size = New System.Drawing.Size(139, 23)
        Me.dtpFlagDate.TabIndex = 1
        '
        'cboTime
        '
        Me.cboTime.Location = New System.Drawing.Point(247, 12)
        Me.cboTime.Name = "cboTime"
        Me.cboTime.Size = New System.Drawing.Size(106, 23)
        Me.cboTime.TabIndex = 2
        '
        'lblStartTime
        '
        Me.lblStartTime.AutoSize = True
        Me.lblStartTime.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblStartTime.Location = New System.Drawing.Point(17, 15)
        Me.lblStartTime.Name = "lblStartTime"
        Me.lblStartTime.Size = New System.Drawing.Size(61, 15)
        Me.lblStartTime.TabIndex = 0
        Me.lblStartTime.Text = "Start time:"
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnDelete.Enabled = False
        Me.btnDelete.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDelete.Location = New System.Drawing.Point(10, 349)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(80, 23)
        Me.btnDelete.TabIndex = 4
        Me.btnDelete.Text = "&Delete"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblColor)
        Me.Panel1.Controls.Add(Me.dtpFlagDate)
        Me.Panel1.Controls.Add(Me.cboTime)
        Me.Panel1.Controls.Add(Me.lblStartTime)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(438, 60)
        Me.Panel1.TabIndex = 0
        '
        'lblColor
        '
        Me.lblColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblColor.Location = New System.Drawing.Point(359, 12)
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Size = New System.Drawing.Size(67, 48)
        Me.lblColor.TabIndex = 3
        Me.lblColor.Text = "Pick a Color"
        Me.lblColor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.chkAutoPopupEnabled)
        Me.Panel3.Controls.Add(Me.lnkAutoPopupConfig)
        Me.Panel3.Controls.Add(Me.btnCancel)
        Me.Panel3.Controls.Add(Me.btnDelete)
        Me.Panel3.Controls.Add(Me.txtComment)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Controls.Add(Me.btnOk)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 118)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(438, 379)
        Me.Panel3.TabIndex = 3
        '
        'chkAutoPopupEnabled
        '
        Me.chkAutoPopupEnabled.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkAutoPopupEnabled.Location = New System.Drawing.Point(14, 328)
        Me.chkAutoPopupEnabled.Name = "chkAutoPopupEnabled"
        Me.chkAutoPopupEnabled.Size = New System.Drawing.Size(82, 17)
        Me.chkAutoPopupEnabled.TabIndex = 2
        Me.chkAutoPopupEnabled.Text = "Auto Popup"
        '
        'lnkAutoPopupConfig
        '
        Me.lnkAutoPopupConfig.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkAutoPopupConfig.Enabled = False
        Me.lnkAutoPopupConfig.LinkColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkAutoPopupConfig.Location = New System.Drawing.Point(120, 329)
        Me.lnkAutoPopupConfig.Name = "lnkAutoPopupConfig"
        Me.lnkAutoPopupConfig.Size = New System.Drawing.Size(77, 17)
        Me.lnkAutoPopupConfig.TabIndex = 3
        Me.lnkAutoPopupConfig.TabStop = True
        Me.lnkAutoPopupConfig.Text = "(Configure)"
        Me.ToolTip1.SetToolTip(Me.lnkAutoPopupConfig, "Configure 'Auto Popup' frequency")
        '
        'pnlCurrentFlag
        '
        Me.pnlCurrentFlag.Controls.Add(Me.lblCurrentFlag)
        Me.pnlCurrentFlag.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCurrentFlag.Location = New System.Drawing.Point(0, 60)
        Me.pnlCurrentFlag.Name = "pnlCurrentFlag"
        Me.pnlCurrentFlag.Padding = New System.Windows.Forms.Padding(10)
        Me.pnlCurrentFlag.Size = New System.Drawing.Size(438, 58)
        Me.pnlCurrentFlag.TabIndex = 2
        Me.pnlCurrentFlag.Visible = False
        '
        'lblCurrentFlag
        '
        Me.lblCurrentFlag.BackColor = System.Drawing.Color.LightYellow
        Me.lblCurrentFlag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCurrentFlag.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblCurrentFlag.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCurrentFlag.Location = New System.Drawing.Point(10, 10)
        Me.lblCurrentFlag.Name = "lblCurrentFlag"
        Me.lblCurrentFlag.Size = New System.Drawing.Size(418, 38)
        Me.lblCurrentFlag.TabIndex = 0
        '
        'frmFlagInfo
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(438, 497)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.pnlCurrentFlag)
        Me.Controls.Add(Me.Panel1)
        Me.MinimumSize = New System.Drawing.Size(454, 403)
        Me.Name = "frmFlagInfo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Flag Info"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.pnlCurrentFlag.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
