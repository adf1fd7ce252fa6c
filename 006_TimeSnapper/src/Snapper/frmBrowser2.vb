' Shows one day's saved snapshot images, one at a time, chosen by position on a timeline bar, and
' can play them in order as a slideshow. Changing the day by button, key or date picker goes
' through InitDay, which lists the day's folder with GetFiles and passes the result to
' GetTimePoints. GetTimePoints builds the sorted time points for the TimeBar and rewrites
' m_filenames to match them. Each index change on the bar then calls LoadSelectedImage, which
' looks up that index in m_filenames. Play speed and picture sizing are read from the settings and
' written back whenever they change.
Namespace Snapper
Public Class frmBrowser2
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' The parameterless constructor runs first, so controls and the trackbar exist before anything
    ''' here uses them. m_basePath must be set before InitDay builds the folder name. Setting
    ''' txtInterval.SelectedIndex fires txtInterval_SelectedItemChanged, which sets the timer
    ''' interval and stores it again.
    ''' </summary>
    Public Sub New(ByVal path As String)
        Me.New()

        Me.Icon = My.Resources.TimeSnapperIcon

        m_basePath = path

        If Me.txtInterval.Items.IndexOf(Common.MySettings.DayBrowserPlaySpeed) > -1 Then
            Me.txtInterval.SelectedIndex = Me.txtInterval.Items.IndexOf(Common.MySettings.DayBrowserPlaySpeed)
        Else
            Me.txtInterval.SelectedIndex = 4
        End If

        SetImageDisplayOption(Common.MySettings.DayBrowserImageOption)

        InitDay(Today)

    End Sub

    ''' <summary>
    ''' Setting ShowAds to off hides the link label and nothing else runs.
    ''' </summary>
    Private Sub DisplayAd()

        If Not Common.MySettings.ShowAds Then
            lblAd.Visible = False
            Exit Sub
        End If

        Dim sAds As String() = New String() {"Check out TimeSnapper Pro", _
                                             "Lots of new features", _
                                             "Go Professional", _
                                             "Add flags/tags and annotations in TimeSnapper Pro", _
                                             "Skip some snapshots by using filters in TimeSnapper Pro", _
                                             "Quickly find snapshots with QuickFilter in TimeSnapper Pro", _
                                            "Save more space with TimeSnapper Pro", _
                                            "Search and find snapshots with TimeSnapper Pro"}

        'Display a random ad
        Dim r As New Random()
        ' Random.Next excludes its upper bound, so i runs from 0 to 7 across the eight entries.
        Dim i As Integer = r.Next(0, sAds.Length)
        lblAd.Text = sAds(i)
        ' Centres the label in its parent: a parent 400 wide and a label 120 wide give 200 - 60 =
        ' 140.
        lblAd.Left = lblAd.Parent.Width / 2 - lblAd.Width / 2

    End Sub

    Public Sub New()
        MyBase.New()


        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The TimeBar is created in code rather than by the designer, so it is added to Panel2 and
        ' docked here.
        trackbar = New TimeBar
        Me.Panel2.Controls.Add(Me.trackbar)
        trackbar.Dock = DockStyle.Fill

        DisplayAd()


    End Sub

#End Region

#Region " Fields "

    ''' <summary>
    ''' Holds one path per trackbar index, in timeline order, or Nothing when the day has no
    ''' snapshots.
    ''' </summary>
    Private m_filenames() As String
    Private m_basePath As String
    Private m_selectedDay As Date
#End Region

#Region " Form Code "

    Friend WithEvents trackbar As TimeBar

    Private Sub trackbar_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles trackbar.SelectedIndexChanged
        LoadSelectedImage()
    End Sub

    ''' <summary>
    ''' Reloads the whole form for one day: file list, timeline, first image, enabled buttons and
    ''' title.
    ''' </summary>
    Private Sub InitDay(ByVal day As Date)
        Dim oldCursor As Cursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor
        ' Lets the wait cursor appear before the folder scan runs.
        Application.DoEvents()

        If timer.Enabled = True Then
            StopPlaying()
        End If
        ' m_selectedDay is assigned before the picker is changed. DateTimePicker1_ValueChanged
        ' then sees equal values and does not call InitDay a second time.
        m_selectedDay = day

        If DateTimePicker1.Value <> m_selectedDay Then
            DateTimePicker1.Value = m_selectedDay
        End If

        Dim folderName As String = Common.FormatFolderName(m_basePath, day)
        Dim files As String()
        If IO.Directory.Exists(folderName) Then
            files = GetFiles(folderName)
        Else
            files = Nothing
        End If

        If files IsNot Nothing AndAlso files.Length > 0 Then
            m_filenames = files
            ' GetTimePoints replaces m_filenames with the sorted, duplicate-free list, so
            ' LoadSelectedImage indexes that list.
            trackbar.TimePoints = GetTimePoints(files)
            trackbar.Enabled = True
            lblInfo.Visible = False
            LoadSelectedImage()
            btnPlay.Enabled = True
            txtInterval.Enabled = True
        Else
            m_filenames = Nothing
            If Not Me.PictureBox1.Image Is Nothing Then
                Me.PictureBox1.Image.Dispose()
                Me.PictureBox1.Image = Nothing
            End If
            trackbar.TimePoints = Nothing
            trackbar.Enabled = False
            btnPlay.Enabled = False
            txtInterval.Enabled = False
            lblInfo.Visible = True
            Me.Text = "TimeSnapper: Browsing day: " & day
        End If

        ' Disables stepping forward into the future. If day is today at midnight, adding one day
        ' gives tomorrow's midnight, which is later than Now, so the button is disabled. Yesterday
        ' gives today's midnight, which is already past, so it stays enabled.
        If day.AddDays(1) > Now Then
            btnDayFront.Enabled = False
        Else
            btnDayFront.Enabled = True
        End If

        Me.Cursor = oldCursor
    End Sub

    ''' <summary>
    ''' Keeps only the paths that Common.IsValidFilename accepts. An empty folder gives an empty
    ''' array, which InitDay treats like a missing folder.
    ''' </summary>
    Private Function GetFiles(ByVal dayPath As String) As String()
        Dim fileNames As New ArrayList

        Dim files As String() = IO.Directory.GetFiles(dayPath)
        For Each sFile As String In files
            If Common.IsValidFilename(sFile) Then
                fileNames.Add(sFile)
            End If
        Next

        Return CType(fileNames.ToArray(GetType(String)), String())
    End Function

    ''' <summary>
    ''' Both lists are keyed by capture time, so they come out in ascending time order whatever
    ''' order the directory listing used. Files listed as 10:05 then 09:00 end up as 09:00 at index
    ''' 0 and 10:05 at index 1. A file whose time cannot be read is logged and skipped.
    ''' </summary>
    Private Function GetTimePoints(ByVal files As String()) As SortedList
        Dim timepoints As New SortedList
        Dim kept As New SortedList
        Dim time As Date
        For Each sFile As String In files
            Try
                If Common.IsValidFilename(sFile) Then
                    time = Common.GetTimeFromFile(sFile)
                    ' SortedList.Add throws on a duplicate time. That file is then logged and left
                    ' off the timeline and out of m_filenames.
                    timepoints.Add(time, time)
                    kept.Add(time, sFile)
                End If
            Catch ex As Exception
                Log.WriteLine(ex.Message)
            End Try
        Next

        ' m_filenames keeps the files of the timeline in its order, so a trackbar index finds its file.
        m_filenames = CType(New ArrayList(kept.GetValueList).ToArray(GetType(String)), String())
        Return timepoints
    End Function

    ''' <summary>
    ''' Errors are swallowed. If m_filenames is Nothing or the index is out of range, the lookup
    ''' throws before the current image is touched, so the previous picture stays.
    ''' </summary>
    Private Sub LoadSelectedImage()

        Try
            Dim sfile As String = m_filenames(trackbar.SelectedIndex)
            ' The old Bitmap is disposed before the next one loads, because a Bitmap made from a
            ' file keeps that file open until it is disposed.
            If Not Me.PictureBox1.Image Is Nothing Then
                Me.PictureBox1.Image.Dispose()
                Me.PictureBox1.Image = Nothing
            End If

            Me.PictureBox1.Image = New Bitmap(sfile)
            Me.Text = "TimeSnapper: Browsing day: " & Common.GetTimeFromFile(sfile).ToString
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnDayBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDayBack.Click
        InitDay(m_selectedDay.AddDays(-1))
    End Sub


    Private Sub btnDayFront_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDayFront.Click
        ' The check on Enabled is needed because the N key calls this handler directly, bypassing
        ' the disabled button.
        If Me.btnDayFront.Enabled Then
            InitDay(m_selectedDay.AddDays(1))
        End If
    End Sub

    Private Sub btnPlay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPlay.Click
        ' The F5 key calls this directly, so a disabled button must be checked here as well.
        If btnPlay.Enabled = False Then Exit Sub

        If timer.Enabled = False Then
            btnPlay.Text = "Pause"
            ' Starting play from the last snapshot rewinds to the first one rather than stopping
            ' on the next tick.
            If trackbar.SelectedIndex = trackbar.Maximum Then
                trackbar.SelectedIndex = 0
            End If
            timer.Start()
        Else
            StopPlaying()
        End If
    End Sub

    Private Sub timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timer.Tick
        If trackbar.SelectedIndex = trackbar.Maximum Then
            StopPlaying()
        Else
            ' The timer is paused while the index advances and the image loads, then re-enabled.
            ' Re-enabling restarts the interval, so the next wait begins after this step.
            timer.Enabled = False
            trackbar.SelectedIndex += 1
            timer.Enabled = True
        End If
    End Sub

    Private Sub StopPlaying()
        timer.Stop()
        btnPlay.Text = "Play"
    End Sub

    Private Sub frmBrowser_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            timer.Stop()
            If Me.PictureBox1.Image IsNot Nothing Then
                Me.PictureBox1.Image.Dispose()
                Me.PictureBox1.Image = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub txtInterval_SelectedItemChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles txtInterval.SelectedItemChanged
        ' Val reads the leading number, so "250" gives 250 ms. Text that is not a number gives 0,
        ' which is raised to 1. Anything above 10000 is capped at 10000.
        Dim interval As Integer = Val(txtInterval.Text)
        If interval < 1 Then interval = 1
        If interval > 10000 Then interval = 10000

        timer.Interval = interval

        'Persist setting
        Common.MySettings.DayBrowserPlaySpeed = txtInterval.Text
    End Sub


