' Defines the argument objects passed with TimeSnapperEvent values to
' ITimeSnapperPlugin.HandleEvent. Every class whose name ends in CancelEventArgs derives from
' CancelEventArgs and takes the starting Cancel value in its constructor, so a handler can flip
' Cancel in the usual CancelEventArgs way; the rest derive from EventArgs and only report what
' happened. Each class receives its data through the constructor; most expose it read-only, while
' the three context classes and ComputerIdleEventArgs also allow setting it.
Imports System
Imports System.ComponentModel

Public Class SnapshotTakingCancelEventArgs
    Inherits CancelEventArgs
    Private m_activity As Activity = Nothing

    Public ReadOnly Property Activity() As Activity
        Get
            Return m_activity
        End Get
    End Property

    Public Sub New(ByVal activity As Activity, ByVal cancel As Boolean)
        m_activity = activity
        ' Cancel is assigned through the inherited property after the base constructor has left it
        ' False, so the caller's value is the one handlers see first.
        Me.Cancel = cancel
    End Sub
End Class

Public Class SnapshotDeletedEventArgs
    Inherits EventArgs
    Private m_filename As String = String.Empty

    Public ReadOnly Property Filename() As String
        Get
            Return m_filename
        End Get
    End Property

    Public Sub New(ByVal filename As String)
        m_filename = filename
    End Sub
End Class

Public Class SnapshotDeletingCancelEventArgs
    Inherits CancelEventArgs
    Private m_activityId As Integer = -1
    Private m_filename As String = String.Empty

    Public ReadOnly Property ActivityID() As Integer
        Get
            Return m_activityId
        End Get
    End Property

    Public ReadOnly Property Filename() As String
        Get
            Return m_filename
        End Get
    End Property

    Public Sub New(ByVal activityId As Integer, ByVal filename As String, ByVal cancel As Boolean)
        m_activityId = activityId
        m_filename = filename
        Me.Cancel = cancel
    End Sub
End Class

Public Class SnapshotArchivedEventArgs
    Inherits EventArgs
    Private m_filename As String = String.Empty
    Private m_targetFolder As String = String.Empty

    Public ReadOnly Property Filename() As String
        Get
            Return m_filename
        End Get
    End Property

    Public ReadOnly Property TargetFolder() As String
        Get
            Return m_targetFolder
        End Get
    End Property

    Public Sub New(ByVal filename As String, ByVal targetFolder As String)
        m_filename = filename
        m_targetFolder = targetFolder
    End Sub
End Class

Public Class SnapshotArchivingCancelEventArgs
    Inherits CancelEventArgs
    Private m_activityId As Integer = -1
    Private m_filename As String = String.Empty
    Private m_targetFolder As String = String.Empty

    Public ReadOnly Property ActivityID() As Integer
        Get
            Return m_activityId
        End Get
    End Property

    Public ReadOnly Property Filename() As String
        Get
            Return m_filename
        End Get
    End Property

    Public ReadOnly Property TargetFolder() As String
        Get
            Return m_targetFolder
        End Get
    End Property

    Public Sub New(ByVal activityId As Integer, ByVal filename As String, ByVal targetFolder As String, ByVal cancel As Boolean)
        m_activityId = activityId
        m_filename = filename
        m_targetFolder = targetFolder
        Me.Cancel = cancel
    End Sub
End Class

Public Class ArchivingCancelEventArgs
    Inherits CancelEventArgs
    Private m_allowedAge As Integer = -1

    Public ReadOnly Property AllowedAge() As Integer
        Get
            Return m_allowedAge
        End Get
    End Property

    Public Sub New(ByVal allowedAge As Integer, ByVal cancel As Boolean)
        m_allowedAge = allowedAge
        Me.Cancel = cancel
    End Sub
End Class

Public Class ArchivedEventArgs
    Inherits EventArgs
    Private m_allowedAge As Integer = -1

    Public ReadOnly Property AllowedAge() As Integer
        Get
            Return m_allowedAge
        End Get
    End Property

    Public Sub New(ByVal allowedAge As Integer)
        m_allowedAge = allowedAge
    End Sub
End Class

Public Class SnapshotTakenSavingCancelEventArgs
    Inherits CancelEventArgs
    Private m_snapshot As SnapshotInfo = Nothing

    Public ReadOnly Property SnapshotInfo() As SnapshotInfo
        Get
            Return m_snapshot
        End Get
    End Property

    ''' <summary>
    ''' The handler receives the same SnapshotInfo instance the caller passed, so changes to its
    ''' properties, such as Quality or Destination, are visible to the caller after the event.
    ''' </summary>
    Public Sub New(ByVal snapshot As SnapshotInfo, ByVal cancel As Boolean)
        m_snapshot = snapshot
        Me.Cancel = cancel
    End Sub
End Class

Public Class SnapshotSavedEventArgs
    Inherits EventArgs
    Private m_activity As Activity = Nothing

    Public ReadOnly Property Activity() As Activity
        Get
            Return m_activity
        End Get
    End Property

    Public Sub New(ByVal activity As Activity)
        m_activity = activity
    End Sub
End Class

