' Lets the user send an error report for the exception supplied through the Exception property. On
' load, the email box is filled from saved settings. The send button builds a report from the
' exception, the assembly list and the GetExtraInfo text, then submits it. After that it saves the
' email, closes the form and shows the reply text. The view link shows the same exception text and
' extra info without sending anything.
Imports TimeSnapper.Common
Imports TimeSnapper.BusinessLogic
Imports Microsoft.VisualBasic.Devices
Namespace TimeSnapper
Friend Class frmBugReport

    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
        Icon = MyResources.TimeSnapperIcon
    End Sub

#End Region

    ''' <summary>
    ''' Read by both the send handler and the view link, so it should be set through Exception
    ''' before the form is shown.
    ''' </summary>
    Private m_ex As Exception

    Public Property Exception() As Exception
        Get
            Return m_ex
        End Get
        Set(ByVal value As Exception)
            m_ex = value
        End Set
    End Property

    Private Sub btnSendReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendReport.Click
        ' The reset to the default cursor comes after the outer Try block, so it runs whether the
        ' report is sent or fails.
        Cursor = Cursors.WaitCursor
        Try
            Dim msg As String = "Bug report successfully sent.  " & _
            "No resolution is available at this time.  Please check if you have the latest version of TimeSnapper installed (Help -> Check for updates)" & vbNewLine & vbNewLine & _
            "Thank you!"
            Dim res As String

            Dim bug As New FogBugz.BugReport("https://bugs.example/scoutSubmit.asp", "Up For Grabs")
            With bug
                .Project = "TimeSnapper"
                .Area = "Misc"

                ' An empty or whitespace-only email is left unset on the report instead of being
                ' sent blank.
                If Trim(txtEmail.Text) <> "" Then
                    .Email = txtEmail.Text
                End If

                .ForceNewBug = False
                .DefaultMsg = msg
                .ExtraInformation = GetExtraInfo()

                .SetException(m_ex, False, "{0}.{1}.{2}.{3}")
                .AppendAssemblyList()
                ' The text returned by Submit is what the user sees in the final message box.
                res = .Submit()
            End With

            ' Saving the email is best-effort: a settings failure is swallowed, so it cannot turn
            ' a sent report into the error message below.
            Try
                If Trim(txtEmail.Text) <> "" Then
                    MySettings().UserEmail = Trim(txtEmail.Text)
                End If
            Catch ex As Exception
            End Try

            Me.Close()

            ' Lets the closing form repaint away before the modal message box blocks the thread.
            Application.DoEvents()

            MessageBox.Show(res, "TimeSnapper", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            ' Any failure while building or submitting the report ends here, and the form stays
            ' open so the user can try again.
            MessageBox.Show("Unable to submit error report.  If the problem persists, please send it to us at support@helpdesk.example.  Error when sending: " & vbNewLine & ex.Message, "TimeSnapper", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Cursor = Cursors.Default
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmBugReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' If the saved setting cannot be read, the email box simply stays empty.
            txtEmail.Text = MySettings.UserEmail
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnViewErrorReport_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btnViewErrorReport.LinkClicked
        MessageBox.Show("This is what gets sent to the TimeSnapper team: " & vbNewLine & vbNewLine & m_ex.ToString & vbNewLine & vbNewLine & GetExtraInfo(), "TimeSnapper Error Report", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Function GetExtraInfo() As String
        Dim info As ComputerInfo = My.Computer.Info

        ' Placeholder 0 is the line break used as the separator, and the user's free text from
        ' txtExtraInfo goes last, after its own label line.
        Dim extraInfo As String = String.Format("Physical Memory: {1}MB / {2}MB{0}Virtual Memory:  {3}MB / {4}MB{0}Operating System: {5}{0}User message: {0}{6}{0}{0}", _
                                                New Object() {vbNewLine, _
                                                                BytesToMB(info.AvailablePhysicalMemory), _
                                                                BytesToMB(info.TotalPhysicalMemory), _
                                                                BytesToMB(info.AvailableVirtualMemory), _
                                                                BytesToMB(info.TotalVirtualMemory), _
                                                                info.OSFullName & " - " & info.OSVersion, _
                                                                txtExtraInfo.Text})
        Return extraInfo
    End Function

    Private Function BytesToMB(ByVal bytes As ULong) As Long
        ' Dividing a ULong with / gives a Double, and CLng rounds half to even. For example,
        ' 2,621,440 bytes is 2.5 MB, which becomes 2.
        Return CLng(bytes / 1024 / 1024)
    End Function

End Class
End Namespace
