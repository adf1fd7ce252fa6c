' Holds the GIF plugin's options and their defaults. It is a plain class with public read/write
' properties, which is the shape XmlSerializer needs to save and load it. GetTargetFileName
' produces the output file name. It makes a fresh time-stamped name when no name is set or when
' the last name was itself generated.
Imports System.Xml.Serialization
Imports System.Globalization
Imports System.IO


Public Class Settings
  Private m_settingsFileName As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "TimeSnapper\Plugins\AnimatedGifPlugin_options.xml")
    ''' <summary>
    ''' XmlIgnore keeps the storage path out of the XML that gets written.
    ''' </summary>
    <XmlIgnore()>
    Public Property SettingsFileName() As String
        Get
            Return m_settingsFileName
        End Get
        Set(ByVal value As String)
            m_settingsFileName = value
        End Set
  End Property


  Private m_targetFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "TimeSnapper\Plugins\AnimatedGifs\")
    Public Property TargetFolder() As String
        Get
            Return m_targetFolder
        End Get
        Set(value As String)
            m_targetFolder = value
        End Set
  End Property

  Private m_targetFilename As String
  Public Property TargetFilename() As String
      Get
          Return m_targetFilename
      End Get
    Set(value As String)
      m_targetFilename = value
    End Set
  End Property

  ''' <summary>
  ''' True when the name came from GetTargetFileName rather than from the user. This flag is
  ''' serialized with the other options.
  ''' </summary>
  Private m_generatedFileName As Boolean
    Public Property GeneratedFileName() As Boolean
        Get
            Return m_generatedFileName
        End Get
        Set(value As Boolean)
            m_generatedFileName = value
        End Set
    End Property

  ''' <summary>
  ''' The return type is Object because there is no As clause; the value is a String. Example: with
  ''' no name set, it returns "ts.exp." plus a 14-digit invariant timestamp plus ".gif" and sets the
  ''' flag. A user name "holiday" becomes "holiday.gif". The check is case-sensitive, so "A.GIF"
  ''' becomes "A.GIF.gif".
  ''' </summary>
  Public Function GetTargetFileName()
    If m_generatedFileName Then
      ' Clearing a generated name makes every call produce a new timestamp instead of reusing the
      ' old one.
      m_targetFilename = String.Empty
    End If
    If String.IsNullOrEmpty(m_targetFilename) Then

      m_targetFilename = "ts.exp." + System.DateTime.Now.ToString("yyyyMMddHHmmss", CultureInfo.InvariantCulture)
      m_generatedFileName = True
    End If
    If Not m_targetFilename.EndsWith(".gif") Then
      m_targetFilename += ".gif"
    End If
    Return m_targetFilename
  End Function

  Private m_delay As Int32 = 500
    Public Property Delay() As Int32
        Get
            Return m_delay
        End Get
        Set(value As Int32)
            m_delay = value
        End Set
    End Property
    Private m_openWhenDone As Boolean = True
    Public Property OpenWhenDone() As Boolean
        Get
            Return m_openWhenDone
        End Get
        Set(ByVal value As Boolean)
            m_openWhenDone = value
        End Set
    End Property

  Private m_repeat As Boolean
  Public Property Repeat() As Boolean
    Get
      Return m_repeat
    End Get
    Set(value As Boolean)
      m_repeat = value
    End Set
  End Property
End Class
