Option Compare Text

Imports System.IO
Imports System.Net
Imports TimeSnapper.Win32
Imports TimeSnapperPluginAPI

Namespace TimeSnapper

    Class Settings

#Region " General "

        ''' <summary>
        ''' Fallback for the Path option, chosen once in the constructor. When the program runs from
        ''' a USB stick the fallback is a relative folder, which resolves against the process's
        ''' current directory. Otherwise it is a Snapshots folder under the user's local application
        ''' data. Both forms end with a backslash.
        ''' </summary>
        Private DefaultPath As String
        ''' <summary>
        ''' Only the default depends on the USB check. Once a "Path" option has been stored, Path
        ''' returns the stored value wherever the program runs from.
        ''' </summary>
        Public Sub New()
            If UsbStickInfo.IsApplicationRunningFromUsbStick Then
                DefaultPath = ".\Snapshots\"
            Else
                DefaultPath = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "TimeSnapper\Snapshots\")
            End If
        End Sub

        ''' <summary>
        ''' Cache for Version. An empty string means the product version has not been read yet in
        ''' this instance.
        ''' </summary>
        Private m_version As String = ""

        Public ReadOnly Property Version() As String
            Get
                ' Option Compare Text is on, so this string test is case-insensitive. Once
                ' "(unknown)" has been cached after a failure, the test fails and the lookup is
                ' not retried.
                If m_version = "" Then
                    Try
                        m_version = Application.ProductVersion
                    Catch ex As Exception
                        m_version = "(unknown)"
                    End Try
                End If
                Return m_version
            End Get
        End Property

        ''' <summary>
        ''' The users email. 
        ''' </summary>
        ''' <value></value>
        Public Property UserEmail() As String
            Get
                Return Common.DB.GetOption("UserEmail", "")
            End Get
            Set(ByVal Value As String)
                Common.DB.SetOption("UserEmail", Value)
            End Set
        End Property


        Public Property Path() As String
            Get
                ' DefaultPath is the value passed to GetOption with the key, and it comes from the
                ' constructor, so the default depends on where the program was started from.
                Return Common.DB.GetOption("Path", DefaultPath)
            End Get
            Set(ByVal Value As String)
                Common.DB.SetOption("Path", Value)
            End Set
        End Property

        Public Property ArchivePath() As String
            Get
                Return Common.DB.GetOption("ArchivePath", "")
            End Get
            Set(ByVal Value As String)
                Common.DB.SetOption("ArchivePath", Value)
            End Set
        End Property

        Public Property Interval() As Integer
            Get
                ' Math.Abs turns a stored negative value into a positive one, so "-10" reads as
                ' 10. CInt rounds a stored fraction to the nearest even integer ("2.5" becomes 2).
                ' It throws on non-numeric text, and Math.Abs overflows on Integer.MinValue. The
                ' setter does no checking of its own.
                Return Math.Abs(CInt(Common.DB.GetOption("Interval", "10")))
            End Get
            Set(ByVal Value As Integer)
                Common.DB.SetOption("Interval", Value.ToString)
            End Set
        End Property

        Public Property ImageFormat() As String
            Get
                Return Common.DB.GetOption("ImageFormat", ".png")
            End Get
            Set(ByVal Value As String)
                Common.DB.SetOption("ImageFormat", Value)
            End Set
        End Property
        Public Property Resolution() As Double
            Get
                ' CDbl parses with the current culture's number format, so the stored text has to
                ' match that culture's decimal separator.
                Dim value As Double = CDbl(Common.DB.GetOption("Resolution", "1"))
                ' Limits the scale to the range 0.01 to 1 inclusive. A stored 0.5 is returned as
                ' is, while 1.5 or 0.005 both come back as 1, full size.
                If value < 0.01 OrElse value > 1 Then
                    value = 1
                End If
                Return value
            End Get
            Set(ByVal value As Double)
                Common.DB.SetOption("Resolution", value)
            End Set
        End Property

        Public Property Quality() As Integer
            Get
                Dim value As Integer = CInt(Common.DB.GetOption("Quality", "100"))
                ' Values from 0 to 100 pass through unchanged. Anything outside, such as -5 or
                ' 150, is replaced by 100 rather than clipped to the nearest end.
                If value < 0 OrElse value > 100 Then
                    value = 100
                End If
                Return value
            End Get
            Set(ByVal value As Integer)
                Common.DB.SetOption("Quality", value)
            End Set
        End Property

        Public Property CaptureScreen() As Integer
            Get
                Return CInt(Common.DB.GetOption("CaptureScreen", "0"))
            End Get
            Set(ByVal Value As Integer)
                Common.DB.SetOption("CaptureScreen", Value.ToString)
            End Set
        End Property

        Public Property ConfirmOnClose() As Boolean
            Get
                ' CBool accepts "true" or "false" in any case. The setter writes Boolean.ToString,
                ' which gives "True" or "False", and both read back correctly.
                Return CBool(Common.DB.GetOption("ConfirmOnClose", "false"))
            End Get
            Set(ByVal Value As Boolean)
                Common.DB.SetOption("ConfirmOnClose", Value.ToString)
            End Set
        End Property


#End Region

#Region " Day Browser "

        Public Property DayBrowserImageCentered() As Boolean
            Get
                Return CBool(Common.DB.GetOption("DayBrowserImageCentered", "true"))
            End Get
            Set(ByVal Value As Boolean)
                Common.DB.SetOption("DayBrowserImageCentered", Value.ToString)
            End Set
        End Property

        Public Property DayBrowserImageMaintainAspectRatio() As Boolean
            Get
                Return CBool(Common.DB.GetOption("DayBrowserImageMaintainAspectRatio", "true"))
            End Get
            Set(ByVal value As Boolean)
                Common.DB.SetOption("DayBrowserImageMaintainAspectRatio", value.ToString)
            End Set
        End Property

        Public Property DayBrowserImageOriginalSize() As Boolean
            Get
                Return CBool(Common.DB.GetOption("DayBrowserImageOriginalSize", "false"))
            End Get
            Set(ByVal value As Boolean)
                Common.DB.SetOption("DayBrowserImageOriginalSize", value.ToString)
            End Set
        End Property

        Public Property DayBrowserPlaySpeedInt() As Integer
            Get
                ' Integer setting with a default of 200. It is parsed with CInt, so stored
                ' fractional text is rounded rather than rejected.
                Return CInt(Common.DB.GetOption("DayBrowserPlaySpeedInt", "200"))
            End Get
            Set(ByVal value As Integer)
                Common.DB.SetOption("DayBrowserPlaySpeedInt", value.ToString)
            End Set
        End Property

        Public Property DayBrowserZoomToFit() As Boolean
            Get
                ' The default is the text "0". CBool on a numeric string converts the number, so
                ' it reads as False. Unlike the other Boolean setters, the setter hands SetOption
                ' the Boolean itself rather than its ToString.
                Return CBool(Common.DB.GetOption("DayBrowserZoomToFit", "0"))
            End Get
            Set(ByVal value As Boolean)
                Common.DB.SetOption("DayBrowserZoomToFit", value)
            End Set
        End Property

        Public Property DayBrowserZoomLevel() As Double
            Get
                ' Unlike Resolution, the zoom level is not range-checked on read. Whatever the
                ' setter stored is returned after CDbl parses it in the current culture.
                Return CDbl(Common.DB.GetOption("DayBrowserZoomLevel", "1"))
            End Get
            Set(ByVal value As Double)
                Common.DB.SetOption("DayBrowserZoomLevel", value)
            End Set
        End Property


#End Region

#Region " Archive - Old "

        Public Property ArchiveAutoImageRemoval() As Boolean
            Get
                Return CBool(Common.DB.GetOption("ArchiveAutoImageRemoval", "True"))
            End Get
            Set(ByVal Value As Boolean)
                Common.DB.SetOption("ArchiveAutoImageRemoval", Value.ToString)
            End Set
        End Property

        Public Property ArchiveImageMaximumAge() As Integer
            Get
                ' Integer setting with a default of 14. It is read with CInt, so a non-numeric
                ' stored value throws on read instead of falling back to the default.
                Return CInt(Common.DB.GetOption("ArchiveImageMaximumAge", "14"))
            End Get
            Set(ByVal Value As Integer)
                Common.DB.SetOption("ArchiveImageMaximumAge", Value.ToString)
            End Set
        End Property

        Public Property ArchiveImageMaximumAgeChecked() As Boolean
            Get
                Return CBool(Common.DB.GetOption("ArchiveImageMaximumAgeChecked", "False"))
            End Get
            Set(ByVal Value As Boolean)
                Common.DB.SetOption("ArchiveImageMaximumAgeChecked", Value.ToString)
            End Set
        End Property

        Public Property ArchiveMaximumAllowedSpace() As Integer
            Get
                ' Numeric limit with a default of 50000. Its companion flag,
                ' ArchiveMaximumAllowedSpaceChecked, is stored under a separate key and is not
                ' enforced here.
                Return CInt(Common.DB.GetOption("ArchiveMaximumAllowedSpace", "50000"))
            End Get
            Set(ByVal Value As Integer)
                Common.DB.SetOption("ArchiveMaximumAllowedSpace", Value.ToString)
            End Set
        End Property

        Public Property ArchiveMaximumAllowedSpaceChecked() As Boolean
            Get
                Return CBool(Common.DB.GetOption("ArchiveMaximumAllowedSpaceChecked", "True"))
            End Get
            Set(ByVal Value As Boolean)
                Common.DB.SetOption("ArchiveMaximumAllowedSpaceChecked", Value.ToString)
            End Set
        End Property

        Public Property ActiveFilter() As String
            Get
                Return Common.DB.GetOption("ActiveFilter", "My filter")
            End Get
            Set(ByVal value As String)
                Common.DB.SetOption("ActiveFilter", value)
            End Set
        End Property

        Public Property LastImportLocation() As String
            Get
                ' The fallback is the current user's Documents folder, looked up on every read
                ' until a location has been stored.
                Return Common.DB.GetOption("LastImportLocation", System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments))
            End Get
            Set(ByVal value As String)
                Common.DB.SetOption("LastImportLocation", value)
            End Set
        End Property

