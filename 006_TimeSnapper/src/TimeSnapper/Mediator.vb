Option Compare Text
Option Explicit On
Option Strict On
Imports TimeSnapper.Controls
Imports TimeSnapperPluginAPI

Namespace TimeSnapper
    ''' <summary>
    ''' Holds at most one instance each of the flag, activity grid, options, browser and shortcut
    ''' windows. Each is created on demand and reused while open.
    ''' </summary>
    Friend Class Mediator
        Implements IDisposable

        Public Enum eOptionsTabPage
            tabImageQuality = 0
            tabArchive = 1
            tabAdvancedOptions = 3
            tabProxy = 5
        End Enum

        Private m_mainForm As frmMain

        Private m_frmShortcut As frmShortcut

        'only single instance of these forms, as they can stay open...
        Private m_frmActivityGrid As frmActivityGrid
        Private m_frmFlagInfo As frmFlagInfo
        Private m_frmOptions As frmOptions
        Private m_frmBrowser As frmBrowser2

        Public Sub Dispose() Implements IDisposable.Dispose
            If m_frmFlagInfo IsNot Nothing Then m_frmFlagInfo.Dispose()
            If m_frmShortcut IsNot Nothing Then m_frmShortcut.Dispose()
        End Sub

        Public Sub New(ByVal mainForm As frmMain)
            m_mainForm = mainForm
        End Sub

        ''' <summary>
        ''' Forms pass themselves here to drop the stored reference. Matching is by reference,
        ''' unknown forms are ignored, and the shortcut form is never cleared here.
        ''' </summary>
        Public Sub RemoveForm(ByVal frm As System.Windows.Forms.Form)
            If frm Is m_frmActivityGrid Then
                m_frmActivityGrid = Nothing
            ElseIf frm Is m_frmFlagInfo Then
                m_frmFlagInfo = Nothing
            ElseIf frm Is m_frmOptions Then
                m_frmOptions = Nothing
            ElseIf frm Is m_frmBrowser Then
                m_frmBrowser = Nothing
            End If
        End Sub

        Public Function IsMonitoring() As Boolean
            Return m_mainForm.IsMonitoring
        End Function

        Public Sub ToggleMonitoring()
            If m_mainForm.IsMonitoring Then
                m_mainForm.StopMonitoring()
            Else
                m_mainForm.StartMonitoring(False)
            End If
        End Sub

        Public Sub StartMonitoring()
            If Not m_mainForm.IsMonitoring Then
                m_mainForm.StartMonitoring(False)
            End If
        End Sub

        Public Sub StopMonitoring()
            If m_mainForm.IsMonitoring Then
                m_mainForm.StopMonitoring()
            End If
        End Sub

        ''' <summary>
        ''' Add a flag to the current screenshot
        ''' </summary>
        ''' <param name="ShowPreviousFlag">Defaults to true, if true, then load previously applied flag into dialog if it exists</param>
        Public Sub ShowNewFlagForm(ByVal flag As TimeSnapperPluginAPI.Flag, Optional ByVal ShowPreviousFlag As Boolean = True, Optional ByVal isAutoPopping As Boolean = False)
            ' An existing flag form keeps its content. flag and ShowPreviousFlag are only used
            ' when a new form is created.
            Dim frmFlag As frmFlagInfo = m_frmFlagInfo

            If (frmFlag Is Nothing) OrElse (frmFlag.IsDisposed) Then
                frmFlag = New frmFlagInfo(flag, ShowPreviousFlag)
                frmFlag.StartPosition = FormStartPosition.Manual

                'show it, starting minimised - will be restored when we do the RestoreWindowLayout
                If (isAutoPopping AndAlso mySettings.AutoPopupDialogPopupStyle = 1) Then
                    ' With popup style 1, an automatic popup opens minimised and is flashed, never
                    ' activated.
                    frmFlag.WindowState = FormWindowState.Minimized
                    mySettings.RestoreWindowLayout(frmFlag)
                    frmFlag.Show()
                    Win32.User32.FlashWindow(frmFlag)
                Else
                    mySettings.RestoreWindowLayout(frmFlag)
                    frmFlag.Show()
                    frmFlag.Activate()
                End If
                m_frmFlagInfo = frmFlag
            Else ' form already exists
                ' The same rule applies to an open form: it is only flashed, and it stays
                ' minimised if it was.
                If (isAutoPopping) AndAlso (mySettings.AutoPopupDialogPopupStyle = 1) Then
                    Win32.User32.FlashWindow(frmFlag)
                Else ' activate existing instance including unminimizing it
                    If (frmFlag.WindowState = FormWindowState.Minimized) Then _
                       frmFlag.WindowState = FormWindowState.Normal
                    frmFlag.Activate()
                End If
            End If

            ' should use current time as base from which to delay
            mySettings.AutoPopupLatestPopupTime = Now
        End Sub

        ''' <summary>
        ''' Show the Activity Grid form
        ''' </summary>
        ''' <param name="day">Day to view grid for</param>
        ''' <param name="forceSpecifiedDay">If true then load grid for specified day else use previously selected day</param>
        Public Sub ShowActivityGrid(ByVal day As Date, Optional ByVal forceSpecifiedDay As Boolean = True, Optional ByVal searchImmediately As Boolean = False)
            ' The password is asked on every call, even when the grid is already open.
            If (mySettings().ProtectScreenshots) AndAlso _
                    (GetPassword() Is Nothing) Then _
                        Exit Sub

            ' need to create a new instance?
            If m_frmActivityGrid Is Nothing OrElse m_frmActivityGrid.IsDisposed Then
                ' A new grid always opens on day. forceSpecifiedDay only matters when a grid is
                ' already open.
                m_frmActivityGrid = New frmActivityGrid(day, searchImmediately)
                m_frmActivityGrid.StartPosition = FormStartPosition.CenterScreen
                m_frmActivityGrid.Show()
                m_frmActivityGrid.Activate()
            Else
                ' set the day?
                If forceSpecifiedDay Then m_frmActivityGrid.SetDate(day)

                ' then show form (may already be open as a background form)
                m_frmActivityGrid.Visible = True
                m_frmActivityGrid.Activate()
            End If
        End Sub

        Public Sub ShowShortcutForm()
            If (m_frmShortcut Is Nothing) OrElse (m_frmShortcut.IsDisposed) Then
                m_frmShortcut = New frmShortcut
                m_frmShortcut.StartPosition = FormStartPosition.CenterScreen
                m_frmShortcut.Show()
                m_frmShortcut.Activate()
            Else
                ' Runs before the form is made visible and activated, so it sees the foreground as
                ' it was before this call.
                m_frmShortcut.SaveForegroundWindow()
                m_frmShortcut.Visible = True
                m_frmShortcut.Activate()
            End If
        End Sub

        Public Sub ShowTrialDialog(ByVal duration As Integer)
            Dim frmTrial As New frmTrialDialog(duration)
            frmTrial.Icon = My.Resources.TimeSnapperIcon
            frmTrial.ShowDialog()
            frmTrial.Dispose()
        End Sub

        Public Sub ShowMainForm()
            m_mainForm.ShowMainForm()
        End Sub

        Public Sub ShowOptionsForm(Optional ByVal ShowInTaskbar As Boolean = False)
            ShowOptionsForm(eOptionsTabPage.tabImageQuality, ShowInTaskbar)
        End Sub

        ''' <summary>
        ''' The enum value is used as a tab index, so each eOptionsTabPage value must be the index
        ''' of its page in tabOptions (after frmOptions removes Integration). startingTab and
        ''' ShowInTaskbar only apply when the form is created.
        ''' </summary>
        Public Sub ShowOptionsForm(ByVal startingTab As eOptionsTabPage, Optional ByVal ShowInTaskbar As Boolean = False)
            Dim frmOptions As frmOptions = m_frmOptions
            If frmOptions Is Nothing Then
                frmOptions = New frmOptions
                ' This is stored before the modal ShowDialog. A call made while the dialog is open
                ' therefore takes the Else branch and activates it instead of opening a second
                ' one.
                m_frmOptions = frmOptions
                frmOptions.Owner = m_mainForm
                frmOptions.Icon = My.Resources.TimeSnapperIcon
                frmOptions.StartPosition = FormStartPosition.CenterScreen
                frmOptions.ShowInTaskbar = ShowInTaskbar

                'set tab page
                frmOptions.tabOptions.SelectedTab = frmOptions.tabOptions.TabPages(CInt(startingTab))

                ' Must be shown modally to stop MainForm double clicking on System Tray Icon and threading looped errors
                ' May want to make this a shared (thread-safe singleton form,.. a loader type form)
                frmOptions.ShowDialog()
                frmOptions.Dispose()
                frmOptions = Nothing
                ' Cleared after the dialog closes, because reuse above does not check IsDisposed.
                m_frmOptions = Nothing
                GC.Collect()
            Else
                frmOptions.Activate()
            End If
        End Sub

        Public Sub ShowBrowseDayForm()
            ShowBrowseDayForm(Nothing)
        End Sub

        Public Sub ShowBrowseDayForm(ByVal ShowSnapShot As Date)
            Dim frmBrowse As frmBrowser2 = m_frmBrowser
            If (frmBrowse Is Nothing) OrElse (frmBrowse.IsDisposed) Then
                ' The password is only asked when a new browser is created. Reusing an open one
                ' needs none.
                If Not mySettings().ProtectScreenshots OrElse Not GetPassword() Is Nothing Then
                    frmBrowse = New frmBrowser2(ShowSnapShot)
                    m_frmBrowser = frmBrowse
                    frmBrowse.StartPosition = FormStartPosition.CenterScreen
                    frmBrowse.Show()

                End If
            Else
                ' ShowBrowseDayForm() passes Nothing, which is Date.MinValue, so the current
                ' selection is left alone.
                If ShowSnapShot <> Nothing Then
                    frmBrowse.SelectedSnapShot = ShowSnapShot
                End If

                ' A minimised browser is restored maximised, not normal.
                If (frmBrowse.WindowState = FormWindowState.Minimized) Then _
                    frmBrowse.WindowState = FormWindowState.Maximized

                frmBrowse.Activate()
            End If
        End Sub

        Private Function GetPassword() As String
            Dim password As String
            password = Common.InputPasswordBox()
            ' In Visual Basic, Nothing equals an empty string. An empty or Nothing entry therefore
            ' returns Nothing without a message.
            If password <> String.Empty Then
                ' Compared ordinally: Option Compare Text would ignore case here.
                If String.Equals(password, mySettings.ProtectionPassword) Then
                    GetPassword = password
                Else
                    MessageBox.Show("Invalid password", "Password required", MessageBoxButtons.OK)
                    GetPassword = Nothing
                End If
            Else
                GetPassword = Nothing
            End If
        End Function

        Public Sub ShowReportsForm()
            ' Each call creates a new, untracked report window, so several can be open. The
            ' password is asked every time.
            If (Not mySettings().ProtectScreenshots OrElse Not GetPassword() Is Nothing) Then
                Dim frm As New frmStats
                frm.Show()
            End If
        End Sub

        Public Sub ShowActivateLicenseForm()
            Dim frm As New frmActivateLicense
            frm.Icon = My.Resources.TimeSnapperIcon
            frm.Owner = m_mainForm
            frm.StartPosition = FormStartPosition.CenterScreen
            frm.ShowDialog()
            frm.Dispose()
        End Sub

        ''' <summary>
        ''' Take a manual shot
        ''' </summary>
        Public Sub TakeManualSnapshot()
            Log.WriteLine("Manual/plugin snapshot")
            m_mainForm.TakeSnapshot(True)
        End Sub

        ''' <summary>
        ''' Show the Lookup Configuration Dialog
        ''' </summary>
        Public Function ShowTaskLookupConfigurationForm() As System.Windows.Forms.DialogResult
            ' The stored connection string is trimmed before it reaches the dialog.
            Return ShowTaskLookupConfigurationForm(mySettings.LookupConnectionString.Trim)
        End Function

        Public Function ShowTaskLookupConfigurationForm(ByVal connectionString As String) As System.Windows.Forms.DialogResult
            Using frm As New frmLookupsConfig(connectionString)
                Return frm.ShowDialog
            End Using
        End Function

        Public Sub ShowAutoPopupConfigurationForm()
            Using frm As New frmAutoPopupConfiguration
                frm.ShowDialog()
            End Using
        End Sub

        ''' <summary>
        ''' Show configuration dialog for the specified TextFieldInfo object
        ''' </summary>
        ''' <param name="textfieldInfo">TextFieldInfo ti configure</param>
        ''' <param name="dateformat">Date Format to use - default from mySettings.</param>
        ''' <param name="captions">Captions to show in grid columns</param>
        ''' <returns>Nothing if dialog cancelled.</returns>
        ''' <remarks>Shows a TextFieldInfo configuration dialog</remarks>
        Public Function ShowLookupConfigurationForm(ByVal textfieldInfo As TextFieldInfo, ByVal connectionstring As String, ByVal dateformat As String, ByVal captions As String()) As TextFieldInfo
            Using frm As New frmLookupConfiguration(textfieldInfo, connectionstring, dateformat, captions)
                ' Any result other than OK, including closing the window, returns Nothing.
                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then Return frm.TextFieldInfo
                Return Nothing
            End Using
        End Function
    End Class
End Namespace
