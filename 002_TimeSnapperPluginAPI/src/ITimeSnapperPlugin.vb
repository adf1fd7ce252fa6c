Imports System

''' <summary>
''' Implement the ITimeSnapperPlugin interface if you want a plugin
''' to attach itself to one or more events within TimeSnapper.
''' When the event you subscribe to is raised into TimeSnapper,
''' the plugin DLL is loaded if it is not already in memory, and then
''' delegated to to carry out some processing. The host application
''' makes available an object representing the capabilities of the
''' host application. The interface gives the
''' plugin access to Save Flags, pop them up when necessary, log
''' information, and to take screenshots.
''' It is recommended that any code with the potential to run
''' for any period that may affect the responsiveness of the
''' application or cause it to appear to freeze is run on a different
''' thread.
''' </summary>
Public Interface ITimeSnapperPlugin
    ReadOnly Property FriendlyName() As String
    ReadOnly Property Description() As String
    ''' <summary>
    ''' A Guid tells plugins apart even when their friendly names match.
    ''' </summary>
    ReadOnly Property PluginID() As Guid
    Function SubscribesTo() As TimeSnapperEvent()
    Function MenuItems() As TimeSnapperMenuItem()
    ''' <summary>
    ''' args arrives typed as the base EventArgs, so cast it to the concrete class expected for
    ''' timeSnapperEvent. The return type is Object, so the contract fixes no return value.
    ''' </summary>
    Function HandleEvent(ByVal timeSnapperEvent As TimeSnapperEvent, ByVal services As IServices, ByVal args As EventArgs) As Object
    ReadOnly Property Configurable() As Boolean
    Sub Configure()
End Interface
