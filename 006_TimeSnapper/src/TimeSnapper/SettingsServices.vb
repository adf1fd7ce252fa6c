' Lets plugins read and write named options by forwarding to Common.DB. String values and date
' values go through separate getter and setter calls.
Imports TimeSnapperPluginAPI

Namespace TimeSnapper
Public Class SettingsServices
    Implements ISettingsServices

    Public Function GetPropertyValue(ByVal propertyName As String, ByVal defaultFallbackValue As String) As String Implements ISettingsServices.GetPropertyValue
        ' The fallback is passed straight through; GetOption decides when it is returned.
        Return Common.DB.GetOption(propertyName, defaultFallbackValue)
    End Function

    Public Function GetPropertyValueDateTime(ByVal propertyName As String, ByVal defaultFallbackValue As Date) As Date Implements ISettingsServices.GetPropertyValueDateTime
        Return Common.DB.GetOptionDate(propertyName, defaultFallbackValue)
    End Function

    Public Sub SetPropertyValue(ByVal propertyName As String, ByVal value As String) Implements ISettingsServices.SetPropertyValue
        Common.DB.SetOption(propertyName, value)
    End Sub

    Public Sub SetPropertyValue(ByVal propertyName As String, ByVal value As Date) Implements ISettingsServices.SetPropertyValue
        Common.DB.SetOptionDate(propertyName, value)
    End Sub

End Class
End Namespace
