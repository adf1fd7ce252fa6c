Namespace TimeSnapper
''' <summary>
''' The start: switches, database, the trial check, plugins, then the main window.
''' </summary>
Friend Module Program

    <STAThread()> _
    Public Sub Main(ByVal args() As String)
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        AddHandler Application.ThreadException, AddressOf OnThreadException
        Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)

        CommandLineSwitches.Parse(args)
        DB.OpenDatabase()
        If MySettings.ShouldUpdateIndexStatisticsNow Then DB.UpdateIndexStatistics()

        Dim mainForm As New frmMain
        MyMediator = New Mediator(mainForm)

        ' An expired trial ends the program unless a licence was activated from the dialog.
        If Not MySettings.ActiveLicense Then
            MyMediator.ShowTrialDialog(MySettings.ActiveTrialRemaining)
            If MySettings.ActiveTrialRemaining <= 0 AndAlso Not MySettings.ActiveLicense Then
                MyMediator.Dispose()
                Return
            End If
        End If

        MySettings.LoadPlugins()
        Application.Run(mainForm)
        MyMediator.Dispose()
    End Sub

    Private Sub OnThreadException(ByVal sender As Object, ByVal e As Threading.ThreadExceptionEventArgs)
        Log.WriteException(e.Exception, "Unhandled exception", False)
        Dim frm As New frmBugReport
        frm.Exception = e.Exception
        frm.ShowDialog()
        frm.Dispose()
    End Sub
End Module
End Namespace