Public Class FlagSavingCancelEventArgs
    Inherits CancelEventArgs
    Private m_flag As Flag

    Public ReadOnly Property Flag() As Flag
        Get
            Return m_flag
        End Get
    End Property

    ''' <summary>
    ''' The Flag is held by reference, so edits a handler makes to it reach the caller's object.
    ''' </summary>
    Public Sub New(ByVal flag As Flag, ByVal cancel As Boolean)
        m_flag = flag
        Me.Cancel = cancel
    End Sub
End Class

Public Class FlagSavedEventArgs
    Inherits EventArgs
    Private m_flag As Flag

    Public ReadOnly Property Flag() As Flag
        Get
            Return m_flag
        End Get
    End Property

    Public Sub New(ByVal flag As Flag)
        m_flag = flag
    End Sub
End Class

Public Class AutoPoppingUpCancelEventArgs
    Inherits CancelEventArgs
    Private m_flag As Flag

    Public ReadOnly Property Flag() As Flag
        Get
            Return m_flag
        End Get
    End Property

    Public Sub New(ByVal flag As Flag, ByVal cancel As Boolean)
        m_flag = flag
        Me.Cancel = cancel
    End Sub
End Class

Public Class PluginsLoadedEventArgs
    Inherits EventArgs
    Private m_plugins As ITimeSnapperPlugin()

    Public ReadOnly Property Plugins() As ITimeSnapperPlugin()
        Get
            Return m_plugins
        End Get
    End Property

    ''' <summary>
    ''' Keeps the given array itself, so later writes to that array show through Plugins.
    ''' </summary>
    Public Sub New(ByVal plugins As ITimeSnapperPlugin())
        Me.m_plugins = plugins
    End Sub

    ''' <summary>
    ''' Copies the list into a new array of plugins.Count elements in enumeration order; an empty
    ''' list gives a zero-length array, since the upper bound is -1, and a Nothing list throws when
    ''' Count is read. Later changes to the list do not affect Plugins.
    ''' </summary>
    Public Sub New(ByVal plugins As List(Of ITimeSnapperPlugin))
        Me.m_plugins = New ITimeSnapperPlugin(plugins.Count - 1) {}
        Dim i As Integer = 0
        For Each plugin As ITimeSnapperPlugin In plugins
            m_plugins(i) = plugin
            i += 1
        Next
    End Sub
End Class

Public Class ClosingCancelEventArgs
    Inherits CancelEventArgs
    Private m_systemIsShuttingDown As Boolean = False

    Public ReadOnly Property SystemIsShuttingDown() As Boolean
        Get
            Return m_systemIsShuttingDown
        End Get
    End Property

    ''' <summary>
    ''' Carries the caller's shutdown flag alongside the starting Cancel value.
    ''' </summary>
    Public Sub New(ByVal systemIsShuttingDown As Boolean, ByVal cancel As Boolean)
        Me.m_systemIsShuttingDown = systemIsShuttingDown
        Me.Cancel = cancel
    End Sub
End Class

Public Class TimeBarContextEventArgs
    Inherits EventArgs

    Private m_TimeBarState As TimeBarState

    ''' <summary>
    ''' Settable, unlike the data on most classes here, so a handler can replace the state object
    ''' this argument holds.
    ''' </summary>
    Public Property TimeBarState() As TimeBarState
        Get
            Return m_TimeBarState
        End Get
        Set(ByVal value As TimeBarState)
            m_TimeBarState = Value
        End Set
    End Property

    Public Sub New(ByVal timebarState As TimeBarState)
        m_TimeBarState = timebarState
    End Sub
End Class

Public Class ActivityBrowserContextEventArgs
    Inherits EventArgs

    Private m_ActivityBrowserState As ActivityBrowserState

    Public Property ActivityBrowserState() As ActivityBrowserState
        Get
            Return m_ActivityBrowserState
        End Get
        Set(ByVal value As ActivityBrowserState)
            m_ActivityBrowserState = Value
        End Set
    End Property

    Public Sub New(ByVal activityBrowserState As ActivityBrowserState)
        m_ActivityBrowserState = activityBrowserState
    End Sub
End Class

Public Class DayBrowserContextEventArgs
    Inherits EventArgs

    Private m_DayBrowserState As DayBrowserState

    Public Property DayBrowserState() As DayBrowserState
        Get
            Return m_DayBrowserState
        End Get
        Set(ByVal value As DayBrowserState)
            m_DayBrowserState = Value
        End Set
    End Property

    Public Sub New(ByVal dayBrowserState As DayBrowserState)
        m_DayBrowserState = dayBrowserState
    End Sub
End Class

Public Class ComputerIdleEventArgs
    Inherits EventArgs
    Private m_duration As Integer

    ''' <summary>
    ''' Settable as well as given to the constructor, unlike the read-only values on the other
    ''' non-context classes.
    ''' </summary>
    Public Property Duration() As Integer
        Get
            Return m_duration
        End Get
        Set(ByVal value As Integer)
            m_duration = value
        End Set
    End Property

    Public Sub New(ByVal duration As Integer)
        m_duration = duration
    End Sub
End Class
