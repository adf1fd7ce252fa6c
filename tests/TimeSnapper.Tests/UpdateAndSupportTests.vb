Imports System.Diagnostics
Imports System.IO
Imports System.Linq
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Windows.Forms
Imports TimeSnapper

Public Class UpdateAndSupportTests
    Private Shared ReadOnly Stubs As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "stubs"))

    ''' <summary>
    ''' Through Options -> Proxy pointed at the update stand-in, as the check reaches the vendor's site
    ''' over https; the stand-in ends the tunnel with its own certificate for vendor.example, which this
    ''' test trusts instead of the machine.
    ''' </summary>
    <Fact> Public Sub UpdateCheckOffersANewerVersionSaysUpToDateForTheSameAndReportsAnUnreachableServer()
        TestDb.Folder()
        Dim s As Settings = Common.MySettings
        ' The settings are saved in this order, and the Finally block reads them back by the same
        ' indexes.
        Dim old As Object() = {s.ProxyAutoDetect, s.ProxyHost, s.ProxyPort, s.ProxyAuthRequired, s.CheckForUpdateAtStartup, s.DownloadUpdatesAutomatically}
        Dim check As Security.RemoteCertificateValidationCallback = ServicePointManager.ServerCertificateValidationCallback
        Dim certificates As New List(Of String)
        ServicePointManager.ServerCertificateValidationCallback = Function(sender, cert, chain, errors)
                                                                      certificates.Add(cert.Subject)
                                                                      Return cert.Subject = "CN=vendor.example"
                                                                  End Function
        Dim port As Integer = FreePort()
        s.ProxyAutoDetect = False
        s.ProxyHost = "127.0.0.1"
        s.ProxyPort = port
        s.ProxyAuthRequired = False
        s.CheckForUpdateAtStartup = True
        s.DownloadUpdatesAutomatically = False
        Try
            ' A newer version: the update dialog; its two check boxes are kept, No downloads nothing.
            Dim offer As String = Nothing
            Using server As New StandIn(port, Path.Combine(Stubs, "update-server", "update_server.py"), port.ToString, "2.0.0.1"),
                  dialog As New System.Windows.Forms.Timer With {.Interval = 100}
                ' CheckNow blocks inside the modal dialog, but the dialog's message loop still
                ' fires this Forms timer. Each tick returns until the dialog is visible, then it
                ' reads the version text, flips both check boxes and answers No.
                AddHandler dialog.Tick, Sub()
                                            Dim frm As frmUpdateCheck = Application.OpenForms.OfType(Of frmUpdateCheck).FirstOrDefault
                                            If frm Is Nothing OrElse Not frm.Visible Then Return
                                            offer = frm.lblVersions.Text
                                            frm.chkUpdateCheckAuto.Checked = False
                                            frm.chkDownloadUpdateAuto.Checked = True
                                            frm.btnNo.PerformClick()
                                        End Sub
                dialog.Start()
                Using boxes As New MessageBoxWatcher(DialogResult.OK)
                    Call New VersionChecker().CheckNow(True)
                    ' The newer version is offered only through the dialog; no message box appears
                    ' with it.
                    Assert.Empty(boxes.Shown)
                End Using
            End Using
            Assert.Contains("(You are using version 2.0.0.0, the latest version is 2.0.0.1)", offer)
            ' The version file came through the tunnel, from the server named in the certificate.
            Assert.Contains("CN=vendor.example", certificates)
            ' The two check boxes are saved to the settings even though the answer was No.
            Assert.False(s.CheckForUpdateAtStartup)
            Assert.True(s.DownloadUpdatesAutomatically)
            ' Turned off again, so the checks below download nothing.
            s.DownloadUpdatesAutomatically = False

            Using server As New StandIn(port, Path.Combine(Stubs, "update-server", "update_server.py"), port.ToString, s.Version),
                  boxes As New MessageBoxWatcher(DialogResult.OK)
                Call New VersionChecker().CheckNow(True)
                Assert.Single(boxes.Shown)
                Assert.StartsWith("TimeSnapper - version check: You are up to date!", boxes.Shown(0))
                ' The silent check at start says nothing.
                Call New VersionChecker().CheckNow(False)
                ' The silent check adds no second box.
                Assert.Single(boxes.Shown)
            End Using

            ' Nothing listening on the proxy port.
            Using boxes As New MessageBoxWatcher(DialogResult.No)
                Call New VersionChecker().CheckNow(True)
                Assert.Single(boxes.Shown)
                Assert.True(boxes.Shown(0).StartsWith("Proxy Problem During Check for Update:") OrElse boxes.Shown(0).StartsWith("Error while checking for updates:"), boxes.Shown(0))
            End Using
        Finally
            s.ProxyAutoDetect = CBool(old(0))
            s.ProxyHost = CStr(old(1))
            s.ProxyPort = CInt(old(2))
            s.ProxyAuthRequired = CBool(old(3))
            s.CheckForUpdateAtStartup = CBool(old(4))
            s.DownloadUpdatesAutomatically = CBool(old(5))
            ServicePointManager.ServerCertificateValidationCallback = check
        End Try
    End Sub

    ''' <summary>
    ''' frmBugReport sends to its https address through the default proxy; the tracker stand-in ends
    ''' the tunnel with its own certificate, which this test trusts instead of the machine.
    ''' </summary>
    <Fact> Public Sub BugReportSendDeliversDescriptionEmailAndExceptionToTheTracker()
        TestDb.Folder()
        ' The tracker script is copied into a fresh folder, so the "received" folder read below
        ' holds only this run's report.
        Dim folder As String = Directory.CreateDirectory(Path.Combine(TestDb.Folder(), "tracker-" & Guid.NewGuid.ToString("N"))).FullName
        File.Copy(Path.Combine(Stubs, "bug-tracker", "bug_tracker.py"), Path.Combine(folder, "bug_tracker.py"))
        Dim port As Integer = FreePort()
        Dim email As String = Common.MySettings.UserEmail
        Dim proxy As IWebProxy = WebRequest.DefaultWebProxy
        Dim check As Security.RemoteCertificateValidationCallback = ServicePointManager.ServerCertificateValidationCallback
        Dim thrown As Exception
        Try
            ' The exception is thrown and caught so that it carries a stack trace naming this
            ' method, which the report's description line is expected to contain.
            Throw New InvalidOperationException("the day browser lost its day")
        Catch ex As InvalidOperationException
            thrown = ex
        End Try
        Try
            WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", port)
            ServicePointManager.ServerCertificateValidationCallback = Function(sender, cert, chain, errors) True
            Using tracker As New StandIn(port, Path.Combine(folder, "bug_tracker.py"), port.ToString),
                  boxes As New MessageBoxWatcher(DialogResult.OK),
                  frm As New frmBugReport
                frm.Exception = thrown
                frm.Show()
                frm.txtEmail.Text = "me@example.org"
                frm.txtExtraInfo.Text = "I clicked Back twice."
                frm.btnSendReport.PerformClick()
                Assert.Single(boxes.Shown)
                Assert.True(boxes.Shown(0).StartsWith("TimeSnapper: Bug report successfully sent."), boxes.Shown(0))
            End Using
            Dim report As String = File.ReadAllText(Directory.GetFiles(Path.Combine(folder, "received")).Single)
            Assert.Contains("[Description]" & vbLf & "System.InvalidOperationException in BugReportSendDeliversDescriptionEmailAndExceptionToTheTracker (" & Common.MySettings.Version & ")" & vbLf, report)
            Assert.Contains("[Email]" & vbLf & "me@example.org" & vbLf, report)
            Assert.Contains("I clicked Back twice.", report)
            Assert.Contains("System.InvalidOperationException: the day browser lost its day", report)
            ' The e-mail typed in the form is kept in the settings; the Finally block restores the
            ' old one.
            Assert.Equal("me@example.org", Common.MySettings.UserEmail)
        Finally
            WebRequest.DefaultWebProxy = proxy
            ServicePointManager.ServerCertificateValidationCallback = check
            Common.MySettings.UserEmail = email
        End Try
    End Sub

    <Fact> Public Sub AboutShowsTheVersionAndItsLogoMenuRunsFixDbAndTheSqlPad()
        TestDb.Folder()
        ' The log file is made to exist with logging turned on, so Fix DB's lines can be read from
        ' it.
        Dim logFile As String = TestDb.LogFile()
        Common.DB.SetOption("T3SqlPad", "before")
        Using boxes As New MessageBoxWatcher(DialogResult.OK), about As New frmAbout
            about.Show()
            Assert.Equal("Version: " & Common.MySettings.Version & " (check for update)", about.lblVersion.Text)
            Assert.StartsWith("Copyright ", about.lblCopyright.Text)

            ' Only what Fix DB appends is read. Math.Min keeps the offset valid if the file is now
            ' shorter.
            Dim logged As Long = New FileInfo(logFile).Length
            about.miFixDB.PerformClick()
            Assert.Single(boxes.Shown)
            Assert.EndsWith(": All validation checks and fixes have been run.  Please review the log for errors.", boxes.Shown(0))
            Dim log As String = File.ReadAllText(logFile).Substring(CInt(Math.Min(logged, New FileInfo(logFile).Length)))
            Assert.Contains("DB validation and fixing completed.", log)
            ' Validation needs the database to itself: a connection left open elsewhere makes it fail.
            Assert.DoesNotContain("Failed to run validation", log)

            about.miRunCommand.PerformClick()
            Dim pad As frmSQLPad = Application.OpenForms.OfType(Of frmSQLPad).Single
            pad.txtCommand.Text = "update options set val = 'after' where name = 'T3SqlPad'"
            pad.btnOK.PerformClick()
            Assert.Equal("after", Common.DB.ExecuteScalar(Of String)("select val from options where name = 'T3SqlPad'", ""))
            Assert.EndsWith(": Command executed successfully!", boxes.Shown(1))
            ' A command that succeeds closes the pad and disposes it; its message is the second
            ' box shown.
            Assert.True(pad.IsDisposed)

            about.miRunCommand.PerformClick()
            pad = Application.OpenForms.OfType(Of frmSQLPad).Single
            pad.txtCommand.Text = "update t3_no_such_table set val = 1"
            pad.btnOK.PerformClick()
            Assert.Contains(": Errors encountered: ", boxes.Shown(2))
            ' The comparison is done in upper case, so the letter case the error message uses does
            ' not matter.
            Assert.Contains("T3_NO_SUCH_TABLE", boxes.Shown(2).ToUpperInvariant)
            ' A failed command leaves the pad open for another try, so it is closed here.
            Assert.False(pad.IsDisposed)
            pad.Close()
        End Using
    End Sub

    Private Shared Function FreePort() As Integer
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Return port
    End Function

    ''' <summary>
    ''' A python stand-in of stubs/ on 127.0.0.1:port, from when it accepts connections until disposed.
    ''' </summary>
    Private Class StandIn
        Implements IDisposable

        Private ReadOnly m_process As Process

        Public Sub New(ByVal port As Integer, ByVal script As String, ByVal ParamArray args() As String)
            ' The script path is quoted so that a folder with spaces stays one argument; the other
            ' arguments are joined with spaces.
            Dim psi As New ProcessStartInfo("python3", """" & script & """ " & String.Join(" ", args))
            psi.UseShellExecute = False
            m_process = Process.Start(psi)
            Dim until As Date = Now.AddSeconds(15)
            ' A connection is tried every 100 ms for up to 15 seconds, and the wait ends early if
            ' the process exits. The first successful connection returns from the constructor.
            Do
                Try
                    Using client As New TcpClient("127.0.0.1", port)
                        Return
                    End Using
                Catch ex As SocketException
                    Thread.Sleep(100)
                End Try
            Loop While Now < until AndAlso Not m_process.HasExited
            Dispose()
            Throw New Exception("stand-in did not start: " & script)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' The process is killed only if it is still running, then given up to 5 seconds to
            ' exit before its handle is released.
            If Not m_process.HasExited Then m_process.Kill()
            m_process.WaitForExit(5000)
            m_process.Dispose()
        End Sub
    End Class
End Class
