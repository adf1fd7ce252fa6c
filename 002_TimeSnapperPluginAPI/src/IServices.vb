' Declares the host capabilities handed to plugins: IServices is the single object passed to
' HandleEvent, bundling flag, settings, database and window services with logging, monitoring and
' screenshot calls. The settings getters take a fallback value as well as the property name, and
' SQL queries return their rows as a DataTable under the given table name.
Imports System
Imports System.Data


Public Interface IDatabaseServices
    Function ExecuteQuery(ByVal sql As String, ByVal tableName As String) As DataTable
End Interface

Public Interface IFlagServices
    Function GetFlag(ByVal flagId As Integer) As Flag
    Function GetFlag(ByVal flagDate As DateTime) As Flag
    Function GetFlags(ByVal dateFrom As DateTime, ByVal dateTo As DateTime) As DataTable
    Sub SaveFlag(ByVal flag As Flag)
    Sub DeleteFlag(ByVal flagId As Integer)
End Interface

Public Interface ISettingsServices
    Function GetPropertyValue(ByVal propertyName As String, ByVal defaultFallbackValue As String) As String
    Function GetPropertyValueDateTime(ByVal propertyName As String, ByVal defaultFallbackValue As DateTime) As DateTime
    Sub SetPropertyValue(ByVal propertyName As String, ByVal value As String)
    Sub SetPropertyValue(ByVal propertyName As String, ByVal value As DateTime)
End Interface

Public Interface IWindowsServices
    Sub ShowDayBrowser()
    Sub ShowDayBrowser(ByVal snapshotDate As DateTime)
    Sub ShowNewFlagForm(ByVal flag As Flag)
    Sub ShowForm(ByVal form As eForm)
End Interface

Public Interface IServices
    ReadOnly Property FlagServices() As IFlagServices
    ReadOnly Property SettingsServices() As ISettingsServices
    ReadOnly Property DatabaseServices() As IDatabaseServices
    ReadOnly Property WindowsServices() As IWindowsServices
    Sub Log(ByVal text As String)
    Sub StartMonitoring()
    Sub StopMonitoring()
    Sub TakeScreenshot()
End Interface
