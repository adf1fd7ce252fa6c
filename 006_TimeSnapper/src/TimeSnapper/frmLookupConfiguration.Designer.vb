Namespace TimeSnapper
Partial Public Class frmLookupConfiguration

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblCaption = New System.Windows.Forms.Label
        Me.lblQuery = New System.Windows.Forms.Label
        Me.lblFieldName = New System.Windows.Forms.Label
        Me.txtCaption = New System.Windows.Forms.TextBox
        Me.txtFieldName = New System.Windows.Forms.TextBox
        Me.txtQuery = New System.Windows.Forms.TextBox
        Me.lblKeyword = New System.Windows.Forms.Label
        Me.cboKeywords = New System.Windows.Forms.ComboBox
        Me.btnTestQuery = New System.Windows.Forms.Button
        Me.chkLookupEnabled = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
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
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(325, 418)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 10
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(406, 418)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "Cancel"
        '
        'lblCaption
        '
        Me.lblCaption.AutoSize = True
        Me.lblCaption.Location = New System.Drawing.Point(16, 64)
        Me.lblCaption.Name = "lblCaption"
        Me.lblCaption.Size = New System.Drawing.Size(44, 13)
        Me.lblCaption.TabIndex = 1
        Me.lblCaption.Text = "Caption"
        '
        'lblQuery
        '
        Me.lblQuery.AutoSize = True
        Me.lblQuery.Location = New System.Drawing.Point(16, 200)
        Me.lblQuery.Name = "lblQuery"
        Me.lblQuery.Size = New System.Drawing.Size(37, 13)
        Me.lblQuery.TabIndex = 5
        Me.lblQuery.Text = "Query"
        '
        'lblFieldName
        '
        Me.lblFieldName.AutoSize = True
        Me.lblFieldName.Location = New System.Drawing.Point(16, 131)
        Me.lblFieldName.Name = "lblFieldName"
        Me.lblFieldName.Size = New System.Drawing.Size(100, 13)
        Me.lblFieldName.TabIndex = 3
        Me.lblFieldName.Text = "Column from Query"
        '
        'txtCaption
        '
        Me.txtCaption.Location = New System.Drawing.Point(16, 80)
        Me.txtCaption.Name = "txtCaption"
        Me.txtCaption.Size = New System.Drawing.Size(152, 21)
        Me.txtCaption.TabIndex = 2
        '
        'txtFieldName
        '
        Me.txtFieldName.Location = New System.Drawing.Point(16, 147)
        Me.txtFieldName.Name = "txtFieldName"
        Me.txtFieldName.Size = New System.Drawing.Size(152, 21)
        Me.txtFieldName.TabIndex = 4
        '
        'txtQuery
        '
        Me.txtQuery.AcceptsReturn = True
        Me.txtQuery.AcceptsTab = True
        Me.txtQuery.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtQuery.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQuery.Location = New System.Drawing.Point(16, 216)
        Me.txtQuery.Multiline = True
        Me.txtQuery.Name = "txtQuery"
        Me.txtQuery.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtQuery.Size = New System.Drawing.Size(465, 158)
        Me.txtQuery.TabIndex = 6
        '
        'lblKeyword
        '
        Me.lblKeyword.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblKeyword.Location = New System.Drawing.Point(130, 388)
        Me.lblKeyword.Name = "lblKeyword"
        Me.lblKeyword.Size = New System.Drawing.Size(88, 15)
        Me.lblKeyword.TabIndex = 8
        Me.lblKeyword.Text = "Keyword Helper:"
        Me.lblKeyword.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboKeywords
        '
        Me.cboKeywords.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboKeywords.Location = New System.Drawing.Point(224, 382)
        Me.cboKeywords.Name = "cboKeywords"
        Me.cboKeywords.Size = New System.Drawing.Size(257, 21)
        Me.cboKeywords.TabIndex = 9
        '
        'btnTestQuery
        '
        Me.btnTestQuery.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnTestQuery.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTestQuery.Location = New System.Drawing.Point(16, 380)
        Me.btnTestQuery.Name = "btnTestQuery"
        Me.btnTestQuery.Size = New System.Drawing.Size(75, 23)
        Me.btnTestQuery.TabIndex = 7
        Me.btnTestQuery.Text = "Test Query"
        '
        'chkLookupEnabled
        '
        Me.chkLookupEnabled.Location = New System.Drawing.Point(16, 22)
        Me.chkLookupEnabled.Name = "chkLookupEnabled"
        Me.chkLookupEnabled.Size = New System.Drawing.Size(152, 16)
        Me.chkLookupEnabled.TabIndex = 0
        Me.chkLookupEnabled.Text = "Enable this lookup"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TextBox6)
        Me.GroupBox1.Controls.Add(Me.TextBox5)
        Me.GroupBox1.Controls.Add(Me.TextBox4)
        Me.GroupBox1.Controls.Add(Me.TextBox3)
        Me.GroupBox1.Controls.Add(Me.TextBox2)
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Controls.Add(Me.lblLookup6)
        Me.GroupBox1.Controls.Add(Me.lblLookup5)
        Me.GroupBox1.Controls.Add(Me.lblLookup4)
        Me.GroupBox1.Controls.Add(Me.lblLookup3)
        Me.GroupBox1.Controls.Add(Me.lblLookup2)
        Me.GroupBox1.Controls.Add(Me.lblLookup1)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(242, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(240, 200)
        Me.GroupBox1.TabIndex = 28
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Return columns into text boxes (optional)"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(134, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 16)
        Me.Label2.TabIndex = 41
        Me.Label2.Text = "Column name"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(15, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 16)
        Me.Label1.TabIndex = 40
        Me.Label1.Text = "Lookup"
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(134, 163)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(88, 21)
        Me.TextBox6.TabIndex = 39
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(134, 139)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(88, 21)
        Me.TextBox5.TabIndex = 38
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(134, 115)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(88, 21)
        Me.TextBox4.TabIndex = 37
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(134, 91)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(88, 21)
        Me.TextBox3.TabIndex = 36
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(134, 67)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(88, 21)
        Me.TextBox2.TabIndex = 35
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(134, 43)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(88, 21)
        Me.TextBox1.TabIndex = 34
        '
        'lblLookup6
        '
        Me.lblLookup6.Location = New System.Drawing.Point(14, 165)
        Me.lblLookup6.Name = "lblLookup6"
        Me.lblLookup6.Size = New System.Drawing.Size(112, 16)
        Me.lblLookup6.TabIndex = 33
        Me.lblLookup6.Text = "Text Field 6"
        '
        'lblLookup5
        '
        Me.lblLookup5.Location = New System.Drawing.Point(14, 141)
        Me.lblLookup5.Name = "lblLookup5"
        Me.lblLookup5.Size = New System.Drawing.Size(112, 16)
        Me.lblLookup5.TabIndex = 32
        Me.lblLookup5.Text = "Text Field 5"
        '
        'lblLookup4
        '
        Me.lblLookup4.Location = New System.Drawing.Point(14, 117)
        Me.lblLookup4.Name = "lblLookup4"
        Me.lblLookup4.Size = New System.Drawing.Size(112, 16)
        Me.lblLookup4.TabIndex = 31
        Me.lblLookup4.Text = "Text Field 4"
        '
        'lblLookup3
        '
        Me.lblLookup3.Location = New System.Drawing.Point(14, 93)
        Me.lblLookup3.Name = "lblLookup3"
        Me.lblLookup3.Size = New System.Drawing.Size(112, 16)
        Me.lblLookup3.TabIndex = 30
        Me.lblLookup3.Text = "Text Field 3"
        '
        'lblLookup2
        '
        Me.lblLookup2.Location = New System.Drawing.Point(14, 69)
        Me.lblLookup2.Name = "lblLookup2"
        Me.lblLookup2.Size = New System.Drawing.Size(112, 16)
        Me.lblLookup2.TabIndex = 29
        Me.lblLookup2.Text = "Text Field 2"
        '
        'lblLookup1
        '
        Me.lblLookup1.Location = New System.Drawing.Point(14, 45)
        Me.lblLookup1.Name = "lblLookup1"
        Me.lblLookup1.Size = New System.Drawing.Size(112, 16)
        Me.lblLookup1.TabIndex = 28
        Me.lblLookup1.Text = "Text Field 1"
        '
        'frmLookupConfiguration
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(489, 453)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkLookupEnabled)
        Me.Controls.Add(Me.btnTestQuery)
        Me.Controls.Add(Me.cboKeywords)
        Me.Controls.Add(Me.lblKeyword)
        Me.Controls.Add(Me.txtQuery)
        Me.Controls.Add(Me.txtFieldName)
        Me.Controls.Add(Me.txtCaption)
        Me.Controls.Add(Me.lblFieldName)
        Me.Controls.Add(Me.lblQuery)
        Me.Controls.Add(Me.lblCaption)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLookupConfiguration"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "TimeSnapper - Task Lookup Configuration"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblCaption As System.Windows.Forms.Label
    Friend WithEvents lblQuery As System.Windows.Forms.Label
    Friend WithEvents lblFieldName As System.Windows.Forms.Label
    Friend WithEvents txtCaption As System.Windows.Forms.TextBox
    Friend WithEvents txtFieldName As System.Windows.Forms.TextBox
    Friend WithEvents txtQuery As System.Windows.Forms.TextBox
    Friend WithEvents lblKeyword As System.Windows.Forms.Label
    Friend WithEvents cboKeywords As System.Windows.Forms.ComboBox
    Friend WithEvents btnTestQuery As System.Windows.Forms.Button
    Friend WithEvents chkLookupEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
End Namespace
