Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Windows.Forms
Imports TimeSnapper
Imports TimeSnapperPluginAPI

Public Class LicenceTests
    ''' <summary>
    ''' A new database folder gives a 30-day trial and no licence. The test then shows that an
    ''' unchecked start date, an old activity or a bad activation code each leave the program
    ''' without a usable trial or licence.
    ''' </summary>
    <Fact> Public Sub NewDatabaseStartsA30DayTrialThatTamperingOrOldActivityEnds()
        ' Each run gets a folder of its own, so stored options and activity from other tests
        ' cannot shift the trial count.
        Using New FreshDatabase("/dbfolder:" & FreshDatabase.NewFolder())
            Assert.False(Common.MySettings.ActiveLicense)
            Assert.Equal(30, Common.MySettings.ActiveTrialRemaining)
            ' Read again as a later start does: the stored start must pass its own check.
            Assert.Equal(30, Common.MySettings.ActiveTrialRemaining)
            Using dialog As New frmTrialDialog(Common.MySettings.ActiveTrialRemaining)
                Assert.Equal("30", dialog.lblDuration.Text)
                Assert.Equal("Continue", dialog.btnContinue.Text)
            End Using

            ' An earlier start written without its check.
            Common.DB.SetOption("StartTrial", Common.ToFixedDateString(Now.AddDays(-1)))
            ' Asserted as at most zero rather than 29, because a start date written without its
            ' check does not count as one day used.
            Assert.True(Common.MySettings.ActiveTrialRemaining <= 0)
            ' With no days left, the dialog's single button says Exit instead of Continue.
            Using dialog As New frmTrialDialog(Common.MySettings.ActiveTrialRemaining)
                Assert.Equal("Exit", dialog.btnContinue.Text)
            End Using

            ' No stored start but activity from before: the trial counts from the oldest activity.
            Common.DB.SetOption("StartTrial", "")
            ' Worked numbers: the trial counts from an activity dated 40 days ago, so 30 - 40
            ' gives the -10 asserted next.
            Common.DB.AddActivity(New Activity With {.SnapDate = Today.AddDays(-40), .Filename = "old.png", .FileSize = 1, .Duration = 5})
            Assert.Equal(-10, Common.MySettings.ActiveTrialRemaining)

            ' A ten-digit code stored directly is not taken as a licence.
            Common.MySettings.ActivationCode = "1234567890"
            Assert.False(Common.MySettings.ActiveLicense)
        End Using
    End Sub

    <Fact> Public Sub ActivationChecksTheCodeThenShowsTheLicenceServiceRefusal()
        ' Binding to port 0 lets the OS pick a free port. The listener is stopped at once so the
        ' stub server can bind that same port.
        Dim listener As New Sockets.TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        ' The stub script is found by climbing five folders up from the test output folder.
        Dim stub As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "stubs", "licence-server", "licence_server.py"))
        Dim psi As New ProcessStartInfo("python3", String.Format("""{0}"" {1}", stub, port))
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        Dim requests As New List(Of String)
        ' boxes.Shown holds the text of each message box in the order shown, read by index below.
        Using fresh As New FreshDatabase("/dbfolder:" & FreshDatabase.NewFolder()), server As Process = Process.Start(psi), boxes As New MessageBoxWatcher(DialogResult.OK)
            Try
                ' Only stderr lines containing "refused" are kept, so requests counts the refusals
                ' the stub reported.
                AddHandler server.ErrorDataReceived, Sub(s, e)
                                                         If e.Data IsNot Nothing AndAlso e.Data.Contains("refused") Then requests.Add(e.Data)
                                                     End Sub
                ' Both redirected streams are drained asynchronously, because an unread pipe can
                ' fill up and stall the stub.
                server.BeginErrorReadLine()
                server.BeginOutputReadLine()
                Common.MySettings.ProxyAutoDetect = False
                Common.MySettings.ProxyHost = "127.0.0.1"
                Common.MySettings.ProxyPort = port
                ' Clicking before the stub accepts connections would give the connection-trouble
                ' box too early.
                WaitForListener(port)
                Using frm As New frmActivateLicense
                    frm.Show()
                    ' This code fails the local check, so no request reaches the stub. That is why
                    ' only one refusal is logged in all.
                    frm.txtUniqueCode.Text = "abcd-1234 efgh 5670"
                    frm.btnActivate.PerformClick()
                    Assert.StartsWith("Unique Code Doesn't Look Right.: ", boxes.Shown(0))

                    frm.txtUniqueCode.Text = "abcd-1234 efgh 5678"
                    frm.btnActivate.PerformClick()
                    ' The code in the message is upper-cased and its groups are separated by
                    ' single spaces: "abcd-1234 efgh 5678" becomes "ABCD 1234 EFGH 5678".
                    Assert.StartsWith("Validation Failed: Unique code 'ABCD 1234 EFGH 5678' is not registered", boxes.Shown(1))

                    ' Once the stub is gone, the third click cannot connect, so it gives a
                    ' different box and no further refusal.
                    server.Kill()
                    server.WaitForExit()
                    frm.btnActivate.PerformClick()
                    Assert.Contains("trouble connecting", boxes.Shown(2))
                End Using
                Assert.Equal(3, boxes.Shown.Count)
                Assert.Single(requests)
                ' None of the attempts stores an activation code.
                Assert.Equal("", Common.MySettings.ActivationCode)
                Assert.False(Common.MySettings.ActiveLicense)
            Finally
                ' Runs only when an assertion failed before the kill above, so the stub process is
                ' not left running.
                If Not server.HasExited Then server.Kill()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Tries up to 50 connections 100 ms apart, about 5 seconds in all. It returns silently if the
    ''' port never answers, and the activation asserts then fail instead.
    ''' </summary>
    Private Shared Sub WaitForListener(ByVal port As Integer)
        For i As Integer = 1 To 50
            Try
                Using New Sockets.TcpClient("127.0.0.1", port)
                End Using
                Return
            Catch ex As Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub
End Class
