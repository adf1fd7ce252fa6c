Namespace TimeSnapper
Partial Class frmLookupTestResult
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblCurrentFlag As System.Windows.Forms.Label
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents lblLookup6 As System.Windows.Forms.Label
    Friend WithEvents lblLookup5 As System.Windows.Forms.Label
    Friend WithEvents lblLookup4 As System.Windows.Forms.Label
    Friend WithEvents lblLookup3 As System.Windows.Forms.Label
    Friend WithEvents lblLookup2 As System.Windows.Forms.Label
    Friend WithEvents lblLookup1 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblCurrentFlag = New System.Windows.Forms.Label
        Me.btnOk = New System.Windows.Forms.Button
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.lblLookup6 = New System.Windows.Forms.Label
        Me.lblLookup5 = New System.Windows.Forms.Label
        Me.lblLookup4 = New System.Windows.Forms.Label
        Me.lblLookup3 = New System.Windows.Forms.Label
        Me.lblLookup2 = New System.Windows.Forms.Label
        Me.lblLookup1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblCurrentFlag
        '
        Me.lblCurrentFlag.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCurrentFlag.BackColor = System.Drawing.Color.LightYellow
        Me.lblCurrentFlag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCurrentFlag.Location = New System.Drawing.Point(8, 8)
        Me.lblCurrentFlag.Name = "lblCurrentFlag"
        Me.lblCurrentFlag.Size = New System.Drawing.Size(329, 31)
        Me.lblCurrentFlag.TabIndex = 12
        Me.lblCurrentFlag.Text = "This is a simulation of the lookup values you would receive with the query you ar" & _
            "e testing."
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(262, 196)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 13
        Me.btnOk.Text = "&OK"
        '
        'TextBox6
        '
        Me.TextBox6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox6.Location = New System.Drawing.Point(98, 168)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(237, 20)
        Me.TextBox6.TabIndex = 51
        '
        'TextBox5
        '
        Me.TextBox5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox5.Location = New System.Drawing.Point(98, 144)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(237, 20)
        Me.TextBox5.TabIndex = 50
        '
        'TextBox4
        '
        Me.TextBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox4.Location = New System.Drawing.Point(98, 120)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(237, 20)
        Me.TextBox4.TabIndex = 49
        '
        'TextBox3
        '
        Me.TextBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox3.Location = New System.Drawing.Point(98, 96)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(237, 20)
        Me.TextBox3.TabIndex = 48
        '
        'TextBox2
        '
        Me.TextBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox2.Location = New System.Drawing.Point(98, 72)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(237, 20)
        Me.TextBox2.TabIndex = 47
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.Location = New System.Drawing.Point(98, 48)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(237, 20)
        Me.TextBox1.TabIndex = 46
        '
        'lblLookup6
        '
        Me.lblLookup6.Location = New System.Drawing.Point(10, 168)
        Me.lblLookup6.Name = "lblLookup6"
        Me.lblLookup6.Size = New System.Drawing.Size(86, 16)
        Me.lblLookup6.TabIndex = 45
        Me.lblLookup6.Text = "Text Field 6"
        '
        'lblLookup5
        '
        Me.lblLookup5.Location = New System.Drawing.Point(10, 144)
        Me.lblLookup5.Name = "lblLookup5"
        Me.lblLookup5.Size = New System.Drawing.Size(86, 16)
        Me.lblLookup5.TabIndex = 44
        Me.lblLookup5.Text = "Text Field 5"
        '
        'lblLookup4
        '
        Me.lblLookup4.Location = New System.Drawing.Point(10, 120)
        Me.lblLookup4.Name = "lblLookup4"
        Me.lblLookup4.Size = New System.Drawing.Size(86, 16)
        Me.lblLookup4.TabIndex = 43
        Me.lblLookup4.Text = "Text Field 4"
        '
        'lblLookup3
        '
        Me.lblLookup3.Location = New System.Drawing.Point(10, 96)
        Me.lblLookup3.Name = "lblLookup3"
        Me.lblLookup3.Size = New System.Drawing.Size(86, 16)
        Me.lblLookup3.TabIndex = 42
        Me.lblLookup3.Text = "Text Field 3"
        '
        'lblLookup2
        '
        Me.lblLookup2.Location = New System.Drawing.Point(10, 72)
        Me.lblLookup2.Name = "lblLookup2"
        Me.lblLookup2.Size = New System.Drawing.Size(86, 16)
        Me.lblLookup2.TabIndex = 41
        Me.lblLookup2.Text = "Text Field 2"
        '
        'lblLookup1
        '
        Me.lblLookup1.Location = New System.Drawing.Point(10, 48)
        Me.lblLookup1.Name = "lblLookup1"
        Me.lblLookup1.Size = New System.Drawing.Size(86, 16)
        Me.lblLookup1.TabIndex = 40
        Me.lblLookup1.Text = "Text Field 1"
        '
        'frmLookupTestResult
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnOk
        Me.ClientSize = New System.Drawing.Size(345, 222)
        Me.Controls.Add(Me.TextBox6)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.lblLookup6)
        Me.Controls.Add(Me.lblLookup5)
        Me.Controls.Add(Me.lblLookup4)
        Me.Controls.Add(Me.lblLookup3)
        Me.Controls.Add(Me.lblLookup2)
        Me.Controls.Add(Me.lblLookup1)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.lblCurrentFlag)
        Me.MaximumSize = New System.Drawing.Size(3000, 258)
        Me.MinimumSize = New System.Drawing.Size(353, 258)
        Me.Name = "frmLookupTestResult"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Test Result"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
