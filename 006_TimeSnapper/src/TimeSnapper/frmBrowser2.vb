Option Compare Text

Namespace TimeSnapper
Friend Class frmBrowser2
    Inherits Controls.BaseForm

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' ToString supplies the text the speed combo shows. Speed is the number of milliseconds
    ''' between frames.
    ''' </summary>
    Private Class ComboSpeedItem
        Public Text As String
        Public Speed As Integer

        Public Sub New(ByVal text As String, ByVal msBetweenFrames As Integer)
            Me.Text = text
            Me.Speed = msBetweenFrames
        End Sub

        Public Overrides Function ToString() As String
            Return Me.Text
        End Function
    End Class


#End Region

    Private Sub SetImageDisplayOption()
        pbScreenshot.MaintainAspectRatio = True
        pbScreenshot.CenterImage = True
        cboZoom.Enabled = True
    End Sub

#Region " Constructors "

    Public Sub New(ByVal ShowDate As Date)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Label5.Font = New Font(Font.FontFamily, 9, FontStyle.Bold, GraphicsUnit.Point)
        lblScore.Font = New Font(Font.FontFamily, 24, FontStyle.Bold, GraphicsUnit.Point)
        lblEncryptedHint.Font = New Font(Font.FontFamily, 12, FontStyle.Bold, GraphicsUnit.Point)
        lblSelectionInfo.Font = New Font(Font.FontFamily, 9, FontStyle.Bold, GraphicsUnit.Point)

        MyBase.Icon = MyResources.TimeSnapperIcon

        timebar = New TimeSnapper.Controls.TimeBar
        Me.pnlTimeBarContainer.Controls.Add(Me.timebar)
        timebar.Dock = DockStyle.Fill
        timebar.ContextMenu = Me.mnuTimeBar
        Me.ContextMenu = MySettings.GetGotoContextMenu(Settings.enumGotoMenuItems.Play)
        mnuTimeBar.MenuItems.Add(MySettings.GetGotoMenu(Settings.enumGotoMenuItems.Play))

        lblEncryptedHint.Visible = False
        lblEncryptedHint.Text = "Encrypted screenshot" & vbNewLine & "Click to enter password"
        pbScreenshot = New Controls.PictureBoxEx
        pbScreenshot.Dock = DockStyle.Fill
        pbScreenshot.Location = New Point(0, 56)
        pbScreenshot.Name = "PictureBox1"
        pbScreenshot.Size = New Size(720, 414)
        pbScreenshot.TabIndex = 0
        pbScreenshot.TabStop = False

        ' A saved zoom level that the picture box rejects is logged, and the default zoom is kept.
        Try
            If MySettings.DayBrowserZoomToFit Then
                cboZoom.Text = "(To Fit)"
            Else
                pbScreenshot.ZoomFactor = MySettings.DayBrowserZoomLevel
            End If
        Catch ex As Exception
            TSLib.Log.WriteException(ex, "Problem loading Zoom level {0}", MySettings.DayBrowserZoomLevel)
        End Try
        pnlContainer.Controls.Add(pbScreenshot)

        cboPlaySpeed.Items.Add(New ComboSpeedItem("Slowest", 1000))
        cboPlaySpeed.Items.Add(New ComboSpeedItem("Very Slow", 750))
        cboPlaySpeed.Items.Add(New ComboSpeedItem("Slow", 400))
        cboPlaySpeed.Items.Add(New ComboSpeedItem("Medium", 200))
        cboPlaySpeed.Items.Add(New ComboSpeedItem("Fast", 100))
        cboPlaySpeed.Items.Add(New ComboSpeedItem("Very Fast", 50))
        cboPlaySpeed.Items.Add(New ComboSpeedItem("Fastest", 1))
        ' A saved speed that matches none of the presets gets its own entry, e.g. "300 ms", so the
        ' combo can still show it.
        Dim CustomSpeed As Integer = MySettings.DayBrowserPlaySpeedInt
        Dim foundMatch As ComboSpeedItem = FindSpeedItem(CustomSpeed)
        If foundMatch Is Nothing Then
            foundMatch = New ComboSpeedItem(CustomSpeed & " ms", CustomSpeed)
            cboPlaySpeed.Items.Add(foundMatch)
        End If
        cboPlaySpeed.SelectedItem = foundMatch

        SetImageDisplayOption()

        ' A Nothing date, Date.MinValue, opens today. Otherwise the day is loaded first. The
        ' SelectedSnapShot setter then sees the same day and only moves to the given time.
        If ShowDate = Nothing Then
            InitDay(Today)
        Else
            InitDay(ShowDate)
            SelectedSnapShot = ShowDate
        End If

        If Not m_PluginMenuItemsAdded Then
            PluginMenuHelper.AddPluginMenuItems(Me.mnuImageActions, TimeSnapperPluginAPI.TimeSnapperMenu.DayBrowserContext, AddressOf Me.GetDayBrowserEventArgs, 4)
            PluginMenuHelper.AddPluginMenuItems(Me.mnuTimeBar, TimeSnapperPluginAPI.TimeSnapperMenu.TimeBarContext, AddressOf Me.GetTimeBarEventArgs, 4)
            m_PluginMenuItemsAdded = True
        End If
    End Sub

    Private Function FindSpeedItem(ByVal speed As Integer) As ComboSpeedItem

        For Each item As ComboSpeedItem In cboPlaySpeed.Items
            If item.Speed = speed Then
                Return item
            End If
        Next

        Return Nothing

    End Function

#End Region

#Region " Member Vars "

    Private m_PluginMenuItemsAdded As Boolean = False
    Private m_selectedDay As Date
    Private m_activity As DataTable
    Private m_flags As DataTable
    Private m_scoreCard As Scorecard
    Private m_passwordManager As New PasswordManager
    Private m_currImgEncrypted As Boolean = False
    Private m_displayMode As TimeSnapper.Controls.TimeBar.DisplayMode
    Private m_isProductiveScreenshot As Boolean
    Friend WithEvents timebar As TimeSnapper.Controls.TimeBar
    Friend WithEvents pbScreenshot As TimeSnapper.Controls.PictureBoxEx

#End Region

#Region " Properties "

    Public Property SelectedSnapShot() As Date
        Get
            Return m_selectedDay
        End Get
        Set(ByVal Value As Date)
            ' A reload is only needed when the day changes. Within the same day only the selected
            ' time moves.
            If Value.Date <> m_selectedDay.Date Then
                InitDay(Value.Date)
            End If

            timebar.SelectedTime = Value
        End Set
    End Property

#End Region

#Region " Events "

