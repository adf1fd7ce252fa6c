' Holds the data objects of the plugin API: Activity records, Flags, Filters, snapshot details and
' the selection state of the time bar, day browser and activity browser, plus the MenuAction
' values. Most classes are plain get/set properties over private fields. Activity is the one with
' logic: assigning Url also runs Common.GetDomainName to fill the read-only Domain, and its
' category getters turn Nothing into an empty string. The state classes keep the list and activity
' references they are given, not copies.
Imports System.Drawing
Imports System.Collections.Generic

''' <summary>
''' Select is bracketed because it is a Visual Basic keyword; the brackets on Click have no effect.
''' The three names match the overridable handlers on TimeSnapperMenuItem.
''' </summary>
Public Enum MenuAction
    [Click]
    Popup
    [Select]
End Enum

Public Class Common
    Public Shared Function GetDomainName(ByVal fullURL As String) As String
        ' Visual Basic's = treats Nothing and an empty string as equal, so both inputs return
        ' Nothing before any string method is called on them.
        If fullURL = String.Empty OrElse fullURL Is Nothing Then
            Return Nothing
        End If
        Dim url As String = fullURL
        Dim start As Integer = fullURL.IndexOf("://", 0)
        If start > 0 Then
            'Strip off protocol
            url = url.Substring(start + 3)
        End If
        If url.StartsWith("www.") Then
            'Strip off leading www.
            url = url.Substring(4)
        End If
        Dim [end] As Integer = url.IndexOf("/")
        ' A slash at index 0 is left in place, and a host with a port or query but no slash, such
        ' as "example.com:8080", comes back unchanged.
        If [end] > 0 Then
            'Truncate at first forward slash (discarding path)
            url = url.Substring(0, [end])
        End If
        'The remaining substring can be the domain
        Return url
    End Function
End Class

''' <summary>
''' The SelectedItems property stores and returns the caller's own list, so items added or removed
''' through either reference are seen by both.
''' </summary>
Public Class TimeBarState
    Private m_selectedDate As DateTime
    Private m_selectedItems As List(Of Activity)

    Public Property SelectedDate() As DateTime
        Get
            Return m_selectedDate
        End Get
        Set(ByVal value As DateTime)
            m_selectedDate = Value
        End Set
    End Property

    Public Property SelectedItems() As List(Of Activity)
        Get
            Return m_selectedItems
        End Get
        Set(ByVal value As List(Of Activity))
            m_selectedItems = Value
        End Set
    End Property
End Class

Public Class DayBrowserState
    Private currentActivity As Activity

    Public Sub New(ByVal activity As Activity)
        currentActivity = activity
    End Sub
End Class

''' <summary>
''' Set only through the constructor; SelectedActivities is read-only, yet it returns the same list
''' instance, so callers can still add or remove items.
''' </summary>
Public Class ActivityBrowserState
    Private m_selectedActivities As List(Of Activity)

    Public Sub New(ByVal selectedActivities As List(Of Activity))
        m_selectedActivities = selectedActivities
    End Sub

    Public ReadOnly Property SelectedActivities() As List(Of Activity)
        Get
            Return m_selectedActivities
        End Get
    End Property
End Class

