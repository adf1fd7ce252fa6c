Namespace TimeSnapper
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBugReport
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSendReport As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnSendReport = New System.Windows.Forms.Button
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.txtExtraInfo = New System.Windows.Forms.TextBox
        Me.lblEmail = New System.Windows.Forms.Label
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.btnViewErrorReport = New System.Windows.Forms.LinkLabel
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(396, 248)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "&Don't Send"
        '
        'btnSendReport
        '
        Me.btnSendReport.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnSendReport.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSendReport.Location = New System.Drawing.Point(316, 248)
        Me.btnSendReport.Name = "btnSendReport"
        Me.btnSendReport.TabIndex = 5
        Me.btnSendReport.Text = "&Send"
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.SystemColors.Control
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Location = New System.Drawing.Point(5, 8)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(472, 136)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.TabStop = False
        Me.TextBox1.Text = "TimeSnapper has encountered a problem. We are very sorry for the inconvenience." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "TimeSnapper may continue to function after this, bu" & _
            "t we recommend restarting TimeSnapper." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Please tell us about thi" & _
            "s problem." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "We have created an error report which will help us to im" & _
            "prove TimeSnapper. We will treat this report as confidential and anonymous.  No " & _
            "personal data will be transmitted other than what you provide to us." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "What were " & _
            "you doing when the problem happened?"
        '
        'txtExtraInfo
        '
        Me.txtExtraInfo.Location = New System.Drawing.Point(8, 144)
        Me.txtExtraInfo.Multiline = True
        Me.txtExtraInfo.Name = "txtExtraInfo"
        Me.txtExtraInfo.Size = New System.Drawing.Size(464, 56)
        Me.txtExtraInfo.TabIndex = 1
        Me.txtExtraInfo.Text = ""
        '
        'lblEmail
        '
        Me.lblEmail.AutoSize = True
        Me.lblEmail.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblEmail.Location = New System.Drawing.Point(10, 208)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(129, 17)
        Me.lblEmail.TabIndex = 2
        Me.lblEmail.Text = "&Email address (optional):"
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(136, 205)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(336, 21)
        Me.txtEmail.TabIndex = 3
        Me.txtEmail.Text = ""
        '
        'btnViewErrorReport
        '
        Me.btnViewErrorReport.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnViewErrorReport.Location = New System.Drawing.Point(8, 248)
        Me.btnViewErrorReport.Name = "btnViewErrorReport"
        Me.btnViewErrorReport.Size = New System.Drawing.Size(144, 23)
        Me.btnViewErrorReport.TabIndex = 4
        Me.btnViewErrorReport.TabStop = True
        Me.btnViewErrorReport.Text = "View Error Report"
        '
        'frmBugReport
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(482, 280)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnViewErrorReport)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.lblEmail)
        Me.Controls.Add(Me.txtExtraInfo)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSendReport)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBugReport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Unexpected Error"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents btnViewErrorReport As System.Windows.Forms.LinkLabel
    Friend WithEvents txtExtraInfo As System.Windows.Forms.TextBox
End Class
End Namespace