#Region " Time Bar events "

    Private Sub timebar_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles timebar.SelectedIndexChanged
        LoadSelectedImage()
        UpdateSelectionInfoPanel()
        UpdateProductivityQuickSetter()
    End Sub

    Private Sub UpdateSelectionInfoPanel()
        ' The panel only shows for a range that spans at least two positions. A single selected
        ' image hides it.
        If timebar.SelectionStartIndex <> -1 AndAlso _
            timebar.SelectionStartIndex <> timebar.SelectedIndex AndAlso _
            timebar.SelectedIndex <> -1 Then

            pnlSelectionInfo.Visible = True
            pnlSelectionInfo.BringToFront()
            lblActivityCount.Text = timebar.SelectedActivityCount.ToString
            Dim selectionTimeSpan As TimeSpan = GetSelectionTimeSpan()
            Dim activeTime As Integer = GetActiveTime()
            ' Active time is capped at the selection span so idle time never goes negative.
            If activeTime > selectionTimeSpan.TotalSeconds Then
                activeTime = CInt(selectionTimeSpan.TotalSeconds)
            End If
            Dim inActiveTime As Integer = CInt(selectionTimeSpan.TotalSeconds - activeTime)

            lblTimeSpan.Text = ConvertToDuration(CInt(selectionTimeSpan.TotalSeconds))
            lblActive.Text = ConvertToDuration(activeTime)
            lblIdle.Text = ConvertToDuration(inActiveTime)
        Else
            pnlSelectionInfo.Visible = False
        End If
    End Sub

    Private Function GetSelectionTimeSpan() As TimeSpan
        If m_activity Is Nothing OrElse m_activity.Rows.Count = 0 Then Return New TimeSpan(0)

        ' Both ends are snapped to whole minutes. The start is cut down to its minute and the end
        ' is pushed up to the next one. Example: 10:03:40 to 10:07:15 becomes 10:03:00 to
        ' 10:08:00, a 5-minute span. An end already on :00 is not pushed. Only hour, minute and
        ' second are used, which holds because m_activity only covers one day.
        Dim dStart As Date = CDate(m_activity.Rows(timebar.SelectionStartIndex)("SnapDate"))
        Dim dEnd As Date = CDate(m_activity.Rows(timebar.SelectedIndex)("SnapDate"))
        If dStart > dEnd Then
            TimeSnapper.Common.Swap(dStart, dEnd)
        End If
        Dim startTime As New TimeSpan(dStart.Hour, dStart.Minute, 0)
        Dim endTime As New TimeSpan(dEnd.Hour, dEnd.Minute, dEnd.Second)
        If dEnd.Second > 0 Then
            endTime = endTime.Add(New TimeSpan(0, 0, 60 - dEnd.Second))
        End If
        Return endTime.Subtract(startTime)


    End Function

    ''' <summary>
    ''' Active seconds for the selection. When the capture interval is above 60 the Duration values
    ''' are added up. Otherwise each distinct minute that has at least one snapshot counts as 60
    ''' seconds. Example: snaps at 10:03:10, 10:03:40 and 10:05:00 give two minutes, so 120 seconds.
    ''' </summary>
    Private Function GetActiveTime() As Integer
        Dim startIdx As Integer = Math.Min(timebar.SelectionStartIndex, timebar.SelectedIndex)
        Dim endIdx As Integer = Math.Max(timebar.SelectionStartIndex, timebar.SelectedIndex)
        Dim activeTimeCounter As Integer = 0
        If MySettings.Interval > 60 Then
            For index As Integer = startIdx To endIdx
                activeTimeCounter += CInt(m_activity.Rows(index)("Duration"))
            Next
            Return activeTimeCounter
        Else
            Dim slots As New ArrayList
            For index As Integer = startIdx To endIdx
                Dim snapTime As DateTime = CDate(m_activity.Rows(index).Item("snapdate"))
                Dim minutes As Integer = snapTime.Hour * 60 + snapTime.Minute
                If Not slots.Contains(minutes) Then
                    slots.Add(minutes)
                End If
            Next
            Return slots.Count * 60
        End If
    End Function

    Private Sub InitDay(ByVal day As Date)

        Me.Cursor = Cursors.WaitCursor
        ToolTip1.SetToolTip(timebar, "")

        If IsPlaying() Then StopPlaying()

        ' This must be worked out before m_selectedDay is overwritten. When only the filter
        ' changes or Ctrl+F5 reloads the same day, the filter list, the timebar zoom and the score
        ' are left alone.
        Dim sameDay As Boolean = (m_selectedDay.Date = day.Date)
        m_selectedDay = day
        If DateTimePicker1.Value.Date <> m_selectedDay.Date Then
            DateTimePicker1.Value = m_selectedDay
        End If
        pnlSelectionInfo.Visible = False

        If MySettings.DayBrowserShowScore AndAlso Not sameDay Then
            lblScore.Visible = False
            pnlProductivityScore.BringToFront()
            pnlProductivityScore.Visible = True
            pnlProductivityScore.Refresh()
        End If

        ' The table is fetched again on every call, even for the same day. ApplyFilter and
        ' GetTimePoints delete rows from it, so an earlier, narrower filter would otherwise carry
        ' over.
        m_activity = Common.DB.GetActivity(day.Date, day.Date.AddDays(1))

        If Not sameDay Then UpdateQuickFilterCombo()

        If Not sameDay Then timebar.ZoomOut()

        ' The order matters here. The program filter removes rows first, and the time points are
        ' then built from whatever rows remain.
        ApplyFilter()
        GetTimePoints_ShowProductivity()
        Dim flag_Colors As Collections.SortedList = Nothing
        timebar.Flags = GetFlags(flag_Colors)
        timebar.FlagColors = flag_Colors
        timebar.Refresh()

        If timebar.TimePoints.Count > 0 Then
            lblInfo.Visible = False
            pbScreenshot.Visible = True
            btnPlay.Enabled = True
            cboPlaySpeed.Enabled = True
            miImage.Enabled = True
            miExcludeFromCapture.Enabled = True
            btnToggleProd.Visible = True
            miPin.Enabled = True
            ' Ctrl+F5 and the score callback set MaintainSelection to keep the current position.
            ' Every other reload jumps to the first image.
            If Not timebar.MaintainSelection Then timebar.FirstImage()
            UpdateProductivityQuickSetter()
            LoadSelectedImage()

        Else
            btnPlay.Enabled = False
            cboPlaySpeed.Enabled = False
            lblInfo.Text = "No snapshots generated for current day"
            lblInfo.Visible = True
            If Not pbScreenshot.Image Is Nothing Then
                pbScreenshot.Image.Dispose()
                pbScreenshot.Image = Nothing
            End If
            pbScreenshot.Visible = False
            miImage.Enabled = False
            miExcludeFromCapture.Enabled = False
            btnToggleProd.Visible = False
            miPin.Enabled = False
            Me.Text = "TimeSnapper: Browsing day: " & day & " (" & day.ToString("ddddd") & ")"
        End If

        ' Forward is disabled once the following day starts after now, so no future day can be
        ' opened.
        If day.Date.AddDays(1) > Now Then
            btnDayForward.Enabled = False
        Else
            btnDayForward.Enabled = True
        End If
        Me.Cursor = Cursors.Default

        ' This runs last, after the cursor is reset, because the score is worked out in the
        ' background and fills in later.
        If MySettings.DayBrowserShowScore AndAlso Not sameDay Then
            CalculateScore()
        End If

    End Sub

    Private Sub GetTimePoints_ShowProductivity()

        timebar.TimePoints = GetTimePoints()
        If MySettings.DayBrowserShowScore Then
            timebar.ShowProductivity(Me.m_displayMode)
        End If
    End Sub

    Private Sub UpdateQuickFilterCombo()
        Dim al As New ArrayList
        ' Names are lower-cased before the check because ArrayList.Contains compares
        ' case-sensitively, unlike the Option Compare Text string tests in this file. The blank
        ' entry lets the user clear the filter.
        For Each row As DataRow In m_activity.Rows
            Dim progName As String = Common.CStrNull(row("Program"), "").ToLower
            If progName <> "" AndAlso Not al.Contains(progName) Then
                al.Add(progName)
            End If
        Next
        al.Add("") 'blank
        cboQuickFilter.Items.Clear()
        cboQuickFilter.Items.AddRange(al.ToArray)
        cboQuickFilter.Sorted = True
        PutSpecialItemsInDropDownList(MySettings.DayBrowserShowScore)
    End Sub

    ''' <summary>
    ''' Rows that this method hides are deleted from m_activity, not just skipped. Every other
    ''' method reads m_activity.Rows(timebar.SelectedIndex), so row i must be the same snapshot as
    ''' time point i. SortedList.Add throws on a second row with the same SnapDate.
    ''' </summary>
    Private Function GetTimePoints() As SortedList(Of Date, Boolean?)

        Dim listOfTimes As New SortedList(Of Date, Boolean?)
        Dim scoreDisplayed As Boolean = MySettings.DayBrowserShowScore
        If scoreDisplayed AndAlso m_scoreCard Is Nothing Then
            m_scoreCard = Scorecard.Load
        End If
        For Each row As DataRow In m_activity.Rows
            Dim t As Date = CDate(row("SnapDate"))
            Dim Show As Boolean = True
            Dim productivityLevel As Boolean?
            If scoreDisplayed Then
                productivityLevel = m_scoreCard.IsProductivityScreenshot(row)
                ' Snapshots with no classification (Nothing) are never hidden. In UnProductive
                ' mode only rows marked True are dropped. In Productive mode only rows marked
                ' False are dropped.
                If (productivityLevel Is Nothing OrElse productivityLevel = True) AndAlso _
                    m_displayMode = TimeSnapper.Controls.TimeBar.DisplayMode.ShowUnproductiveOnly AndAlso productivityLevel IsNot Nothing Then
                    Show = False
                ElseIf (productivityLevel = False) AndAlso
                    m_displayMode = TimeSnapper.Controls.TimeBar.DisplayMode.ShowProductiveOnly AndAlso productivityLevel IsNot Nothing Then
                    Show = False
                End If
            Else
                productivityLevel = Nothing
            End If
            ' Delete marks the row and AcceptChanges after the loop takes it out. This lets the
            ' For Each finish over the full collection.
            If Not Show Then row.Delete()
            If Show Then listOfTimes.Add(t, productivityLevel)
        Next

        m_activity.AcceptChanges()
        Return listOfTimes

    End Function

    ''' <summary>
    ''' flag_Colors is filled as a second output, keyed by the same FlagDate as the returned list.
    ''' </summary>
    Private Function GetFlags(ByRef flag_Colors As Collections.SortedList) As Collections.SortedList
        Dim list As New Collections.SortedList
        flag_Colors = New Collections.SortedList
        Me.m_flags = Common.DB.GetFlags(m_selectedDay.Date, m_selectedDay.Date.AddDays(1))

        For Each row As DataRow In Me.m_flags.Rows
            Try
                ' SortedList.Add throws on a second flag with the same FlagDate. That flag is
                ' reported and left off the bar.
                list.Add(row("FlagDate"), row("Id"))
                flag_Colors.Add(row("FlagDate"), row("Color"))
            Catch ex As Exception
                MsgBox(String.Format("Found two flags at the same time ({0}).  You must move that flag manually if you want to see the other one.", row("FlagDate")))
            End Try
        Next

        Return list

    End Function

    Private Sub LoadSelectedImage()
        Dim filename As String = ""
        Dim pwdId As Integer = 0
        Dim protectedImage As Boolean = False

        ' The encrypted hint is reset first. It is only shown again if this image turns out to
        ' need a password.
        ShowEncryptionInfo(False)
        Dim selectedTime As Date = timebar.SelectedTime
        ' A Nothing time means the timebar has no selection, for example on an empty day. The
        ' window title and image are then left as they are.
        If selectedTime <> Nothing Then
            Me.Text = "TimeSnapper: Browsing day: " & selectedTime & " (" & selectedTime.ToString("ddddd") & ")"
            Try

                If m_activity.Rows.Count > 0 Then
                    Dim row As DataRow = Me.m_activity.Rows(Me.timebar.SelectedIndex)
                    filename = Common.CStrNull(row("Filename"), "")
                    pwdId = Common.CIntNull(row("PwdId"), 0)
                    protectedImage = (Common.CIntNull(row("Protect"), 0) <> 0)
                    UpdatePinButtonState(protectedImage)
                End If

                ' The previous bitmap is released before the next one loads, so frames stepped
                ' through during playback don't pile up.
                If Not Me.pbScreenshot.Image Is Nothing Then
                    Me.pbScreenshot.Image.Dispose()
                    Me.pbScreenshot.Image = Nothing
                End If

                'check if the screenshot is in the archive directory.  This can happen if 
                'a) maintenance runs and archives files automatically, or b) the user archived
                'files him/herself, moved files to another machine, kept the network connection.
                If filename <> "" AndAlso Not System.IO.File.Exists(filename) Then
                    Dim guessInArchive As String = IO.Path.Combine( _
                                                                    IO.Path.Combine(MySettings.ArchivePath, _
                                                                                           IO.Directory.GetParent(filename).Name), _
                                                                                           IO.Path.GetFileName(filename))
                    If System.IO.File.Exists(guessInArchive) Then
                        filename = guessInArchive
                    End If
                End If

                If filename <> "" AndAlso System.IO.File.Exists(filename) Then
                    Dim stream As New System.IO.FileStream(filename, System.IO.FileMode.Open, System.IO.FileAccess.Read)

                    Try
                        If pwdId > 0 Then
                            ' Passwords are cached per PwdId. Without one, a placeholder and the
                            ' click-to-enter hint are shown instead of the image.
                            If m_passwordManager.GetPassword(pwdId) <> Nothing Then
                                Dim decryptedStream As IO.Stream = Crypto.Decrypt(stream, m_passwordManager.GetPassword(pwdId))
                                Me.pbScreenshot.Image = New Bitmap(decryptedStream)
                                decryptedStream.Close()
                            Else
                                ShowEncryptionInfo(True)
                            End If
                        Else
                            Me.pbScreenshot.Image = New Bitmap(stream)
                        End If
                    Finally
                        stream.Close()
                    End Try

                End If

                Me.pbScreenshot.Refresh()
                Me.timebar.Refresh()
            Catch ex As Exception
                TSLib.Log.WriteException(ex, "Unable to display image, filename: {0}", filename)
            End Try
        End If


    End Sub

    Private Function IsCurrentImageEncryptedOnDisk() As Boolean

        Dim row As DataRow = GetCurrentScreenshotInfo()

        If row Is Nothing Then
            Return False
        ElseIf Common.CIntNull(row("PwdId"), 0) > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' This returns Nothing on an empty day, and every caller checks for it before reading columns.
    ''' </summary>
    Private Function GetCurrentScreenshotInfo() As DataRow
        If Me.m_activity.Rows.Count > 0 Then
            Return Me.m_activity.Rows(Me.timebar.SelectedIndex)
        Else
            Return Nothing
        End If
    End Function