''' <summary>
''' The debugger shows each instance as its ActivityId followed by its Filename.
''' </summary>
<DebuggerDisplay("{ActivityId} {Filename}")> _
Public Class Activity
    Private m_activityId As Integer
    Private m_snapDate As DateTime
    Private m_filename As String
    Private m_fileSize As Integer
    Private m_program As String
    Private m_programPath As String
    Private m_programCaption As String
    Private m_url As String
    ''' <summary>
    ''' Only the Url setter writes this field, so it always matches the last Url assigned, and stays
    ''' Nothing until Url is set.
    ''' </summary>
    Private m_domain As String
    Private m_duration As Integer
    Private m_crc32 As Integer
    Private m_pwdId As Integer
    Private m_category1 As String
    Private m_category2 As String
    Private m_pin As Boolean

    Public Property ActivityId() As Integer
        Get
            Return m_activityId
        End Get
        Set(ByVal value As Integer)
            m_activityId = Value
        End Set
    End Property

    Public Property SnapDate() As DateTime
        Get
            Return m_snapDate
        End Get
        Set(ByVal value As DateTime)
            m_snapDate = Value
        End Set
    End Property

    Public Property Filename() As String
        Get
            Return m_filename
        End Get
        Set(ByVal value As String)
            m_filename = Value
        End Set
    End Property

    Public Property FileSize() As Integer
        Get
            Return m_fileSize
        End Get
        Set(ByVal value As Integer)
            m_fileSize = Value
        End Set
    End Property

    Public Property Program() As String
        Get
            Return m_program
        End Get
        Set(ByVal value As String)
            m_program = Value
        End Set
    End Property

    Public Property ProgramPath() As String
        Get
            Return m_programPath
        End Get
        Set(ByVal value As String)
            m_programPath = Value
        End Set
    End Property

    Public Property ProgramCaption() As String
        Get
            Return m_programCaption
        End Get
        Set(ByVal value As String)
            m_programCaption = Value
        End Set
    End Property

    Public Property Url() As String
        Get
            Return m_url
        End Get
        Set(ByVal value As String)
            m_url = Value
            m_domain = Common.GetDomainName(Value)
        End Set
    End Property

    Public ReadOnly Property Domain() As String
        Get
            Return m_domain
        End Get
    End Property

    Public Property Duration() As Integer
        Get
            Return m_duration
        End Get
        Set(ByVal value As Integer)
            m_duration = Value
        End Set
    End Property

    Public Property Crc32() As Integer
        Get
            Return m_crc32
        End Get
        Set(ByVal value As Integer)
            m_crc32 = Value
        End Set
    End Property

    Public Property PwdId() As Integer
        Get
            Return m_pwdId
        End Get
        Set(ByVal value As Integer)
            m_pwdId = Value
        End Set
    End Property

    Public Property Category1() As String
        Get
            ' An unset or Nothing category reads back as "", so callers can compare or concatenate
            ' without a null check; the setter still stores Nothing as given.
            If m_category1 Is Nothing Then
                Return ""
            Else
                Return m_category1
            End If
        End Get
        Set(ByVal value As String)
            m_category1 = Value
        End Set
    End Property

    Public Property Category2() As String
        Get
            ' Same rule as Category1.
            If m_category2 Is Nothing Then
                Return ""
            Else
                Return m_category2
            End If
        End Get
        Set(ByVal value As String)
            m_category2 = Value
        End Set
    End Property

    Public Property Pin() As Boolean
        Get
            Return m_pin
        End Get
        Set(ByVal value As Boolean)
            m_pin = Value
        End Set
    End Property
End Class

Public Class Flag
    Private m_flagId As Integer
    Private m_flagDate As DateTime
    Private m_flagType As String
    Private m_text1 As String
    Private m_text2 As String
    Private m_text3 As String
    Private m_text4 As String
    Private m_text5 As String
    Private m_text6 As String
    Private m_comment As String
    ''' <summary>
    ''' Until Color is assigned, a flag holds Color.Empty, which Color.IsEmpty reports as true.
    ''' </summary>
    Private m_color As Color = Color.Empty

    Public Property FlagId() As Integer
        Get
            Return m_flagId
        End Get
        Set(ByVal value As Integer)
            m_flagId = Value
        End Set
    End Property

    Public Property FlagDate() As DateTime
        Get
            Return m_flagDate
        End Get
        Set(ByVal value As DateTime)
            m_flagDate = Value
        End Set
    End Property

    Public Property FlagType() As String
        Get
            Return m_flagType
        End Get
        Set(ByVal value As String)
            m_flagType = value
        End Set
    End Property

    Public Property Text1() As String
        Get
            Return m_text1
        End Get
        Set(ByVal value As String)
            m_text1 = value
        End Set
    End Property

    Public Property Text2() As String
        Get
            Return m_text2
        End Get
        Set(ByVal value As String)
            m_text2 = value
        End Set
    End Property

    Public Property Text3() As String
        Get
            Return m_text3
        End Get
        Set(ByVal value As String)
            m_text3 = value
        End Set
    End Property

    Public Property Text4() As String
        Get
            Return m_text4
        End Get
        Set(ByVal value As String)
            m_text4 = value
        End Set
    End Property

    Public Property Text5() As String
        Get
            Return m_text5
        End Get
        Set(ByVal value As String)
            m_text5 = value
        End Set
    End Property

    Public Property Text6() As String
        Get
            Return m_text6
        End Get
        Set(ByVal value As String)
            m_text6 = value
        End Set
    End Property

    Public Property Comment() As String
        Get
            Return m_comment
        End Get
        Set(ByVal value As String)
            m_comment = value
        End Set
    End Property

    Public Property Color() As Color
        Get
            Return m_color
        End Get
        Set(ByVal value As Color)
            m_color = Value
        End Set
    End Property
End Class

Public Class Filter
    Private m_Name As String
    Private m_Inclusive As Boolean
    Private m_Conditions As String

    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
        End Set
    End Property

    Public Property Inclusive() As Boolean
        Get
            Return m_Inclusive
        End Get
        Set(ByVal value As Boolean)
            m_Inclusive = value
        End Set
    End Property

    Public Property Conditions() As String
        Get
            Return m_Conditions
        End Get
        Set(ByVal value As String)
            m_Conditions = value
        End Set
    End Property
End Class

''' <summary>
''' Bundles a captured Bitmap with its destination, image format, quality and CRC value;
''' SnapshotTakenSavingCancelEventArgs carries it to handlers. The Image setter keeps the Bitmap
''' reference rather than a copy.
''' </summary>
Public Class SnapshotInfo
    Private m_crc32 As Integer
    Private m_destination As String
    Private m_image As Bitmap
    Private m_format As Imaging.ImageFormat
    Private m_quality As Integer

    Public Property Crc32() As Integer
        Get
            Return m_crc32
        End Get
        Set(ByVal value As Integer)
            m_crc32 = Value
        End Set
    End Property

    Public Property Destination() As String
        Get
            Return m_destination
        End Get
        Set(ByVal value As String)
            m_destination = Value
        End Set
    End Property

    Public Property Image() As Bitmap
        Get
            Return m_image
        End Get
        Set(ByVal value As Bitmap)
            m_image = value
        End Set
    End Property

    Public Property Format() As Imaging.ImageFormat
        Get
            Return m_format
        End Get
        Set(ByVal value As Imaging.ImageFormat)
            m_format = value
        End Set
    End Property

    Public Property Quality() As Integer
        Get
            Return m_quality
        End Get
        Set(ByVal value As Integer)
            m_quality = Value
        End Set
    End Property
End Class
