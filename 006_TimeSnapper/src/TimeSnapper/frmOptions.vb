' Presents the application's options in a tabbed dialog: it copies values from the shared
' MySettings object into the controls, lets the user edit them, and writes them back when OK is
' pressed. Changes to the image-quality controls regenerate a preview snapshot through
' UpdatePreview, which replaces the previous temporary file each time. Archive statistics are
' calculated on a worker thread and passed back to the label through UpdateLabel. Tree-view
' options and plugin enable flags are written to MySettings as soon as they change, while the
' remaining tabs are written only by SaveSettings. Closing the form deletes the preview file and
' removes the form from the mediator.
Option Compare Text

Imports System.IO
Imports System.Reflection
Imports TimeSnapperPluginAPI

Namespace TimeSnapper
Partial Friend Class frmOptions

    ''' <summary>
    ''' Path of the most recent preview snapshot, or Nothing if the last attempt failed.
    ''' DeletePreviewFile reads it to remove the old file before a new preview is taken and again
    ''' when the form closes.
    ''' </summary>
    Private m_filename As String
    ''' <summary>
    ''' Capture-screen radio buttons. Each button's Tag holds its integer capture-screen value, and
    ''' GetCaptureScreenOption and SetCaptureScreenOption translate between that value and the
    ''' checked button.
    ''' </summary>
    Private m_rbsCaptureScreens() As RadioButton
    ''' <summary>
    ''' UpdateLabel sets this to True each time it writes lblStats. A tab switch recalculates the
    ''' statistics only while it is False.
    ''' </summary>
    Private m_archiveStatsUpdated As Boolean = False
    ''' <summary>
    ''' True after a successful preview. Switching to the image-quality tab builds a new preview
    ''' only while this is False, so a failed preview is retried on the next visit.
    ''' </summary>
    Private m_imagePreviewLoaded As Boolean = False
    ''' <summary>
    ''' When protection is on, this placeholder goes into both password boxes instead of the stored
    ''' password. SaveSettings skips writing the password while the box still holds it.
    ''' </summary>
    Private m_dummyPassword As String = "DUMMYPASS"
    ''' <summary>
    ''' Set once the integration settings have been loaded into their boxes. SaveTimesheetSettings
    ''' writes those boxes back only when it is set, so boxes that were never filled cannot
    ''' overwrite the stored connection strings.
    ''' </summary>
    Private m_timesheetSettingsTabLoaded As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The integration tab is removed from the tab control as soon as the designer has built
        ' it.
        tabOptions.TabPages.Remove(tabIntegration)
        Me.ContextMenu = MySettings.GetGotoContextMenu(Settings.enumGotoMenuItems.Options)

        'Add any initialization after the InitializeComponent() call
        m_rbsCaptureScreens = New RadioButton() {rbActiveApp, rbAllScreens, rbScreen1, rbScreen2, rbScreen3}

        ' The file-type list must be filled before LoadFromSettings assigns cboFileType.Text.
        cboFileType.Items.AddRange(GetAllowedImageFileExtensions())

        ' Settings are loaded before the preview handlers below are attached. Otherwise each
        ' control assignment during loading would trigger a snapshot.
        LoadFromSettings()

        AddHandler txtResolution.SelectedItemChanged, AddressOf OnImagePropertiesChanged
        AddHandler txtQuality.SelectedItemChanged, AddressOf OnImagePropertiesChanged
        AddHandler cboFileType.SelectedIndexChanged, AddressOf OnImagePropertiesChanged
        ' Switching between radio buttons raises CheckedChanged twice, once for the button losing
        ' its check and once for the button gaining it. OnImagePropertiesChanged acts only on the
        ' checked one.
        For Each rb As RadioButton In m_rbsCaptureScreens
            AddHandler rb.CheckedChanged, AddressOf OnImagePropertiesChanged
        Next

        ' Places the shortcut box so it overlaps the last 8 pixels of its label.
        txtGlobalShortcutKey.Left = lblGlobalShortcut.Left + lblGlobalShortcut.Width - 8

    End Sub

    ''' <summary>
    ''' Deletes the old preview first, which also disposes its bitmap, and then takes a new snapshot
    ''' with the current control values. On success it shows the file size and the image. On failure
    ''' it clears the picture and leaves m_imagePreviewLoaded False.
    ''' </summary>
    Private Sub UpdatePreview()
        Me.Cursor = Cursors.WaitCursor

        '- Create a test image, using the selected settings
        DeletePreviewFile()

        m_filename = CreateTestImage()

        If Not m_filename Is Nothing Then
            '- load image into picture box
            lblEstimatedSize.Text = " Preview (" & GetFileSizeInKB(m_filename) & " KB) "
            ' A Bitmap loaded from a file keeps that file locked until the bitmap is disposed.
            ' DeletePreviewFile disposes it before deleting the file.
            pbPreview.Image = New Bitmap(m_filename)
            m_imagePreviewLoaded = True
        Else
            lblEstimatedSize.Text = "Generating preview failed. Perhaps out of memory"
            pbPreview.Image = Nothing
            m_imagePreviewLoaded = False
        End If

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Clicking the preview picture opens the same image at full size in a modal window.
    ''' </summary>
    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbPreview.Click
        OpenPreviewWindow(pbPreview.Image)
    End Sub

    ''' <summary>
    ''' Builds a temporary modal window with the image at its natural size inside a bordered,
    ''' fill-docked panel. A single button serves as both AcceptButton and CancelButton, so Enter or
    ''' Escape closes the window. The image is detached from the local picture box before the window
    ''' is disposed, and it stays in use by pbPreview.
    ''' </summary>
    Private Sub OpenPreviewWindow(ByVal img As Image)
        Dim f As New Form
        Dim pb As New Controls.UnbufferedPictureBox
        Dim p As New Panel
        Dim btnPreviewOk As New Button

        f.Icon = MyResources.TimeSnapperIcon
        f.Text = "Preview quality"
        f.StartPosition = FormStartPosition.CenterParent
        f.Size = New System.Drawing.Size(640, 480)
        f.AcceptButton = btnPreviewOk  '- when press enter, close the modal
        f.CancelButton = btnPreviewOk  '- when press Escape, close the modal
        f.DockPadding.All = 8
        p.Dock = DockStyle.Fill
        p.BorderStyle = BorderStyle.Fixed3D
        pb.Dock = DockStyle.Fill
        pb.SizeMode = PictureBoxSizeMode.AutoSize
        btnPreviewOk.Location = New System.Drawing.Point(30, 30)
        p.Controls.Add(pb)
        f.Controls.Add(p)
        f.Controls.Add(btnPreviewOk)
        pb.Image = img
        f.ShowDialog()
        pb.Image = Nothing
        f.Dispose()

    End Sub

    ''' <summary>
    ''' Clamps the typed values before snapshotting. Val reads the leading number and stops at "%".
    ''' Example: "50%" gives 50/100 = 0.5, "250%" gives 2.5 and is clamped to 1, "0%" gives 0 and is
    ''' raised to 0.01. A quality of "150" is clamped to 100. UpdatePreview treats a Nothing result
    ''' as failure.
    ''' </summary>
    Private Function CreateTestImage() As String
        Dim testSnapper As New Snapper
        Dim info As New SnapshotInfo

        testSnapper.Resolution = Math.Max(Math.Min(Val(txtResolution.Text) / 100, 1), 0.01)
        testSnapper.Quality = CInt(Math.Max(Math.Min(Val(txtQuality.Text), 100), 0))
        testSnapper.ImageFormat = Common.TextToImageFormat(cboFileType.Text)
        testSnapper.CaptureScreen = GetCaptureScreenOption()
        testSnapper.IsForPreviewOnly = True

        ' Every preview uses the same name in the temp folder, so each new preview overwrites the
        ' spot the previous one used.
        Return testSnapper.TakeSnapshot(Path.GetTempPath & "\TimeSnapperTestFile", False, info)

    End Function

    ''' <summary>
    ''' Returns the Tag of the first checked button. If no button is checked, it returns 0, the
    ''' Integer default.
    ''' </summary>
    Private Function GetCaptureScreenOption() As Integer
        Dim captureScreen As Integer

        For Each rb As RadioButton In m_rbsCaptureScreens
            If rb.Checked Then
                captureScreen = CInt(rb.Tag)
                Exit For
            End If
        Next

        Return captureScreen
    End Function

    ''' <summary>
    ''' Checks the first button whose Tag equals the value. If no Tag matches, the current selection
    ''' is left unchanged.
    ''' </summary>
    Private Sub SetCaptureScreenOption(ByVal captureScreen As Integer)
        For Each rb As RadioButton In m_rbsCaptureScreens
            If CInt(rb.Tag) = captureScreen Then
                rb.Checked = True
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Math.Round rounds halves to the even number. Example: 1536 bytes gives 1.5 and becomes 2 KB,
    ''' while 2560 bytes gives 2.5 and also becomes 2 KB. An empty name or a missing file gives 0.
    ''' </summary>
    Private Function GetFileSizeInKB(ByVal filename As String) As Integer
        If filename <> "" AndAlso File.Exists(filename) Then
            Dim f As New FileInfo(filename)
            Return CInt(Math.Round(f.Length / 1024))
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Detaches the preview handlers, deletes the temporary preview file and removes the form from
    ''' the mediator.
    ''' </summary>
    Private Sub frmOptions_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        RemoveHandler txtResolution.SelectedItemChanged, AddressOf OnImagePropertiesChanged
        RemoveHandler cboFileType.SelectedIndexChanged, AddressOf OnImagePropertiesChanged
        For Each rb As RadioButton In m_rbsCaptureScreens
            RemoveHandler rb.CheckedChanged, AddressOf OnImagePropertiesChanged
        Next
        DeletePreviewFile()

        Common.MyMediator.RemoveForm(Me)
    End Sub

    ''' <summary>
    ''' Does nothing when no preview path is recorded or the file is already gone. The bitmap must
    ''' be disposed before the delete, because it holds the file open and File.Delete would fail.
    ''' </summary>
    Private Sub DeletePreviewFile()
        '- if file exists, delete it
        If Not m_filename Is Nothing AndAlso File.Exists(m_filename) Then
            If Not pbPreview.Image Is Nothing Then
                '- force release of file 
                pbPreview.Image.Dispose()
                pbPreview.Image = Nothing
            End If
            File.Delete(m_filename)
        End If
    End Sub

    ''' <summary>
    ''' The dialog closes with OK only if SaveSettings gets through every check and sets
    ''' DialogResult.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        SaveSettings()
    End Sub

    ''' <summary>
    ''' The values below reach MySettings before the proxy port and password checks. When a check
    ''' exits early, the form stays open and the values assigned before it stay assigned.
    ''' </summary>
    Private Sub SaveSettings()
        MySettings.ImageFormat = cboFileType.Text
        ' Stores resolution as a fraction, so "75%" becomes 0.75. Unlike CreateTestImage, this
        ' applies no clamping, so "250%" is stored as 2.5.
        MySettings.Resolution = Val(txtResolution.Text) / 100
        MySettings.Quality = CInt(Val(txtQuality.Text))
        MySettings.CaptureScreen = GetCaptureScreenOption()
        ' Automatic removal is switched on when either cleanup criterion is checked.
        MySettings.ArchiveAutoImageRemoval = chkImageMaximumAge.Checked OrElse chkMaxAllowedSpace.Checked
        MySettings.ArchiveMaximumAllowedSpaceChecked = chkMaxAllowedSpace.Checked
        MySettings.ArchiveImageMaximumAgeChecked = chkImageMaximumAge.Checked
        MySettings.ArchiveImageMaximumAge = Convert.ToInt32(txtArchiveImageAge.Value)
        MySettings.ArchiveMaximumAllowedSpace = Convert.ToInt32(txtArchiveSizeLimits.Value)
        MySettings.Path = txtImagePath.Text
        MySettings.ArchivePath = txtArchivePath.Text

        MySettings.ProxyAutoDetect = rbDetectProxyAuto.Checked
        MySettings.ProxyHost = txtProxyHost.Text
        MySettings.ProxyUserName = txtProxyUsername.Text
        MySettings.ProxyPassword = txtProxyPassword.Text
        Dim proxyPort As Integer
        ' On an invalid port, the dialog switches to the proxy tab and selects the port text so
        ' the user can correct it. Values assigned above remain in MySettings.
        If Integer.TryParse(txtProxyPort.Text, proxyPort) = False Then
            tabOptions.SelectedTab = tabProxy
            txtProxyPort.Focus()
            txtProxyPort.SelectAll()
            MessageBox.Show("The proxy port must be a valid integer")
            Exit Sub
        End If
        MySettings.ProxyPort = proxyPort
        MySettings.ProxyAuthRequired = chkProxyAuthentication.Checked

        ' A blank box clears the shortcut. Otherwise Asc takes the first character of the
        ' upper-cased text, so "k" becomes "K", which is 75, the value of Keys.K.
        If txtGlobalShortcutKey.Text.Trim = "" Then
            MySettings.ShortcutFormGlobalShortcut = Keys.None
        Else
            MySettings.ShortcutFormGlobalShortcut = Asc(txtGlobalShortcutKey.Text.ToUpper)
        End If

        MySettings.ProtectScreenshots = chkProtectScreenshots.Checked

        ' The mismatch check runs first. Two equal but empty boxes pass it and are then caught by
        ' the emptiness check below.
        If chkProtectScreenshots.Checked AndAlso Not String.Equals(txtPassword.Text, txtRetypePassword.Text) Then
            tabOptions.SelectedTab = tabPrivacy
            txtPassword.Focus()
            txtPassword.SelectAll()
            MessageBox.Show("The passwords don't match")
            Exit Sub
        End If

        If chkProtectScreenshots.Checked Then
            If txtPassword.Text = String.Empty OrElse txtRetypePassword.Text = String.Empty Then
                tabOptions.SelectedTab = tabPrivacy
                txtPassword.Focus()
                txtPassword.SelectAll()
                MessageBox.Show("Please enter a password or disable the screenshot protection.")
                Exit Sub
            End If
        End If
        ' Right after loading, both boxes hold the placeholder, so pressing OK without retyping
        ' keeps the stored password. With protection unchecked, the stored password is not
        ' touched.
        If chkProtectScreenshots.Checked AndAlso Not String.Equals(txtPassword.Text, m_dummyPassword) Then
            MySettings.ProtectionPassword = txtPassword.Text
        End If


        SaveTimesheetSettings()

        ' Setting DialogResult on a modal form closes it, and the caller receives OK.
        Me.DialogResult = DialogResult.OK

    End Sub

    Private Sub LoadFromSettings()
        Dim exactMatch As String
        Dim idx As Integer, screenCount As Integer

        cboFileType.Text = MySettings.ImageFormat
        ' Rebuilds the display text from the stored fraction, so 0.5 becomes "50%". If that text
        ' matches a list item, the item is selected; otherwise the text is typed into the box.
        exactMatch = (MySettings.Resolution * 100).ToString() & "%"
        idx = txtResolution.Items.IndexOf(exactMatch)
        If idx <> -1 Then
            txtResolution.SelectedIndex = idx
        Else
            txtResolution.Text = exactMatch
        End If
        exactMatch = MySettings.Quality.ToString() & "%"
        idx = txtQuality.Items.IndexOf(exactMatch)
        If idx <> -1 Then
            txtQuality.SelectedIndex = idx
        Else
            txtQuality.Text = exactMatch
        End If
        ' The screen-specific buttons are enabled according to the monitor count. With one
        ' monitor, rbScreen2 and rbScreen3 are disabled. SetCaptureScreenOption can still check a
        ' disabled button if the settings name it.
        screenCount = System.Windows.Forms.Screen.AllScreens.Length
        rbAllScreens.Enabled = (screenCount > 0)
        rbScreen2.Enabled = (screenCount > 1)
        rbScreen3.Enabled = (screenCount > 2)
        SetCaptureScreenOption(MySettings.CaptureScreen)

        chkMaxAllowedSpace.Checked = MySettings.ArchiveMaximumAllowedSpaceChecked
        txtArchiveSizeLimits.Value = MySettings.ArchiveMaximumAllowedSpace
        chkImageMaximumAge.Checked = MySettings.ArchiveImageMaximumAgeChecked
        txtArchiveImageAge.Value = MySettings.ArchiveImageMaximumAge
        txtImagePath.Text = MySettings.Path
        txtArchivePath.Text = MySettings.ArchivePath


        rbDetectProxyAuto.Checked = MySettings.ProxyAutoDetect
        ' Both radio buttons are set explicitly, so the one not chosen is cleared even when its
        ' previous state is unknown.
        rbUseProxy.Checked = Not MySettings.ProxyAutoDetect
        chkProxyAuthentication.Checked = MySettings.ProxyAuthRequired
        txtProxyHost.Text = MySettings.ProxyHost
        txtProxyUsername.Text = MySettings.ProxyUserName
        txtProxyPassword.Text = MySettings.ProxyPassword
        txtProxyPort.Text = (MySettings.ProxyPort).ToString

        ' Converts the stored key code back to a character, so 75 becomes "K". This reverses the
        ' Asc conversion in SaveSettings.
        txtGlobalShortcutKey.Text = Chr(MySettings.ShortcutFormGlobalShortcut)

        chkProtectScreenshots.Checked = MySettings.ProtectScreenshots
        ' The real password is never loaded into the boxes; the placeholder fills both so they
        ' match.
        If MySettings.ProtectScreenshots Then
            txtPassword.Text = m_dummyPassword
            txtRetypePassword.Text = m_dummyPassword
        End If

        ' These settings are dynamic - every time the form is activated,load settings in case they've changed
        If tabOptions.SelectedTab Is tabIntegration Then
            m_timesheetSettingsTabLoaded = True
            LoadTimeSheetSettings()
            LoadLookupSettings()
        End If

    End Sub

    ''' <summary>
    ''' Compares the exact runtime type. A radio button acts only when it becomes checked, while the
    ''' spin boxes and the combo box act on every change.
    ''' </summary>
    Private Sub OnImagePropertiesChanged(ByVal sender As Object, ByVal e As EventArgs)

        If sender.GetType Is GetType(RadioButton) Then
            If CType(sender, RadioButton).Checked Then
                UpdatePreview()
            End If
        Else
            UpdatePreview()
        End If
    End Sub

    ''' <summary>
    ''' The default button is No. Passes a maximum age of 0 to the database call, which the
    ''' confirmation text presents as deleting every snapshot, and then refreshes the statistics.
    ''' </summary>
    Private Sub btnDeleteSnapshots_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteSnapshots.Click
        If MessageBox.Show("This will delete all snapshots that have been created.  Are you sure you wish to continue?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            Try
                Log.WriteLine("Manual deleting", False)
                Common.DB.DeleteTooOldSnapshots(0)
                Log.WriteLine("Manual deleting complete", False)
                UpdateArchiveStatistics()
            Catch ex As Exception
                Log.WriteException(ex, "An error occurred while trying to delete images", False)
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Uses the values currently on screen, not the saved settings. A non-blank archive path
    ''' selects the Archive calls, which receive that path; a blank path selects the Delete calls.
    ''' The age criterion runs before the space criterion. Any failure is logged and reported, and
    ''' the cursor is always restored.
    ''' </summary>
    Private Sub btnArchiveNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnArchiveNow.Click
        If Not chkImageMaximumAge.Checked AndAlso Not chkMaxAllowedSpace.Checked Then
            MessageBox.Show("No cleanup criteria has been set therefore nothing to clean.")
            Exit Sub
        End If

        Log.WriteLine("Manual archiving", False)
        Me.Cursor = Cursors.WaitCursor
        Try
            If txtArchivePath.Text.Trim() <> String.Empty Then
                If chkImageMaximumAge.Checked Then
                    Common.DB.ArchiveTooOldSnapshots(Convert.ToInt32(txtArchiveImageAge.Value), txtArchivePath.Text)
                End If
                If chkMaxAllowedSpace.Checked Then
                    Common.DB.ArchiveSnapshots(Convert.ToInt32(txtArchiveSizeLimits.Value), txtArchivePath.Text)
                End If
            Else
                If chkImageMaximumAge.Checked Then
                    Common.DB.DeleteTooOldSnapshots(Convert.ToInt32(txtArchiveImageAge.Value))
                End If
                If chkMaxAllowedSpace.Checked Then
                    Common.DB.DeleteSnapshots(Convert.ToInt32(txtArchiveSizeLimits.Value))
                End If
            End If
            UpdateArchiveStatistics()
            Log.WriteLine("Manual archiving completed", False)
        Catch ex As Exception
            Log.WriteException(ex, "Manual archiving failed", False)
            MessageBox.Show("A problem occurred during archiving." & vbCrLf & ex.Message, Me.Text & " - Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' UpdateLabel hides the spinner every time it runs. For that reason, the spinner is shown only
    ''' after the placeholder text has been written. The database work then continues on a separate
    ''' thread so the dialog stays responsive.
    ''' </summary>
    Private Sub UpdateArchiveStatistics()
        m_archiveStatsUpdated = False

        Dim textDefault As String
        textDefault = String.Format("You have: ?? images{0}Using: ?? MB", vbCrLf)
        UpdateLabel(lblStats, textDefault)
        picSpinner.Visible = True
        Dim t As New Threading.Thread(AddressOf ThreadedUpdateArchiveStatistics)
        t.Start()
    End Sub

    ''' <summary>
    ''' Runs off the UI thread. The two database calls supply the totals through their arguments.
    ''' The format places the pinned figures in slots 3 and 4. Example: 5,242,880 bytes divided by
    ''' 1024×1024 gives "5 MB".
    ''' </summary>
    Private Sub ThreadedUpdateArchiveStatistics()
        Dim space As Int64, count As Integer
        Dim pinnedImagesSpace As Int64, pinnedImagesCount As Integer

        Common.DB.CalculateSpace(space, count)
        Common.DB.CalculatePinnedImagesSpace(pinnedImagesSpace, pinnedImagesCount)
        Dim text As String

        text = String.Format("You have: {0} images ({3} pinned){1}" & _
                            "Using: {2} MB ({4} MB pinned)", count, vbCrLf, Math.Round(space / (1024 * 1024)), pinnedImagesCount, Math.Round(pinnedImagesSpace / (1024 * 1024)))

        UpdateLabel(lblStats, text)

    End Sub

    ''' <summary>
    ''' Matches UpdateLabel's signature so a worker thread can re-enter UpdateLabel on the UI thread
    ''' through Invoke.
    ''' </summary>
    Private Delegate Sub updateDelegate(ByVal label As Label, ByVal text As String)

    ''' <summary>
    ''' When called from the worker thread, it marshals itself onto the label's thread through
    ''' Invoke and waits for it to finish. A disposed label is skipped. AutoSize is used only to
    ''' measure the text; the label is then fixed at the measured width and twice the measured
    ''' height. Any exception is logged instead of being rethrown.
    ''' </summary>
    Private Sub UpdateLabel(ByVal label As Label, ByVal text As String)
        Try
            If label.InvokeRequired Then
                label.Invoke(New updateDelegate(AddressOf UpdateLabel), label, text)
            Else
                If Not label.IsDisposed Then
                    label.AutoSize = True
                    label.Text = text
                    label.Refresh()
                    Dim w As Integer = label.Width, h As Integer = label.Height
                    label.AutoSize = False
                    label.Height = h * 2
                    label.Width = w
                    picSpinner.Visible = False
                    m_archiveStatsUpdated = True
                End If
            End If
        Catch ex As Exception
            Log.WriteException(ex, "Problem updating label with text '{0}'", text)
        End Try

    End Sub

    ''' <summary>
    ''' A Static local in an instance method persists for each form instance, so this block runs
    ''' once per dialog. Only the tab that starts selected is filled here; other tabs are filled on
    ''' demand in tabOptions_SelectedIndexChanged.
    ''' </summary>
    Private Sub frmOptions_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Static isFirstActivation As Boolean = True

        If isFirstActivation Then
            ' Repaints the form first so it appears before the slower loading work.
            Me.Refresh()
            LoadOptionsTreeView()
            LoadPluginsCombo()

            If tabOptions.SelectedTab Is tabImageQuality Then
                Threading.Thread.Sleep(350)
                UpdatePreview()
            ElseIf tabOptions.SelectedTab Is tabAutoCleanup Then
                UpdateArchiveStatistics()
            End If

            isFirstActivation = False
        End If
    End Sub

    ''' <summary>
    ''' Each node's Tag is the key that tvOptions_AfterCheck switches on, so a new option needs
    ''' matching entries in both places. Tag must be assigned before Checked. Otherwise a check
    ''' event would find no Tag, CInt would turn it into 0, and the handler would fall into its
    ''' "Unknown option" branch.
    ''' </summary>
    Private Sub LoadOptionsTreeView()
        Dim n As TreeNode, coll As TreeNodeCollection
        coll = tvOptions.Nodes

        n = coll.Add("Check for updates at startup")
        n.Tag = 1
        n.Checked = MySettings.CheckForUpdateAtStartup

        n = coll.Add("When update is found, download without asking")
        n.Tag = 2
        n.Checked = MySettings.DownloadUpdatesAutomatically

        n = coll.Add("Confirm on exit")
        n.Tag = 10
        n.Checked = MySettings.ConfirmOnClose

        n = coll.Add("Take snapshots also when idle")
        n.Tag = 20
        n.Checked = MySettings.TakeSnapshotAlsoWhenIdle

        n = coll.Add("Skip snapshot if identical to last snapshot")
        n.Tag = 30
        n.Checked = MySettings.SkipSnapshotIfChecksumSame

        n = coll.Add("Show balloon from system tray about monitoring state")
        n.Tag = 40
        n.Checked = MySettings.ShowBalloonAboutMonitoringState

        n = coll.Add("Show balloon from system tray about monitoring state on resume")
        n.Tag = 50
        n.Checked = MySettings.ShowBalloonAboutMonitoringStateOnResume

        n = coll.Add("Show main dialog on resume from standby")
        n.Tag = 60
        n.Checked = MySettings.ShowMainFormOnResume

        n = coll.Add("Automatically start recording when TimeSnapper starts")
        n.Tag = 70
        n.Checked = MySettings.AutoStart

        n = coll.Add("Extra low priority")
        n.Tag = 80
        n.Checked = MySettings.LowPriority

        n = coll.Add("Enable extra logging")
        n.Tag = 90
        n.Checked = MySettings.ExtraLogging

        n = coll.Add("Disable URL capture")
        n.Tag = 100
        n.Checked = MySettings.DisableUrlCapture

    End Sub

    ''' <summary>
    ''' Binds the plugins through a two-column DataTable: Name is shown, and the plugin object is
    ''' the value. ShowPlugin runs before the handlers are attached, so the initial checkbox state
    ''' is not written back. Each handler is removed before it is added, so reloading after an
    ''' import leaves exactly one subscription.
    ''' </summary>
    Private Sub LoadPluginsCombo()

        If MySettings.Plugins IsNot Nothing Then
            Dim dt As DataTable = New DataTable("Plugins")
            dt.Columns.Add(New DataColumn("Name", GetType(String)))
            dt.Columns.Add(New DataColumn("Plugin", GetType(Object)))
            For Each ITSPlugin As ITimeSnapperPlugin In MySettings.Plugins
                Dim dr As DataRow = dt.NewRow
                dr.Item("Name") = ITSPlugin.FriendlyName
                dr.Item("Plugin") = ITSPlugin
                dt.Rows.Add(dr)
            Next

            cboPlugins.DisplayMember = "Name"
            cboPlugins.ValueMember = "Plugin"
            cboPlugins.DataSource = dt

            ShowPlugin()

            RemoveHandler chkEnablePlugin.CheckedChanged, AddressOf chkEnablePlugin_CheckedChanged
            RemoveHandler cboPlugins.SelectedIndexChanged, AddressOf cboPlugins_SelectedIndexChanged
            AddHandler chkEnablePlugin.CheckedChanged, AddressOf chkEnablePlugin_CheckedChanged
            AddHandler cboPlugins.SelectedIndexChanged, AddressOf cboPlugins_SelectedIndexChanged

        End If

    End Sub

    ''' <summary>
    ''' Writes the checked state straight to MySettings, so these options take effect even if the
    ''' dialog is later cancelled.
    ''' </summary>
    Private Sub tvOptions_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvOptions.AfterCheck

        Select Case CInt(e.Node.Tag)
            Case 1
                MySettings.CheckForUpdateAtStartup = e.Node.Checked
            Case 2
                MySettings.DownloadUpdatesAutomatically = e.Node.Checked
            Case 10
                MySettings.ConfirmOnClose = e.Node.Checked
            Case 20
                MySettings.TakeSnapshotAlsoWhenIdle = e.Node.Checked
            Case 30
                MySettings.SkipSnapshotIfChecksumSame = e.Node.Checked
            Case 40
                MySettings.ShowBalloonAboutMonitoringState = e.Node.Checked
            Case 50
                MySettings.ShowBalloonAboutMonitoringStateOnResume = e.Node.Checked
            Case 60
                MySettings.ShowMainFormOnResume = e.Node.Checked
            Case 70
                MySettings.AutoStart = e.Node.Checked
            Case 80
                MySettings.LowPriority = e.Node.Checked
            Case 90
                MySettings.ExtraLogging = e.Node.Checked
            Case 100
                MySettings.DisableUrlCapture = e.Node.Checked
            Case Else
                MsgBox("Unknown option")
        End Select


    End Sub


    Private Sub chkProxyAuthentication_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkProxyAuthentication.CheckedChanged
        EnableAuthenthication(chkProxyAuthentication.Checked)

    End Sub

    ''' <summary>
    ''' Only the user name and password controls follow the checkbox; the host and port stay
    ''' enabled.
    ''' </summary>
    Private Sub EnableAuthenthication(ByVal enabled As Boolean)
        txtProxyPassword.Enabled = enabled
        txtProxyUsername.Enabled = enabled
        lblProxyUsername.Enabled = enabled
        lblProxyPassword.Enabled = enabled
    End Sub

    ''' <summary>
    ''' Manual proxy settings are editable only when auto-detection is off.
    ''' </summary>
    Private Sub rbDetectProxyAuto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbDetectProxyAuto.CheckedChanged
        grpProxyConfig.Enabled = Not rbDetectProxyAuto.Checked
    End Sub

    ''' <summary>
    ''' Starts the folder browser at the current path and keeps the typed path if the browser is
    ''' cancelled.
    ''' </summary>
    Private Sub btnBrowseForImageFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseForImageFolder.Click
        FolderBrowserDialog1.SelectedPath = txtImagePath.Text
        FolderBrowserDialog1.Description = "Location where images are saved."

        If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
            txtImagePath.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub btnExploreImageFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExploreImageFolder.Click
        ExploreFolder(txtImagePath.Text)
    End Sub

    Private Sub btnConfigureAutoPopup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfigureAutoPopup.Click
        Common.MyMediator.ShowAutoPopupConfigurationForm()
    End Sub

    ''' <summary>
    ''' Tests the proxy values currently on screen without saving them. The port is validated even
    ''' when auto-detection is selected. Auto-detection uses the system default proxy with default
    ''' credentials. Manual mode builds a proxy from host and port and uses the typed credentials
    ''' only when authentication is checked. Any detail returned by the version checker is shown
    ''' after the failure message.
    ''' </summary>
    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
        Dim v As New VersionChecker
        Dim useAutoDetect As Boolean = rbDetectProxyAuto.Checked, detailedErrorMessage As String
        Dim proxyHost As String = txtProxyHost.Text
        Dim proxyUsername As String = txtProxyUsername.Text
        Dim proxyPassword As String = txtProxyPassword.Text
        Dim proxyPort As Integer
        Dim proxyAuthenticationRequired As Boolean = chkProxyAuthentication.Checked

        If Integer.TryParse(txtProxyPort.Text, proxyPort) = False Then
            MessageBox.Show("The proxy port must be a valid integer")
            Exit Sub
        End If

        Dim proxy As System.Net.IWebProxy
        If useAutoDetect Then
            proxy = System.Net.WebRequest.DefaultWebProxy
            proxy.Credentials = System.Net.CredentialCache.DefaultCredentials
        Else
            proxy = New System.Net.WebProxy(proxyHost, proxyPort)

            If proxyAuthenticationRequired Then
                proxy.Credentials = New System.Net.NetworkCredential(proxyUsername, proxyPassword)
            Else
                proxy.Credentials = System.Net.CredentialCache.DefaultCredentials
            End If

        End If
        detailedErrorMessage = ""
        If v.TestInternetConnection(proxy, detailedErrorMessage) Then
            MessageBox.Show("Success! Your internet settings are correct.", "TimeSnapper", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Sorry! Unable to connect to the internet." & vbCrLf & detailedErrorMessage, "TimeSnapper", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

    End Sub


    ''' <summary>
    ''' Fills heavy tabs on demand. The preview and statistics are built on the first visit to their
    ''' tabs and rebuilt only when their flags are False. The integration settings are reloaded on
    ''' every visit.
    ''' </summary>
    Private Sub tabOptions_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabOptions.SelectedIndexChanged
        If tabOptions.SelectedTab Is tabImageQuality And m_imagePreviewLoaded = False Then
            UpdatePreview()
        End If
        If tabOptions.SelectedTab Is tabAutoCleanup And m_archiveStatsUpdated = False Then
            UpdateArchiveStatistics()
        End If

        ' These settings are dynamic - every time the form is activated,load settings in case they've changed
        If tabOptions.SelectedTab Is tabIntegration Then
            m_timesheetSettingsTabLoaded = True
            LoadTimeSheetSettings()
            LoadLookupSettings()
        End If

    End Sub

    Private Sub cboPlugins_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowPlugin()
    End Sub

    ''' <summary>
    ''' Reads the plugin object from the Plugin column of the selected row. The checkbox is checked
    ''' when the plugin's ID is absent from DisabledPlugins, and the panel becomes visible once a
    ''' plugin has been shown.
    ''' </summary>
    Private Sub ShowPlugin()
        If cboPlugins.SelectedItem IsNot Nothing Then
            Dim ITSPlugin As ITimeSnapperPlugin = CType(CType(cboPlugins.SelectedItem, DataRowView).Row.Item("Plugin"), ITimeSnapperPlugin)
            chkEnablePlugin.Checked = Not MySettings.DisabledPlugins.Contains(ITSPlugin.PluginID)
            chkEnablePlugin.Text = String.Format("Enable {0}", ITSPlugin.FriendlyName)
            lblPluginDescription.Text = ITSPlugin.Description
            btnPluginConfigure.Enabled = ITSPlugin.Configurable
            pnlPlugins.Visible = True
        End If
    End Sub


    ''' <summary>
    ''' If the plugin reports that it is not configurable, the button is disabled and the user is
    ''' told.
    ''' </summary>
    Private Sub btnPluginConfigure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPluginConfigure.Click
        If cboPlugins.SelectedIndex < 0 Then
            MsgBox("No plugin to configure")
            Exit Sub
        End If

        Dim ITSPlugin As ITimeSnapperPlugin = CType(CType(Me.cboPlugins.SelectedItem, DataRowView).Row.Item("Plugin"), ITimeSnapperPlugin)
        If ITSPlugin.Configurable Then
            ITSPlugin.Configure()
        Else
            btnPluginConfigure.Enabled = False
            MessageBox.Show("This plugin does not have any configurable settings", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    ''' <summary>
    ''' Edits DisabledPlugins immediately, without waiting for OK. The Contains guards keep IDs
    ''' unique and turn the call into a no-op when ShowPlugin only syncs the checkbox with the list.
    ''' </summary>
    Private Sub chkEnablePlugin_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If cboPlugins.SelectedItem IsNot Nothing Then
            Dim ITSPlugin As ITimeSnapperPlugin = CType(CType(cboPlugins.SelectedItem, DataRowView).Row.Item("Plugin"), ITimeSnapperPlugin)
            If chkEnablePlugin.Checked AndAlso MySettings.DisabledPlugins.Contains(ITSPlugin.PluginID) Then
                MySettings.DisabledPlugins.Remove(ITSPlugin.PluginID)
            ElseIf Not chkEnablePlugin.Checked And Not MySettings.DisabledPlugins.Contains(ITSPlugin.PluginID) Then
                MySettings.DisabledPlugins.Add(ITSPlugin.PluginID)
            End If
        End If
    End Sub


    ''' <summary>
    ''' The password boxes and their labels are usable only while protection is checked.
    ''' </summary>
    Private Sub chkProtectScreenshots_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkProtectScreenshots.CheckedChanged
        txtPassword.Enabled = chkProtectScreenshots.Checked
        txtRetypePassword.Enabled = chkProtectScreenshots.Checked
        lblPassword.Enabled = chkProtectScreenshots.Checked
        lblRetypePassword.Enabled = chkProtectScreenshots.Checked
    End Sub


    Private Sub cboFileType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFileType.SelectedIndexChanged
        ' Option Compare Text makes this comparison ignore case, so ".JPG" also enables the
        ' quality controls.
        Dim enable As Boolean = (cboFileType.Text = ".jpg")
        lblQuality.Enabled = enable
        txtQuality.Enabled = enable
    End Sub

#Region " Timesheet integration - connection string"

    ''' <summary>
    ''' Runs the automatic timesheet import only until MySettings.TimesheetsWereAutoImported is set,
    ''' then shows the trimmed connection string.
    ''' </summary>
    Private Sub LoadTimeSheetSettings()
        If Not MySettings.TimesheetsWereAutoImported Then
            TimesheetHelper.TryAutoImport()
        End If
        txtTimesheetConnectionString.Text = MySettings.TimesheetConnectionString.Trim()
    End Sub

    ''' <summary>
    ''' Same pattern as LoadTimeSheetSettings, plus the enabled flag for lookups.
    ''' </summary>
    Private Sub LoadLookupSettings()
        If Not MySettings.LookupsWereAutoImported Then
            LookupHelper.TryAutoImport()
        End If
        txtTaskLookupConnectionString.Text = MySettings.LookupConnectionString.Trim()
        chkTaskLookupEnabled.Checked = MySettings.LookupIntegrationEnabled
    End Sub

    ''' <summary>
    ''' Connection strings and the lookup flag are written only if their boxes were filled from
    ''' settings first.
    ''' </summary>
    Private Sub SaveTimesheetSettings()
        If m_timesheetSettingsTabLoaded Then
            MySettings.TimesheetConnectionString = txtTimesheetConnectionString.Text.Trim
            MySettings.LookupConnectionString = txtTaskLookupConnectionString.Text.Trim
            MySettings.LookupIntegrationEnabled = chkTaskLookupEnabled.Checked
        End If
    End Sub

    ''' <summary>
    ''' The helper receives the current text and its result replaces the box.
    ''' </summary>
    Private Sub btnEditTimesheetConnectionString_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditTimesheetConnectionString.Click
        txtTimesheetConnectionString.Text = Common.EditConnectionString(txtTimesheetConnectionString.Text)
    End Sub

    ''' <summary>
    ''' Enables or disables every timesheet control together with the checkbox.
    ''' </summary>
    Private Sub chkTimesheetEnabled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTimesheetEnabled.CheckedChanged
        txtTimesheetConnectionString.Enabled = chkTimesheetEnabled.Checked
        btnEditTimesheetConnectionString.Enabled = chkTimesheetEnabled.Checked
        btnTimesheetDetails.Enabled = chkTimesheetEnabled.Checked
        btnImportTimesheet.Enabled = chkTimesheetEnabled.Checked
        lblTimesheetConnectionString.Enabled = chkTimesheetEnabled.Checked
    End Sub

    Private Sub chkTaskLookupEnabled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTaskLookupEnabled.CheckedChanged
        EnableTaskLookups(chkTaskLookupEnabled.Checked)
    End Sub

    Private Sub EnableTaskLookups(ByVal enabled As Boolean)
        txtTaskLookupConnectionString.Enabled = enabled
        btnEditTaskLookupConnectionString.Enabled = enabled
        btnTaskLookupDetails.Enabled = enabled
        btnImportLookups.Enabled = enabled
        lblTaskLookupConnectionString.Enabled = enabled
    End Sub

#End Region

#Region " Timesheet integration - open configuration form"

    ''' <summary>
    ''' The configuration form receives the current, possibly unsaved, text. When it closes, the box
    ''' is reloaded from MySettings, replacing what was typed.
    ''' </summary>
    Private Sub btnTimesheetDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTimesheetDetails.Click
        Dim f As New frmTimesheetConfiguration(txtTimesheetConnectionString.Text)

        f.ShowDialog()
        LoadTimeSheetSettings()

    End Sub

    ''' <summary>
    ''' Same pattern as the timesheet details button, for the lookup configuration.
    ''' </summary>
    Private Sub btnTaskLookupDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTaskLookupDetails.Click
        Dim f As New frmLookupsConfig(txtTaskLookupConnectionString.Text)

        f.ShowDialog()
        LoadLookupSettings()

    End Sub

#End Region

#Region " Import configuration"


    ''' <summary>
    ''' "." starts the dialog in the process's current directory, and RestoreDirectory puts that
    ''' directory back afterwards. After a successful import, the auto-import flag is set so
    ''' LoadTimeSheetSettings will not auto-import again. Failures in the import or the reload raise
    ''' the same format-error message.
    ''' </summary>
    Private Sub btnImportTimesheet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportTimesheet.Click
        OpenXMLFileDialog.Title = "Import Timesheet Configuration file..."
        OpenXMLFileDialog.InitialDirectory = "."
        OpenXMLFileDialog.RestoreDirectory = True
        Dim result As DialogResult = OpenXMLFileDialog.ShowDialog(Me)
        Try
            If result = DialogResult.OK Then

                TimesheetHelper.Import(OpenXMLFileDialog.FileName)
                MySettings.TimesheetsWereAutoImported = True
                LoadTimeSheetSettings()
                Me.chkTimesheetEnabled.Checked = True
                MessageBox.Show("Integration file successfully imported!", "Import Complete")
            End If
        Catch ex As Exception
            MessageBox.Show("Unable to import the timesheet integration file.  The format of the supplied file doesn't match the required layout.  Error: " + ex.Message, _
             "Import error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as btnImportTimesheet_Click, for the lookup configuration file.
    ''' </summary>
    Private Sub btnImportLookups_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportLookups.Click
        OpenXMLFileDialog.Title = "Import Lookup Configuration file..."
        OpenXMLFileDialog.InitialDirectory = "."
        OpenXMLFileDialog.RestoreDirectory = True
        Dim result As DialogResult = OpenXMLFileDialog.ShowDialog(Me)
        Try
            If result = DialogResult.OK Then

                LookupHelper.Import(OpenXMLFileDialog.FileName)
                MySettings.LookupsWereAutoImported = True
                LoadLookupSettings()
                Me.chkTaskLookupEnabled.Checked = True
                MessageBox.Show("Integration file successfully imported!", "Import Complete")
            End If
        Catch ex As Exception
            MessageBox.Show("Unable to import the task lookup integration file.  The format of the supplied file doesn't match the required layout.  Error: " + ex.Message, _
             "Import error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' A zip is extracted into a fresh GUID-named temp folder. Every file in it is imported
    ''' recursively, and the folder is then deleted. A single file is imported directly. Each
    ''' returned plugin path is loaded, and the names it yields are listed. After a successful load,
    ''' the plugins are notified and the combo is rebuilt with the first new name selected.
    ''' </summary>
    Private Sub btnImportPlugin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportPlugin.Click
        Dim importDialog As New OpenFileDialog
        importDialog.DefaultExt = "dll"
        importDialog.Filter = "TimeSnapper Plugin (*Plugin.dll)|*Plugin.dll|Zipped TimeSnapper Plugin (*.zip)|*.zip|All files (*.*)|*.*"
        importDialog.InitialDirectory = MySettings.LastImportLocation
        importDialog.Multiselect = False
        importDialog.Title = "Locate Plugin DLL"

        If importDialog.ShowDialog = DialogResult.OK Then
            MySettings.LastImportLocation = Path.GetDirectoryName(importDialog.FileName)

            Dim tempPath As String, tempGuid As System.Guid
            Dim assembliesAdded As New List(Of String)
            Dim wasZipped As Boolean = False
            If importDialog.FileName.ToLower.EndsWith(".zip") Then
                wasZipped = True
                tempPath = Path.GetTempPath()
                tempGuid = Guid.NewGuid()
                Dim importTempLocation As String = Path.Combine(tempPath, tempGuid.ToString)
                Directory.CreateDirectory(importTempLocation)

                ExtractArchive(importDialog.FileName, importTempLocation)
                assembliesAdded = ImportFolder(importTempLocation, MySettings.PluginsUserDirectory)

                Directory.Delete(importTempLocation, True)
            Else
                Dim dllAdded As String = ImportFile(importDialog.FileName, MySettings.PluginsUserDirectory)
                If Not String.IsNullOrEmpty(dllAdded) Then
                    assembliesAdded.Add(dllAdded)
                End If
            End If

            Dim assemblyName As String
            Dim pluginsLoaded As List(Of String) = New List(Of String)
            For Each assemblyName In assembliesAdded
                pluginsLoaded.AddRange(MySettings.LoadPluginFile(assemblyName, True))
            Next

            If pluginsLoaded.Count = 0 Then
                MessageBox.Show(If(wasZipped, "File(s) were", "The file was") & " imported, but no plugin was found to load." & vbCrLf & vbCrLf & "A Plugin file must end with 'Plugin.dll' (e.g. 'MySamplePlugin.dll')", Me.Text, _
                 MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                Dim allPlugins As String = String.Join(vbCrLf & vbTab, pluginsLoaded.ToArray)
                MessageBox.Show("New plugin" & If(pluginsLoaded.Count > 1, "s", "") & " loaded... " & vbCrLf & vbCrLf & vbTab & allPlugins & vbCrLf & vbCrLf & "Best of luck!", Me.Text, _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)

                Common.MySettings.NotifyPlugins(TimeSnapperPluginAPI.TimeSnapperEvent.PluginsLoaded, New TimeSnapperPluginAPI.PluginsLoadedEventArgs(Common.MySettings.Plugins))

                ' The binding is cleared before LoadPluginsCombo rebuilds it. FindString returns
                ' -1 when no item matches, which leaves nothing selected.
                cboPlugins.DataSource = Nothing
                cboPlugins.Items.Clear()
                LoadPluginsCombo()
                Me.cboPlugins.SelectedIndex = Me.cboPlugins.FindString(pluginsLoaded(0))
            End If

        End If
    End Sub

    ''' <summary>
    ''' Copies a file into targetLocation, creating the folder if needed. A source already at the
    ''' target path is returned without copying; Option Compare Text makes that check ignore case.
    ''' An existing copy is renamed with a "_retired_" suffix and a yyyyMMddHHmmss timestamp. Every
    ''' file is copied, but a path is returned only for names ending in "plugin.dll" in any case.
    ''' For example, "MyPlugin.DLL" is returned and "readme.txt" gives Nothing.
    ''' </summary>
    Private Function ImportFile(ByVal fileName As String, ByVal targetLocation As String) As String
        If Not Directory.Exists(targetLocation) Then
            Directory.CreateDirectory(targetLocation)
        End If

        Dim newAssemblyName As String = System.IO.Path.Combine(targetLocation, System.IO.Path.GetFileName(fileName))

        If fileName = newAssemblyName Then
            Return newAssemblyName
        End If

        'yank previous incarnation (potentially locked in memory)
        If File.Exists(newAssemblyName) Then
            File.Move(newAssemblyName, newAssemblyName & "_retired_" & DateTime.Now.ToString("yyyyMMddHHmmss", Globalization.CultureInfo.InvariantCulture))
        End If
        File.Copy(fileName, newAssemblyName)

        If Not Path.GetFileName(newAssemblyName).ToLower.EndsWith("plugin.dll") Then
            newAssemblyName = Nothing
        End If
        Return newAssemblyName

    End Function

    ''' <summary>
    ''' Reads the zip entries in sequence and writes each file in 4096-byte chunks until Read
    ''' returns 0. Directories are created as they appear. An error while reading the next entry
    ''' ends the loop instead of throwing. The Finally block closes the zip stream and the last file
    ''' stream.
    ''' </summary>
    Sub ExtractArchive(ByVal zipFilename As String, ByVal ExtractDir As String)
        Dim s As ICSharpCode.SharpZipLib.Zip.ZipInputStream
        Dim fs As System.IO.FileStream = Nothing
        s = New ICSharpCode.SharpZipLib.Zip.ZipInputStream(New System.IO.FileStream(zipFilename, IO.FileMode.Open, IO.FileAccess.Read))

        Dim theEntry As ICSharpCode.SharpZipLib.Zip.ZipEntry

        System.IO.Directory.CreateDirectory(ExtractDir)
        Dim baseDir As String = System.IO.Path.GetFullPath(ExtractDir)
        ' The trailing separator makes the prefix test match whole folder names. Without it, a
        ' sibling such as "abc2" would pass a check against "abc".
        If Not baseDir.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then
            baseDir &= System.IO.Path.DirectorySeparatorChar
        End If
        Try
            theEntry = s.GetNextEntry()
            While Not theEntry Is Nothing
                ' GetFullPath resolves ".." segments before the prefix test, so "..\x.dll"
                ' resolves to the parent folder and fails it.
                Dim entryPath As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(ExtractDir, theEntry.Name))
                If Not entryPath.StartsWith(baseDir, StringComparison.OrdinalIgnoreCase) Then
                    ' entries resolving outside the extraction folder are skipped
                ElseIf theEntry.IsDirectory = True Then
                    System.IO.Directory.CreateDirectory(entryPath)
                Else
                    If System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(entryPath)) = False Then
                        System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(entryPath))
                    End If
                    fs = New System.IO.FileStream(entryPath, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Write)

                    Dim size As Integer

                    Dim data(4096) As Byte
                    size = s.Read(data, 0, 4096)
                    While (size > 0)
                        fs.Write(data, 0, size)
                        size = s.Read(data, 0, 4096)
                    End While

                    fs.Close()
                End If

                Try
                    theEntry = s.GetNextEntry()
                Catch ex As Exception
                    theEntry = Nothing
                End Try

            End While
        Finally
            If Not s Is Nothing Then
                s.Close()
            End If
            If Not fs Is Nothing Then
                fs.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Imports every file under FromDir, including subfolders, into the single folder ToDir. Two
    ''' files with the same name in different subfolders collide there, and the later copy retires
    ''' the earlier one. Only the plugin paths returned by ImportFile are collected.
    ''' </summary>
    Function ImportFolder(ByVal FromDir As String, ByVal ToDir As String) As List(Of String)
        Dim item As String
        Dim importedPlugins As New List(Of String)
        Dim importedPlugin As String
        For Each item In Directory.GetFiles(FromDir, "*.*", SearchOption.AllDirectories)
            importedPlugin = ImportFile(item, ToDir)
            If Not String.IsNullOrEmpty(importedPlugin) Then
                importedPlugins.Add(importedPlugin)
            End If
        Next
        Return importedPlugins
    End Function

#End Region

    ''' <summary>
    ''' Same as the timesheet edit button, for the lookup connection string.
    ''' </summary>
    Private Sub btnEditTaskLookupConnectionString_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditTaskLookupConnectionString.Click
        txtTaskLookupConnectionString.Text = Common.EditConnectionString(txtTaskLookupConnectionString.Text)
    End Sub

    ''' <summary>
    ''' A warning appears when the archive folder shares a drive letter with the image folder, but
    ''' the chosen folder is accepted either way.
    ''' </summary>
    Private Sub btnBrowseForArchiveFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseForArchiveFolder.Click
        FolderBrowserDialog1.SelectedPath = txtArchivePath.Text
        FolderBrowserDialog1.Description = "This should be a different physical drive than that used by the image folder. Ideally it is a much larger, if slower, drive."

        If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
            If GetDrive(txtImagePath.Text) = GetDrive(FolderBrowserDialog1.SelectedPath) Then
                MessageBox.Show(String.Format("The archive folder should be located on a different " & vbCrLf & "physical drive than that used by the image folder. " & vbCrLf & "Currently they are both located on {0}:", GetDrive(FolderBrowserDialog1.SelectedPath)), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            txtArchivePath.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Returns the drive letter when the second character is ':', so "D:\Images" gives "D". Returns
    ''' Nothing for an empty path, a folder that does not exist, or a path without a drive letter
    ''' such as "\\server\share".
    ''' </summary>
    Private Function GetDrive(ByVal path As String) As String
        If path = String.Empty Then
            Return Nothing
        Else
            If Not Directory.Exists(path) Then
                Return Nothing
            End If
            If path(1) = ":" Then
                Return path(0)
            Else
                Return Nothing
            End If
        End If
    End Function

    Private Sub btnExploreArchiveFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExploreArchiveFolder.Click
        ExploreFolder(txtArchivePath.Text)
    End Sub


    ''' <summary>
    ''' Opens an existing folder through the shell. If that raises a Win32Exception, it launches
    ''' explorer.exe with the path in quotes. Other exception types are not caught. The cursor is
    ''' restored in Finally, and a missing folder produces a message showing its path.
    ''' </summary>
    Private Sub ExploreFolder(ByVal suggestedImagePath As String)
        If Directory.Exists(suggestedImagePath) Then
            Dim p As New ProcessStartInfo
            Dim ex As System.ComponentModel.Win32Exception
            p.UseShellExecute = True
            p.FileName = suggestedImagePath
            Me.Cursor = Cursors.WaitCursor
            Try
                p.Verb = "Open"
                System.Diagnostics.Process.Start(p)
            Catch ex
                Shell("explorer.exe """ & suggestedImagePath & """", Microsoft.VisualBasic.AppWinStyle.NormalFocus)
            Finally
                Me.Cursor = Cursors.Default
            End Try
        Else
            MessageBox.Show(String.Format("The selected folder was not found:{0}{0}'{1}'", vbCrLf, suggestedImagePath), _
             Me.Text & " - Folder Not Found", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

End Class
End Namespace
