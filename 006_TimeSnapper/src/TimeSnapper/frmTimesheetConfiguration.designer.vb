Namespace TimeSnapper
Partial Class frmTimesheetConfiguration
    Inherits TimeSnapper.Controls.BaseForm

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

    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblDateFormat As System.Windows.Forms.Label
    Friend WithEvents txtConnectionString As System.Windows.Forms.TextBox
    Friend WithEvents txtDateFormat As System.Windows.Forms.TextBox
    Friend WithEvents txtBeforeSubmit As System.Windows.Forms.TextBox
    Friend WithEvents txtForEachRow As System.Windows.Forms.TextBox
    Friend WithEvents btnTestBeforeSubmit As System.Windows.Forms.Button
    Friend WithEvents btnTestForEachRow As System.Windows.Forms.Button
    Friend WithEvents lblDateFormatExample As System.Windows.Forms.Label
    Friend WithEvents lblKeyword As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnTestAfterSubmit As System.Windows.Forms.Button
    Friend WithEvents txtAfterSubmit As System.Windows.Forms.TextBox
    Friend WithEvents cboKeywordsBeforeSubmit As System.Windows.Forms.ComboBox
    Friend WithEvents cboKeywordsForEach As System.Windows.Forms.ComboBox
    Friend WithEvents cboKeywordsAfterSubmit As System.Windows.Forms.ComboBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.txtConnectionString = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtDateFormat = New System.Windows.Forms.TextBox
        Me.lblDateFormat = New System.Windows.Forms.Label
        Me.txtBeforeSubmit = New System.Windows.Forms.TextBox
        Me.txtForEachRow = New System.Windows.Forms.TextBox
        Me.btnTestBeforeSubmit = New System.Windows.Forms.Button
        Me.btnTestForEachRow = New System.Windows.Forms.Button
        Me.lblDateFormatExample = New System.Windows.Forms.Label
        Me.cboKeywordsBeforeSubmit = New System.Windows.Forms.ComboBox
        Me.lblKeyword = New System.Windows.Forms.Label
        Me.cboKeywordsForEach = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.cboKeywordsAfterSubmit = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.btnTestAfterSubmit = New System.Windows.Forms.Button
        Me.txtAfterSubmit = New System.Windows.Forms.TextBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(304, 414)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.TabIndex = 13
        Me.btnOk.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(384, 414)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 14
        Me.btnCancel.Text = "&Cancel"
        '
        'txtConnectionString
        '
        Me.txtConnectionString.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtConnectionString.Location = New System.Drawing.Point(120, 8)
        Me.txtConnectionString.Multiline = True
        Me.txtConnectionString.Name = "txtConnectionString"
        Me.txtConnectionString.ReadOnly = True
        Me.txtConnectionString.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtConnectionString.Size = New System.Drawing.Size(326, 58)
        Me.txtConnectionString.TabIndex = 1
        Me.txtConnectionString.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Connection String"
        '
        'txtDateFormat
        '
        Me.txtDateFormat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDateFormat.Location = New System.Drawing.Point(120, 70)
        Me.txtDateFormat.Name = "txtDateFormat"
        Me.txtDateFormat.Size = New System.Drawing.Size(150, 21)
        Me.txtDateFormat.TabIndex = 3
        Me.txtDateFormat.Text = ""
        '
        'lblDateFormat
        '
        Me.lblDateFormat.Location = New System.Drawing.Point(8, 72)
        Me.lblDateFormat.Name = "lblDateFormat"
        Me.lblDateFormat.Size = New System.Drawing.Size(96, 16)
        Me.lblDateFormat.TabIndex = 2
        Me.lblDateFormat.Text = "Date Format"
        '
        'txtBeforeSubmit
        '
        Me.txtBeforeSubmit.AcceptsReturn = True
        Me.txtBeforeSubmit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBeforeSubmit.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBeforeSubmit.Location = New System.Drawing.Point(8, 23)
        Me.txtBeforeSubmit.Multiline = True
        Me.txtBeforeSubmit.Name = "txtBeforeSubmit"
        Me.txtBeforeSubmit.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtBeforeSubmit.Size = New System.Drawing.Size(432, 40)
        Me.txtBeforeSubmit.TabIndex = 5
        Me.txtBeforeSubmit.Text = ""
        '
        'txtForEachRow
        '
        Me.txtForEachRow.AcceptsReturn = True
        Me.txtForEachRow.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtForEachRow.Location = New System.Drawing.Point(8, 18)
        Me.txtForEachRow.Multiline = True
        Me.txtForEachRow.Name = "txtForEachRow"
        Me.txtForEachRow.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtForEachRow.Size = New System.Drawing.Size(432, 40)
        Me.txtForEachRow.TabIndex = 8
        Me.txtForEachRow.Text = ""
        '
        'btnTestBeforeSubmit
        '
        Me.btnTestBeforeSubmit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTestBeforeSubmit.Location = New System.Drawing.Point(365, 65)
        Me.btnTestBeforeSubmit.Name = "btnTestBeforeSubmit"
        Me.btnTestBeforeSubmit.TabIndex = 6
        Me.btnTestBeforeSubmit.Text = "Test..."
        '
        'btnTestForEachRow
        '
        Me.btnTestForEachRow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTestForEachRow.Location = New System.Drawing.Point(365, 65)
        Me.btnTestForEachRow.Name = "btnTestForEachRow"
        Me.btnTestForEachRow.TabIndex = 9
        Me.btnTestForEachRow.Text = "Test..."
        '
        'lblDateFormatExample
        '
        Me.lblDateFormatExample.Location = New System.Drawing.Point(278, 72)
        Me.lblDateFormatExample.Name = "lblDateFormatExample"
        Me.lblDateFormatExample.Size = New System.Drawing.Size(167, 16)
        Me.lblDateFormatExample.TabIndex = 15
        '
        'cboKeywordsBeforeSubmit
        '
        Me.cboKeywordsBeforeSubmit.Location = New System.Drawing.Point(104, 66)
        Me.cboKeywordsBeforeSubmit.Name = "cboKeywordsBeforeSubmit"
        Me.cboKeywordsBeforeSubmit.Size = New System.Drawing.Size(232, 21)
        Me.cboKeywordsBeforeSubmit.TabIndex = 17
        '
        'lblKeyword
        '
        Me.lblKeyword.Location = New System.Drawing.Point(8, 69)
        Me.lblKeyword.Name = "lblKeyword"
        Me.lblKeyword.Size = New System.Drawing.Size(88, 15)
        Me.lblKeyword.TabIndex = 16
        Me.lblKeyword.Text = "Keyword Helper:"
        Me.lblKeyword.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboKeywordsForEach
        '
        Me.cboKeywordsForEach.Location = New System.Drawing.Point(104, 66)
        Me.cboKeywordsForEach.Name = "cboKeywordsForEach"
        Me.cboKeywordsForEach.Size = New System.Drawing.Size(232, 21)
        Me.cboKeywordsForEach.TabIndex = 19
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 69)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 15)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "Keyword Helper:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnTestBeforeSubmit)
        Me.GroupBox1.Controls.Add(Me.lblKeyword)
        Me.GroupBox1.Controls.Add(Me.cboKeywordsBeforeSubmit)
        Me.GroupBox1.Controls.Add(Me.txtBeforeSubmit)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(8, 99)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(448, 96)
        Me.GroupBox1.TabIndex = 22
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Before Submitting Timesheet"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cboKeywordsForEach)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.btnTestForEachRow)
        Me.GroupBox2.Controls.Add(Me.txtForEachRow)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(8, 203)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(448, 96)
        Me.GroupBox2.TabIndex = 23
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "For Each Timesheet Row:"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cboKeywordsAfterSubmit)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.btnTestAfterSubmit)
        Me.GroupBox3.Controls.Add(Me.txtAfterSubmit)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.Location = New System.Drawing.Point(8, 307)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(448, 96)
        Me.GroupBox3.TabIndex = 24
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "After Submitting Timesheet"
        '
        'cboKeywordsAfterSubmit
        '
        Me.cboKeywordsAfterSubmit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboKeywordsAfterSubmit.Location = New System.Drawing.Point(104, 66)
        Me.cboKeywordsAfterSubmit.Name = "cboKeywordsAfterSubmit"
        Me.cboKeywordsAfterSubmit.Size = New System.Drawing.Size(232, 21)
        Me.cboKeywordsAfterSubmit.TabIndex = 25
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.Location = New System.Drawing.Point(8, 69)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 15)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "Keyword Helper:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnTestAfterSubmit
        '
        Me.btnTestAfterSubmit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnTestAfterSubmit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTestAfterSubmit.Location = New System.Drawing.Point(365, 65)
        Me.btnTestAfterSubmit.Name = "btnTestAfterSubmit"
        Me.btnTestAfterSubmit.TabIndex = 23
        Me.btnTestAfterSubmit.Text = "Test..."
        '
        'txtAfterSubmit
        '
        Me.txtAfterSubmit.AcceptsReturn = True
        Me.txtAfterSubmit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAfterSubmit.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAfterSubmit.Location = New System.Drawing.Point(8, 18)
        Me.txtAfterSubmit.Multiline = True
        Me.txtAfterSubmit.Name = "txtAfterSubmit"
        Me.txtAfterSubmit.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAfterSubmit.Size = New System.Drawing.Size(432, 40)
        Me.txtAfterSubmit.TabIndex = 22
        Me.txtAfterSubmit.Text = ""
        '
        'frmTimesheetConfiguration
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(464, 440)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblDateFormatExample)
        Me.Controls.Add(Me.txtConnectionString)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtDateFormat)
        Me.Controls.Add(Me.lblDateFormat)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTimesheetConfiguration"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "TimeSnapper - Timesheet Configuration"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
