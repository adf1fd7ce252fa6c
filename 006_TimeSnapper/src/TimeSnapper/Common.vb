Imports System.Globalization

Namespace TimeSnapper
''' <summary>
''' Shared instances and small helpers used across the program.
''' </summary>
Friend Module Common

    Private s_mySettings As Settings
    Private s_db As FireBirdDatabase

    ''' <summary>
    ''' Set by the start once the main window exists.
    ''' </summary>
    Friend MyMediator As Mediator

    ''' <summary>
    ''' Used instead of My.Settings which aren't thread safe.
    ''' </summary>
    Friend Function MySettings() As Settings
        If s_mySettings Is Nothing Then
            s_mySettings = New Settings()
        End If
        Return s_mySettings
    End Function

    ''' <summary>
    ''' The one database. It exists before OpenDatabase runs, so code reached from OpenDatabase
    ''' (settings, import) already finds it here.
    ''' </summary>
    Friend Function DB() As FireBirdDatabase
        If s_db Is Nothing Then
            s_db = New FireBirdDatabase()
        End If
        Return s_db
    End Function

    ''' <summary>
    ''' The flag table's own values, or the external database when lookup integration is enabled.
    ''' </summary>
    Friend Function MyLookup() As ILookup
        If Not MySettings.LookupIntegrationEnabled Then Return New LookupFireBird()
        If MySettings.LookupConnectionString = "" Then Return New LookupNull()
        Return MyLookup(MySettings.LookupConnectionString, MySettings.LookupDateFormat)
    End Function

    Friend Function MyLookup(ByVal connectionString As String, ByVal dateFormat As String) As ILookup
        Return New LookupDB(connectionString, dateFormat)
    End Function

    Friend ReadOnly Property ActiveFilter() As TimeSnapperPluginAPI.Filter
        Get
            Return DB.GetFilter(MySettings.ActiveFilter)
        End Get
    End Property

    Public Function CStrNull(ByVal value As Object, ByVal defaultValue As String) As String
        If value Is Nothing OrElse value Is DBNull.Value Then Return defaultValue
        Return CStr(value)
    End Function

    Public Function CIntNull(ByVal value As Object, ByVal defaultValue As Integer) As Integer
        If value Is Nothing OrElse value Is DBNull.Value Then Return defaultValue
        Return CInt(value)
    End Function

    ''' <summary>
    ''' Doubles each apostrophe so the text can sit inside a quoted SQL literal.
    ''' </summary>
    Public Function DblApostrophe(ByVal text As String) As String
        Return If(text, "").Replace("'", "''")
    End Function

    ''' <summary>
    ''' 5400 seconds gives "1h 30m", 600 gives "10m". Seconds are dropped.
    ''' </summary>
    Public Function ConvertToDuration(ByVal seconds As Long) As String
        Dim hours As Long = seconds \ 3600
        Dim minutes As Long = (seconds Mod 3600) \ 60
        If hours > 0 Then Return String.Format("{0}h {1}m", hours, minutes)
        Return String.Format("{0}m", minutes)
    End Function

    Public Sub Swap(Of T)(ByRef a As T, ByRef b As T)
        Dim temp As T = a
        a = b
        b = temp
    End Sub

    Public Function IsInteger(ByVal text As String) As Boolean
        Dim result As Integer
        Return Integer.TryParse(text, result)
    End Function

    ''' <summary>
    ''' Removes any of chars from both ends of text: "()" and "(ab)" give "ab".
    ''' </summary>
    Public Function TrimChars(ByVal chars As String, ByVal text As String) As String
        Return text.Trim(chars.ToCharArray())
    End Function

    ''' <summary>
    ''' fromMinute and toMinute count minutes since midnight; both ends are included. A range that
    ''' ends before it starts runs past midnight (22:00 to 06:00).
    ''' </summary>
    Public Function IsInTimeRange(ByVal time As Date, ByVal fromMinute As Integer, ByVal toMinute As Integer) As Boolean
        Dim minute As Integer = time.Hour * 60 + time.Minute
        If fromMinute > toMinute Then Return minute >= fromMinute OrElse minute <= toMinute
        Return minute >= fromMinute AndAlso minute <= toMinute
    End Function

    ''' <summary>
    ''' Returns Nothing when the user cancels.
    ''' </summary>
    Public Function InputPasswordBox() As String
        Return Prompt("Password required", "Password:", "", True)
    End Function

    ''' <summary>
    ''' Returns the edited connection string, or current when the user cancels.
    ''' </summary>
    Public Function EditConnectionString(ByVal current As String) As String
        Dim result As String = Prompt("Connection string", "OLE DB connection string:", current, False)
        If result Is Nothing Then Return current
        Return result
    End Function

    ''' <summary>
    ''' Fills the keywords of a query under test: user and domain as the real lookup does, dates as
    ''' now in dateFormat, the others with values the user types. "" when the user gives none.
    ''' </summary>
    Public Function PrepareQuery(ByVal query As String, ByVal keywords As String(), ByVal dateFormat As String) As String
        For Each keyword As String In keywords
            If query.Contains(keyword) Then
                Dim value As String
                Select Case keyword
                    Case "{ntuser}"
                        value = DblApostrophe(SystemInformation.UserName)
                    Case "{domain}"
                        value = DblApostrophe(SystemInformation.UserDomainName)
                    Case "{flagDate}", "{bookingDay}"
                        value = Now.ToString(dateFormat)
                    Case Else
                        value = Prompt("Test query", "Test value for " & keyword & ":", "", False)
                        If String.IsNullOrEmpty(value) Then Return ""
                        value = DblApostrophe(value)
                End Select
                query = query.Replace(keyword, value)
            End If
        Next
        Return query
    End Function

    ''' <summary>
    ''' A small modal prompt; Nothing on Cancel.
    ''' </summary>
    Private Function Prompt(ByVal title As String, ByVal caption As String, ByVal value As String, ByVal masked As Boolean) As String
        Using frm As New Form
            Dim lbl As New Label With {.Text = caption, .AutoSize = True, .Location = New Point(10, 10)}
            Dim txt As New TextBox With {.Text = value, .Location = New Point(10, 32), .Width = 400}
            If masked Then txt.PasswordChar = "*"c
            Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(254, 64)}
            Dim cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(335, 64)}
            frm.Text = title
            frm.FormBorderStyle = FormBorderStyle.FixedDialog
            frm.StartPosition = FormStartPosition.CenterScreen
            frm.MinimizeBox = False
            frm.MaximizeBox = False
            frm.ShowInTaskbar = False
            frm.ClientSize = New Size(420, 98)
            frm.Controls.AddRange(New Control() {lbl, txt, ok, cancel})
            frm.AcceptButton = ok
            frm.CancelButton = cancel
            If frm.ShowDialog() = DialogResult.OK Then Return txt.Text
            Return Nothing
        End Using
    End Function

    Public Sub StartDefaultWebBrowser(ByVal url As String)
        Try
            Process.Start(url)
        Catch ex As Exception
            Log.WriteException(ex, "Unable to start the web browser for " & url)
            MessageBox.Show("Unable to start your web browser. Please visit:" & vbCrLf & url, "TimeSnapper")
        End Try
    End Sub

    ''' <summary>
    ''' Shows a progress window and returns it for a worker thread to drive.
    ''' </summary>
    Public Function ShowProgressIndicator(ByVal title As String) As IProgressObserver
        Dim frm As New frmProgress
        frm.Text = title
        frm.Show()
        Return frm
    End Function

    ''' <summary>
    ''' Browsers are classified and reported per web site rather than as one program.
    ''' </summary>
    Public Function IsBrowser(ByVal programName As String) As Boolean
        Select Case IO.Path.GetFileNameWithoutExtension(programName).ToLowerInvariant()
            Case "iexplore", "firefox", "chrome", "chromium", "msedge", "opera", "safari"
                Return True
        End Select
        Return False
    End Function

    Public Function TextToImageFormat(ByVal text As String) As Imaging.ImageFormat
        Return Global.Snapper.Common.TextToImageFormat(text)
    End Function

    Public Function GetAllowedImageFileExtensions() As String()
        Return Global.Snapper.Common.GetAllowedImageFileExtensions()
    End Function

    ''' <summary>
    ''' SHA-256 of the UTF-8 text as lower-case hex: the same on every machine and run.
    ''' </summary>
    Public Function GetHashCodeCryptographic(ByVal text As String) As String
        Using sha As Security.Cryptography.SHA256 = Security.Cryptography.SHA256.Create()
            Dim hash As Byte() = sha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(text))
            Return BitConverter.ToString(hash).Replace("-", "").ToLowerInvariant()
        End Using
    End Function

    Friend Sub LogEnvironment()
        Log.WriteLine(String.Format("Version {0}, OS {1}, CLR {2}, culture {3}, machine {4}", _
            MySettings.Version, Environment.OSVersion, Environment.Version, CultureInfo.CurrentCulture.Name, Environment.MachineName))
    End Sub

    ''' <summary>
    ''' Culture-free "yyyy-MM-dd HH:mm:ss", the form ClientDate is stored in.
    ''' </summary>
    Public Function ToFixedDateString(ByVal value As Date) As String
        Return value.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Throws on empty or other text, so GetOptionDate falls back.
    ''' </summary>
    Public Function FromFixedDateString(ByVal text As String) As Date
        Return Date.ParseExact(text, "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
    End Function

End Module
End Namespace