#End Region

#Region " Button handlers "

    Private Sub btnDayBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDayBack.Click
        InitDay(m_selectedDay.Date.AddDays(-1))
    End Sub

    Private Sub btnDayForward_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDayForward.Click
        If btnDayForward.Enabled Then InitDay(m_selectedDay.Date.AddDays(1))
    End Sub

    Private Sub btnPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlay.Click
        If btnPlay.Enabled Then
            If Not IsPlaying() Then
                StartPlaying()
            Else
                StopPlaying()
            End If
        End If
    End Sub

#End Region

#Region " Playing "

    Private Sub timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer.Tick
        ' Playback stops itself on the last image. Starting again from there rewinds to the first
        ' image.
        If timebar.SelectedIndex = timebar.Maximum Then
            StopPlaying()
            Exit Sub
        End If

        ' The timer is stopped and restarted around each step, so the next interval is counted
        ' from after the frame is shown.
        timer.Enabled = False
        timebar.NextImage()
        timer.Enabled = True
    End Sub

    Private Sub StartPlaying()
        btnPlay.Text = "Pause"
        btnPlay.Image = MyResources.Pause
        If timebar.SelectedIndex = timebar.Maximum Then
            timebar.FirstImage()
        End If
        timer.Start()

    End Sub

    Private Sub StopPlaying()
        timer.Stop()
        btnPlay.Image = MyResources.Play
        btnPlay.Text = "Play"
    End Sub

    Private Function IsPlaying() As Boolean
        Return timer.Enabled
    End Function

#End Region

#Region " Form Close "

    ''' <summary>
    ''' The timer is stopped before anything is torn down, so no tick runs during close. Any error
    ''' here is ignored so it cannot block closing.
    ''' </summary>
    Private Sub frmBrowser_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            timer.Stop()
            MySettings.DayBrowserZoomToFit = pbScreenshot.ZoomToFit
            MySettings.DayBrowserZoomLevel = pbScreenshot.ZoomFactor
            MySettings.SaveWindowLayout(Me)
            If Not pbScreenshot.Image Is Nothing Then
                pbScreenshot.Image.Dispose()
                pbScreenshot.Image = Nothing
            End If
            Common.MyMediator.RemoveForm(Me)
        Catch ex As Exception
            'ignore
        End Try
    End Sub
#End Region

