Imports TimeSnapperPluginAPI

Namespace TimeSnapper
''' <summary>
''' Thin pass-through from the plugin interface to the shared mediator.
''' </summary>
Public Class WindowsServices
    Implements IWindowsServices

    Public Sub ShowDayBrowser() Implements IWindowsServices.ShowDayBrowser
        Common.MyMediator.ShowBrowseDayForm()
    End Sub

    Public Sub ShowDayBrowser(ByVal snapshotDate As Date) Implements IWindowsServices.ShowDayBrowser
        Common.MyMediator.ShowBrowseDayForm(snapshotDate)
    End Sub

    Public Sub ShowNewFlagForm(ByVal flag As Flag) Implements IWindowsServices.ShowNewFlagForm
        Common.MyMediator.ShowNewFlagForm(flag)
    End Sub

    Public Sub ShowForm(ByVal form As eForm) Implements IWindowsServices.ShowForm
        Select Case form
            Case eForm.Main
                Common.MyMediator.ShowMainForm()
            Case eForm.Reports
                Common.MyMediator.ShowReportsForm()
            Case eForm.Timesheet
                ' The mediator keeps no time sheet; each call opens a new one.
                Dim frm As New frmTimeSheet
                frm.Show()
            Case eForm.Options
                Common.MyMediator.ShowOptionsForm()
            Case eForm.PopupConfig
                Common.MyMediator.ShowAutoPopupConfigurationForm()
            Case eForm.ActivitySearch
                Common.MyMediator.ShowActivityGrid(Today, False, False)
        End Select
    End Sub

End Class
End Namespace
