Option Compare Text

Namespace TimeSnapper
    ''' <summary>
    ''' Shows examples of window titles and the productivity keywords that match them.
    ''' </summary>
    Class frmWindowTitleExamples
        Inherits Controls.BaseForm

        Sub New()
            Text = "Window Title Examples"
            Icon = MyResources.TimeSnapperIcon
            StartPosition = FormStartPosition.CenterParent
            Size = New Size(520, 360)
            Dim txt As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Fill, .TabStop = False}
            txt.Text = "A keyword marks a snapshot as productive when the window title contains it (upper and lower case do not matter)." & vbCrLf & vbCrLf &
                "Window title: ""Quarterly report.docx - Word""" & vbCrLf & "   matched by: quarterly report" & vbCrLf & vbCrLf &
                "Window title: ""Issue 42: login fails - Bug Tracker - Mozilla Firefox""" & vbCrLf & "   matched by: bug tracker" & vbCrLf & vbCrLf &
                "Window title: ""MyProject - Visual Studio""" & vbCrLf & "   matched by: myproject" & vbCrLf & vbCrLf &
                "Window title: ""Inbox - work@example.com - Outlook""" & vbCrLf & "   matched by: work@example.com" & vbCrLf & vbCrLf &
                "This way a program such as a web browser counts as productive only while it shows the pages or documents you name."
            Dim btnClose As New Button With {.Text = "Close", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.Cancel}
            Controls.Add(txt)
            Controls.Add(btnClose)
            CancelButton = btnClose
        End Sub
    End Class
End Namespace
