' Imports settings from an older Settings.ini into Common.MySettings. A shared lookup finds the
' file, and the constructor parses each name=value line into a collection. Typed read-only
' properties turn the raw strings into values and use defaults for missing keys. Import runs these
' steps once and copies chosen values across; any exception stops the copying at that point and is
' reported through the caller's errors list.
Option Compare Text

Namespace TimeSnapper
Friend Class TsClassicSettings
    Private m_settingsFilename As String
    ''' <summary>
    ''' The default NameValueCollection matches keys without regard to case; a name repeated in the
    ''' file makes Get return its values joined by commas.
    ''' </summary>
    Private m_props As Collections.Specialized.NameValueCollection

    Public Shared Function TsClassicInstalled() As Boolean
        ' VB treats Nothing as equal to an empty string here, so this is True exactly when one of
        ' the two candidate files exists.
        Return GetTsClassicSettingsPath() <> Nothing
    End Function

    Public Shared Function GetTsClassicSettingsPath() As String
        ' The per-user application data copy wins; Program Files is checked only when that file is
        ' absent.
        Dim userSettingsPath = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TimeSnapper\")
        Dim userSettingsFilename = System.IO.Path.Combine(userSettingsPath, "Settings.ini")
        If System.IO.File.Exists(userSettingsFilename) Then
            Return userSettingsFilename
        End If

        Dim programFilesSettingsPath = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles), "TimeSnapper\")
        Dim programFilesSettingsFilename = System.IO.Path.Combine(programFilesSettingsPath, "Settings.ini")
        If System.IO.File.Exists(programFilesSettingsFilename) Then
            Return programFilesSettingsFilename
        End If

        Return Nothing
    End Function

    Public Shared Sub Import(ByVal errors As List(Of String))
        Try
            Dim tsClassicPath = GetTsClassicSettingsPath()
            If tsClassicPath = Nothing Then Return

            Dim tsClassicSettings As New TsClassicSettings(tsClassicPath)

            ' Path is copied only when present and non-empty, so a blank Path line keeps the
            ' current setting.
            If tsClassicSettings.HasProperty("Path") Then
                Common.MySettings.Path = tsClassicSettings.Path
            End If

            ' A missing Interval reads as the default "0", which leaves the current interval as it
            ' was.
            If tsClassicSettings.Interval <> 0 Then
                Common.MySettings.Interval = tsClassicSettings.Interval
            End If

            ' From here on, values are copied regardless, with getter defaults for absent keys.
            ' Conversion happens inside the getters, so a malformed value throws at its line, and
            ' every setting copied before it stays applied.
            Common.MySettings.ImageFormat = tsClassicSettings.ImageFormat
            Common.MySettings.Resolution = tsClassicSettings.Resolution
            Common.MySettings.CaptureScreen = tsClassicSettings.CaptureScreen
            Common.MySettings.ConfirmOnClose = tsClassicSettings.ConfirmOnClose
            Common.MySettings.ShowBalloonWhenMinimizing = tsClassicSettings.ShowBalloonWhenMinimizing
            ' Val reads the leading number and stops at the first non-numeric character, so the
            ' default "300 ms" becomes 300.
            Common.MySettings.DayBrowserPlaySpeedInt = CInt(Val(tsClassicSettings.DayBrowserPlaySpeed)) '="Number"
            Common.MySettings.ArchiveAutoImageRemoval = tsClassicSettings.ArchiveAutoImageRemoval
            Common.MySettings.ArchiveImageMaximumAge = tsClassicSettings.ArchiveImageMaximumAge
            Common.MySettings.ArchiveImageMaximumAgeChecked = tsClassicSettings.ArchiveImageMaximumAgeChecked
            Common.MySettings.ArchiveMaximumAllowedSpace = tsClassicSettings.ArchiveMaximumAllowedSpace
            Common.MySettings.ArchiveMaximumAllowedSpaceChecked = tsClassicSettings.ArchiveMaximumAllowedSpaceChecked
            Common.MySettings.TakeSnapshotAlsoWhenIdle = tsClassicSettings.TakeSnapshotAlsoWhenIdle
            Common.MySettings.SkipSnapshotIfChecksumSame = tsClassicSettings.SkipSnapshotIfChecksumSame

        Catch ex As Exception
            errors.Add("Error during TS Classic Import: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' When the file does not exist, the collection stays empty and every property returns its
    ''' default.
    ''' </summary>
    Public Sub New(ByVal filename As String)
        m_props = New Collections.Specialized.NameValueCollection

        Dim sr As System.IO.StreamReader = Nothing
        Try
            If System.IO.File.Exists(filename) Then
                Dim fs = New System.IO.FileStream(filename, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                sr = New System.IO.StreamReader(fs)

                Do While sr.Peek <> -1
                    Dim line = sr.ReadLine
                    If line.Trim <> "" Then

                        Try
                            ' A line without "=" has no second element, so GetValue(1) throws and
                            ' the catch below skips the line; for "a=b=c" only "b" is kept as the
                            ' value.
                            Dim textSplit() As String = Split(line, "=", -1, CompareMethod.Text)
                            Dim propName = CStr(textSplit.GetValue(0)).Trim
                            Dim propValue = CStr(textSplit.GetValue(1)).Trim

                            m_props.Add(propName, propValue)
                        Catch ex As Exception
                            'Ignore parsing errors and move onto the next line...
                        End Try

                    End If
                Loop
            End If
        Finally
            ' Closing the StreamReader also closes the FileStream it wraps.
            If Not sr Is Nothing Then sr.Close()
        End Try
    End Sub

    Private Function GetPropertyValue(ByVal propName As String, Optional ByVal defaultValue As String = "") As String
        Dim propRawValue As String = m_props.Get(propName)

        ' Only a key missing from the file falls back; a key present with an empty value returns
        ' the empty string.
        If Not propRawValue Is Nothing Then Return propRawValue

        Return defaultValue
    End Function

    Private Function HasProperty(ByVal propName As String) As Boolean
        Dim propRawValue As String = m_props.Get(propName)

        ' Unlike GetPropertyValue, an empty value counts as absent, because VB compares Nothing
        ' equal to an empty string.
        Return propRawValue <> Nothing
    End Function

    Public ReadOnly Property Path() As String
        Get
            Return GetPropertyValue("Path")
        End Get
    End Property

    Public ReadOnly Property Interval() As Integer
        Get
            ' The string is converted to Integer on return; non-numeric text throws
            ' InvalidCastException, which Import catches.
            Return GetPropertyValue("Interval", "0")
        End Get
    End Property

    Public ReadOnly Property ImageFormat() As String
        Get
            Return GetPropertyValue("ImageFormat", ".png")
        End Get
    End Property

    Public ReadOnly Property Resolution() As Double
        Get
            Dim res = CDbl(GetPropertyValue("Resolution", "1"))
            ' Values outside 0.01 to 1 become 1: both 0.005 and 2 give 1, while 0.5 is kept.
            If res < 0.01 OrElse res > 1 Then
                res = 1
            End If

            Return res
        End Get
    End Property

    Public ReadOnly Property CaptureScreen() As Integer
        Get
            Return GetPropertyValue("CaptureScreen", "0")
        End Get
    End Property

    Public ReadOnly Property ConfirmOnClose() As Boolean
        Get
            ' The Boolean getters convert the text on return, so "true" or "False" work and text
            ' that can't be read as a Boolean throws.
            Return GetPropertyValue("ConfirmOnClose", "true")
        End Get
    End Property

    Public ReadOnly Property ShowBalloonWhenMinimizing() As Boolean
        Get
            Return GetPropertyValue("ShowBalloonWhenMinimizing", "true")
        End Get
    End Property

    Public ReadOnly Property DayBrowserPlaySpeed() As String
        Get
            ' Returned as raw text; Import takes the number out with Val.
            Return GetPropertyValue("DayBrowserPlaySpeed", "300 ms")
        End Get
    End Property

    Public ReadOnly Property ArchiveAutoImageRemoval() As Boolean
        Get
            Return GetPropertyValue("ArchiveAutoImageRemoval", "False")
        End Get
    End Property

    Public ReadOnly Property ArchiveImageMaximumAge() As Integer
        Get
            Return GetPropertyValue("ArchiveImageMaximumAge", "14")
        End Get
    End Property

    Public ReadOnly Property ArchiveImageMaximumAgeChecked() As Boolean
        Get
            Return GetPropertyValue("ArchiveImageMaximumAgeChecked", "False")
        End Get
    End Property

    Public ReadOnly Property ArchiveMaximumAllowedSpace() As Integer
        Get
            Return GetPropertyValue("ArchiveMaximumAllowedSpace", "1000")
        End Get
    End Property

    Public ReadOnly Property ArchiveMaximumAllowedSpaceChecked() As Boolean
        Get
            Return GetPropertyValue("ArchiveMaximumAllowedSpaceChecked", "False")
        End Get
    End Property

    Public ReadOnly Property TakeSnapshotAlsoWhenIdle() As Boolean
        Get
            Return GetPropertyValue("TakeSnapshotAlsoWhenIdle", "False")
        End Get
    End Property

    Public ReadOnly Property SkipSnapshotIfChecksumSame() As Boolean
        Get
            Return GetPropertyValue("SkipSnapshotIfChecksumSame", "False")
        End Get
    End Property

End Class
End Namespace