#End Region

#Region " Handle keyboard input "
    Private Sub frmBrowser_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()

            Case Keys.F5
                btnPlay_Click(btnPlay, EventArgs.Empty)

            Case Keys.P
                btnDayBack_Click(btnDayBack, EventArgs.Empty)

            Case Keys.N
                btnDayFront_Click(btnDayFront, EventArgs.Empty)

            Case Else

        End Select
    End Sub
#End Region

#Region " Context menu for picturebox"
    Public Enum ImageDisplayOptions
        OriginalSizeCentered = 0
        OriginalSizeTopLeft = 1
        Stretched = 2
    End Enum

    ''' <summary>
    ''' A value outside 0–2 leaves every menu item unchecked and the size mode unchanged, but the
    ''' value is still saved.
    ''' </summary>
    Private Sub SetImageDisplayOption(ByVal value As Integer)
        miViewOriginalSizeCentered.Checked = False
        miViewOriginalSizeTopLeft.Checked = False
        miViewStretched.Checked = False

        Select Case value
            Case 0
                Me.PictureBox1.SizeMode = PictureBoxSizeMode.CenterImage
                miViewOriginalSizeCentered.Checked = True
            Case 1
                Me.PictureBox1.SizeMode = PictureBoxSizeMode.Normal
                miViewOriginalSizeTopLeft.Checked = True
            Case 2
                Me.PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage
                miViewStretched.Checked = True
        End Select

        'Persist setting
        Common.MySettings.DayBrowserImageOption = value
    End Sub

    ''' <summary>
    ''' One handler serves all three menu items and tells them apart by which object is the sender.
    ''' </summary>
    Private Sub miSetImageDisplayOption_Click(ByVal sender As Object, _
                                              ByVal e As System.EventArgs) _
                                              Handles miViewOriginalSizeCentered.Click, _
                                                      miViewOriginalSizeTopLeft.Click, _
                                                      miViewStretched.Click
        If sender Is miViewOriginalSizeCentered Then
            SetImageDisplayOption(frmBrowser2.ImageDisplayOptions.OriginalSizeCentered)
        ElseIf sender Is Me.miViewOriginalSizeTopLeft Then
            SetImageDisplayOption(frmBrowser2.ImageDisplayOptions.OriginalSizeTopLeft)
        ElseIf sender Is Me.miViewStretched Then
            SetImageDisplayOption(frmBrowser2.ImageDisplayOptions.Stretched)
        End If

    End Sub

#End Region

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        If Me.DateTimePicker1.Value <> Me.m_selectedDay Then
            InitDay(Me.DateTimePicker1.Value)
        End If
    End Sub

    Private Sub miOpenContainingFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miOpenContainingFolder.Click
        ' A day without snapshots has no file to show in its folder.
        If m_filenames Is Nothing OrElse m_filenames.Length = 0 Then Return
        Dim startInfo As New ProcessStartInfo
        startInfo.FileName = "explorer.exe"
        ' The /select switch opens the folder in Explorer with the current snapshot highlighted.
        ' The path is quoted so that spaces in it survive.
        startInfo.Arguments = "/select,""" & Me.m_filenames(Me.trackbar.SelectedIndex) & """"
        Process.Start(startInfo)
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblAd.LinkClicked
        Dim startInfo As New ProcessStartInfo
        ' UseShellExecute lets the system's default handler open the address.
        startInfo.UseShellExecute = True
        startInfo.FileName = "http://www.product.example/proFESSIONAL.aspx"
        Process.Start(startInfo)
    End Sub
End Class
End Namespace
