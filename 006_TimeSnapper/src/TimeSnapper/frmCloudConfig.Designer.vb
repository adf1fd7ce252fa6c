Namespace TimeSnapper
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCloudConfig
    Inherits TimeSnapper.Controls.BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents tabOptions As System.Windows.Forms.TabControl
    Friend WithEvents tabExcludedPhrases As System.Windows.Forms.TabPage
    Friend WithEvents tabExcludedWords As System.Windows.Forms.TabPage
    Friend WithEvents tabGrouptTogetherWords As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents lbExcludePhrases As System.Windows.Forms.ListBox
    Friend WithEvents lbExcludedWords As System.Windows.Forms.ListBox
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents lbGroupTogetherWords As System.Windows.Forms.ListBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tabOptions = New System.Windows.Forms.TabControl()
        Me.tabExcludedPhrases = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbExcludePhrases = New System.Windows.Forms.ListBox()
        Me.tabExcludedWords = New System.Windows.Forms.TabPage()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lbExcludedWords = New System.Windows.Forms.ListBox()
        Me.tabGrouptTogetherWords = New System.Windows.Forms.TabPage()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lbGroupTogetherWords = New System.Windows.Forms.ListBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.tabOptions.SuspendLayout()
        Me.tabExcludedPhrases.SuspendLayout()
        Me.tabExcludedWords.SuspendLayout()
        Me.tabGrouptTogetherWords.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabOptions
        '
        Me.tabOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tabOptions.Controls.Add(Me.tabExcludedPhrases)
        Me.tabOptions.Controls.Add(Me.tabExcludedWords)
        Me.tabOptions.Controls.Add(Me.tabGrouptTogetherWords)
        Me.tabOptions.Location = New System.Drawing.Point(7, 10)
        Me.tabOptions.Name = "tabOptions"
        Me.tabOptions.Padding = New System.Drawing.Point(0, 0)
        Me.tabOptions.SelectedIndex = 0
        Me.tabOptions.Size = New System.Drawing.Size(448, 384)
        Me.tabOptions.TabIndex = 0
        '
        'tabExcludedPhrases
        '
        Me.tabExcludedPhrases.Controls.Add(Me.Label1)
        Me.tabExcludedPhrases.Controls.Add(Me.lbExcludePhrases)
        Me.tabExcludedPhrases.Location = New System.Drawing.Point(4, 22)
        Me.tabExcludedPhrases.Name = "tabExcludedPhrases"
        Me.tabExcludedPhrases.Size = New System.Drawing.Size(440, 358)
        Me.tabExcludedPhrases.TabIndex = 0
        Me.tabExcludedPhrases.Text = "Excluded Phrases"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(249, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "These phrases will not make it into the word cloud."
        '
        'lbExcludePhrases
        '
        Me.lbExcludePhrases.Location = New System.Drawing.Point(20, 32)
        Me.lbExcludePhrases.Name = "lbExcludePhrases"
        Me.lbExcludePhrases.Size = New System.Drawing.Size(400, 290)
        Me.lbExcludePhrases.Sorted = True
        Me.lbExcludePhrases.TabIndex = 1
        '
        'tabExcludedWords
        '
        Me.tabExcludedWords.Controls.Add(Me.Label2)
        Me.tabExcludedWords.Controls.Add(Me.lbExcludedWords)
        Me.tabExcludedWords.Location = New System.Drawing.Point(4, 22)
        Me.tabExcludedWords.Name = "tabExcludedWords"
        Me.tabExcludedWords.Padding = New System.Windows.Forms.Padding(8)
        Me.tabExcludedWords.Size = New System.Drawing.Size(440, 358)
        Me.tabExcludedWords.TabIndex = 2
        Me.tabExcludedWords.Text = "Excluded Words"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(240, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "These words will not make it into the word cloud."
        '
        'lbExcludedWords
        '
        Me.lbExcludedWords.Location = New System.Drawing.Point(20, 32)
        Me.lbExcludedWords.MultiColumn = True
        Me.lbExcludedWords.Name = "lbExcludedWords"
        Me.lbExcludedWords.Size = New System.Drawing.Size(400, 290)
        Me.lbExcludedWords.Sorted = True
        Me.lbExcludedWords.TabIndex = 3
        '
        'tabGrouptTogetherWords
        '
        Me.tabGrouptTogetherWords.Controls.Add(Me.Label3)
        Me.tabGrouptTogetherWords.Controls.Add(Me.lbGroupTogetherWords)
        Me.tabGrouptTogetherWords.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabGrouptTogetherWords.Location = New System.Drawing.Point(4, 22)
        Me.tabGrouptTogetherWords.Name = "tabGrouptTogetherWords"
        Me.tabGrouptTogetherWords.Padding = New System.Windows.Forms.Padding(8)
        Me.tabGrouptTogetherWords.Size = New System.Drawing.Size(440, 358)
        Me.tabGrouptTogetherWords.TabIndex = 7
        Me.tabGrouptTogetherWords.Text = "Group Together Words"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(383, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "These words will stick together in the cloud (if they appeared together initially)" & _
            ""
        '
        'lbGroupTogetherWords
        '
        Me.lbGroupTogetherWords.Location = New System.Drawing.Point(20, 32)
        Me.lbGroupTogetherWords.Name = "lbGroupTogetherWords"
        Me.lbGroupTogetherWords.Size = New System.Drawing.Size(400, 290)
        Me.lbGroupTogetherWords.Sorted = True
        Me.lbGroupTogetherWords.TabIndex = 3
        '
        'btnClose
        '
        Me.btnClose.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClose.Location = New System.Drawing.Point(379, 396)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "&Close"
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(116, 360)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(75, 23)
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "&Add"
        '
        'btnEdit
        '
        Me.btnEdit.Location = New System.Drawing.Point(196, 360)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(75, 23)
        Me.btnEdit.TabIndex = 2
        Me.btnEdit.Text = "&Edit"
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(276, 360)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(75, 23)
        Me.btnDelete.TabIndex = 3
        Me.btnDelete.Text = "&Delete"
        '
        'btnImport
        '
        Me.btnImport.Location = New System.Drawing.Point(7, 396)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(75, 23)
        Me.btnImport.TabIndex = 4
        Me.btnImport.Text = "&Import"
        '
        'frmCloudConfig
        '
        Me.AcceptButton = Me.btnClose
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(466, 424)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.btnImport)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.tabOptions)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCloudConfig"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Word Cloud Options - TimeSnapper"
        Me.tabOptions.ResumeLayout(False)
        Me.tabExcludedPhrases.ResumeLayout(False)
        Me.tabExcludedPhrases.PerformLayout()
        Me.tabExcludedWords.ResumeLayout(False)
        Me.tabExcludedWords.PerformLayout()
        Me.tabGrouptTogetherWords.ResumeLayout(False)
        Me.tabGrouptTogetherWords.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