#End Region

#Region " Database Upgrade "
        Public Property DatabaseVersion() As Integer
            Get
                ' Integer.Parse is stricter than the CInt used elsewhere. Stored text such as
                ' "3.0" or an empty string raises a FormatException instead of being converted.
                Return Integer.Parse(Common.DB.GetOption("DatabaseVersion", "0"))
            End Get
            Set(ByVal Value As Integer)
                Common.DB.SetOption("DatabaseVersion", Value)
            End Set
        End Property
#End Region

#Region " System Tray "

        Public Property ShowBalloonWhenMinimizing() As Boolean
            Get
                Return CBool(Common.DB.GetOption("ShowBalloonWhenMinimizing", "True"))
            End Get
            Set(ByVal Value As Boolean)
                Common.DB.SetOption("ShowBalloonWhenMinimizing", Value.ToString)
            End Set
        End Property

        Public Property ShowBalloonAboutMonitoringState() As Boolean
            Get
                Return CBool(Common.DB.GetOption("ShowBalloonAboutMonitoringState", "False"))
            End Get
            Set(ByVal Value As Boolean)
                Common.DB.SetOption("ShowBalloonAboutMonitoringState", Value.ToString)
            End Set
        End Property

        Public Property ShowBalloonAboutMonitoringStateOnResume() As Boolean
            Get
                Return CBool(Common.DB.GetOption("ShowBalloonAboutMonitoringStateOnResume", "False"))
            End Get
            Set(ByVal Value As Boolean)
                Common.DB.SetOption("ShowBalloonAboutMonitoringStateOnResume", Value.ToString)
            End Set
        End Property

        Public Property BalloonVisibleDuration() As Integer
            Get
                ' Integer setting with a default of 2200, stored as text and read back with CInt.
                Return CInt(Common.DB.GetOption("BalloonVisibleDuration", "2200"))
            End Get
            Set(ByVal Value As Integer)
                Common.DB.SetOption("BalloonVisibleDuration", Value.ToString)
            End Set
        End Property

        Public Property ShowMainFormOnResume() As Boolean
            Get
                Return CBool(Common.DB.GetOption("ShowMainFormOnResume", "False"))
            End Get
            Set(ByVal Value As Boolean)
                Common.DB.SetOption("ShowMainFormOnResume", Value.ToString)
            End Set
        End Property

        Public Property AutoStart() As Boolean
            Get
                ' Defaults to True, so the setting reads as enabled until False is stored.
                Return CBool(Common.DB.GetOption("AutoStart", "True"))
            End Get
            Set(ByVal Value As Boolean)
                Common.DB.SetOption("AutoStart", Value.ToString)
            End Set
        End Property

#End Region

#Region " Advanced Settings "

        Public Property LowPriority() As Boolean
            Get
                Return CBool(Common.DB.GetOption("LowPriority", "False"))
            End Get
            Set(ByVal Value As Boolean)
                Common.DB.SetOption("LowPriority", Value.ToString)
            End Set
        End Property

        Public Property ExtraLogging() As Boolean
            Get
                Return CBool(Common.DB.GetOption("ExtraLogging", "False"))
            End Get
            Set(ByVal Value As Boolean)
                Common.DB.SetOption("ExtraLogging", Value.ToString)
            End Set
        End Property

        Public Property DisableUrlCapture() As Boolean
            Get
                Return CBool(Common.DB.GetOption("DisableUrlCapture", "False"))
            End Get
            Set(ByVal Value As Boolean)
                Common.DB.SetOption("DisableUrlCapture", Value.ToString)
            End Set
        End Property

        Public Property TakeSnapshotAlsoWhenIdle() As Boolean
            Get
                Return CBool(Common.DB.GetOption("TakeSnapshotAlsoWhenIdle", "False"))
            End Get
            Set(ByVal Value As Boolean)
                Common.DB.SetOption("TakeSnapshotAlsoWhenIdle", Value.ToString)
            End Set
        End Property

        Public Property SkipSnapshotIfChecksumSame() As Boolean
            Get
                ' Defaults to True when nothing is stored, unlike most Boolean options in this
                ' region, which default to False.
                Return CBool(Common.DB.GetOption("SkipSnapshotIfChecksumSame", "True"))
            End Get
            Set(ByVal Value As Boolean)
                Common.DB.SetOption("SkipSnapshotIfChecksumSame", Value.ToString)
            End Set
        End Property

        Public Property CheckForUpdateAtStartup() As Boolean
            Get
                Return CBool(Common.DB.GetOption("CheckForUpdateAtStartup", "true"))
            End Get
            Set(ByVal Value As Boolean)
                Common.DB.SetOption("CheckForUpdateAtStartup", Value.ToString)
            End Set
        End Property

        Public Property DownloadUpdatesAutomatically() As Boolean
            Get
                Return CBool(Common.DB.GetOption("DownloadUpdatesAutomatically", "false"))
            End Get
            Set(ByVal Value As Boolean)
                Common.DB.SetOption("DownloadUpdatesAutomatically", Value.ToString)
            End Set
        End Property

        Public Property PinManualCapturedSnapshots() As Boolean
            Get
                ' The stored key is spelled differently from the property name. Existing databases
                ' hold the value under this key, so renaming the property is harmless but changing
                ' the key string would reset the setting.
                Return CBool(Common.DB.GetOption("PinManuallyCapturedSnapshots", "True"))
            End Get
            Set(ByVal Value As Boolean)
                Common.DB.SetOption("PinManuallyCapturedSnapshots", Value.ToString)
            End Set
        End Property

        Public Property ShortcutFormGlobalShortcut() As Integer
            Get
                ' The shortcut is stored as the integer code of a Keys value. When nothing has
                ' been stored, the code of Keys.S is the default.
                Return CInt(Common.DB.GetOption("ShortcutFormGlobalShortcut", CStr(Keys.S)))
            End Get
            Set(ByVal Value As Integer)
                ' The old hotkey is unregistered only if this instance registered one (the
                ' tracking field is non-zero) and the new value differs from the stored one. The
                ' comparison reads the getter, which still returns the old stored value, because
                ' SetOption is called only at the end of this setter. Moving that write earlier
                ' would make the two values always equal.
                If Me.m_currentGlobalShortcut <> 0 Then
                    If Value <> ShortcutFormGlobalShortcut Then
                        User32.UnregisterHotkey(0, 1)
                    End If
                End If
                ' A value of 0 registers nothing, which turns the shortcut off. For example, if S
                ' is registered and 0 is set, hotkey id 1 is unregistered and no replacement is
                ' made. Any non-zero key is registered under id 1 with the MOD_WIN modifier.
                If Value <> 0 Then
                    User32.RegisterHotkey(System.IntPtr.Zero, 1, User32.MOD_WIN, Value)
                End If
                m_currentGlobalShortcut = Value
                Common.DB.SetOption("ShortcutFormGlobalShortcut", Value.ToString)
            End Set
        End Property
        ''' <summary>
        ''' Remembers the key this instance last passed through the ShortcutFormGlobalShortcut
        ''' setter. The value 0 means the setter has not registered a hotkey yet in this run.
        ''' </summary>
        Dim m_currentGlobalShortcut As Integer = 0
#End Region

#Region " Timesheet "

        Public Property TimesheetBeforeSubmitQuery() As String
            Get
                ' Query text stored verbatim. An empty string is returned when none has been
                ' saved.
                Return Common.DB.GetOption("TimesheetBeforeSubmitQuery", String.Empty)
            End Get
            Set(ByVal value As String)
                Common.DB.SetOption("TimesheetBeforeSubmitQuery", value)
            End Set
        End Property
        Public Property TimesheetForEachRowQuery() As String
            Get
                Return Common.DB.GetOption("TimesheetForEachRowQuery", String.Empty)
            End Get
            Set(ByVal value As String)
                Common.DB.SetOption("TimesheetForEachRowQuery", value)
            End Set
        End Property
        Public Property TimesheetAfterSubmitQuery() As String
            Get
                Return Common.DB.GetOption("TimesheetAfterSubmitQuery", String.Empty)
            End Get
            Set(ByVal value As String)
                Common.DB.SetOption("TimesheetAfterSubmitQuery", value)
            End Set
        End Property

        ''' <summary>
        ''' The 'Short date' format, as used when doing the actual timesheet entry. 
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Property TimesheetDateFormat() As String
            Get
                ' When nothing has been stored, the default is the current culture's short date
                ' pattern, read at each call. The result therefore follows the regional settings
                ' until an explicit format is saved.
                Return Common.DB.GetOption("TimesheetDateFormat", System.Globalization.DateTimeFormatInfo.CurrentInfo.ShortDatePattern)
            End Get
            Set(ByVal value As String)
                Common.DB.SetOption("TimesheetDateFormat", value)
            End Set
        End Property

