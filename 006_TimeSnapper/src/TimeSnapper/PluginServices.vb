' Acts as the service hub handed to plugins. Each service property builds a new wrapper on every
' read, so two reads return distinct objects. The methods forward logging, monitoring start and
' stop, and manual screenshots to Log and Common.MyMediator.
Imports TimeSnapperPluginAPI

Namespace TimeSnapper
Public Class PluginServices
    Implements TimeSnapperPluginAPI.IServices

    ReadOnly Property FlagServices As IFlagServices Implements IServices.FlagServices
        Get
            Return New FlagServices
        End Get
    End Property

    ReadOnly Property DatabaseServices As TimeSnapperPluginAPI.IDatabaseServices Implements TimeSnapperPluginAPI.IServices.DatabaseServices
        Get
            Return New DatabaseServices
        End Get
    End Property

    ReadOnly Property SettingsServices As ISettingsServices Implements IServices.SettingsServices
        Get
            Return New TimeSnapper.SettingsServices
        End Get
    End Property

    ReadOnly Property WindowsServices As TimeSnapperPluginAPI.IWindowsServices Implements IServices.WindowsServices
        Get
            Return New WindowsServices
        End Get
    End Property

    Public Sub Log(ByVal text As String) Implements IServices.Log
        ' The prefix has no separating space, so the text "hi" is logged as "Plugin Log:hi".
        TimeSnapper.Log.WriteLine("Plugin Log:" & text, False)
    End Sub

    Public Sub StartMonitoring() Implements IServices.StartMonitoring
        Common.MyMediator.StartMonitoring()
    End Sub

    Public Sub StopMonitoring() Implements IServices.StopMonitoring
        Common.MyMediator.StopMonitoring()
    End Sub

    Public Sub TakeScreenshot() Implements IServices.TakeScreenshot
        Common.MyMediator.TakeManualSnapshot()
    End Sub

End Class
End Namespace
