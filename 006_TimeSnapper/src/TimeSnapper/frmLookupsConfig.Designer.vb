Namespace TimeSnapper
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLookupsConfig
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

    Friend WithEvents btnEditLookup6 As System.Windows.Forms.Button
    Friend WithEvents btnEditLookup5 As System.Windows.Forms.Button
    Friend WithEvents btnEditLookup4 As System.Windows.Forms.Button
    Friend WithEvents btnEditLookup3 As System.Windows.Forms.Button
    Friend WithEvents btnEditLookup2 As System.Windows.Forms.Button
    Friend WithEvents btnEditLookup1 As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtTaskLookupDateFormat As System.Windows.Forms.TextBox
    Friend WithEvents lblTaskLookupDateFormat As System.Windows.Forms.Label
    Friend WithEvents txtTaskLookupConnectionString As System.Windows.Forms.TextBox
    Friend WithEvents lblTaskLookupConnectionString As System.Windows.Forms.Label
    Friend WithEvents grpTaskLookupConfig As System.Windows.Forms.GroupBox
    Friend WithEvents btnEditTaskLookupConnectionString As System.Windows.Forms.Button
    Friend WithEvents chkTaskLookupEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents txt6 As TimeSnapper.Controls.TextBoxWithButton
    Friend WithEvents txt5 As TimeSnapper.Controls.TextBoxWithButton
    Friend WithEvents txt4 As TimeSnapper.Controls.TextBoxWithButton
    Friend WithEvents txt3 As TimeSnapper.Controls.TextBoxWithButton
    Friend WithEvents txt2 As TimeSnapper.Controls.TextBoxWithButton
    Friend WithEvents txt1 As TimeSnapper.Controls.TextBoxWithButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblTaskLookupDateFormatExample As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btnEditLookup6 = New System.Windows.Forms.Button()
        Me.btnEditLookup5 = New System.Windows.Forms.Button()
        Me.btnEditLookup4 = New System.Windows.Forms.Button()
        Me.btnEditLookup3 = New System.Windows.Forms.Button()
        Me.btnEditLookup2 = New System.Windows.Forms.Button()
        Me.btnEditLookup1 = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtTaskLookupDateFormat = New System.Windows.Forms.TextBox()
        Me.lblTaskLookupDateFormat = New System.Windows.Forms.Label()
        Me.txtTaskLookupConnectionString = New System.Windows.Forms.TextBox()
        Me.lblTaskLookupConnectionString = New System.Windows.Forms.Label()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblTaskLookupDateFormatExample = New System.Windows.Forms.Label()
        Me.grpTaskLookupConfig = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt6 = New TimeSnapper.Controls.TextBoxWithButton()
        Me.btnEditTaskLookupConnectionString = New System.Windows.Forms.Button()
        Me.txt5 = New TimeSnapper.Controls.TextBoxWithButton()
        Me.txt4 = New TimeSnapper.Controls.TextBoxWithButton()
        Me.txt3 = New TimeSnapper.Controls.TextBoxWithButton()
        Me.txt2 = New TimeSnapper.Controls.TextBoxWithButton()
        Me.txt1 = New TimeSnapper.Controls.TextBoxWithButton()
        Me.chkTaskLookupEnabled = New System.Windows.Forms.CheckBox()
        Me.grpTaskLookupConfig.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnEditLookup6
        '
        Me.btnEditLookup6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEditLookup6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEditLookup6.Location = New System.Drawing.Point(418, 298)
        Me.btnEditLookup6.Name = "btnEditLookup6"
        Me.btnEditLookup6.Size = New System.Drawing.Size(72, 23)
        Me.btnEditLookup6.TabIndex = 15
        Me.btnEditLookup6.TabStop = False
        Me.btnEditLookup6.Tag = "6"
        Me.btnEditLookup6.Text = "Edit"
        '
        'btnEditLookup5
        '
        Me.btnEditLookup5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEditLookup5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEditLookup5.Location = New System.Drawing.Point(418, 265)
        Me.btnEditLookup5.Name = "btnEditLookup5"
        Me.btnEditLookup5.Size = New System.Drawing.Size(72, 23)
        Me.btnEditLookup5.TabIndex = 13
        Me.btnEditLookup5.TabStop = False
        Me.btnEditLookup5.Tag = "5"
        Me.btnEditLookup5.Text = "Edit"
        '
        'btnEditLookup4
        '
        Me.btnEditLookup4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEditLookup4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEditLookup4.Location = New System.Drawing.Point(418, 233)
        Me.btnEditLookup4.Name = "btnEditLookup4"
        Me.btnEditLookup4.Size = New System.Drawing.Size(72, 23)
        Me.btnEditLookup4.TabIndex = 11
        Me.btnEditLookup4.TabStop = False
        Me.btnEditLookup4.Tag = "4"
        Me.btnEditLookup4.Text = "Edit"
        '
        'btnEditLookup3
        '
        Me.btnEditLookup3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEditLookup3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEditLookup3.Location = New System.Drawing.Point(418, 201)
        Me.btnEditLookup3.Name = "btnEditLookup3"
        Me.btnEditLookup3.Size = New System.Drawing.Size(72, 23)
        Me.btnEditLookup3.TabIndex = 9
        Me.btnEditLookup3.TabStop = False
        Me.btnEditLookup3.Tag = "3"
        Me.btnEditLookup3.Text = "Edit"
        '
        'btnEditLookup2
        '
        Me.btnEditLookup2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEditLookup2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEditLookup2.Location = New System.Drawing.Point(418, 169)
        Me.btnEditLookup2.Name = "btnEditLookup2"
        Me.btnEditLookup2.Size = New System.Drawing.Size(72, 23)
        Me.btnEditLookup2.TabIndex = 7
        Me.btnEditLookup2.TabStop = False
        Me.btnEditLookup2.Tag = "2"
        Me.btnEditLookup2.Text = "Edit"
        '
        'btnEditLookup1
        '
        Me.btnEditLookup1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEditLookup1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEditLookup1.Location = New System.Drawing.Point(418, 135)
        Me.btnEditLookup1.Name = "btnEditLookup1"
        Me.btnEditLookup1.Size = New System.Drawing.Size(72, 23)
        Me.btnEditLookup1.TabIndex = 5
        Me.btnEditLookup1.TabStop = False
        Me.btnEditLookup1.Tag = "1"
        Me.btnEditLookup1.Text = "Edit"
        '
        'txtTaskLookupDateFormat
        '
        Me.txtTaskLookupDateFormat.Location = New System.Drawing.Point(134, 347)
        Me.txtTaskLookupDateFormat.Name = "txtTaskLookupDateFormat"
        Me.txtTaskLookupDateFormat.Size = New System.Drawing.Size(146, 21)
        Me.txtTaskLookupDateFormat.TabIndex = 17
        Me.txtTaskLookupDateFormat.Text = "d/MM/yyyy"
        '
        'lblTaskLookupDateFormat
        '
        Me.lblTaskLookupDateFormat.Location = New System.Drawing.Point(27, 350)
        Me.lblTaskLookupDateFormat.Name = "lblTaskLookupDateFormat"
        Me.lblTaskLookupDateFormat.Size = New System.Drawing.Size(96, 16)
        Me.lblTaskLookupDateFormat.TabIndex = 16
        Me.lblTaskLookupDateFormat.Text = "Date Format"
        '
        'txtTaskLookupConnectionString
        '
        Me.txtTaskLookupConnectionString.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTaskLookupConnectionString.Location = New System.Drawing.Point(134, 31)
        Me.txtTaskLookupConnectionString.Multiline = True
        Me.txtTaskLookupConnectionString.Name = "txtTaskLookupConnectionString"
        Me.txtTaskLookupConnectionString.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtTaskLookupConnectionString.Size = New System.Drawing.Size(333, 58)
        Me.txtTaskLookupConnectionString.TabIndex = 1
        Me.txtTaskLookupConnectionString.Text = "Provider=SQLNCLI.1;Integrated Security=SSPI;Persist Security Info=False;Initial Catalog=Northwind;Data Source=sqlhost.example\secretserver"
        '
        'lblTaskLookupConnectionString
        '
        Me.lblTaskLookupConnectionString.Location = New System.Drawing.Point(27, 33)
        Me.lblTaskLookupConnectionString.Name = "lblTaskLookupConnectionString"
        Me.lblTaskLookupConnectionString.Size = New System.Drawing.Size(96, 18)
        Me.lblTaskLookupConnectionString.TabIndex = 0
        Me.lblTaskLookupConnectionString.Text = "Connection String"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(380, 424)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(461, 424)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        '
        'lblTaskLookupDateFormatExample
        '
        Me.lblTaskLookupDateFormatExample.AutoSize = True
        Me.lblTaskLookupDateFormatExample.Location = New System.Drawing.Point(286, 350)
        Me.lblTaskLookupDateFormatExample.Name = "lblTaskLookupDateFormatExample"
        Me.lblTaskLookupDateFormatExample.Size = New System.Drawing.Size(46, 13)
        Me.lblTaskLookupDateFormatExample.TabIndex = 18
        Me.lblTaskLookupDateFormatExample.Text = "e.g. {0}"
        '
        'grpTaskLookupConfig
        '
        Me.grpTaskLookupConfig.Controls.Add(Me.Label1)
        Me.grpTaskLookupConfig.Controls.Add(Me.lblTaskLookupDateFormatExample)
        Me.grpTaskLookupConfig.Controls.Add(Me.txt6)
        Me.grpTaskLookupConfig.Controls.Add(Me.btnEditTaskLookupConnectionString)
        Me.grpTaskLookupConfig.Controls.Add(Me.txt5)
        Me.grpTaskLookupConfig.Controls.Add(Me.txtTaskLookupDateFormat)
        Me.grpTaskLookupConfig.Controls.Add(Me.txt4)
        Me.grpTaskLookupConfig.Controls.Add(Me.lblTaskLookupDateFormat)
        Me.grpTaskLookupConfig.Controls.Add(Me.txt3)
        Me.grpTaskLookupConfig.Controls.Add(Me.txt2)
        Me.grpTaskLookupConfig.Controls.Add(Me.txt1)
        Me.grpTaskLookupConfig.Controls.Add(Me.txtTaskLookupConnectionString)
        Me.grpTaskLookupConfig.Controls.Add(Me.lblTaskLookupConnectionString)
        Me.grpTaskLookupConfig.Controls.Add(Me.btnEditLookup1)
        Me.grpTaskLookupConfig.Controls.Add(Me.btnEditLookup2)
        Me.grpTaskLookupConfig.Controls.Add(Me.btnEditLookup3)
        Me.grpTaskLookupConfig.Controls.Add(Me.btnEditLookup4)
        Me.grpTaskLookupConfig.Controls.Add(Me.btnEditLookup6)
        Me.grpTaskLookupConfig.Controls.Add(Me.btnEditLookup5)
        Me.grpTaskLookupConfig.Location = New System.Drawing.Point(8, 16)
        Me.grpTaskLookupConfig.Name = "grpTaskLookupConfig"
        Me.grpTaskLookupConfig.Size = New System.Drawing.Size(528, 388)
        Me.grpTaskLookupConfig.TabIndex = 20
        Me.grpTaskLookupConfig.TabStop = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(27, 115)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(188, 18)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Individual Lookup Settings"
        '
        'txt6
        '
        Me.txt6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt6.EditConfig = False
        Me.txt6.LabelCaption = "Caption"
        Me.txt6.Location = New System.Drawing.Point(45, 299)
        Me.txt6.Name = "txt6"
        Me.txt6.ShowButton = True
        Me.txt6.Size = New System.Drawing.Size(367, 21)
        Me.txt6.TabIndex = 14
        '
        'btnEditTaskLookupConnectionString
        '
        Me.btnEditTaskLookupConnectionString.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEditTaskLookupConnectionString.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEditTaskLookupConnectionString.Location = New System.Drawing.Point(473, 33)
        Me.btnEditTaskLookupConnectionString.Name = "btnEditTaskLookupConnectionString"
        Me.btnEditTaskLookupConnectionString.Size = New System.Drawing.Size(24, 21)
        Me.btnEditTaskLookupConnectionString.TabIndex = 2
        Me.btnEditTaskLookupConnectionString.Text = "..."
        '
        'txt5
        '
        Me.txt5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt5.EditConfig = False
        Me.txt5.LabelCaption = "Caption"
        Me.txt5.Location = New System.Drawing.Point(45, 266)
        Me.txt5.Name = "txt5"
        Me.txt5.ShowButton = True
        Me.txt5.Size = New System.Drawing.Size(367, 21)
        Me.txt5.TabIndex = 12
        '
        'txt4
        '
        Me.txt4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt4.EditConfig = False
        Me.txt4.LabelCaption = "Caption"
        Me.txt4.Location = New System.Drawing.Point(45, 234)
        Me.txt4.Name = "txt4"
        Me.txt4.ShowButton = True
        Me.txt4.Size = New System.Drawing.Size(367, 21)
        Me.txt4.TabIndex = 10
        '
        'txt3
        '
        Me.txt3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt3.EditConfig = False
        Me.txt3.LabelCaption = "Caption"
        Me.txt3.Location = New System.Drawing.Point(45, 202)
        Me.txt3.Name = "txt3"
        Me.txt3.ShowButton = True
        Me.txt3.Size = New System.Drawing.Size(367, 21)
        Me.txt3.TabIndex = 8
        '
        'txt2
        '
        Me.txt2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt2.EditConfig = False
        Me.txt2.LabelCaption = "Caption"
        Me.txt2.Location = New System.Drawing.Point(45, 170)
        Me.txt2.Name = "txt2"
        Me.txt2.ShowButton = True
        Me.txt2.Size = New System.Drawing.Size(367, 21)
        Me.txt2.TabIndex = 6
        '
        'txt1
        '
        Me.txt1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt1.EditConfig = False
        Me.txt1.LabelCaption = "Caption"
        Me.txt1.Location = New System.Drawing.Point(45, 136)
        Me.txt1.Name = "txt1"
        Me.txt1.ShowButton = True
        Me.txt1.Size = New System.Drawing.Size(367, 21)
        Me.txt1.TabIndex = 4
        '
        'chkTaskLookupEnabled
        '
        Me.chkTaskLookupEnabled.AutoSize = True
        Me.chkTaskLookupEnabled.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkTaskLookupEnabled.Location = New System.Drawing.Point(27, 12)
        Me.chkTaskLookupEnabled.Name = "chkTaskLookupEnabled"
        Me.chkTaskLookupEnabled.Size = New System.Drawing.Size(183, 18)
        Me.chkTaskLookupEnabled.TabIndex = 0
        Me.chkTaskLookupEnabled.Text = "Enable Task Lookup Integration"
        Me.chkTaskLookupEnabled.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'frmLookupsConfig
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(545, 459)
        Me.Controls.Add(Me.chkTaskLookupEnabled)
        Me.Controls.Add(Me.grpTaskLookupConfig)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLookupsConfig"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "TimeSnapper - Task Lookup Configuration"
        Me.grpTaskLookupConfig.ResumeLayout(False)
        Me.grpTaskLookupConfig.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
