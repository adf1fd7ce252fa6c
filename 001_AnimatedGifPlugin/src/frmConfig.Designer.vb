<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfig
    Inherits System.Windows.Forms.Form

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
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.txtDelay = New System.Windows.Forms.TextBox
        Me.chkLoop = New System.Windows.Forms.CheckBox
        Me.txtFolder = New System.Windows.Forms.TextBox
        Me.btnFolderEllipsis = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblDelay = New System.Windows.Forms.Label
        Me.lblFolder = New System.Windows.Forms.Label
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.chkOpenWhenDone = New System.Windows.Forms.CheckBox
        Me.lblFileName = New System.Windows.Forms.Label
        Me.txtFilename = New System.Windows.Forms.TextBox
        Me.lblFilenameComment = New System.Windows.Forms.Label
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtDelay
        '
        Me.txtDelay.Location = New System.Drawing.Point(19, 32)
        Me.txtDelay.Name = "txtDelay"
        Me.txtDelay.Size = New System.Drawing.Size(81, 21)
        Me.txtDelay.TabIndex = 1
        Me.txtDelay.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkLoop
        '
        Me.chkLoop.AutoSize = True
        Me.chkLoop.Location = New System.Drawing.Point(19, 59)
        Me.chkLoop.Name = "chkLoop"
        Me.chkLoop.Size = New System.Drawing.Size(54, 17)
        Me.chkLoop.TabIndex = 2
        Me.chkLoop.Text = "Loop?"
        Me.chkLoop.UseVisualStyleBackColor = True
        '
        'txtFolder
        '
        Me.txtFolder.Location = New System.Drawing.Point(19, 168)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.Size = New System.Drawing.Size(269, 21)
        Me.txtFolder.TabIndex = 7
        '
        'btnFolderEllipsis
        '
        Me.btnFolderEllipsis.Location = New System.Drawing.Point(294, 168)
        Me.btnFolderEllipsis.Name = "btnFolderEllipsis"
        Me.btnFolderEllipsis.Size = New System.Drawing.Size(35, 21)
        Me.btnFolderEllipsis.TabIndex = 8
        Me.btnFolderEllipsis.Text = "..."
        Me.btnFolderEllipsis.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(173, 227)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 10
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(254, 227)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblDelay
        '
        Me.lblDelay.AutoSize = True
        Me.lblDelay.Location = New System.Drawing.Point(16, 16)
        Me.lblDelay.Name = "lblDelay"
        Me.lblDelay.Size = New System.Drawing.Size(181, 13)
        Me.lblDelay.TabIndex = 0
        Me.lblDelay.Text = "Delay between frames (milliseconds)"
        '
        'lblFolder
        '
        Me.lblFolder.AutoSize = True
        Me.lblFolder.Location = New System.Drawing.Point(16, 152)
        Me.lblFolder.Name = "lblFolder"
        Me.lblFolder.Size = New System.Drawing.Size(72, 13)
        Me.lblFolder.TabIndex = 6
        Me.lblFolder.Text = "Output folder"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'chkOpenWhenDone
        '
        Me.chkOpenWhenDone.AutoSize = True
        Me.chkOpenWhenDone.Location = New System.Drawing.Point(19, 195)
        Me.chkOpenWhenDone.Name = "chkOpenWhenDone"
        Me.chkOpenWhenDone.Size = New System.Drawing.Size(233, 17)
        Me.chkOpenWhenDone.TabIndex = 9
        Me.chkOpenWhenDone.Text = "Open containing folder once file is created?"
        Me.chkOpenWhenDone.UseVisualStyleBackColor = True
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Location = New System.Drawing.Point(16, 87)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(90, 13)
        Me.lblFileName.TabIndex = 3
        Me.lblFileName.Text = "Output filename*"
        '
        'txtFilename
        '
        Me.txtFilename.Location = New System.Drawing.Point(19, 103)
        Me.txtFilename.Name = "txtFilename"
        Me.txtFilename.Size = New System.Drawing.Size(269, 21)
        Me.txtFilename.TabIndex = 4
        '
        'lblFilenameComment
        '
        Me.lblFilenameComment.AutoSize = True
        Me.lblFilenameComment.Location = New System.Drawing.Point(16, 127)
        Me.lblFilenameComment.Name = "lblFilenameComment"
        Me.lblFilenameComment.Size = New System.Drawing.Size(250, 13)
        Me.lblFilenameComment.TabIndex = 5
        Me.lblFilenameComment.Text = "* leave it blank and a unique name will be assigned"
        '
        'frmConfig
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(341, 262)
        Me.Controls.Add(Me.lblFilenameComment)
        Me.Controls.Add(Me.lblFileName)
        Me.Controls.Add(Me.txtFilename)
        Me.Controls.Add(Me.chkOpenWhenDone)
        Me.Controls.Add(Me.lblFolder)
        Me.Controls.Add(Me.lblDelay)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnFolderEllipsis)
        Me.Controls.Add(Me.txtFolder)
        Me.Controls.Add(Me.chkLoop)
        Me.Controls.Add(Me.txtDelay)
        Me.MinimumSize = New System.Drawing.Size(357, 298)
        Me.Name = "frmConfig"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Animated Gif Creator - Settings"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents txtDelay As System.Windows.Forms.TextBox
    Friend WithEvents chkLoop As System.Windows.Forms.CheckBox
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnFolderEllipsis As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblDelay As System.Windows.Forms.Label
    Friend WithEvents lblFolder As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents chkOpenWhenDone As System.Windows.Forms.CheckBox
    Friend WithEvents lblFilenameComment As System.Windows.Forms.Label
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents txtFilename As System.Windows.Forms.TextBox
End Class
