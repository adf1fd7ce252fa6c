Namespace TimeSnapper
Partial Class frmUpdateCheck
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

    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lnkMoreInformation As System.Windows.Forms.LinkLabel
    Friend WithEvents btnNo As System.Windows.Forms.Button
    Friend WithEvents btnYes As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkUpdateCheckAuto As System.Windows.Forms.CheckBox
    Friend WithEvents chkDownloadUpdateAuto As System.Windows.Forms.CheckBox
    Friend WithEvents picQuestion As System.Windows.Forms.PictureBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents lblVersions As System.Windows.Forms.Label

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lnkMoreInformation = New System.Windows.Forms.LinkLabel
        Me.lblVersions = New System.Windows.Forms.Label
        Me.picQuestion = New System.Windows.Forms.PictureBox
        Me.btnNo = New System.Windows.Forms.Button
        Me.btnYes = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkUpdateCheckAuto = New System.Windows.Forms.CheckBox
        Me.chkDownloadUpdateAuto = New System.Windows.Forms.CheckBox
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel2.SuspendLayout()
        CType(Me.picQuestion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lnkMoreInformation)
        Me.Panel2.Controls.Add(Me.lblVersions)
        Me.Panel2.Controls.Add(Me.picQuestion)
        Me.Panel2.Controls.Add(Me.btnNo)
        Me.Panel2.Controls.Add(Me.btnYes)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(464, 144)
        Me.Panel2.TabIndex = 2
        '
        'lnkMoreInformation
        '
        Me.lnkMoreInformation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkMoreInformation.Location = New System.Drawing.Point(16, 111)
        Me.lnkMoreInformation.Name = "lnkMoreInformation"
        Me.lnkMoreInformation.Size = New System.Drawing.Size(136, 23)
        Me.lnkMoreInformation.TabIndex = 3
        Me.lnkMoreInformation.TabStop = True
        Me.lnkMoreInformation.Text = "View release notes..."
        '
        'lblVersions
        '
        Me.lblVersions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVersions.Location = New System.Drawing.Point(67, 13)
        Me.lblVersions.Name = "lblVersions"
        Me.lblVersions.Size = New System.Drawing.Size(389, 83)
        Me.lblVersions.TabIndex = 9
        Me.lblVersions.Text = "An updated version is available for download.\r\n\r\n(You are using version {0}, th" & _
            "e latest version is {1}).Would you like to install the new version?"
        '
        'picQuestion
        '
        Me.picQuestion.BackColor = System.Drawing.Color.Transparent
        Me.picQuestion.Location = New System.Drawing.Point(19, 21)
        Me.picQuestion.Name = "picQuestion"
        Me.picQuestion.Size = New System.Drawing.Size(34, 34)
        Me.picQuestion.TabIndex = 8
        Me.picQuestion.TabStop = False
        '
        'btnNo
        '
        Me.btnNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNo.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnNo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnNo.Location = New System.Drawing.Point(376, 111)
        Me.btnNo.Name = "btnNo"
        Me.btnNo.Size = New System.Drawing.Size(75, 22)
        Me.btnNo.TabIndex = 2
        Me.btnNo.Text = "&No"
        '
        'btnYes
        '
        Me.btnYes.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnYes.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnYes.Location = New System.Drawing.Point(296, 111)
        Me.btnYes.Name = "btnYes"
        Me.btnYes.Size = New System.Drawing.Size(75, 22)
        Me.btnYes.TabIndex = 1
        Me.btnYes.Text = "&Yes"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.chkUpdateCheckAuto)
        Me.Panel1.Controls.Add(Me.chkDownloadUpdateAuto)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 144)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(464, 64)
        Me.Panel1.TabIndex = 3
        '
        'GroupBox1
        '
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox1.Location = New System.Drawing.Point(8, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(456, 1)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'chkUpdateCheckAuto
        '
        Me.chkUpdateCheckAuto.Location = New System.Drawing.Point(16, 13)
        Me.chkUpdateCheckAuto.Name = "chkUpdateCheckAuto"
        Me.chkUpdateCheckAuto.Size = New System.Drawing.Size(392, 18)
        Me.chkUpdateCheckAuto.TabIndex = 0
        Me.chkUpdateCheckAuto.Text = "Check for updates at startup"
        '
        'chkDownloadUpdateAuto
        '
        Me.chkDownloadUpdateAuto.Location = New System.Drawing.Point(16, 37)
        Me.chkDownloadUpdateAuto.Name = "chkDownloadUpdateAuto"
        Me.chkDownloadUpdateAuto.Size = New System.Drawing.Size(392, 16)
        Me.chkDownloadUpdateAuto.TabIndex = 1
        Me.chkDownloadUpdateAuto.Text = "When an update is found, download it without asking"
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'frmUpdateCheck
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnNo
        Me.ClientSize = New System.Drawing.Size(464, 208)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmUpdateCheck"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "TimeSnapper: check for updates"
        Me.Panel2.ResumeLayout(False)
        CType(Me.picQuestion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
