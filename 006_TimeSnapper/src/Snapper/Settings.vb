' Holds the application's options as name/value strings read from an INI-style file in the user's
' application-data folder, and exposes each as a typed property with a default used when the name
' is absent. The constructor loads the file once, setters change only the in-memory collection,
' and nothing reaches disk until Save rewrites the whole file. Getters convert the stored text
' with CInt, CDbl, CBool or CDate, so a value written through a setter's ToString round-trips
' through Save and the next load.
Imports System.IO
Imports System.Collections.Specialized

Namespace Snapper
Friend Class Settings

    ''' <summary>
    ''' Fixed in the constructor. Save always writes here, even when the values were loaded from the
    ''' fallback file in the current directory, so after one Save that fallback is no longer read.
    ''' </summary>
    Private ReadOnly m_settingsFilename As String
    Private Const DefaultPath As String = "C:\Temp\SnapShots\"
    Private Const DefaultInterval As Integer = 5

    Private m_props As NameValueCollection

    Public Sub New()

        Dim sr As StreamReader = Nothing
        Dim strPropName As String
        Dim strPropValue As String

        Dim settingsDir As String = _
                    IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TimeSnapper\")
        m_settingsFilename = IO.Path.Combine(settingsDir, "Settings.ini")

        m_props = New NameValueCollection

        ' Creating the folder up front lets Save open its file without checking again.
        If Not Directory.Exists(settingsDir) Then
            Directory.CreateDirectory(settingsDir)
        End If

        Try
            Dim filename As String = m_settingsFilename
            ' The current directory is consulted only when the application-data file does not
            ' exist yet.
            If Not File.Exists(filename) AndAlso File.Exists("settings.ini") Then
                ' we'll try in the default directory as this might be where it resides
                ' the first time TimeSnapper runs
                filename = "settings.ini"
            End If
            If File.Exists(filename) Then
                Dim fs As New FileStream(filename, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(fs)

                Do While sr.Peek <> -1
                    Dim s As String = sr.ReadLine()
                    ' Blank or whitespace-only lines are skipped without a warning.
                    If s.Trim() <> "" Then
                        Try
                            ' Everything after the first "=" becomes the value. For example,
                            ' "a=b=c" stores "b=c".
                            Dim arr As String() = Split(s, "=", 2)
                            ' A non-blank line with no "=" yields a one-element array, so reading
                            ' index 1 throws. The catch then shows one message box for that line,
                            ' skips it, and keeps reading.
                            strPropName = CType(arr.GetValue(0), String).Trim
                            strPropValue = CType(arr.GetValue(1), String).Trim
                            arr = Nothing
                            ' Add on a name already present appends rather than replaces, so two
                            ' Interval lines of 5 and 10 make Get return "5,10".
                            m_props.Add(strPropName, strPropValue)
                        Catch ex As Exception
                            MessageBox.Show("You might need to reconfigure some of TimeSnapper's options since" & _
                                            " TimeSnapper noticed some inconsistencies in it's configuration file." & _
                                            "  This can happen e.g. when your operating system crashes.", "TimeSnapper", _
                                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End Try
                    End If
                Loop
            End If
        Finally
            If Not sr Is Nothing Then sr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' FileMode.Create truncates any existing file, so only the names currently in the collection
    ''' survive, one per line in insertion order.
    ''' </summary>
    Public Sub Save()

        Dim sw As StreamWriter = Nothing

        Try
            ' Create a file to write to.
            Dim fs As New FileStream(m_settingsFilename, FileMode.Create)
            sw = New StreamWriter(fs)

            For i As Integer = 0 To m_props.Count - 1
                ' The spaces around "=" are harmless because the loader trims both sides.
                sw.WriteLine(m_props.GetKey(i) & " = " & m_props.Get(i))
            Next

        Finally
            If Not sw Is Nothing Then sw.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Only an absent name falls back to the default; a name stored with an empty value returns the
    ''' empty string.
    ''' </summary>
    Private Function GetPropertyValue(ByVal propName As String, ByVal defaultValue As String) As String
        Dim val As String = m_props.Get(propName)
        If Not val Is Nothing Then
            Return val
        Else
            Return defaultValue
        End If
    End Function

    Public Property Path() As String
        Get
            Return GetPropertyValue("Path", DefaultPath)
        End Get
        Set(ByVal Value As String)
            m_props.Set("Path", Value)
        End Set
    End Property

    Public Property Interval() As Integer
        Get
            ' With no Interval stored, the default 5 goes to "5" and comes back as 5.
            Return CInt(GetPropertyValue("Interval", DefaultInterval.ToString))
        End Get
        Set(ByVal Value As Integer)
            m_props.Set("Interval", Value.ToString)
        End Set
    End Property

    Public Property ImageFormat() As String
        Get
            Return GetPropertyValue("ImageFormat", ".png")
        End Get
        Set(ByVal value As String)
            m_props.Set("ImageFormat", value)
        End Set
    End Property

    Public Property Resolution() As Double
        Get
            Dim val As Double = CDbl(GetPropertyValue("Resolution", 1))
            ' Values outside 0.01 to 1 are replaced by 1; for example 1.5 becomes 1, while 0.5 is
            ' kept.
            If val < 0.01 OrElse val > 1 Then
                val = 1.0F
            End If
            Return val
        End Get
        Set(ByVal value As Double)
            ' The Double is converted to text implicitly, and read back with CDbl in the getter.
            m_props.Set("Resolution", value)
        End Set
    End Property

    Public Property CaptureScreen() As Integer
        Get
            Return CInt(GetPropertyValue("CaptureScreen", 0))
        End Get
        Set(ByVal value As Integer)
            m_props.Set("CaptureScreen", value.ToString)
        End Set
    End Property

    ''' <summary>
    ''' If true, the user will get a confirmation message when exiting from TimeSnapper.
    ''' </summary>
    Public Property ConfirmOnClose() As Boolean
        Get
            Return CBool(GetPropertyValue("ConfirmOnClose", "true"))
        End Get
        Set(ByVal value As Boolean)
            m_props.Set("ConfirmOnClose", value.ToString)
        End Set
    End Property

    Public Property ShowBalloonWhenMinimizing() As Boolean
        Get
            Return CBool(GetPropertyValue("ShowBalloonWhenMinimizing", "true"))
        End Get
        Set(ByVal value As Boolean)
            m_props.Set("ShowBalloonWhenMinimizing", value.ToString)
        End Set
    End Property

    Public Property DayBrowserImageOption() As Integer
        Get
            Return CInt(GetPropertyValue("DayBrowserImageOption", 2))
        End Get
        Set(ByVal value As Integer)
            m_props.Set("DayBrowserImageOption", value.ToString)
        End Set
    End Property

    Public Property DayBrowserPlaySpeed() As String
        Get
            Return GetPropertyValue("DayBrowserPlaySpeed", "300 ms")
        End Get
        Set(ByVal value As String)
            m_props.Set("DayBrowserPlaySpeed", value)
        End Set
    End Property

    Public Property ArchiveAutoImageRemoval() As Boolean
        Get
            Return CBool(GetPropertyValue("ArchiveAutoImageRemoval", "False"))
        End Get
        Set(ByVal value As Boolean)
            m_props.Set("ArchiveAutoImageRemoval", value.ToString)
        End Set
    End Property

    Public Property ArchiveImageMaximumAge() As Integer
        Get
            Return CInt(GetPropertyValue("ArchiveImageMaximumAge", 14))
        End Get
        Set(ByVal value As Integer)
            m_props.Set("ArchiveImageMaximumAge", value.ToString)
        End Set
    End Property

    Public Property ArchiveImageMaximumAgeChecked() As Boolean
        Get
            Return CBool(GetPropertyValue("ArchiveImageMaximumAgeChecked", "False"))
        End Get
        Set(ByVal value As Boolean)
            m_props.Set("ArchiveImageMaximumAgeChecked", value.ToString)
        End Set
    End Property

    Public Property ArchiveMaximumAllowedSpace() As Integer
        Get
            Return CInt(GetPropertyValue("ArchiveMaximumAllowedSpace", 1000))
        End Get
        Set(ByVal value As Integer)
            m_props.Set("ArchiveMaximumAllowedSpace", value.ToString)
        End Set
    End Property

    Public Property ArchiveMaximumAllowedSpaceChecked() As Boolean
        Get
            Return CBool(GetPropertyValue("ArchiveMaximumAllowedSpaceChecked", "False"))
        End Get
        Set(ByVal value As Boolean)
            m_props.Set("ArchiveMaximumAllowedSpaceChecked", value.ToString)
        End Set
    End Property

    Public Property TakeSnapshotAlsoWhenIdle() As Boolean
        Get
            Return CBool(GetPropertyValue("TakeSnapshotAlsoWhenIdle", "False"))
        End Get
        Set(ByVal value As Boolean)
            m_props.Set("TakeSnapshotAlsoWhenIdle", value.ToString)
        End Set
    End Property

    Public Property SkipSnapshotIfChecksumSame() As Boolean
        Get
            Return CBool(GetPropertyValue("SkipSnapshotIfChecksumSame", "False"))
        End Get
        Set(ByVal value As Boolean)
            m_props.Set("SkipSnapshotIfChecksumSame", value.ToString)
        End Set
    End Property

    ''' <summary>
    ''' The getter can write as well as read: it stores a value when none exists or when the stored
    ''' one is unusable. That stored value reaches disk only when Save is later called.
    ''' </summary>
    Private Property TimeSnapperFirstInstalled() As Date
        Get
            Dim sdate As String = GetPropertyValue("TimeSnapperFirstInstalled", "")
            If sdate = "" Then
                ' if no value has been set, set one
                Me.TimeSnapperFirstInstalled = Today
                Return Today
            Else
                ' An unparseable or future date is replaced by today minus 15 days, which makes
                ' ShowAds return True at once.
                If Not IsDate(sdate) OrElse CDate(sdate) > Today Then
                    ' something very wrong has happened if you end up in here.
                    ' the only thing that can cause this is when people are illegally
                    ' trying to change the TimeSnapperFirstInstalled value to something
                    ' other than the 'date' value.
                    ' go back 15 days to be on the safe side.
                    Me.TimeSnapperFirstInstalled = Today.AddDays(-15)
                    Return Today.AddDays(-15)
                Else
                    Return CDate(sdate)
                End If
            End If
        End Get
        Set(ByVal value As Date)
            m_props.Set("TimeSnapperFirstInstalled", value.ToString)
        End Set
    End Property

    ''' <summary>
    ''' True when more than 14 whole days have passed since the first-installed date; for example 14
    ''' days gives False and 15 gives True.
    ''' </summary>
    Public ReadOnly Property ShowAds() As Boolean
        Get
            Dim diff As TimeSpan
            diff = Today.Subtract(TimeSnapperFirstInstalled)
            If diff.TotalDays > 14 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

End Class
End Namespace
