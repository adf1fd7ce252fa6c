Namespace TimeSnapper
Partial Friend Class frmTimeSheet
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnBook As System.Windows.Forms.Button
    Friend WithEvents grdTimeSheet As System.Windows.Forms.DataGrid
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.btnBook = New System.Windows.Forms.Button
        Me.grdTimeSheet = New System.Windows.Forms.DataGrid
        Me.btnClose = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.grdTimeSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Checked = False
        Me.DateTimePicker1.Location = New System.Drawing.Point(8, 8)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(136, 20)
        Me.DateTimePicker1.TabIndex = 2
        '
        'btnBook
        '
        Me.btnBook.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnBook.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnBook.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBook.Location = New System.Drawing.Point(8, 336)
        Me.btnBook.Name = "btnBook"
        Me.btnBook.TabIndex = 3
        Me.btnBook.Text = "Submit"
        Me.ToolTip1.SetToolTip(Me.btnBook, "Books the entries from the spread to your timesheet software (as long as integrat" & _
                "ion has been completed)")
        '
        'grdTimeSheet
        '
        Me.grdTimeSheet.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdTimeSheet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.grdTimeSheet.Location = New System.Drawing.Point(8, 32)
        Me.grdTimeSheet.Name = "grdTimeSheet"
        Me.grdTimeSheet.Size = New System.Drawing.Size(920, 296)
        Me.grdTimeSheet.TabIndex = 4
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClose.Location = New System.Drawing.Point(88, 336)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "&Close"
        '
        'frmTimeSheet
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(936, 366)
        Me.Controls.Add(Me.grdTimeSheet)
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Controls.Add(Me.btnBook)
        Me.Controls.Add(Me.btnClose)
        Me.Name = "frmTimeSheet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Timesheet"
        CType(Me.grdTimeSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
