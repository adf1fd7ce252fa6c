Namespace TimeSnapper
    ''' <summary>
    ''' What the day browser offers to add to the active filter: the shown activity's program,
    ''' title and URL.
    ''' </summary>
    Friend Class DefaultAddToFilterValues
        Public ProgramName As String
        Public WindowTitle As String
        Public Url As String
        Public Filter As TimeSnapperPluginAPI.Filter
    End Class

    ''' <summary>
    ''' Adds the program name, window title or URL (editable, * allowed) as a new condition line
    ''' of the given filter and saves it.
    ''' </summary>
    Friend Class frmAddToFilter
        Inherits Controls.BaseForm

        Private m_values As DefaultAddToFilterValues
        Private WithEvents rbProgram As New RadioButton
        Private WithEvents rbTitle As New RadioButton
        Private WithEvents rbUrl As New RadioButton
        Private txtCondition As New TextBox
        Private WithEvents btnOK As New Button
        Private btnCancel As New Button

        Public Sub New(ByVal values As DefaultAddToFilterValues)
            m_values = values
            Me.Text = "Exclude from Capture - " & values.Filter.Name
            Me.Icon = My.Resources.TimeSnapperIcon
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.StartPosition = FormStartPosition.CenterParent
            Me.ClientSize = New Size(420, 170)
            Dim y As Integer = 10
            For Each rb As RadioButton In New RadioButton() {rbProgram, rbTitle, rbUrl}
                rb.SetBounds(10, y, 400, 22)
                rb.AutoEllipsis = True
                y += 26
                Me.Controls.Add(rb)
            Next
            rbProgram.Text = "Program: " & values.ProgramName
            rbTitle.Text = "Window title: " & values.WindowTitle
            rbUrl.Text = "URL: " & values.Url
            rbUrl.Enabled = (values.Url <> "")
            txtCondition.SetBounds(10, y + 4, 400, 22)
            btnOK.Text = "OK"
            btnOK.SetBounds(250, 135, 75, 25)
            btnCancel.Text = "Cancel"
            btnCancel.DialogResult = DialogResult.Cancel
            btnCancel.SetBounds(335, 135, 75, 25)
            Me.Controls.AddRange(New Control() {txtCondition, btnOK, btnCancel})
            Me.AcceptButton = btnOK
            Me.CancelButton = btnCancel
            rbProgram.Checked = True
        End Sub

        Private Sub rb_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbProgram.CheckedChanged, rbTitle.CheckedChanged, rbUrl.CheckedChanged
            If rbProgram.Checked Then txtCondition.Text = m_values.ProgramName
            If rbTitle.Checked Then txtCondition.Text = m_values.WindowTitle
            If rbUrl.Checked Then txtCondition.Text = m_values.Url
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            Dim filter As TimeSnapperPluginAPI.Filter = m_values.Filter
            Dim existing As String = (filter.Conditions & "").TrimEnd()
            filter.Conditions = If(existing = "", "", existing & vbCrLf) & txtCondition.Text.Trim
            Common.DB.SetFilter(filter.Name, filter)
            Me.DialogResult = DialogResult.OK
        End Sub
    End Class
End Namespace
