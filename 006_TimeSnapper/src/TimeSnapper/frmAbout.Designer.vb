Option Explicit On
Option Strict On

Namespace TimeSnapper

    Partial Friend Class frmAbout
        Inherits Controls.BaseForm

        'Form overrides dispose to clean up the component list.
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private components As System.ComponentModel.IContainer
        Friend WithEvents linkWebsite As System.Windows.Forms.LinkLabel
        Friend WithEvents btnClose As System.Windows.Forms.Button
        Friend WithEvents lblCopyright As System.Windows.Forms.Label
        Friend WithEvents picTitleLogo As System.Windows.Forms.PictureBox
        Friend WithEvents picIcon As System.Windows.Forms.PictureBox
        Friend WithEvents lblVersion As System.Windows.Forms.LinkLabel
        Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
        Friend WithEvents miRunCommand As System.Windows.Forms.MenuItem
        Friend WithEvents miFixDB As System.Windows.Forms.MenuItem

        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.  
        'Do not modify it using the code editor.
        <DebuggerStepThrough()> Private Sub InitializeComponent()
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout))
            Me.linkWebsite = New System.Windows.Forms.LinkLabel()
            Me.btnClose = New System.Windows.Forms.Button()
            Me.lblCopyright = New System.Windows.Forms.Label()
            Me.picTitleLogo = New System.Windows.Forms.PictureBox()
            Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
            Me.miFixDB = New System.Windows.Forms.MenuItem()
            Me.miRunCommand = New System.Windows.Forms.MenuItem()
            Me.picIcon = New System.Windows.Forms.PictureBox()
            Me.lblVersion = New System.Windows.Forms.LinkLabel()
            CType(Me.picTitleLogo, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'linkWebsite
            '
            Me.linkWebsite.Location = New System.Drawing.Point(17, 158)
            Me.linkWebsite.Name = "linkWebsite"
            Me.linkWebsite.Size = New System.Drawing.Size(241, 20)
            Me.linkWebsite.TabIndex = 1
            Me.linkWebsite.TabStop = True
            Me.linkWebsite.Text = "http://app-home.example"
            '
            'btnClose
            '
            Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.btnClose.Location = New System.Drawing.Point(304, 255)
            Me.btnClose.Name = "btnClose"
            Me.btnClose.Size = New System.Drawing.Size(90, 26)
            Me.btnClose.TabIndex = 2
            Me.btnClose.Text = "Close"
            '
            'lblCopyright
            '
            Me.lblCopyright.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.lblCopyright.Location = New System.Drawing.Point(17, 211)
            Me.lblCopyright.Name = "lblCopyright"
            Me.lblCopyright.Size = New System.Drawing.Size(375, 41)
            Me.lblCopyright.TabIndex = 4
            Me.lblCopyright.Text = "Copyright "
            '
            'picTitleLogo
            '
            Me.picTitleLogo.ContextMenu = Me.ContextMenu1
            Me.picTitleLogo.Image = CType(resources.GetObject("picTitleLogo.Image"), System.Drawing.Image)
            Me.picTitleLogo.Location = New System.Drawing.Point(17, 18)
            Me.picTitleLogo.Name = "picTitleLogo"
            Me.picTitleLogo.Size = New System.Drawing.Size(201, 116)
            Me.picTitleLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
            Me.picTitleLogo.TabIndex = 5
            Me.picTitleLogo.TabStop = False
            '
            'ContextMenu1
            '
            Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miFixDB, Me.miRunCommand})
            '
            'miFixDB
            '
            Me.miFixDB.Index = 0
            Me.miFixDB.Text = "Fix DB"
            '
            'miRunCommand
            '
            Me.miRunCommand.Index = 1
            Me.miRunCommand.Text = "Run Command..."
            '
            'picIcon
            '
            Me.picIcon.Location = New System.Drawing.Point(437, 18)
            Me.picIcon.Name = "picIcon"
            Me.picIcon.Size = New System.Drawing.Size(38, 37)
            Me.picIcon.TabIndex = 6
            Me.picIcon.TabStop = False
            '
            'lblVersion
            '
            Me.lblVersion.AutoSize = True
            Me.lblVersion.Location = New System.Drawing.Point(17, 183)
            Me.lblVersion.Name = "lblVersion"
            Me.lblVersion.Size = New System.Drawing.Size(51, 15)
            Me.lblVersion.TabIndex = 7
            Me.lblVersion.TabStop = True
            Me.lblVersion.Text = "Version: "
            '
            'frmAbout
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
            Me.BackColor = System.Drawing.Color.White
            Me.CancelButton = Me.btnClose
            Me.ClientSize = New System.Drawing.Size(404, 292)
            Me.Controls.Add(Me.lblVersion)
            Me.Controls.Add(Me.picIcon)
            Me.Controls.Add(Me.picTitleLogo)
            Me.Controls.Add(Me.lblCopyright)
            Me.Controls.Add(Me.btnClose)
            Me.Controls.Add(Me.linkWebsite)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "frmAbout"
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "About TimeSnapper"
            CType(Me.picTitleLogo, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub

    End Class

End Namespace