#End Region

#Region " LookupImporter "

        Public Property LookupsWereAutoImported() As Boolean
            Get
                ' Flag stored as "True"/"False" text. It reads as False until something sets it.
                Return CBool(Common.DB.GetOption("LookupsWereAutoImported", "False"))
            End Get
            Set(ByVal Value As Boolean)
                Common.DB.SetOption("LookupsWereAutoImported", Value.ToString)
            End Set
        End Property

        Public Property TimesheetsWereAutoImported() As Boolean
            Get
                Return CBool(Common.DB.GetOption("TimesheetsWereAutoImported", "False"))
            End Get
            Set(ByVal Value As Boolean)
                Common.DB.SetOption("TimesheetsWereAutoImported", Value.ToString)
            End Set
        End Property

        Default Public Property LookupCaption(ByVal num As Integer) As String
            Get
                ' This is the class's Default property, so settings(n) reads the caption for slot
                ' n. The key and default are built by concatenation: slot 3 uses the key
                ' "LookupCaption3" and falls back to "Lookup 3".
                Return Common.DB.GetOption("LookupCaption" & num, "Lookup " & num)
            End Get
            Set(ByVal Value As String)
                Common.DB.SetOption("LookupCaption" & num, Value)
            End Set
        End Property

        Public Property LookupFieldName(ByVal num As Integer) As String
            Get
                ' One field name per numbered slot, stored under "LookupFieldName" followed by the
                ' number, for example "LookupFieldName2". An empty string means none has been
                ' saved.
                Return Common.DB.GetOption("LookupFieldName" & num, String.Empty)
            End Get
            Set(ByVal Value As String)
                Common.DB.SetOption("LookupFieldName" & num, Value)
            End Set
        End Property

        Public Property LookupQuery(ByVal num As Integer) As String
            Get
                ' Numbered query slot. Slot 25 uses the key "LookupQuery25", which does not clash
                ' with LookupRedirect's keys because those always contain commas.
                Return Common.DB.GetOption("LookupQuery" & num, String.Empty)
            End Get
            Set(ByVal Value As String)
                Common.DB.SetOption("LookupQuery" & num, Value)
            End Set
        End Property

        Public Property LookupRedirect(ByVal ParamArray KeyValue() As Integer) As String
            Get
                ' Only the first two ParamArray values are used. Fewer than two throws
                ' IndexOutOfRangeException, and any extra values are ignored. The arguments (2, 5)
                ' give the key "LookupQuery,2,5".
                Return Common.DB.GetOption("LookupQuery" & "," & KeyValue(0) & "," & KeyValue(1), String.Empty)
            End Get
            Set(ByVal Value As String)
                Common.DB.SetOption("LookupQuery" & "," & KeyValue(0) & "," & KeyValue(1), Value)
            End Set
        End Property


        Public Property LookupIntegrationEnabled() As Boolean
            Get
                Return CBool(Common.DB.GetOption("LookupIntegrationEnabled", "false"))
            End Get
            Set(ByVal Value As Boolean)
                Common.DB.SetOption("LookupIntegrationEnabled", Value.ToString)
            End Set
        End Property

        Public Property LookupEnabled(ByVal num As Integer) As Boolean
            Get
                ' Each slot reads as enabled by default. A slot becomes disabled only after False
                ' has been stored for it.
                Return CBool(Common.DB.GetOption("LookupEnabled" & num, "true"))
            End Get
            Set(ByVal Value As Boolean)
                Common.DB.SetOption("LookupEnabled" & num, Value.ToString)
            End Set
        End Property

        Public Property LookupConnectionString() As String
            Get
                ' Connection string stored exactly as given. An empty string is returned when none
                ' has been saved.
                Return Common.DB.GetOption("LookupConnectionString", String.Empty)
            End Get
            Set(ByVal value As String)
                Common.DB.SetOption("LookupConnectionString", value)
            End Set
        End Property

        Public Property TimesheetConnectionString() As String
            Get
                Return Common.DB.GetOption("TimesheetConnectionString", String.Empty)
            End Get
            Set(ByVal value As String)
                Common.DB.SetOption("TimesheetConnectionString", value)
            End Set
        End Property


        Public Property LookupDateFormat() As String
            Get
                ' Like TimesheetDateFormat, this follows the current culture's short date pattern
                ' until a value is stored, but it is kept under its own key.
                Return Common.DB.GetOption("LookupDateFormat", System.Globalization.DateTimeFormatInfo.CurrentInfo.ShortDatePattern)
            End Get
            Set(ByVal value As String)
                Common.DB.SetOption("LookupDateFormat", value)
            End Set
        End Property

#End Region

#Region " Screenshot Password Protection "

        Public Property ProtectScreenshots() As Boolean
            Get
                Return CBool(Common.DB.GetOption("ProtectScreenshots", "False"))
            End Get
            Set(ByVal Value As Boolean)
                ' The flag is written first. Turning protection off then writes 0 to ActivePwdId
                ' and an empty ProtectionPassword, which only blanks the stored text. Turning it
                ' on changes nothing else, so a password has to be set separately.
                Common.DB.SetOption("ProtectScreenshots", Value.ToString)
                If Value = False Then
                    ActivePwdId = 0
                    ProtectionPassword = ""
                End If
            End Set
        End Property

        ''' <summary>
        ''' Key string passed to both Crypto.Encrypt and Crypto.Decrypt for the protection password.
        ''' Both calls must keep using the same key for stored values to read back.
        ''' </summary>
        Dim m_ts_pwd_key As String = "TS_pwd!"
        ''' <summary>
        ''' The Screenshot protection password. 
        ''' </summary>
        ''' <remarks>If the password is set, then the pwdID references the password.</remarks>
        Friend Property ProtectionPassword() As String
            Get
                ' Every read decrypts the stored option with m_ts_pwd_key. When nothing has been
                ' stored, Crypto.Decrypt receives an empty string.
                Return Crypto.Decrypt(Common.DB.GetOption("ProtectionPassword", ""), m_ts_pwd_key)
            End Get
            Set(ByVal Value As String)
                ' For a non-empty password, the plain text goes to PasswordManager.SavePassword
                ' and the id it returns becomes ActivePwdId. Only the encrypted form is written to
                ' the ProtectionPassword option. An empty value clears the option but leaves
                ' ActivePwdId untouched; the ProtectScreenshots setter resets that separately.
                If Value <> "" Then
                    Dim pwd_string As String = Crypto.Encrypt(Value, m_ts_pwd_key)
                    ActivePwdId = PasswordManager.SavePassword(Value)
                    Common.DB.SetOption("ProtectionPassword", pwd_string)
                Else
                    Common.DB.SetOption("ProtectionPassword", "")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The ID of the currently Active password. 
        ''' </summary>
        ''' <remarks>If the value is 0, then no password is available</remarks>
        Friend Property ActivePwdId() As Integer
            Get
                ' While protection is switched off, this always reports 0, whatever id is stored.
                ' Callers therefore see no active password even if an older id is still in the
                ' database.
                If ProtectScreenshots Then
                    Return CInt(Common.DB.GetOption("ActivePwdId", "0"))
                Else
                    Return 0
                End If
            End Get
            Set(ByVal Value As Integer)
                ' Writes without checking ProtectScreenshots, so an id set while protection is off
                ' is kept and reappears once protection is turned back on.
                Common.DB.SetOption("ActivePwdId", Value)
            End Set
        End Property


#End Region

