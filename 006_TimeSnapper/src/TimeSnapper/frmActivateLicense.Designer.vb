Namespace TimeSnapper
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmActivateLicense
    Inherits Controls.BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.lnkProxySettings = New System.Windows.Forms.LinkLabel
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtUniqueCode = New System.Windows.Forms.TextBox
        Me.btnActivate = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.lnkDonation = New System.Windows.Forms.LinkLabel
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(16, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(711, 69)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "When you purchase TimeSnapper Professional Edition we send you a unique code that" & _
            " lets you move beyond the trial period, and enjoy better self-management for lif" & _
            "e."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lnkProxySettings
        '
        Me.lnkProxySettings.AutoSize = True
        Me.lnkProxySettings.Location = New System.Drawing.Point(0, 16)
        Me.lnkProxySettings.Name = "lnkProxySettings"
        Me.lnkProxySettings.Size = New System.Drawing.Size(115, 21)
        Me.lnkProxySettings.TabIndex = 0
        Me.lnkProxySettings.TabStop = True
        Me.lnkProxySettings.Text = "Proxy Settings"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(259, 21)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Don't have a ""unique code""? "
        '
        'txtUniqueCode
        '
        Me.txtUniqueCode.Location = New System.Drawing.Point(0, 57)
        Me.txtUniqueCode.Name = "txtUniqueCode"
        Me.txtUniqueCode.Size = New System.Drawing.Size(550, 27)
        Me.txtUniqueCode.TabIndex = 0
        '
        'btnActivate
        '
        Me.btnActivate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnActivate.Location = New System.Drawing.Point(0, 103)
        Me.btnActivate.Name = "btnActivate"
        Me.btnActivate.Size = New System.Drawing.Size(205, 33)
        Me.btnActivate.TabIndex = 1
        Me.btnActivate.Text = "Activate!"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClose.Location = New System.Drawing.Point(583, 11)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(120, 33)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "Close"
        '
        'lnkDonation
        '
        Me.lnkDonation.AutoSize = True
        Me.lnkDonation.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkDonation.Location = New System.Drawing.Point(270, 0)
        Me.lnkDonation.Name = "lnkDonation"
        Me.lnkDonation.Size = New System.Drawing.Size(373, 21)
        Me.lnkDonation.TabIndex = 0
        Me.lnkDonation.TabStop = True
        Me.lnkDonation.Text = "Check out TimeSnapper's Purchasing Page"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(0, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(426, 21)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Enter Your Unique Code:   (e.g. ABCD 1234 EFGH 5678)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(218, 107)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(235, 21)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "(Internet connection required)"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lnkDonation)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(16, 69)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(711, 45)
        Me.Panel1.TabIndex = 2
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.lnkProxySettings)
        Me.Panel3.Controls.Add(Me.btnClose)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(16, 294)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(711, 57)
        Me.Panel3.TabIndex = 1
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label5)
        Me.Panel4.Controls.Add(Me.txtUniqueCode)
        Me.Panel4.Controls.Add(Me.Label3)
        Me.Panel4.Controls.Add(Me.Label4)
        Me.Panel4.Controls.Add(Me.btnActivate)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(16, 114)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(711, 180)
        Me.Panel4.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(0, 91)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(0, 21)
        Me.Label5.TabIndex = 9
        '
        'frmActivateLicense
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(8, 20)
        Me.ClientSize = New System.Drawing.Size(727, 351)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmActivateLicense"
        Me.Padding = New System.Windows.Forms.Padding(16, 0, 0, 0)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Activate TimeSnapper Professional"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents lnkProxySettings As System.Windows.Forms.LinkLabel
    Friend WithEvents btnActivate As System.Windows.Forms.Button
    Friend WithEvents lnkDonation As System.Windows.Forms.LinkLabel
    Friend WithEvents txtUniqueCode As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
End Namespace
