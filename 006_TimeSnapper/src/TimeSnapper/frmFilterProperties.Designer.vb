Namespace TimeSnapper
Partial Class frmFilterProperties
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
    Friend WithEvents lblFiltername As System.Windows.Forms.Label
    Friend WithEvents txtFilterName As System.Windows.Forms.TextBox
    Friend WithEvents rbOnlyIncludeApps As System.Windows.Forms.RadioButton
    Friend WithEvents txtConditions As System.Windows.Forms.TextBox
    Friend WithEvents rbExcludeApps As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lnkHelp As System.Windows.Forms.LinkLabel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblFiltername = New System.Windows.Forms.Label()
        Me.txtFilterName = New System.Windows.Forms.TextBox()
        Me.rbOnlyIncludeApps = New System.Windows.Forms.RadioButton()
        Me.txtConditions = New System.Windows.Forms.TextBox()
        Me.rbExcludeApps = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lnkHelp = New System.Windows.Forms.LinkLabel()
        Me.SuspendLayout()
        '
        'lblFiltername
        '
        Me.lblFiltername.AutoSize = True
        Me.lblFiltername.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblFiltername.Location = New System.Drawing.Point(16, 19)
        Me.lblFiltername.Name = "lblFiltername"
        Me.lblFiltername.Size = New System.Drawing.Size(64, 17)
        Me.lblFiltername.TabIndex = 0
        Me.lblFiltername.Text = "Filter name:"
        '
        'txtFilterName
        '
        Me.txtFilterName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFilterName.Location = New System.Drawing.Point(88, 16)
        Me.txtFilterName.Name = "txtFilterName"
        Me.txtFilterName.Size = New System.Drawing.Size(224, 21)
        Me.txtFilterName.TabIndex = 0
        Me.txtFilterName.Text = ""
        '
        'rbOnlyIncludeApps
        '
        Me.rbOnlyIncludeApps.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbOnlyIncludeApps.Location = New System.Drawing.Point(88, 40)
        Me.rbOnlyIncludeApps.Name = "rbOnlyIncludeApps"
        Me.rbOnlyIncludeApps.Size = New System.Drawing.Size(240, 24)
        Me.rbOnlyIncludeApps.TabIndex = 2
        Me.rbOnlyIncludeApps.Text = "Only include apps named like:"
        '
        'txtConditions
        '
        Me.txtConditions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtConditions.Location = New System.Drawing.Point(16, 88)
        Me.txtConditions.Multiline = True
        Me.txtConditions.Name = "txtConditions"
        Me.txtConditions.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtConditions.Size = New System.Drawing.Size(328, 240)
        Me.txtConditions.TabIndex = 4
        Me.txtConditions.Text = ""
        '
        'rbExcludeApps
        '
        Me.rbExcludeApps.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbExcludeApps.Location = New System.Drawing.Point(88, 63)
        Me.rbExcludeApps.Name = "rbExcludeApps"
        Me.rbExcludeApps.Size = New System.Drawing.Size(240, 24)
        Me.rbExcludeApps.TabIndex = 3
        Me.rbExcludeApps.Text = "Exclude apps named like:"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(192, 336)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(272, 336)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "&Cancel"
        '
        'lnkHelp
        '
        Me.lnkHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkHelp.AutoSize = True
        Me.lnkHelp.Location = New System.Drawing.Point(314, 18)
        Me.lnkHelp.Name = "lnkHelp"
        Me.lnkHelp.Size = New System.Drawing.Size(30, 17)
        Me.lnkHelp.TabIndex = 1
        Me.lnkHelp.TabStop = True
        Me.lnkHelp.Text = "Help!"
        '
        'frmFilterProperties
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(360, 366)
        Me.Controls.Add(Me.lnkHelp)
        Me.Controls.Add(Me.lblFiltername)
        Me.Controls.Add(Me.txtFilterName)
        Me.Controls.Add(Me.txtConditions)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.rbOnlyIncludeApps)
        Me.Controls.Add(Me.rbExcludeApps)
        Me.MinimumSize = New System.Drawing.Size(312, 200)
        Me.Name = "frmFilterProperties"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Filter Properties"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