#Region "OCR"
        Sub OcrLaunch(ByVal fileName As String)
            ' Reading IsOCRAvailable may trigger the registry probe. The program launched is
            ' always OCRPlugin.exe next to the application executable. The command line found by
            ' the probe only decides whether launching is allowed.
            If IsOCRAvailable Then
                Try
                    ' UseShellExecute starts the helper through the shell. The image path is
                    ' wrapped in double quotes (Chr(34)) so a path containing spaces stays one
                    ' argument after "-image".
                    Process.Start(New ProcessStartInfo With {.UseShellExecute = True, _
                                                         .FileName = IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) & "\OCRPlugin.exe", _
                                                         .Arguments = "-image " & Chr(34) & fileName & Chr(34)})

                Catch ex As Exception
                    Log.WriteException(ex, "Unable to launch the Text Extraction program.", False)
                    MessageBox.Show("Unable to launch the Text Extraction program." + ex.Message, "TimeSnapper", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            Else
                MessageBox.Show("Extract Text is not currently available on this computer." & vbNewLine & _
                                "To enable this feature you need either:" & vbNewLine & _
                                " * Microsoft Office 2003 or " & vbNewLine & _
                                " * Microsoft Office 2007. " & vbNewLine & _
                                "You also need to ensure that: 'Microsoft Office Document Imaging'" & vbNewLine & _
                                "is installed. (Microsoft Office Document Imaging is a part of MS Office)", "TimeSnapper", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        End Sub

        ''' <summary>
        ''' The two fields together form a three-way cache. A True flag with no command means not
        ''' probed yet. A True flag with a command means found. A False flag means probed and not
        ''' found, and once that is recorded the registry is not probed again in this instance.
        ''' </summary>
        Private m_OCRPlugin As String = Nothing
        Private m_IsOCRAvailable As Boolean = True
        ''' <summary>
        ''' Appended as the last part of the phrase in CheckActivationCode. Changing it changes the
        ''' hash that every activation code is compared against.
        ''' </summary>
        Friend k1 As String = "m,0f9r90813u4fokjnm93tuynvkjvneririvnkljvnqwil"

        Public ReadOnly Property OCRPlugin() As String
            Get
                ' Shares its lazy probe with IsOCRAvailable, so whichever property is read first
                ' does the registry lookup and the other reuses the cached result.
                If (m_IsOCRAvailable AndAlso m_OCRPlugin Is Nothing) Then
                    m_OCRPlugin = FindMSPView()
                    If m_OCRPlugin Is Nothing Then
                        m_IsOCRAvailable = False
                    End If
                End If
                Return m_OCRPlugin
            End Get
        End Property

        Public ReadOnly Property IsOCRAvailable() As Boolean
            Get
                ' Reports True before any probe and after a successful one. It becomes False only
                ' after FindMSPView has returned Nothing.
                If (m_IsOCRAvailable AndAlso m_OCRPlugin Is Nothing) Then
                    m_OCRPlugin = FindMSPView()
                    If m_OCRPlugin Is Nothing Then
                        m_IsOCRAvailable = False
                    End If
                End If

                Return m_IsOCRAvailable
            End Get
        End Property

        ''' <summary>
        ''' Searches HKEY_CLASSES_ROOT in two places: first the MSPVIEW.EXE application entry, then
        ''' the MSPaper.Document type, in that order. It returns the default ("") value of the first
        ''' open-command key found, which is a whole command line rather than a bare path.
        ''' </summary>
        Private Function FindMSPView() As String
            Dim classesRoot As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot
            Dim regKey As Microsoft.Win32.RegistryKey = Nothing
            Try
                ' Get a key from the MSPView type registry.
                regKey = classesRoot.OpenSubKey("Applications\MSPVIEW.EXE\shell\Open\command")
                If regKey Is Nothing Then
                    regKey = classesRoot.OpenSubKey("MSPaper.Document\shell\Open\command")
                End If
                If regKey Is Nothing Then
                    Return Nothing
                End If
                ' If the key exists but has no default value, GetValue returns Nothing and
                ' ToString throws. The Catch block logs the error and returns Nothing, so the
                ' probe then counts as not found.
                Return regKey.GetValue("").ToString


            Catch ex As Exception
                Log.WriteException(ex, "Problem finding MSPView or office 2007 command", False)
                Return Nothing
            Finally
                ' The Finally block runs on every path, including the early Return when neither
                ' key exists. The key is closed only if it was actually opened.
                If Not regKey Is Nothing Then
                    regKey.Close()
                End If
                If Not classesRoot Is Nothing Then
                    classesRoot.Close()
                End If
            End Try
        End Function
#End Region

#Region " WindowLayout "

        Public Sub SaveWindowLayout(ByVal frm As Form)
            ' The layout is kept as one semicolon-separated string: Left, Top, Width, Height,
            ' WindowState. For example, a normal window could be stored as "120;80;900;650;0". The
            ' key uses the form's type name, so every instance of the same form class shares one
            ' saved layout.
            Dim layout As String = Join(New Object() {frm.Left, frm.Top, frm.Width, frm.Height, frm.WindowState}, ";")
            Common.DB.SetOption("WindowLayout." & frm.GetType.Name, layout)
        End Sub

        Public Sub RestoreWindowLayout(ByVal frm As Form)
            ' An empty result means this form type has never been saved, and the form keeps the
            ' position it already has.
            Dim layout As String = Common.DB.GetOption("WindowLayout." & frm.GetType.Name, "")
            If layout <> "" Then
                ' The stored string must have at least five fields, or the indexing below throws
                ' IndexOutOfRangeException. Each field is converted with CInt, so non-numeric text
                ' throws as well.
                Dim s() As String = Split(layout, ";")
                ' FormWindowState.Maximized is 2. A maximized window only has its state restored;
                ' its saved bounds are ignored and EnsureFormVisible is skipped. Any other saved
                ' state restores the bounds and leaves WindowState as it was.
                If CInt(s(4)) = FormWindowState.Maximized Then
                    frm.WindowState = FormWindowState.Maximized
                    Return
                End If
                frm.Bounds = New Rectangle(CInt(s(0)), CInt(s(1)), CInt(s(2)), CInt(s(3)))
                EnsureFormVisible(frm)
            End If
        End Sub

        ''' <summary>
        ''' Moves the form, without resizing it, so that it lies in the working area of a screen.
        ''' Example: the working area's bottom is 1040, Top is 900 and Height is 400. Bottom is then
        ''' 1300, so Top moves up by 260 to 640. A form larger than the working area ends up aligned
        ''' to the bottom-right, with its top or left outside the area.
        ''' </summary>
        Private Sub EnsureFormVisible(ByVal frm As Form)
            'make sure the form is visible
            Dim bounds As Rectangle = Screen.GetWorkingArea(New Point(frm.Left, frm.Top))
            ' The first pass uses the screen containing the top-left corner and pulls Top and Left
            ' inside it. The second pass looks up the screen at the new bottom-right corner, so a
            ' form spanning two monitors is measured against the screen where that corner ends up.
            If frm.Top < bounds.Top Then
                frm.Top = bounds.Top
            End If
            If frm.Left < bounds.Left Then
                frm.Left = bounds.Left
            End If
            'now the bottom-right
            bounds = Screen.GetWorkingArea(New Point(frm.Right, frm.Bottom))
            If frm.Bottom > bounds.Bottom Then
                ' Moving Top changes Bottom by the same amount, which is why the overflow is
                ' subtracted from Top and not from Height.
                frm.Top -= (frm.Bottom - bounds.Bottom)
            End If
            If frm.Right > bounds.Right Then
                frm.Left -= (frm.Right - bounds.Right)
            End If
        End Sub

#End Region

#Region " Auto popup "

        Public Property AutoPopupEnabled() As Boolean
            Get
                Return CBool(Common.DB.GetOption("AutoPopupEnabled", "False"))
            End Get
            Set(ByVal value As Boolean)
                ' Stored from the Boolean itself. The getter parses it with CBool and falls back
                ' to False when the option is absent.
                Common.DB.SetOption("AutoPopupEnabled", value)
            End Set
        End Property

        Public Property AutoPopupEveryXSeconds() As Integer
            Get
                ' The default is 2 * 3600 = 7200. ShouldPopupNow adds this to
                ' AutoPopupLatestPopupTime with AddSeconds.
                Return CInt(Common.DB.GetOption("AutoPopupEveryXSeconds", 2 * 3600))
            End Get
            Set(ByVal value As Integer)
                Common.DB.SetOption("AutoPopupEveryXSeconds", value)
            End Set
        End Property

        Public Property AutoPopupIdleTimeInSeconds() As Integer
            Get
                ' The default is 3 * 60 = 180. ShouldPopupNow compares it with
                ' IdleTracker.IdleTimeInTicks divided by 1000.
                Return CInt(Common.DB.GetOption("AutoPopupIdleTimeInSeconds", 3 * 60))
            End Get
            Set(ByVal value As Integer)
                Common.DB.SetOption("AutoPopupIdleTimeInSeconds", value)
            End Set
        End Property

        Public Property AutoPopupLatestPopupTime() As Date
            Get
                ' Date.MinValue means no popup has been recorded yet. The elapsed-time test in
                ' ShouldPopupNow then passes at once, because MinValue plus the interval lies far
                ' in the past.
                Return Common.DB.GetOptionDate("AutoPopupLatestPopupTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                Common.DB.SetOptionDate("AutoPopupLatestPopupTime", value)
            End Set
        End Property

        Public Property AutoPopupDaysToPopup() As String
            Get
                Return Common.DB.GetOption("AutoPopupDaysToPopup", "day")
            End Get
            Set(ByVal value As String)
                ' Only "day" and "weekday" are accepted, and anything else throws before it is
                ' stored. Because Option Compare Text is on, "Weekday" or "DAY" also pass and are
                ' stored exactly as typed. ShouldPopupNow's comparison is case-insensitive too, so
                ' they still behave correctly.
                If Not (value = "day" OrElse value = "weekday") Then
                    Throw New Exception("Invalid value: " & value)
                End If
                Common.DB.SetOption("AutoPopupDaysToPopup", value)
            End Set
        End Property

        Public Property AutoPopupTimeFrom() As Integer
            Get
                ' Lower bound of the popup window, defaulting to 0. It is passed with
                ' AutoPopupTimeTo to Common.IsInTimeRange.
                Return CInt(Common.DB.GetOption("AutoPopupTimeFrom", "0"))
            End Get
            Set(ByVal value As Integer)
                Common.DB.SetOption("AutoPopupTimeFrom", value)
            End Set
        End Property

        Public Property AutoPopupTimeTo() As Integer
            Get
                ' The default upper bound is (24 * 60) - 1 = 1439. With the lower bound's default
                ' of 0, the two defaults span 1440 values.
                Return CInt(Common.DB.GetOption("AutoPopupTimeTo", CStr((24 * 60) - 1)))
            End Get
            Set(ByVal value As Integer)
                Common.DB.SetOption("AutoPopupTimeTo", value)
            End Set
        End Property

        Public Property AutoPopupDialogPopupStyle() As Integer
            Get
                Return CInt(Common.DB.GetOption("AutoPopupDialogPopupStyle", "0"))
            End Get
            Set(ByVal value As Integer)
                Common.DB.SetOption("AutoPopupDialogPopupStyle", value)
            End Set
        End Property

        Public Property DefaultFlagType() As String
            Get
                Return Common.DB.GetOption("DefaultFlagType", "NOTE")
            End Get
            Set(ByVal value As String)
                ' A value of "EOD" is ignored without an error and the previous default remains.
                ' Under Option Compare Text the same applies to "eod" or any other casing.
                If value <> "EOD" Then
                    Common.DB.SetOption("DefaultFlagType", value)
                End If
            End Set
        End Property


        Public ReadOnly Property ShouldPopupNow() As Boolean
            Get
                ' Four checks run in order, and any failure returns False: popups enabled, the day
                ' allowed, the time inside the From/To range, and then both the interval elapsed
                ' and the user idle. This getter never updates AutoPopupLatestPopupTime. Unless
                ' the caller records the popup time, it keeps returning True on every call while
                ' the conditions hold.
                If AutoPopupEnabled Then
                    'is it a weekday, and is autopopup only called for on weekdays?
                    If AutoPopupDaysToPopup = "weekday" Then
                        ' Today is evaluated separately in each comparison. The weekday
                        ' restriction applies only when AutoPopupDaysToPopup is "weekday"; with
                        ' "day", every day passes.
                        If Today.DayOfWeek = DayOfWeek.Saturday OrElse Today.DayOfWeek = DayOfWeek.Sunday Then
                            Return False
                        End If
                    End If
                    'is the current time valid for autopopup
                    If Not Common.IsInTimeRange(Now, AutoPopupTimeFrom, AutoPopupTimeTo) Then
                        Return False
                    End If
                    'has the autopopup time elapsed?
                    If AutoPopupLatestPopupTime.AddSeconds(AutoPopupEveryXSeconds) < Now Then
                        'is the user idle
                        If IdleTracker.IdleTimeInTicks / 1000 > AutoPopupIdleTimeInSeconds Then
                            'ok to popup
                            Return True
                        End If
                    End If
                End If
                ' Reached when popups are disabled, or when the interval has not elapsed, or the
                ' idle time is still below the threshold. With the default of 180, an
                ' IdleTimeInTicks of 150000 gives 150, which is not over 180, so the result is
                ' False.
                Return False
            End Get
        End Property

#End Region

#Region " Proxy (Settings) "

        Public Property ProxyPort() As Integer
            Get
                ' Defaults to 80 when no port is stored. The value is parsed with CInt and handed
                ' to the WebProxy constructor in Proxy.
                Return CInt(Common.DB.GetOption("ProxyPort", "80"))
            End Get
            Set(ByVal Value As Integer)
                Common.DB.SetOption("ProxyPort", Value.ToString)
            End Set
        End Property

        Public Property ProxyAutoDetect() As Boolean
            Get
                Return CBool(Common.DB.GetOption("ProxyAutoDetect", "true"))
            End Get
            Set(ByVal Value As Boolean)
                Common.DB.SetOption("ProxyAutoDetect", Value.ToString)
            End Set
        End Property

        Public Property ProxyAuthRequired() As Boolean
            Get
                Return CBool(Common.DB.GetOption("ProxyAuthRequired", "false"))
            End Get
            Set(ByVal Value As Boolean)
                Common.DB.SetOption("ProxyAuthRequired", Value.ToString)
            End Set
        End Property

        Public Property ProxyUserName() As String
            Get
                Return Common.DB.GetOption("ProxyUserName", "")
            End Get
            Set(ByVal Value As String)
                Common.DB.SetOption("ProxyUserName", Value)
            End Set
        End Property

        Public Property ProxyPassword() As String
            Get
                ' Stored and returned as given. Proxy passes it unchanged to NetworkCredential
                ' when ProxyAuthRequired is on.
                Return Common.DB.GetOption("ProxyPassword", "")
            End Get
            Set(ByVal Value As String)
                Common.DB.SetOption("ProxyPassword", Value)
            End Set
        End Property

        Public Property ProxyHost() As String
            Get
                ' Defaults to the host name "Proxy". It is used only when ProxyAutoDetect is off.
                Return Common.DB.GetOption("ProxyHost", "Proxy")
            End Get
            Set(ByVal Value As String)
                Common.DB.SetOption("ProxyHost", Value)
            End Set
        End Property


#End Region

#Region " Proxy (Implementation) "
        Public ReadOnly Property Proxy() As IWebProxy
            Get
                Dim result As IWebProxy
                ' The settings are read through Common.MySettings rather than through Me. With
                ' auto-detect on, the system default proxy is used with the current user's default
                ' credentials, and the manual host, port and authentication settings are ignored.
                If Common.MySettings.ProxyAutoDetect Then
                    result = WebRequest.DefaultWebProxy
                    result.Credentials = CredentialCache.DefaultCredentials
                Else
                    ' In manual mode a new WebProxy is built on each read. Stored credentials are
                    ' used only when ProxyAuthRequired is True; otherwise the default credentials
                    ' are used.
                    result = New WebProxy(Common.MySettings.ProxyHost, Common.MySettings.ProxyPort)
                    If Common.MySettings.ProxyAuthRequired Then
                        result.Credentials = New System.Net.NetworkCredential(Common.MySettings.ProxyUserName, Common.MySettings.ProxyPassword)
                    Else
                        result.Credentials = System.Net.CredentialCache.DefaultCredentials
                    End If
                End If
                Return result
            End Get
        End Property

#End Region

#Region " Activation Code Verification "

        Public Property ActivationCode() As String
            Get
                ' An empty string means no code has been entered, and ActiveLicense then returns
                ' False without any hashing.
                Return Common.DB.GetOption("ActivationCode", String.Empty)
            End Get
            Set(ByVal Value As String)
                Common.DB.SetOption("ActivationCode", Value)
            End Set
        End Property

        Public Property TrialVersion() As String
            Get
                Return Common.DB.GetOption("TrialVersion", "0.0.0.0")
            End Get
            Set(ByVal value As String)
                Common.DB.SetOption("TrialVersion", value)
            End Set
        End Property

        Public Property UniqueCode() As String
            Get
                Return Common.DB.GetOption("UniqueCode", String.Empty)
            End Get
            Set(ByVal Value As String)
                Common.DB.SetOption("UniqueCode", Value)
            End Set
        End Property

        ''' <summary>
        ''' Cache for MachineName. An empty string means not computed yet; after a failure
        ''' "(unknown)" is cached and used from then on.
        ''' </summary>
        Dim m_machineName As String = String.Empty
        Friend ReadOnly Property MachineName() As String
            Get
                If m_machineName = String.Empty Then
                    ' Get Computer Name 
                    Try
                        ' When the program runs from a USB stick, the stick's serial number is
                        ' used instead of the computer name. Because this value goes into the
                        ' licence phrase, a code then belongs to the stick rather than to the
                        ' computer.
                        If UsbStickInfo.IsApplicationRunningFromUsbStick Then
                            m_machineName = UsbStickInfo.GetSerialNumber
                        Else
                            m_machineName = System.Environment.MachineName
                        End If
                    Catch ex As Exception
                        m_machineName = "(unknown)"
                    End Try
                End If
                Return m_machineName

            End Get
        End Property

        Public ReadOnly Property ProductName() As String
            Get
                ' Part of the licence phrase in CheckActivationCode, so a change to the
                ' application's product name changes every expected activation code.
                Return Application.ProductName
            End Get
        End Property

        ''' <summary>
        ''' Get the date on the client machine.
        ''' </summary>
        ''' <value></value>
        Public Property ClientDate() As Date
            Get
                ' The getter uses GetOptionDate, while the setter writes an invariant "yyyy-MM-dd
                ' HH:mm:ss" string through SetOption. The default of 1 January 1900 is returned
                ' when nothing has been stored.
                Return Common.DB.GetOptionDate("ClientDate", New Date(1900, 1, 1))
            End Get
            Set(ByVal value As Date)
                Common.DB.SetOption("ClientDate", value.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture))
            End Set
        End Property

        Friend ReadOnly Property StartTrial() As DateTime
            Get
                ' Reading this property can write options. It creates or restarts the trial record
                ' as a side effect.
                Dim result As String = Common.DB.GetOption("StartTrial", String.Empty)
                ' With no stored start, existing activity means an upgraded installation. The
                ' oldest activity date is returned as the start and nothing is stored, so later
                ' reads repeat the lookup. A Date compared with Nothing is compared with
                ' Date.MinValue.
                If result = String.Empty Then
                    'is this a new trial, or just an upgrade from unlimted trial?
                    Dim oldestActivity As Date = Common.DB.GetOldestActivity
                    If oldestActivity <> Nothing Then
                        'not a new one, stop here
                        Return oldestActivity
                    End If
                    'new trial
                    Me.TrialVersion = Version
                    ' A new trial stores the current version, the start time in invariant format
                    ' and a check hash. The hash is computed over the start text, the trial
                    ' version and a fixed suffix, so changing any of them later makes the check
                    ' fail.
                    result = Date.Now.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
                    Common.DB.SetOption("StartTrial", result)
                    Dim trialCheck As String = Common.GetHashCodeCryptographic(result & Me.TrialVersion & "_kdfmcvmfjcxswe")
                    Common.DB.SetOption("TrialCheck", trialCheck)
                Else
                    'has user changed the system clock or modified the trial start time?
                    Dim trialCheck As String = Common.GetHashCodeCryptographic(result & Me.TrialVersion & "_kdfmcvmfjcxswe")
                    ' Option Compare Text makes this hash comparison case-insensitive. If it
                    ' fails, the stored check is tried as an integer equal to String.GetHashCode
                    ' of the same text. A match there is accepted, and TrialCheck is left in that
                    ' integer form.
                    If trialCheck <> Common.DB.GetOption("TrialCheck", String.Empty) Then
                        Dim hashCode As Integer = (result & Me.TrialVersion & "_kdfmcvmfjcxswe").GetHashCode
                        If Not Common.IsInteger(Common.DB.GetOption("TrialCheck", "0")) OrElse _
                            hashCode <> Convert.ToInt32(Common.DB.GetOption("TrialCheck", "0")) Then
                            ' A failed check returns 1 January 1900 as the start.
                            ' ActiveTrialRemaining then becomes a large negative number.
                            Return New Date(1900, 1, 1)
                        End If
                    End If
                    Dim checker As New VersionChecker
                    ' When VersionChecker.IsUpToDate reports False for the stored trial version
                    ' against the running Version, the trial restarts from now. The new version,
                    ' start time and check hash are rewritten.
                    If (Not (checker.IsUpToDate(TrialVersion, Version))) Then
                        Me.TrialVersion = Version
                        result = Date.Now.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
                        Common.DB.SetOption("StartTrial", result)
                        trialCheck = Common.GetHashCodeCryptographic(result & Me.TrialVersion & "_kdfmcvmfjcxswe")
                        Common.DB.SetOption("TrialCheck", trialCheck)
                    End If
                End If
                Dim trialStart As Date = Date.ParseExact(result, "yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
                ' A start time later than the clock, for example after the clock has been set
                ' back, is reported as 1 January 1900, just like a failed check.
                If (trialStart > Now) Then
                    Return New Date(1900, 1, 1)
                End If
                Return trialStart
            End Get
        End Property

        Friend Function CheckActivationCode(ByVal activationCode As String, ByVal uniqueCode As String, ByVal productID As String, ByVal _validFrom As String, ByVal _validUntil As String) As Boolean
            Dim phrase As String = ""
            phrase &= Common.MySettings.ProductName & "_"
            phrase &= uniqueCode & "_"
            phrase &= Common.MySettings.MachineName & "_"
            phrase &= Common.MySettings.LicensedVersion & "_"
            phrase &= productID & "_"
            phrase &= _validFrom & "_"
            phrase &= _validUntil & "_"
            phrase &= productID & "_"
            phrase += Common.MySettings.k1

            Dim result As Boolean = False

            'check against the very bad algoritme, in order to keep all the licenses issued so far valid. 
            result = (activationCode = phrase.GetHashCode.ToString)
            If Not result Then
                result = (activationCode = Common.GetHashCodeCryptographic(phrase))
            End If
            Return result
        End Function


        Friend ReadOnly Property ActiveLicense() As Boolean
            Get
                If ActivationCode = String.Empty Then
                    Return False
                Else
                    ' ClientDate, formatted as yyyyMMdd in the invariant culture, is passed as
                    ' both valid-from and valid-until, so those two parts of the phrase are always
                    ' identical.
                    Return CheckActivationCode(ActivationCode, UniqueCode, Me.ProductID.ToString, Me.ClientDate.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture), Me.ClientDate.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture))
                End If
            End Get
        End Property

        Friend ReadOnly Property ActiveTrialRemaining() As Integer
            Get
                ' DateDiff with DateInterval.Day counts the calendar-day boundaries between the
                ' start date and today. A trial started three days ago gives 30 - 3 = 27; the 1900
                ' sentinel gives a large negative result.
                Return m_trialDuration - CInt(DateDiff(DateInterval.Day, StartTrial.Date, Date.Today))
            End Get
        End Property

        ''' <summary>
        ''' Trial length used by ActiveTrialRemaining, set to 30. It is not stored in the database.
        ''' </summary>
        Private m_trialDuration As Integer = 30

        Friend ReadOnly Property ProductID() As Integer
            Get
                ' Constant passed as productID by ActiveLicense; it appears twice in the licence
                ' phrase.
                Return 557
            End Get
        End Property

        Public ReadOnly Property LicensedVersion() As String
            Get
                ' A fixed value rather than Version, so the licence phrase does not change when
                ' the application's own version changes.
                Return "2.0.0.0"
            End Get

        End Property

#End Region

#Region " Performance Optimization "

        Public Property LastUpdateOfIndexStatistics() As Date
            Get
                ' Both the default and the stored value have their time part removed, so the
                ' comparison in ShouldUpdateIndexStatisticsNow works in whole days.
                Return Common.DB.GetOptionDate("LastUpdateOfIndexStatistics", Date.MinValue.Date)
            End Get
            Set(ByVal value As Date)
                Common.DB.SetOptionDate("LastUpdateOfIndexStatistics", value.Date)
            End Set
        End Property

        Public ReadOnly Property ShouldUpdateIndexStatisticsNow() As Boolean
            Get
                ' TimeSpan.Days must exceed 30, so the update is due from the 31st day. With
                ' nothing stored, the default of Date.MinValue makes it due at once.
                If Date.Today.Subtract(LastUpdateOfIndexStatistics).Days > 30 Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

#End Region

#Region " Productivity Wizard "
        Public Property ScorecardWizardAlwaysShowWelcomePage() As Boolean
            Get
                Return CBool(Common.DB.GetOption("ScorecardWizardAlwaysShowWelcomePage", "True"))
            End Get
            Set(ByVal Value As Boolean)
                Common.DB.SetOption("ScorecardWizardAlwaysShowWelcomePage", Value.ToString)
            End Set
        End Property
#End Region

#Region " Day Browser "
        Public Property DayBrowserShowScore() As Boolean
            Get
                ' Defaults to True when no value is stored.
                Return CBool(Common.DB.GetOption("DayBrowserShowScore", "true"))
            End Get
            Set(ByVal Value As Boolean)
                Common.DB.SetOption("DayBrowserShowScore", Value.ToString)
            End Set
        End Property

#End Region

#Region " GotoMenu "

        Function GetGotoContextMenu(ByVal disabled As enumGotoMenuItems) As ContextMenu
            ' Each call builds a fresh GotoMenu, so each context menu gets its own items. The
            ' items are copied into an array first and then handed to the ContextMenu constructor
            ' all at once, instead of while the source collection is being enumerated.
            Dim items As Menu.MenuItemCollection = GetGotoMenu(disabled).MenuItems
            Dim menuItems As MenuItem() = New MenuItem(items.Count - 1) {}
            Dim MI As MenuItem
            Dim index As Integer = 0
            For Each MI In items
                menuItems(index) = MI
                index += 1
            Next
            Return New ContextMenu(menuItems)
        End Function

        Function GetGotoMenu(ByVal disabled As enumGotoMenuItems) As MenuItem
            ' The disabled value is passed into the GotoMenu constructor, and only its mnuGoTo
            ' item is returned.
            Return (New GotoMenu(disabled)).mnuGoTo
        End Function

#End Region


#Region " Plugins "

        ''' <summary>
        ''' GUIDs of plugins to skip. Only the event overload of NotifyPlugins consults this list,
        ''' through Common.MySettings; menu notifications do not.
        ''' </summary>
        Private m_DisabledPlugins As New List(Of Guid)

        ''' <summary>
        ''' A single value of this enum is passed as the disabled item to GotoMenu.
        ''' </summary>
        Enum enumGotoMenuItems
            MainForm
            Play
            Find
            Reports
            ProductivityWizard
            NewFlag
            TimeSheet
            Options
        End Enum

        Private m_MenuItemsUpdated As Boolean = False

        Property MenuItemsUpdated() As Boolean
            Get
                Return m_MenuItemsUpdated
            End Get
            Set(ByVal value As Boolean)
                m_MenuItemsUpdated = value
            End Set
        End Property

        ''' <summary>
        ''' Maps each event to the plugins subscribed to it, in load order. It is created on first
        ''' use by LoadPlugin and stays Nothing until some plugin subscribes.
        ''' </summary>
        Private m_PluginEventHandlers As Dictionary(Of TimeSnapperEvent, List(Of ITimeSnapperPlugin))
        ''' <summary>
        ''' Two-level map from menu, then plugin instance, to that plugin's items for the menu. The
        ''' menu overload of NotifyPlugins and GetMenuHandlers read it.
        ''' </summary>
        Private m_PluginMenuHandlers As Dictionary(Of TimeSnapperMenu, Dictionary(Of ITimeSnapperPlugin, List(Of TimeSnapperMenuItem)))
        ''' <summary>
        ''' Same shape as m_PluginMenuHandlers, but filled only when a plugin file is loaded with
        ''' loadUpdatedItems. It is emptied one menu at a time by GetUpdatedMenuHandlers.
        ''' </summary>
        Private m_UpdatedPluginMenuHandlers As Dictionary(Of TimeSnapperMenu, Dictionary(Of ITimeSnapperPlugin, List(Of TimeSnapperMenuItem)))

        Public Function GetMenuHandlers(ForMenu As TimeSnapperMenu) As List(Of TimeSnapperMenuItem)
            ' Returns Nothing, not an empty list, when no plugin has registered items for the
            ' menu, so callers must check for Nothing.
            If (m_PluginMenuHandlers Is Nothing OrElse Not m_PluginMenuHandlers.ContainsKey(ForMenu)) Then
                Return Nothing
            Else
                Dim all As New List(Of TimeSnapperMenuItem)

                ' Items from all plugins are combined into one list, plugin by plugin, in the
                ' order the inner dictionary enumerates its keys.
                For Each plugin As ITimeSnapperPlugin In m_PluginMenuHandlers(ForMenu).Keys
                    all.AddRange(m_PluginMenuHandlers(ForMenu)(plugin))
                Next
                Return all
            End If
        End Function

        Public Function GetUpdatedMenuHandlers(ForMenu As TimeSnapperMenu) As List(Of TimeSnapperMenuItem)
            If (m_UpdatedPluginMenuHandlers Is Nothing OrElse Not m_UpdatedPluginMenuHandlers.ContainsKey(ForMenu)) Then
                Return Nothing
            Else
                Dim all As New List(Of TimeSnapperMenuItem)

                For Each plugin As ITimeSnapperPlugin In m_UpdatedPluginMenuHandlers(ForMenu).Keys
                    all.AddRange(m_UpdatedPluginMenuHandlers(ForMenu)(plugin))
                Next
                ' The menu's entry is removed after it is read, so a second call returns Nothing
                ' until another plugin load with loadUpdatedItems adds items again.
                m_UpdatedPluginMenuHandlers.Remove(ForMenu)
                Return all
            End If
        End Function

        Public Sub NotifyPlugins(ByVal tsMenu As TimeSnapperMenu, ByVal menuAction As MenuAction, ByVal sender As Object, ByVal e As EventArgs)
            If ((m_PluginMenuHandlers IsNot Nothing) AndAlso (m_PluginMenuHandlers.ContainsKey(tsMenu))) Then
                Dim pluginMenuItems As Dictionary(Of ITimeSnapperPlugin, List(Of TimeSnapperMenuItem)) = m_PluginMenuHandlers(tsMenu)
                If ((pluginMenuItems IsNot Nothing) AndAlso (pluginMenuItems.Count > 0)) Then
                    ' Every item registered for the menu, from every plugin, receives the action
                    ' with the same sender and args, not just the item that raised it. Nothing
                    ' here catches exceptions, so a throwing item stops the loop. MenuAction
                    ' values other than the three listed do nothing.
                    For Each PluginAndItems As KeyValuePair(Of ITimeSnapperPlugin, List(Of TimeSnapperMenuItem)) In pluginMenuItems
                        For Each item As TimeSnapperMenuItem In PluginAndItems.Value
                            Select Case menuAction
                                Case MenuAction.Click
                                    item.Click(sender, e)
                                Case MenuAction.Popup
                                    item.Popup(sender, e)
                                Case MenuAction.Select
                                    item.Select(sender, e)
                            End Select
                        Next
                    Next
                End If
            End If

        End Sub
        Public Sub NotifyPlugins(ByVal eventRaised As TimeSnapperEvent, ByVal args As EventArgs)
            If ((m_PluginEventHandlers IsNot Nothing) AndAlso (m_PluginEventHandlers.ContainsKey(eventRaised))) Then
                Dim pluginEventHandlers As List(Of ITimeSnapperPlugin) = m_PluginEventHandlers(eventRaised)
                If ((pluginEventHandlers IsNot Nothing) AndAlso (pluginEventHandlers.Count > 0)) Then
                    For Each plugin As ITimeSnapperPlugin In pluginEventHandlers
                        ' Disabled plugins are looked up on the shared Common.MySettings instance
                        ' rather than on Me.
                        If Not Common.MySettings.DisabledPlugins.Contains(plugin.PluginID) Then


                            ' A plugin that throws is logged and skipped, and the remaining
                            ' plugins are still notified.
                            Try
                                plugin.HandleEvent(eventRaised, PluginServices(), args)
                            Catch ex As Exception
                                Log.WriteException(ex, "Problem when plugin ({0}, guid:{1}) attempted to handle event ({2})", plugin.FriendlyName, plugin.PluginID, eventRaised)
                            End Try

                            Try
                                ' The args type name must contain "Cancel" after its first
                                ' character; CancelEventArgs matches. Matching by name and not by
                                ' type means an args type with "Cancel" in its name that is not a
                                ' CancelEventArgs fails the cast. That error is logged by the
                                ' Catch below, and dispatch continues.
                                If args.GetType.ToString.IndexOf("Cancel") > 0 Then
                                    If DirectCast(args, System.ComponentModel.CancelEventArgs).Cancel Then
                                        Log.WriteLine("Event {0} cancelled by plugin ({1}, guid:{2})", eventRaised, plugin.FriendlyName, plugin.PluginID)
                                        ' Once a plugin sets Cancel, plugins later in the list
                                        ' never receive the event.
                                        Return
                                    End If
                                End If
                            Catch ex As Exception
                                Log.WriteException(ex, "Problem when checking cancel status returned from plugin ({0}, guid:{1}) after event ({2})", plugin.FriendlyName, plugin.PluginID, eventRaised)
                            End Try

                        End If
                    Next
                End If
            End If
        End Sub

        Public Property Plugins() As List(Of ITimeSnapperPlugin)
            Get
                ' Returns the live list itself. It stays Nothing until the first plugin has been
                ' loaded.
                Return m_PlugIns
            End Get
            Set(ByVal value As List(Of ITimeSnapperPlugin))
                m_PlugIns = value
            End Set
        End Property

        Public Property DisabledPlugins() As List(Of Guid)
            Get
                Return m_DisabledPlugins
            End Get
            Set(ByVal value As List(Of Guid))
                m_DisabledPlugins = value
            End Set
        End Property

        Public ReadOnly Property PluginsDirectory() As String
            Get
                ' The Plugins folder beside the application executable.
                Return IO.Path.Combine(IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath), "Plugins")
            End Get
        End Property

        Public ReadOnly Property PluginsUserDirectory() As String
            Get
                ' Per-user plugin folder under local application data, read before the
                ' executable's folder.
                Return IO.Path.Combine(Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData), "TimeSnapper\Plugins")
            End Get
        End Property

        Public Sub LoadPlugins()
            ' The user folder loads first and the executable's folder second. LoadPlugin replaces
            ' a plugin that has the same PluginID, so where both folders hold the same plugin, the
            ' executable folder's copy is the one kept.
            LoadPlugins(PluginsUserDirectory)
            LoadPlugins(PluginsDirectory)
            ' The two startup events fire only if at least one plugin was loaded. They fire again
            ' each time this method is called.
            If m_PlugIns IsNot Nothing Then
                NotifyPlugins(TimeSnapperEvent.PluginInitialised, EventArgs.Empty)
                NotifyPlugins(TimeSnapperEvent.PluginsLoaded, New TimeSnapperPluginAPI.PluginsLoadedEventArgs(m_PlugIns))
            End If
        End Sub

        Public Sub LoadPlugins(ByVal pluginPath As String)
            If Not IO.Directory.Exists(pluginPath) Then
                Log.WriteLine("No plugin folder found at " & pluginPath, False)
                Exit Sub
            End If
            ' Matched here, not by the GetFiles pattern, which is case-sensitive on Linux.
            Dim pluginFiles() As String = Array.FindAll(IO.Directory.GetFiles(pluginPath, "*.dll"), Function(f) f.EndsWith("plugin.dll", StringComparison.OrdinalIgnoreCase))
            ' When no file matches, the folder is listed again only to log a hint if it holds
            ' other DLLs. No file is loaded in that case.
            If pluginFiles Is Nothing Or pluginFiles.Length() = 0 Then
                pluginFiles = IO.Directory.GetFiles(pluginPath, "*.dll")
                If pluginFiles.Length <> 0 Then
                    Log.WriteLine("No plugin DLL's were loaded from this path, though DLL's were found. DLL names must end with 'Plugin.dll' or they will not be loaded, (for example: SamplePlugin.dll). Path: {0}", pluginPath)
                End If
            Else
                For Each file As String In pluginFiles
                    LoadPluginFile(file)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Matches by type name, using each interface type's ToString, which is its full name.
        ''' Under Option Compare Text the match is case-insensitive. The DirectCast in
        ''' LoadPluginFile still needs the real interface type.
        ''' </summary>
        Private Function ArrayContains(ByVal objects() As Object, ByVal target As String) As Boolean
            For Each o As Object In objects
                If o.ToString() = target Then
                    Return True
                End If
            Next
            Return False
        End Function


        ''' <summary>
        ''' Returns the friendly names of the plugins that loaded from the file. The list is empty
        ''' when the assembly cannot be loaded or has no matching types. loadUpdatedItems is passed
        ''' through so new menu items are also recorded in m_UpdatedPluginMenuHandlers.
        ''' </summary>
        Public Function LoadPluginFile(ByVal file As String, Optional loadUpdatedItems As Boolean = False) As List(Of String)
            Dim LoadOK As Boolean = True
            Dim newFriendlyNames As New List(Of String)
            Dim pluginAssembly As System.Reflection.Assembly = Nothing
            Dim plugInToUse As TimeSnapperPluginAPI.ITimeSnapperPlugin
            Try
                pluginAssembly = System.Reflection.Assembly.LoadFrom(file)
            Catch ex As Exception
                Log.WriteException(ex, "Exception while loading assembly from '{0}'", file)
                LoadOK = False
            End Try
            If LoadOK Then
                Try
                    Dim pluginType As Type
                    For Each pluginType In pluginAssembly.GetExportedTypes
                        ' Errors are caught per type, so a type that fails, for example one that
                        ' cannot be created by name or whose SubscribesTo throws, is logged while
                        ' the other types in the same file still load.
                        Try
                            If ArrayContains(pluginType.GetInterfaces, "TimeSnapperPluginAPI.ITimeSnapperPlugin") Then
                                plugInToUse = DirectCast(pluginAssembly.CreateInstance(pluginType.FullName), ITimeSnapperPlugin)
                                LoadPlugin(plugInToUse, loadUpdatedItems)
                                newFriendlyNames.Add(plugInToUse.FriendlyName())
                            End If
                        Catch ex As Exception
                            Log.WriteException(ex, "Exception while loading type: '{0}' from file: **'{1}'**, as an ITimeSnapperPlugin", pluginType.FullName, file)
                        End Try
                    Next
                Catch ex As Exception
                    ' Catches failures in GetExportedTypes itself, which would otherwise end the
                    ' load of every type in the file.
                    Log.WriteException(ex, "Exception while attempting to load an assembly that may contain plugins: '{0}'", file)
                End Try
            End If

            Return newFriendlyNames
        End Function
        'if a plugHin already exists in the array replace it. 
        ' if not add it to the end. 
        Private Sub LoadPlugin(ByVal plugin As TimeSnapperPluginAPI.ITimeSnapperPlugin, ByVal loadUpdatedItems As Boolean)
            ' The first plugin creates the list, so there is nothing to replace. Otherwise the
            ' first plugin with the same PluginID is unloaded and the new instance is added at the
            ' end rather than in the old position.
            If m_PlugIns Is Nothing Then
                m_PlugIns = New List(Of TimeSnapperPluginAPI.ITimeSnapperPlugin)
            Else
                Dim plugInExists As Boolean = False
                Dim plugInToReplace As TimeSnapperPluginAPI.ITimeSnapperPlugin = Nothing
                For Each p As TimeSnapperPluginAPI.ITimeSnapperPlugin In m_PlugIns
                    If p.PluginID = plugin.PluginID Then
                        plugInExists = True
                        plugInToReplace = p
                        Exit For
                    End If
                Next
                If plugInExists Then
                    UnloadPlugin(plugInToReplace)
                End If
            End If

            ' The plugin is added once for each entry in SubscribesTo. An event listed twice puts
            ' it twice in that event's list, and it then receives the event twice.
            Dim subscribedEvents As TimeSnapperEvent() = plugin.SubscribesTo
            If subscribedEvents IsNot Nothing Then
                For Each eventID As TimeSnapperEvent In subscribedEvents
                    If m_PluginEventHandlers Is Nothing Then
                        m_PluginEventHandlers = New Dictionary(Of TimeSnapperEvent, List(Of ITimeSnapperPlugin))
                    End If
                    If Not (m_PluginEventHandlers.ContainsKey(eventID)) Then
                        m_PluginEventHandlers.Add(eventID, New List(Of ITimeSnapperPlugin))
                    End If
                    m_PluginEventHandlers(eventID).Add(plugin)
                Next
            End If

            Dim pluginMenuItems As TimeSnapperPluginAPI.TimeSnapperMenuItem() = plugin.MenuItems
            ' The field is passed ByRef so a dictionary created inside the helper is stored back
            ' into the field.
            LoadPluginMenuHandlers(m_PluginMenuHandlers, pluginMenuItems, plugin)
            If loadUpdatedItems Then
                LoadPluginMenuHandlers(m_UpdatedPluginMenuHandlers, pluginMenuItems, plugin)
            End If


            ' Added only after its handlers are registered.
            m_PlugIns.Add(plugin)
        End Sub

        ''' <summary>
        ''' ByRef is required: the dictionary is created here on first use, and without ByRef the
        ''' new instance would be lost. Items are grouped by the menu named in BelongsTo and then
        ''' keyed by the plugin instance.
        ''' </summary>
        Private Sub LoadPluginMenuHandlers(ByRef pluginMenuHandlers As Dictionary(Of TimeSnapperPluginAPI.TimeSnapperMenu, Dictionary(Of TimeSnapperPluginAPI.ITimeSnapperPlugin, List(Of TimeSnapperPluginAPI.TimeSnapperMenuItem))), ByVal plugInMenuItems As TimeSnapperPluginAPI.TimeSnapperMenuItem(), ByVal plugin As TimeSnapperPluginAPI.ITimeSnapperPlugin)
            If Not (plugInMenuItems Is Nothing) Then
                For Each item As TimeSnapperPluginAPI.TimeSnapperMenuItem In plugInMenuItems
                    If pluginMenuHandlers Is Nothing Then
                        pluginMenuHandlers = New Dictionary(Of TimeSnapperPluginAPI.TimeSnapperMenu, Dictionary(Of TimeSnapperPluginAPI.ITimeSnapperPlugin, List(Of TimeSnapperPluginAPI.TimeSnapperMenuItem)))
                    End If
                    If Not (pluginMenuHandlers.ContainsKey(item.BelongsTo)) Then
                        pluginMenuHandlers.Add(item.BelongsTo, New Dictionary(Of TimeSnapperPluginAPI.ITimeSnapperPlugin, List(Of TimeSnapperPluginAPI.TimeSnapperMenuItem)))
                    End If

                    If Not pluginMenuHandlers(item.BelongsTo).ContainsKey(plugin) Then
                        pluginMenuHandlers(item.BelongsTo).Add(plugin, New List(Of TimeSnapperPluginAPI.TimeSnapperMenuItem))
                    End If

                    pluginMenuHandlers(item.BelongsTo)(plugin).Add(item)
                Next
            End If

        End Sub

        Private Sub UnloadPlugin(ByVal plugin As TimeSnapperPluginAPI.ITimeSnapperPlugin)
            ' Removes the exact instance from the list, then clears the event and main menu tables
            ' by PluginID. m_UpdatedPluginMenuHandlers is not purged here.
            m_PlugIns.Remove(plugin)
            Remove(m_PluginEventHandlers, plugin)
            Remove(m_PluginMenuHandlers, plugin)
        End Sub

        Private Sub Remove(ByVal pluginEventHandlers As Dictionary(Of TimeSnapperPluginAPI.TimeSnapperEvent, List(Of TimeSnapperPluginAPI.ITimeSnapperPlugin)), ByVal plugin As TimeSnapperPluginAPI.ITimeSnapperPlugin)
            Dim foundPlugin As TimeSnapperPluginAPI.ITimeSnapperPlugin = Nothing
            If pluginEventHandlers IsNot Nothing Then
                For Each key As TimeSnapperPluginAPI.TimeSnapperEvent In pluginEventHandlers.Keys
                    Dim found As Boolean = False

                    ' Only the first entry with a matching PluginID is removed from each event
                    ' list. The removal happens after the inner loop has ended, so the list is not
                    ' changed while it is being enumerated.
                    For Each p As TimeSnapperPluginAPI.ITimeSnapperPlugin In pluginEventHandlers(key)
                        foundPlugin = p
                        If p.PluginID = plugin.PluginID Then
                            found = True
                            Exit For
                        End If
                    Next
                    If found Then
                        pluginEventHandlers(key).Remove(foundPlugin)
                    End If
                Next
            End If
        End Sub

        Private Sub Remove(ByVal pluginMenuHandlers As Dictionary(Of TimeSnapperPluginAPI.TimeSnapperMenu, Dictionary(Of TimeSnapperPluginAPI.ITimeSnapperPlugin, List(Of TimeSnapperPluginAPI.TimeSnapperMenuItem))), ByVal plugin As TimeSnapperPluginAPI.ITimeSnapperPlugin)
            Dim foundPlugin As TimeSnapperPluginAPI.ITimeSnapperPlugin = Nothing
            If pluginMenuHandlers IsNot Nothing Then
                For Each key As TimeSnapperPluginAPI.TimeSnapperMenu In pluginMenuHandlers.Keys
                    Dim found As Boolean = False
                    ' Only the inner per-menu dictionary is changed, never the outer one being
                    ' enumerated. A menu left with no plugins keeps an empty entry, so
                    ' GetMenuHandlers then returns an empty list instead of Nothing.
                    For Each p As TimeSnapperPluginAPI.ITimeSnapperPlugin In pluginMenuHandlers(key).Keys
                        foundPlugin = p
                        If p.PluginID = plugin.PluginID Then
                            found = True
                            Exit For
                        End If
                    Next
                    If found Then
                        pluginMenuHandlers(key).Remove(foundPlugin)
                    End If
                Next
            End If
        End Sub

        Private m_pluginServices As PluginServices
        Private m_PlugIns As List(Of ITimeSnapperPlugin)

        Function PluginServices() As TimeSnapperPluginAPI.IServices
            ' Created on first use and then shared by every HandleEvent call.
            If m_pluginServices Is Nothing Then
                m_pluginServices = New PluginServices
            End If
            Return m_pluginServices
        End Function

#End Region
#Region " Reports Dialog "
        Public Property ReportDateRangeTypeIndex() As Integer
            Get
                ' Math.Abs turns a stored negative into a positive, so "-2" reads as 2. The
                ' default index is 3.
                Return Math.Abs(CInt(Common.DB.GetOption("ReportDateRangeTypeIndex", "3")))
            End Get
            Set(ByVal Value As Integer)
                Common.DB.SetOption("ReportDateRangeTypeIndex", Value.ToString)
            End Set
        End Property

#End Region

#Region "Setup"
        Public ReadOnly Property SetupDirectory As String
            Get
                ' Fixed folder under the user's local application data; SetupFilename builds on
                ' it.
                Return IO.Path.Combine(Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData), "TimeSnapper\Setup")
            End Get
        End Property
        Public ReadOnly Property SetupFilename As String
            Get
                Return IO.Path.Combine(SetupDirectory, "TimeSnapperSetup.exe")
            End Get
        End Property
#End Region

    End Class

End Namespace
