Partial Class TextBoxWithButton
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btn As Button
    Friend WithEvents lblName As Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btn = New System.Windows.Forms.Button()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txt = New System.Windows.Forms.TextBox()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'btn
        '
        Me.btn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btn.Location = New System.Drawing.Point(409, 2)
        Me.btn.Name = "btn"
        Me.btn.Size = New System.Drawing.Size(22, 17)
        Me.btn.TabIndex = 2
        Me.btn.TabStop = False
        Me.btn.Tag = "Text1"
        Me.btn.Text = "..."
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblName.Location = New System.Drawing.Point(3, 4)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(43, 13)
        Me.lblName.TabIndex = 0
        Me.lblName.Text = "Caption"
        '
        'txt
        '
        Me.txt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt.Location = New System.Drawing.Point(88, 0)
        Me.txt.Name = "txt"
        Me.txt.Size = New System.Drawing.Size(344, 20)
        Me.txt.TabIndex = 1
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(0, 0)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(86, 20)
        Me.txtName.TabIndex = 3
        Me.txtName.Visible = False
        '
        'TextBoxWithButton
        '
        Me.Controls.Add(Me.btn)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txt)
        Me.Controls.Add(Me.txtName)
        Me.Name = "TextBoxWithButton"
        Me.Size = New System.Drawing.Size(432, 21)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txt As TextBox
End Class