#End Region

    Private Sub cboPlaySpeed_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPlaySpeed.SelectedIndexChanged
        Dim newSpeed As Integer = CType(cboPlaySpeed.SelectedItem, ComboSpeedItem).Speed
        SetSpeed(newSpeed)


    End Sub

    ''' <summary>
    ''' Typed text uses its first run of digits, e.g. "250 ms" gives 250. Text with no digits leaves
    ''' the speed unchanged.
    ''' </summary>
    Private Sub cboPlaySpeed_TextUpdate(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPlaySpeed.TextUpdate
        Dim regex As New System.Text.RegularExpressions.Regex("\d+")
        Dim m As System.Text.RegularExpressions.Match = regex.Match(cboPlaySpeed.Text) 'will Find the first number present in the string.
        If m.Success Then
            SetSpeed(CInt(m.Value))
        End If
    End Sub

    ''' <summary>
    ''' The interval is clamped to 1 to 10000 ms because Timer.Interval must be above zero. The
    ''' clamped value is saved as the user's speed.
    ''' </summary>
    Private Sub SetSpeed(ByVal speed As Integer)
        If speed < 1 Then
            speed = 1
        ElseIf speed > 10000 Then
            speed = 10000
        End If
        timer.Interval = speed
        MySettings.DayBrowserPlaySpeedInt = speed
    End Sub

    Private Sub frmBrowser2_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If MySettings.MenuItemsUpdated Then
            PluginMenuHelper.AddUpdatedPluginMenuItems(Me.mnuImageActions, TimeSnapperPluginAPI.TimeSnapperMenu.DayBrowserContext, AddressOf Me.GetDayBrowserEventArgs, 4)
            PluginMenuHelper.AddUpdatedPluginMenuItems(Me.mnuTimeBar, TimeSnapperPluginAPI.TimeSnapperMenu.TimeBarContext, AddressOf Me.GetTimeBarEventArgs, 4)
        End If
    End Sub


#Region " GetEventArgs methods "
    Public Function GetDayBrowserEventArgs() As EventArgs
        Return New TimeSnapperPluginAPI.DayBrowserContextEventArgs(New TimeSnapperPluginAPI.DayBrowserState(Me.GetCurrentActivity))
    End Function

    Private Function GetCurrentActivity() As TimeSnapperPluginAPI.Activity
        Dim activ As New TimeSnapperPluginAPI.Activity
        Dim row As DataRow = Me.GetCurrentScreenshotInfo
        If row Is Nothing Then Return activ

        ' With no current row an empty Activity is returned. Id falls back to -1 when the column
        ' is null.
        activ.ActivityId = TimeSnapper.Common.CIntNull(row("Id"), -1)

        activ.Filename = Common.CStrNull(row("Filename"), "")
        activ.Program = Common.CStrNull(row("PROGRAM"), "")
        activ.ProgramCaption = Common.CStrNull(row("PROGRAMCAPTION"), "")
        activ.SnapDate = CDate(row("SnapDate"))
        activ.PwdId = Common.CIntNull(row("PwdId"), 0)

        Return activ
    End Function

    Public Function GetTimeBarEventArgs() As EventArgs
        Return New TimeSnapperPluginAPI.TimeBarContextEventArgs(Me.GetTimeBarState)
    End Function

    Private Function GetTimeBarState() As TimeSnapperPluginAPI.TimeBarState
        Dim tbstate As New TimeSnapperPluginAPI.TimeBarState
        tbstate.SelectedItems = New List(Of TimeSnapperPluginAPI.Activity)
        tbstate.SelectedDate = timebar.SelectedTime
        If timebar.SelectedIndex = -1 Then Return tbstate

        ' With no range, SelectionStartIndex is -1. The Min then gives -1 and the state falls back
        ' to the single selected image.
        Dim idxStart As Integer = Math.Min(Me.timebar.SelectionStartIndex, Me.timebar.SelectedIndex)
        Dim idxEnd As Integer = Math.Max(Me.timebar.SelectionStartIndex, Me.timebar.SelectedIndex)

        If idxStart = -1 Then
            idxStart = idxEnd
        End If

        If idxStart > idxEnd Then
            Dim tmp As Integer = idxStart
            idxStart = idxEnd
            idxEnd = tmp
        End If
        If idxStart <> -1 Then
            For I As Integer = idxStart To idxEnd
                Dim activ As New TimeSnapperPluginAPI.Activity
                activ.ActivityId = CInt(Me.m_activity.Rows(I)("Id"))
                activ.Filename = CType(Me.m_activity.Rows(I)("Filename"), String)
                tbstate.SelectedItems.Add(activ)
            Next
        End If

        Return tbstate
    End Function

#End Region


    Private Sub frmBrowser_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        e.Handled = False
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            If IsPlaying() Then
                StopPlaying()
            Else
                Me.Close()
            End If
            e.Handled = True
        End If

        If e.KeyCode = System.Windows.Forms.Keys.F5 Then
            If Not e.Control Then
                btnPlay_Click(btnPlay, EventArgs.Empty)
                e.Handled = True
            Else
                ' Ctrl+F5 reloads the same day but keeps the selection. The Finally resets the
                ' flag even if the reload throws.
                timebar.MaintainSelection = True
                Try
                    InitDay(m_selectedDay.Date)
                Finally
                    timebar.MaintainSelection = False
                End Try
                e.Handled = True

            End If
        End If

        If e.KeyCode = System.Windows.Forms.Keys.F8 Then
            ToggleProductivityCategorizationOfCurrentScreenshot()
            e.Handled = True
        End If

        If e.Control Then
            If e.KeyCode = System.Windows.Forms.Keys.P OrElse e.KeyCode = System.Windows.Forms.Keys.Subtract OrElse e.KeyCode = System.Windows.Forms.Keys.OemMinus Then
                btnDayBack_Click(btnDayBack, EventArgs.Empty)
                e.Handled = True
            End If

            If e.KeyCode = System.Windows.Forms.Keys.N OrElse e.KeyCode = System.Windows.Forms.Keys.Add OrElse e.KeyCode = System.Windows.Forms.Keys.Oemplus Then
                btnDayForward_Click(btnDayForward, EventArgs.Empty)
                e.Handled = True
            End If

            If e.KeyCode = System.Windows.Forms.Keys.Delete Then
                DeleteSelectedImages()
                e.Handled = True
            End If

            If e.KeyCode = System.Windows.Forms.Keys.F Then
                cboQuickFilter.Focus()
            End If

            If e.KeyCode = System.Windows.Forms.Keys.C Then
                miCopyImageToClipboard_Click(btnDayForward, EventArgs.Empty)
                e.Handled = True
            End If


        End If


        ' Plain F4 opens properties, but Alt+F4 is excluded so it still closes the window.
        If (e.Modifiers = System.Windows.Forms.Keys.Alt AndAlso e.KeyCode = Keys.Enter) _
            OrElse (e.Modifiers <> System.Windows.Forms.Keys.Alt AndAlso e.KeyCode = Windows.Forms.Keys.F4) Then
            ShowCurrentImageProperties()
            e.Handled = True
        End If

        If e.KeyCode = Keys.Insert Then
            NewFlagAtCurrentPos()
            e.Handled = True
        End If
    End Sub

    Private Sub NewFlagAtCurrentPos(Optional ByVal flagType As String = Nothing)

        Dim wasPlaying As Boolean = False
        ' Playback is paused while the flag dialog is open and resumes afterwards.
        If IsPlaying() Then
            StopPlaying()
            wasPlaying = True
        End If

        Dim userFlag As New TimeSnapperPluginAPI.Flag
        userFlag.FlagDate = Me.timebar.SelectedTime
        If userFlag.FlagDate = Nothing Then
            userFlag.FlagDate = Me.m_selectedDay
        End If
        userFlag.FlagType = flagType
        ' The flag is looked up by the selected time with its seconds and milliseconds removed.
        ' Example: 10:15:42.300 looks up 10:15:00.000. A missing key gives Nothing, which converts
        ' to 0, meaning "no flag". A match opens the existing flag for editing instead of a new
        ' one.
        Dim existingFlag As Integer = Convert.ToInt32(timebar.Flags(userFlag.FlagDate.AddSeconds(-1 * userFlag.FlagDate.Second).AddMilliseconds(-1 * userFlag.FlagDate.Millisecond)))
        If existingFlag <> 0 Then
            userFlag = Common.DB.GetFlag(existingFlag, Nothing, False)
        End If

        Dim frm As New frmFlagInfo(userFlag, True)
        If frm.ShowDialog = DialogResult.OK Then
            ReloadFlags()
            'since it's new, can also pin this one
            PinSelectedImages(True, True)
        End If

        If wasPlaying Then StartPlaying()

    End Sub

    Private Sub ReloadFlags()
        Dim flagColors As Collections.SortedList = Nothing
        timebar.Flags = GetFlags(flagColors)
        timebar.FlagColors = flagColors
    End Sub
#Region " Delete Image "
    Private Sub DeleteSelectedImages()
        Try
            If Me.m_activity.Rows.Count = 0 Then Exit Sub

            If Not Me.pbScreenshot.Image Is Nothing Then
                Me.pbScreenshot.Image.Dispose()
                Me.pbScreenshot.Image = Nothing
            End If

            Dim startIdx As Integer = Math.Min(timebar.SelectionStartIndex, timebar.SelectedIndex)
            Dim endIdx As Integer = Math.Max(timebar.SelectionStartIndex, timebar.SelectedIndex)
            ' With no range, SelectionStartIndex is -1, so only the selected image is used.
            If startIdx = -1 Then
                startIdx = endIdx
            End If


            Dim deleteAll As Boolean = False
            Dim deleteProtected As Boolean = False
            Dim deletedCount As Integer = 0
            ' The loop runs from the highest index down. RemoveAt(i) then never shifts a row that
            ' has not been visited yet.
            For i As Integer = endIdx To startIdx Step -1
                Dim activityId As Integer = CInt(Me.m_activity.Rows(i)("Id"))
                Dim filename As String = CStr(Me.m_activity.Rows(i)("Filename"))
                Dim isProtected As Boolean = CBool(Me.m_activity.Rows(i)("Protect"))

                ' Only the first pinned image prompts. Its answer covers every other pinned image
                ' in the selection. The default button is No. Cancel stops the loop, but images
                ' already deleted stay deleted.
                If isProtected AndAlso Not deleteAll Then
                    Dim dr As DialogResult
                    If startIdx = endIdx Then
                        dr = MessageBox.Show("Selected image is pinned. Do you still want to delete it?", "TimeSnapper", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                    Else
                        dr = MessageBox.Show("Some/all of the selected images are pinned. Do you still want to delete them?", "TimeSnapper", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

                    End If
                    If dr = DialogResult.Cancel Then Exit For 'User cancelled
                    deleteProtected = (dr = DialogResult.Yes)
                    deleteAll = True
                End If

                If Not isProtected OrElse deleteProtected Then
                    ' When TryDeleteImage returns False the row is kept, so the table still
                    ' matches what remains on disk.
                    If Common.DB.TryDeleteImage(activityId, filename) Then
                        Me.m_activity.Rows.RemoveAt(i)
                        deletedCount += 1
                    End If
                End If
            Next

            If Me.m_activity.Rows.Count = 0 Then
                Me.miImage.Enabled = False
            End If

            Dim newIdx As Integer = timebar.SelectedIndex
            ' For a forward selection the selected index sat after the deleted block. Example:
            ' start 3, selected 6, all four deleted gives 6 - 4 + 1 = 3, which is the image that
            ' followed the block. For a backward or single selection the old index already points
            ' at the next image.
            If timebar.SelectionStartIndex <> -1 AndAlso timebar.SelectionStartIndex < timebar.SelectedIndex Then
                newIdx -= deletedCount
                newIdx += 1

            End If
            GetTimePoints_ShowProductivity()
            timebar.SeekAtIndex(newIdx, 1)
            If newIdx = 0 Then
                'Not automatically load -- but if we are at the first element, force a reload of the image:
                LoadSelectedImage()
            End If
        Catch ex As Exception
            MessageBox.Show("There was a problem while deleting the image." & vbNewLine & ex.Message, Me.Text & " - Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

#End Region

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        If DateTimePicker1.Value <> m_selectedDay Then
            InitDay(DateTimePicker1.Value.Date)
        End If
    End Sub

#Region " Time Bar Flag events "

    Private Sub timebar_OnFlagClicked(ByVal sender As Object, ByVal flag As TimeSnapper.Controls.Flag) Handles timebar.OnFlagClicked
        Dim userFlag As New TimeSnapperPluginAPI.Flag

        ' The flag is looked up by id, or by date when there is no id. When nothing is found
        ' (FlagId 0), the clicked date is kept so the dialog creates a new flag there.
        If flag.FlagId <> 0 OrElse flag.FlagDate <> Nothing Then
            userFlag = Common.DB.GetFlag(flag.FlagId, flag.FlagDate, False)
        End If
        If userFlag.FlagId = 0 Then
            userFlag.FlagDate = flag.FlagDate
        End If

        Dim frm As New frmFlagInfo(userFlag, False)
        If frm.ShowDialog = DialogResult.OK Then
            Dim flag_Colors As Collections.SortedList = Nothing
            timebar.Flags = GetFlags(flag_Colors)
            timebar.FlagColors = flag_Colors
        End If
    End Sub

    Private Sub timebar_FlagEnter(ByVal sender As Object, ByVal flag As TimeSnapper.Controls.Flag) Handles timebar.FlagEnter
        Dim uFlag As New TimeSnapperPluginAPI.Flag

        uFlag = Common.DB.GetFlag(flag.FlagId, Nothing, False)

        Dim toolTipText As String = "Date: " & uFlag.FlagDate
        If uFlag.Text1 <> "" Then toolTipText &= vbNewLine & vbNewLine & Common.MyLookup.GetTextFieldInfo(1).Caption & "  " & uFlag.Text1
        If uFlag.Text2 <> "" Then toolTipText &= vbNewLine & vbNewLine & Common.MyLookup.GetTextFieldInfo(2).Caption & vbNewLine & "  " & uFlag.Text2
        If uFlag.Text3 <> "" Then toolTipText &= vbNewLine & vbNewLine & Common.MyLookup.GetTextFieldInfo(3).Caption & vbNewLine & "  " & uFlag.Text3
        If uFlag.Text4 <> "" Then toolTipText &= vbNewLine & vbNewLine & Common.MyLookup.GetTextFieldInfo(4).Caption & vbNewLine & "  " & uFlag.Text4
        If uFlag.Text5 <> "" Then toolTipText &= vbNewLine & vbNewLine & Common.MyLookup.GetTextFieldInfo(5).Caption & vbNewLine & "  " & uFlag.Text5
        If uFlag.Text6 <> "" Then toolTipText &= vbNewLine & vbNewLine & Common.MyLookup.GetTextFieldInfo(6).Caption & vbNewLine & "  " & uFlag.Text6
        If uFlag.Comment <> "" Then toolTipText &= vbNewLine & vbNewLine & "Comment:" & vbNewLine & "  " & uFlag.Comment

        ToolTip1.SetToolTip(timebar, toolTipText)

        ToolTip1.Active = True
    End Sub

    Private Sub timebar_FlagLeave(ByVal sender As Object, ByVal flag As TimeSnapper.Controls.Flag) Handles timebar.FlagLeave
        ToolTip1.SetToolTip(timebar, "")
    End Sub

#End Region

    Private Sub miDeleteImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miTbDeleteSelectedImages.Click, miDeleteSelectedImages.Click
        DeleteSelectedImages()
    End Sub

    Private Sub miSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miSelectAll.Click
        timebar.SelectAll()
    End Sub

    Private Function GetCurrentImageFilename() As String
        Dim row As DataRow = GetCurrentScreenshotInfo()
        If row Is Nothing Then
            Return ""
        Else
            Return Common.CStrNull(row("Filename"), "")
        End If
    End Function

    Private Function GetCurrentActivityId() As Integer
        Dim row As DataRow = GetCurrentScreenshotInfo()
        If row Is Nothing Then
            Return -1
        Else
            Return Common.CIntNull(row("Id"), -1)
        End If
    End Function

    Private Sub miCopyImageToClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCopyImageToClipboard.Click
        If Not pbScreenshot.Image Is Nothing Then
            Me.Cursor = Cursors.WaitCursor
            Clipboard.SetDataObject(Me.pbScreenshot.Image)
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub miEditImageInDefaultEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miEditImageInDefaultEditor.Click
        ' The file on disk is encrypted, so an outside editor could not open it.
        If IsCurrentImageEncryptedOnDisk() Then
            MessageBox.Show("This action is currently not supported for encrypted images.", "TimeSnapper")
            Exit Sub
        End If

        Dim filename As String = GetCurrentImageFilename()
        If filename <> "" AndAlso System.IO.File.Exists(filename) Then
            Dim psi As New Diagnostics.ProcessStartInfo
            psi.UseShellExecute = True
            psi.FileName = filename
            Me.Cursor = Cursors.WaitCursor
            Try
                ' The "Edit" verb throws a Win32Exception when no editor is registered for the
                ' file type. That case is caught first, ahead of the general handler.
                psi.Verb = "Edit"
                System.Diagnostics.Process.Start(psi)
            Catch ex As System.ComponentModel.Win32Exception
                Try
                    'When there's no default editor, fall back to Paint.
                    System.Diagnostics.Process.Start("mspaint", """" & filename & """")
                Catch exx As Exception
                    MessageBox.Show("There was a problem while trying to edit the snapshot using your default editor." & vbNewLine & vbNewLine & _
                        "When that happened we decided to try using 'MSPaint' to edit the image." & vbNewLine & vbNewLine & _
                        "That failed too." & vbNewLine & vbNewLine & _
                        "Here's the two errors:" & vbNewLine & vbNewLine & _
                        ex.Message & vbNewLine & vbNewLine & _
                        "And Secondly:" & vbNewLine & exx.Message, Me.Text & " - Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
            Catch ex As Exception
                MessageBox.Show("There was a problem while loading your default picture editor." & vbNewLine & ex.Message, Me.Text & " - Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                Me.Cursor = Cursors.Default
            End Try
        End If
    End Sub

    Private Sub miFlag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miTbNewFlag.Click, timebar.DoubleClick
        NewFlagAtCurrentPos()
    End Sub

    Private Sub miCopyImagePathToClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCopyImagePathToClipboard.Click
        If GetCurrentImageFilename() <> "" Then
            Clipboard.SetDataObject(GetCurrentImageFilename())
        End If

    End Sub


    Private Sub miImageProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miImageProperties.Click
        ShowCurrentImageProperties()

    End Sub

    Private Sub ShowCurrentImageProperties()
        If GetCurrentActivityId() > 0 Then
            Dim dt As DataTable = Common.DB.GetActivity(GetCurrentActivityId)
            Dim dr As DataRow = dt.Rows(0)
            Dim filesize As Integer = Common.CIntNull(dr("FILESIZE"), 0)
            ' Example: 20480 bytes gives 20 KB, rounded to two decimals.
            Dim filesizeKb As Double = Math.Round(filesize / 1024, 2)

            Dim s As String = "Filename: " & Common.CStrNull(dr("FILENAME"), "") & _
                        vbNewLine & "File size: " & Common.CStrNull(filesizeKb, "") & " KB (" & filesize & " bytes)" & _
                        vbNewLine & "Program: " & Common.CStrNull(dr("PROGRAM"), "") & _
                        vbNewLine & "Program Caption: " & Common.CStrNull(dr("PROGRAMCAPTION"), "")
            If Common.CStrNull(dr("URL"), "") <> "" Then
                s = s & vbNewLine & vbNewLine & "URL: " & Common.CStrNull(dr("URL"), "")
            End If
            MsgBox(s, MsgBoxStyle.OkOnly, "Image Properties")
            dt = Nothing
            dr = Nothing
        End If

    End Sub

    Private Sub frmBrowser2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MySettings.RestoreWindowLayout(Me)
        Me.pbScreenshot.ContextMenuStrip = mnuImageActions
        ShowScoreVisibility(MySettings.DayBrowserShowScore)
        miZoomIn.Text = String.Format("Zoom In{0}{1}", vbTab, "Z")
        miZoomOut.Text = String.Format("Zoom Out{0}{1}", vbTab, "Shift+Z")
        btnPlay.Image = MyResources.Play


    End Sub

    Private Sub miOpenParentFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miOpenParentFolder.Click
        Dim psi As New Diagnostics.ProcessStartInfo
        psi.FileName = "explorer.exe"
        ' /select opens the folder with the screenshot highlighted.
        psi.Arguments = String.Format("/select,""{0}""", GetCurrentImageFilename())
        System.Diagnostics.Process.Start(psi)
    End Sub

    ''' <summary>
    ''' With the score shown, any text other than the two special entries, blank included, counts as
    ''' SpecificProgram. Option Compare Text makes these matches ignore case.
    ''' </summary>
    Private Function DetermineDisplayMode(ByVal filterText As String) As Controls.TimeBar.DisplayMode
        If Not MySettings.DayBrowserShowScore Then
            Return TimeSnapper.Controls.TimeBar.DisplayMode.IgnoreProductivity
        ElseIf filterText = "(Productive time)" Then
            Return TimeSnapper.Controls.TimeBar.DisplayMode.ShowProductiveOnly
        ElseIf filterText = "(Unproductive time)" Then
            Return TimeSnapper.Controls.TimeBar.DisplayMode.ShowUnproductiveOnly
        Else
            Return TimeSnapper.Controls.TimeBar.DisplayMode.ShowProductiviteAndUnproductive
        End If

    End Function

    Private Sub ApplyFilter()
        Dim filterText As String = cboQuickFilter.Text
        m_displayMode = DetermineDisplayMode(filterText)
        ' Productive and Unproductive are handled by GetTimePoints, and a blank filter keeps every
        ' row. Only a program filter removes rows here.
        If m_displayMode <> TimeSnapper.Controls.TimeBar.DisplayMode.ShowProductiveOnly AndAlso _
            m_displayMode <> TimeSnapper.Controls.TimeBar.DisplayMode.ShowUnproductiveOnly AndAlso _
            filterText <> "" Then
            Dim filter As New TimeSnapperPluginAPI.Filter
            ' The text is wrapped in wildcards so it matches anywhere in the program name or
            ' caption.
            filter.Conditions = "*" & filterText & "*"
            filter.Inclusive = True
            filter.Name = "Temp Filter"
            For Each row As DataRow In m_activity.Rows
                If Filters.Excluded(filter, Common.CStrNull(row("Program"), ""), Common.CStrNull(row("ProgramCaption"), ""), Nothing) Then
                    row.Delete()
                End If
            Next
            m_activity.AcceptChanges()
        End If
    End Sub

    Private Sub cboQuickFilter2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboQuickFilter.TextChanged
        ' Remembers the last text seen, so setting the combo to the same value does not reload the
        ' day.
        Static s_oldText As String = ""
        If cboQuickFilter.Text <> s_oldText Then
            InitDay(m_selectedDay.Date)
            s_oldText = cboQuickFilter.Text
        End If
    End Sub

    Private Sub cboZoom2_ZoomChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboZoom.SelectedIndexChanged, cboZoom.Leave
        If Not pbScreenshot Is Nothing Then
            If cboZoom.Text = "(To Fit)" Then
                pbScreenshot.ZoomToFit = True
            Else
                pbScreenshot.ZoomToFit = False
                ' Val reads the leading number, so "250%" gives 2.5. Text with no number gives 0.
                pbScreenshot.ZoomFactor = Val(cboZoom.Text) / 100
            End If
        End If
    End Sub


    Private Sub PictureBox1_ZoomChanged(ByVal sender As Object, ByVal newZoomFactor As Double) Handles pbScreenshot.ZoomChanged
        ' The factor is shown as a whole percentage, e.g. 1.666 gives "167%".
        cboZoom.Text = Math.Round(newZoomFactor * 100, 0) & "%"
        ' The "No snapshots" message shares lblInfo. It is only hidden here when the label holds
        ' the zoom message.
        If newZoomFactor = pbScreenshot.ZeroValue Then
            lblInfo.Text = "Zoom level is 0%"
            lblInfo.Visible = True
        Else
            If lblInfo.Text = "Zoom level is 0%" Then lblInfo.Visible = False
        End If
    End Sub


    Private Sub cboZoom2_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboZoom.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            Dim zoomFactor As Double = Val(cboZoom.Text) / 100
            pbScreenshot.ZoomFactor = zoomFactor
            cboZoom.SelectAll()
        End If
    End Sub

    Private Sub miExcludeFromCapture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miExcludeFromCapture.Click
        Dim addFilter As New DefaultAddToFilterValues

        ' Adding a rule only makes sense for an exclude filter that can be edited. Include and
        ' read-only filters are refused.
        If Common.ActiveFilter.Inclusive Then
            MessageBox.Show("This functionality can only be used when the active filter is an ""exclude"" filter.  You currently have an ""include"" filter selected", "TimeSnapper filter", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If Filters.IsReadonlyFilter(Common.ActiveFilter.Name) Then
            MessageBox.Show("You currently have a read-only filter selected.  You must use some other filter to use this functionality.", "TimeSnapper filter", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If m_activity.Rows.Count > 0 Then
            Dim row As DataRow = Me.m_activity.Rows(Me.timebar.SelectedIndex)

            addFilter.ProgramName = Common.CStrNull(row("Program"), "")
            addFilter.WindowTitle = Common.CStrNull(row("ProgramCaption"), "")
            addFilter.Url = Common.DB.GetUrlForActivity(CInt(row("Id")))
            addFilter.Filter = Common.ActiveFilter

            Dim frm As New frmAddToFilter(addFilter)

            If frm.ShowDialog() = DialogResult.OK Then
                ' The day is reloaded so the timebar and image reflect the changed filter.
                InitDay(m_selectedDay.Date)
            End If

        End If

    End Sub


    Private Sub miOCR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miOCR.Click
        If IsCurrentImageEncryptedOnDisk() Then
            MessageBox.Show("This action is currently not supported for encrypted images.", "TimeSnapper")
            Exit Sub
        End If

        Dim row As DataRow = Me.GetCurrentScreenshotInfo
        If row Is Nothing Then Exit Sub

        MySettings.OcrLaunch(Common.CStrNull(row("Filename"), ""))
    End Sub

    Private Sub CalculateScore()
        If m_scoreCard Is Nothing Then
            m_scoreCard = Scorecard.Load
        End If
        lblScore.Text = ""
        picSpinner.Visible = True
        ' GetGrade runs on a thread-pool thread through the delegate's BeginInvoke. ScoreCallback
        ' therefore also runs off the UI thread and must use Invoke for every control.
        Dim code As New CalculateScoreDelegate(AddressOf CalculateScoreAsynch)
        Dim params As New ScoreCardParams
        params.Day = m_selectedDay.Date
        params.Delegate = code
        code.BeginInvoke(AddressOf ScoreCallback, params)
    End Sub

    Private Function CalculateScoreAsynch() As Decimal
        Return m_scoreCard.GetGrade(m_selectedDay.Date)
    End Function

    Private Delegate Function CalculateScoreDelegate() As Decimal

    Private Sub ScoreCallback(ByVal ar As IAsyncResult)
        ' The day is carried in the state object so the callback can compare it with the day now
        ' on screen.
        Dim stuff As ScoreCardParams = CType(ar.AsyncState, ScoreCardParams)

        Try
            stuff.Grade = stuff.Delegate.EndInvoke(ar)

            ' The result is dropped if the user moved to another day while the grade was being
            ' worked out.
            If stuff.Day = m_selectedDay.Date Then
                ' Invoke goes through the form, which passes it to the UI thread once its window
                ' is made there (InvokeRequired). A callback that arrives before that waits half a
                ' second; one that still finds no window is dropped, as Invoke refuses it on .NET
                ' (Load works the score out again).
                If Not Me.InvokeRequired Then
                    System.Threading.Thread.Sleep(500)
                    If Not Me.InvokeRequired Then Return
                End If
                Dim text As String
                ' A grade of -1 is shown as N/A. Otherwise the fraction becomes a percentage, e.g.
                ' 0.784 gives "78%".
                If stuff.Grade = -1 Then
                    text = "N/A"
                Else
                    text = String.Format("{0}%", Math.Round(stuff.Grade * 100, 0))
                End If
                Me.Invoke(New GradeDelegate(AddressOf SetGrade), text)
                ' The time points are rebuilt once the scorecard is ready. MaintainSelection keeps
                ' that rebuild from moving the current position.
                timebar.MaintainSelection = True
                Try
                    timebar.Invoke(New SubDelegate(AddressOf GetTimePoints_ShowProductivity))
                Finally
                    timebar.MaintainSelection = False
                End Try
            End If
        Catch ex As Exception
            'ignore --the grade could not be worked out, or possibly the day browser was already closed.
            Log.WriteException(ex, "Callback from score calculator, possibly when Day Browser already closed", False)
        End Try
    End Sub

    Private Sub SetGrade(ByVal text As String)
        picSpinner.Visible = False
        lblScore.Visible = True
        lblScore.Text = text
    End Sub

    Private Class ScoreCardParams
        Public Grade As Decimal
        Public Day As Date
        Public [Delegate] As CalculateScoreDelegate
    End Class

    Public Delegate Sub GradeDelegate(ByVal text As String)

    Public Delegate Sub SubDelegate()

    Private Sub miViewProductivityScore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miViewProductivityScore.Click
        ShowScoreVisibility(Not MySettings.DayBrowserShowScore)
    End Sub

    ''' <summary>
    ''' The choice is saved to settings. The display mode is recomputed because the special filter
    ''' entries only count while the score is shown.
    ''' </summary>
    Private Sub ShowScoreVisibility(ByVal Show As Boolean)
        MySettings.DayBrowserShowScore = Show
        Me.miViewProductivityScore.Checked = Show
        Me.pnlProductivityScore.Visible = Show
        Me.m_displayMode = DetermineDisplayMode(cboQuickFilter.Text)

        If Show Then
            pnlProductivityScore.BringToFront()
            CalculateScore()
            PutSpecialItemsInDropDownList(True)

        Else
            timebar.HideProductivity()
            PutSpecialItemsInDropDownList(False)
        End If
    End Sub

    ''' <summary>
    ''' Contains checks keep the special entries from being added twice when the list is not
    ''' rebuilt.
    ''' </summary>
    Private Sub PutSpecialItemsInDropDownList(ByVal InsertThem As Boolean)
        If InsertThem Then
            If Not cboQuickFilter.Items.Contains("(Productive time)") Then cboQuickFilter.Items.Add("(Productive time)")
            If Not cboQuickFilter.Items.Contains("(Unproductive time)") Then cboQuickFilter.Items.Add("(Unproductive time)")
        Else
            If cboQuickFilter.Items.Contains("(Productive time)") Then cboQuickFilter.Items.Remove("(Productive time)")
            If cboQuickFilter.Items.Contains("(Unproductive time)") Then cboQuickFilter.Items.Remove("(Unproductive time)")
        End If
    End Sub

    Private Sub lblConfigureScorecard_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblConfigureScorecard.LinkClicked
        Dim wizard As New frmScoreCardWizard
        If wizard.ShowDialog = DialogResult.OK Then
            m_scoreCard = Nothing
            CalculateScore()
        End If
    End Sub

    Private Sub picCloseProductivity_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picCloseProductivity.Click
        ShowScoreVisibility(False)
    End Sub

    Private Sub picCloseSelection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picCloseSelection.Click
        pnlSelectionInfo.Visible = False
    End Sub

    ''' <summary>
    ''' This only acts when the state changes, so repeated calls with the same value don't replace
    ''' the image each time.
    ''' </summary>
    Private Sub ShowEncryptionInfo(ByVal show As Boolean)
        If m_currImgEncrypted <> show Then
            m_currImgEncrypted = show
            Me.lblEncryptedHint.Visible = show
            If show Then
                lblEncryptedHint.BringToFront()
                pbScreenshot.Image = MyResources.DocumentEncrypted
                Me.pbScreenshot.Cursor = Cursors.Hand
            Else
                Me.pbScreenshot.Cursor = Cursors.Default

            End If
        End If
    End Sub

    ''' <summary>
    ''' A left click on the hint or the image asks for the password. AddEnteredPassword returns
    ''' False for a wrong one. On success the image is loaded again with the cached password.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblEncryptedHint.MouseDown, _
        pbScreenshot.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If m_currImgEncrypted Then
                Dim s As String = TimeSnapper.Common.InputPasswordBox()
                If Not s Is Nothing Then
                    Dim pwdId As Integer = CInt(m_activity.Rows(timebar.SelectedIndex)("pwdId"))
                    If m_passwordManager.AddEnteredPassword(pwdId, s) Then
                        LoadSelectedImage()
                    Else
                        MessageBox.Show("Invalid Password", "Password Required", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If

            End If
        End If

    End Sub

    Private Sub cmdZoomIn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miZoomIn.Click

        timebar.ZoomIntoSelection()

    End Sub

    Private Sub miZoomOut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miZoomOut.Click
        timebar.ZoomOut()
    End Sub

    Private Sub timebar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles timebar.KeyDown
        If Not e.Shift AndAlso e.KeyCode = System.Windows.Forms.Keys.Z AndAlso timebar.CanZoomIn() Then
            timebar.ZoomIntoSelection()
        ElseIf e.Shift AndAlso e.KeyCode = System.Windows.Forms.Keys.Z AndAlso timebar.IsZoomedIn() Then
            timebar.ZoomOut()
        End If
    End Sub

    Private Sub mnuTimeBar_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTimeBar.Popup
        Me.miZoomIn.Enabled = timebar.CanZoomIn
        Me.miZoomOut.Enabled = timebar.IsZoomedIn
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean

        ' Arrow and other movement keys go to the timebar first, except while the date picker has
        ' focus and needs them itself.
        If Not Me.DateTimePicker1.Focused AndAlso timebar.ProcessManualMovement(keyData) Then
            Return True
        Else
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If

    End Function

    Private Sub UpdateProductivityQuickSetter()
        Dim row As DataRow = GetCurrentScreenshotInfo()
        If row Is Nothing Then
            m_isProductiveScreenshot = False
            btnToggleProd.Visible = False
            Exit Sub
        End If
        btnToggleProd.Visible = True
        If Not m_scoreCard Is Nothing Then
            m_isProductiveScreenshot = m_scoreCard.IsProductivityScreenshot(row)
            Dim prog As String = Common.CStrNull(row("PROGRAM"), "")
            Dim isBrowser As Boolean = Common.IsBrowser(prog)
            ' For browsers the button shows the site's program name rather than the browser's
            ' name.
            If isBrowser Then
                If row("WEBPROGID") Is System.DBNull.Value Then
                    btnToggleProd.Text = prog & " (Unknown URL)"
                Else
                    btnToggleProd.Text = Common.DB.GetProgramName(CInt(row("WEBPROGID"))).ToLower
                End If
            Else
                btnToggleProd.Text = Common.CStrNull(row("PROGRAM"), "")
            End If
            ' The tooltip offers the opposite of the current classification, which is what
            ' clicking or F8 will do.
            ToolTip1.SetToolTip(btnToggleProd, String.Format("Click to mark this {0} as {1}  (F8)", _
                                    If(isBrowser, "website", "application"), _
                                    If(m_isProductiveScreenshot, "non-productive", "productive")))
            btnToggleProd.BackColor = If(m_isProductiveScreenshot, Color.LightGreen, Color.LightCoral)
        End If

    End Sub

    Private Sub ToggleProductivityCategorizationOfCurrentScreenshot()
        If Not Me.m_scoreCard Is Nothing Then
            Dim row As DataRow = GetCurrentScreenshotInfo()
            If row Is Nothing Then Exit Sub
            ' A caption that matches a productivity keyword cannot be toggled here. The keyword
            ' would still classify it, so the user is sent to the wizard instead.
            Dim keyword As String = m_scoreCard.GetMatchingKeyword(Common.CStrNull(row("PROGRAMCAPTION"), ""))
            If Not String.IsNullOrEmpty(keyword) Then
                MsgBox(String.Format("You have the keyword [{0}] defined as a productivity keyword and you have to manually remove it using the Productivity Wizard (by clicking the 'Configure' link)", keyword))
                Exit Sub
            End If
            Dim isProductive As Boolean = Not m_scoreCard.IsProductivityScreenshot(row)
            Dim isBrowser As Boolean = Common.IsBrowser(Common.CStrNull(row("PROGRAM"), ""))
            ' Browser screenshots are classified by their web program id. Without one there is
            ' nothing to classify.
            If isBrowser AndAlso IsDBNull(row("WEBPROGID")) Then
                MsgBox("The location of this web site wasn't properly captured so this screenshot cannot be classified.")
                Exit Sub
            End If
            Dim id As Integer = CInt(If(isBrowser, row("WEBPROGID"), row("PROGID")))
            Dim name As String = Common.DB.GetProgramName(id)

            If isProductive Then
                ' Programs marked as productive are kept in the first category of the scorecard.
                DirectCast(m_scoreCard.Categories(0), Category).AddProgram(id)
                Common.DB.SaveClassification(id, String.Empty)
                m_isProductiveScreenshot = True
            Else
                DirectCast(m_scoreCard.Categories(0), Category).RemoveProgram(id)
                Common.DB.DeleteClassificationByProgId(id)
                m_isProductiveScreenshot = False
            End If
            btnToggleProd.BackColor = If(m_isProductiveScreenshot, Color.LightGreen, Color.LightCoral)
            ' Stored grades depend on the classification, so they are all dropped and today's
            ' score is worked out again.
            Common.DB.DeleteAllGrades()
            CalculateScore()

        End If
    End Sub

    Private Sub btnToggleProd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToggleProd.Click
        ToggleProductivityCategorizationOfCurrentScreenshot()
    End Sub

    Private Sub miNewFlagClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miNewFlag.Click
        Me.miNewFlag.Tag = CStr(DirectCast(sender, ToolStripItem).Tag)
        NewFlagAtCurrentPos(CStr(DirectCast(sender, ToolStripItem).Tag))
    End Sub

#Region " Pin "

    Private Sub miPinImages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miPinImages.Click, miUnpintImages.Click
        Dim pin As Boolean
        If sender Is Me.miPinImages Then pin = True Else pin = False
        PinSelectedImages(pin)
    End Sub

    Private Sub miPin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miPin.Click
        If m_activity.Rows.Count = 0 Then Exit Sub

        Dim row As DataRow = m_activity.Rows(timebar.SelectedIndex)
        Dim activityId As Integer = CInt(row("Id"))
        ' The toggle follows the current image's state, but the new value is applied to the whole
        ' selection.
        Dim pinVal As Integer = If(CInt(row("protect")) = 0, 1, 0)
        Dim pin As Boolean = pinVal = 1
        PinSelectedImages(pin)

    End Sub

    Private Sub PinSelectedImages(ByVal pin As Boolean, Optional ByVal justTheCurrentOne As Boolean = False)
        If m_activity.Rows.Count = 0 Then Exit Sub

        Dim startIdx As Integer
        Dim endIdx As Integer
        If justTheCurrentOne Then
            startIdx = Me.timebar.SelectedIndex
            endIdx = startIdx
        Else
            startIdx = Math.Min(timebar.SelectionStartIndex, timebar.SelectedIndex)
            endIdx = Math.Max(timebar.SelectionStartIndex, timebar.SelectedIndex)
        End If

        ' With no range, SelectionStartIndex is -1, so only the selected image is used.
        If startIdx = -1 Then
            startIdx = endIdx
        End If

        Dim activityIds As New List(Of Integer)
        For I As Integer = startIdx To endIdx
            Dim activityId As Integer = CInt(m_activity.Rows(I)("Id"))
            activityIds.Add(activityId)
        Next
        Me.Cursor = Cursors.WaitCursor
        ' The database is updated first. The in-memory Protect values are set afterwards so the
        ' pin button and delete prompt match the stored state.
        Common.DB.PinScreenshots(activityIds, pin)
        For I As Integer = startIdx To endIdx
            m_activity.Rows(I)("Protect") = If(pin, 1, 0)
        Next
        UpdatePinButtonState(pin)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub UpdatePinButtonState(ByVal isPinned As Boolean)
        If isPinned Then
            Me.miPin.Text = "Unpin"
        Else
            Me.miPin.Text = "Pin"
        End If
    End Sub

#End Region

End Class
End Namespace
