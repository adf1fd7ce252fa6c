Namespace TimeSnapper
Partial Class frmAutoPopupConfiguration
    Inherits TimeSnapper.Controls.BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents txtTimeInterval As TimeSnapper.Controls.TextBoxEx
    Friend WithEvents cboTimeIntervalType As System.Windows.Forms.ComboBox
    Friend WithEvents cboInactivityIntervalType As System.Windows.Forms.ComboBox
    Friend WithEvents txtInactivityInterval As TimeSnapper.Controls.TextBoxEx
    Friend WithEvents cboDaysType As System.Windows.Forms.ComboBox
    Friend WithEvents cboTimeFrom As TimeSnapper.Controls.TimePicker
    Friend WithEvents cboTimeTo As TimeSnapper.Controls.TimePicker
    Friend WithEvents chkAutoPopupEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboDialogPopupStyle As System.Windows.Forms.ComboBox
    Friend WithEvents gbAutoPopup As System.Windows.Forms.GroupBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtTimeInterval = New TimeSnapper.Controls.TextBoxEx
        Me.cboTimeIntervalType = New System.Windows.Forms.ComboBox
        Me.cboInactivityIntervalType = New System.Windows.Forms.ComboBox
        Me.txtInactivityInterval = New TimeSnapper.Controls.TextBoxEx
        Me.cboDaysType = New System.Windows.Forms.ComboBox
        Me.cboTimeFrom = New TimeSnapper.Controls.TimePicker
        Me.cboTimeTo = New TimeSnapper.Controls.TimePicker
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.chkAutoPopupEnabled = New System.Windows.Forms.CheckBox
        Me.gbAutoPopup = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboDialogPopupStyle = New System.Windows.Forms.ComboBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.gbAutoPopup.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(30, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 15)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "every: "
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(30, 74)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(81, 15)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "but only after:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(30, 109)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 15)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "every: "
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(30, 143)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(58, 15)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "between: "
        '
        'txtTimeInterval
        '
        Me.txtTimeInterval.DefaultValueWhenBlank = 2
        Me.txtTimeInterval.Location = New System.Drawing.Point(138, 37)
        Me.txtTimeInterval.MinValue = 1
        Me.txtTimeInterval.Name = "txtTimeInterval"
        Me.txtTimeInterval.Size = New System.Drawing.Size(58, 23)
        Me.txtTimeInterval.TabIndex = 1
        Me.txtTimeInterval.Text = "2"
        Me.txtTimeInterval.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboTimeIntervalType
        '
        Me.cboTimeIntervalType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTimeIntervalType.Location = New System.Drawing.Point(203, 37)
        Me.cboTimeIntervalType.Name = "cboTimeIntervalType"
        Me.cboTimeIntervalType.Size = New System.Drawing.Size(91, 23)
        Me.cboTimeIntervalType.TabIndex = 2
        '
        'cboInactivityIntervalType
        '
        Me.cboInactivityIntervalType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInactivityIntervalType.Location = New System.Drawing.Point(203, 71)
        Me.cboInactivityIntervalType.Name = "cboInactivityIntervalType"
        Me.cboInactivityIntervalType.Size = New System.Drawing.Size(91, 23)
        Me.cboInactivityIntervalType.TabIndex = 5
        '
        'txtInactivityInterval
        '
        Me.txtInactivityInterval.DefaultValueWhenBlank = 3
        Me.txtInactivityInterval.Location = New System.Drawing.Point(138, 71)
        Me.txtInactivityInterval.Name = "txtInactivityInterval"
        Me.txtInactivityInterval.Size = New System.Drawing.Size(58, 23)
        Me.txtInactivityInterval.TabIndex = 4
        Me.txtInactivityInterval.Text = "3"
        Me.txtInactivityInterval.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboDaysType
        '
        Me.cboDaysType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDaysType.Location = New System.Drawing.Point(138, 105)
        Me.cboDaysType.Name = "cboDaysType"
        Me.cboDaysType.Size = New System.Drawing.Size(90, 23)
        Me.cboDaysType.TabIndex = 8
        '
        'cboTimeFrom
        '
        Me.cboTimeFrom.Location = New System.Drawing.Point(138, 139)
        Me.cboTimeFrom.Name = "cboTimeFrom"
        Me.cboTimeFrom.Size = New System.Drawing.Size(90, 23)
        Me.cboTimeFrom.TabIndex = 10
        '
        'cboTimeTo
        '
        Me.cboTimeTo.Location = New System.Drawing.Point(276, 139)
        Me.cboTimeTo.Name = "cboTimeTo"
        Me.cboTimeTo.Size = New System.Drawing.Size(90, 23)
        Me.cboTimeTo.TabIndex = 12
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(235, 143)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(30, 15)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "and "
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(301, 74)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(69, 15)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "of inactivity"
        '
        'chkAutoPopupEnabled
        '
        Me.chkAutoPopupEnabled.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAutoPopupEnabled.Location = New System.Drawing.Point(32, 9)
        Me.chkAutoPopupEnabled.Name = "chkAutoPopupEnabled"
        Me.chkAutoPopupEnabled.Size = New System.Drawing.Size(249, 28)
        Me.chkAutoPopupEnabled.TabIndex = 0
        Me.chkAutoPopupEnabled.Text = "Automatically show a 'New Flag Dialog'"
        '
        'gbAutoPopup
        '
        Me.gbAutoPopup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.gbAutoPopup.Controls.Add(Me.Label1)
        Me.gbAutoPopup.Controls.Add(Me.Label5)
        Me.gbAutoPopup.Controls.Add(Me.cboTimeFrom)
        Me.gbAutoPopup.Controls.Add(Me.Label6)
        Me.gbAutoPopup.Controls.Add(Me.cboTimeIntervalType)
        Me.gbAutoPopup.Controls.Add(Me.txtTimeInterval)
        Me.gbAutoPopup.Controls.Add(Me.Label3)
        Me.gbAutoPopup.Controls.Add(Me.cboDialogPopupStyle)
        Me.gbAutoPopup.Controls.Add(Me.cboDaysType)
        Me.gbAutoPopup.Controls.Add(Me.cboTimeTo)
        Me.gbAutoPopup.Controls.Add(Me.Label8)
        Me.gbAutoPopup.Controls.Add(Me.Label7)
        Me.gbAutoPopup.Controls.Add(Me.Label4)
        Me.gbAutoPopup.Controls.Add(Me.cboInactivityIntervalType)
        Me.gbAutoPopup.Controls.Add(Me.txtInactivityInterval)
        Me.gbAutoPopup.Enabled = False
        Me.gbAutoPopup.Location = New System.Drawing.Point(14, 11)
        Me.gbAutoPopup.Name = "gbAutoPopup"
        Me.gbAutoPopup.Size = New System.Drawing.Size(397, 226)
        Me.gbAutoPopup.TabIndex = 1
        Me.gbAutoPopup.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(30, 177)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 15)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "showing dialog:"
        '
        'cboDialogPopupStyle
        '
        Me.cboDialogPopupStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDialogPopupStyle.Location = New System.Drawing.Point(138, 174)
        Me.cboDialogPopupStyle.Name = "cboDialogPopupStyle"
        Me.cboDialogPopupStyle.Size = New System.Drawing.Size(232, 23)
        Me.cboDialogPopupStyle.TabIndex = 14
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(321, 246)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(90, 26)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(224, 246)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(90, 26)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = "&OK"
        '
        'frmAutoPopupConfiguration
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(425, 282)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.chkAutoPopupEnabled)
        Me.Controls.Add(Me.gbAutoPopup)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmAutoPopupConfiguration"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Auto-Popup Configuration"
        Me.gbAutoPopup.ResumeLayout(False)
        Me.gbAutoPopup.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
