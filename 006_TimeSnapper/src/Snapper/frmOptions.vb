' Options dialog that loads capture and archive settings into its controls, shows a preview
' capture made with the current image settings, and writes the settings back when OK is accepted.
' The constructor builds the capture-screen radio array, fills the file types, loads settings and
' renders one preview before attaching change handlers, so filling the controls during loading
' does not regenerate the preview repeatedly. Each preview is written to a temp file tracked in
' m_filename, which is deleted before the next preview and when the form closes. The archive
' buttons build an Archiver and call CreateFileList before any deletion method.
Imports System.ComponentModel

Namespace Snapper
    Public Class frmOptions

        ''' <summary>
        ''' Path of the current preview file as returned by TakeSnapshot, or Nothing when the last
        ''' capture failed.
        ''' </summary>
        Private m_filename As String
        ''' <summary>
        ''' Capture-screen radio buttons whose Tag holds the integer capture option that is read and
        ''' written by Get/SetCaptureScreenOption.
        ''' </summary>
        Private m_rbsCaptureScreens() As RadioButton

#Region " Windows Form Designer generated code "

        Public Sub New()
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            Me.Icon = My.Resources.TimeSnapperIcon

            ' Built only after InitializeComponent, because the radio button fields are empty
            ' until then.
            m_rbsCaptureScreens = New RadioButton() {rbActiveApp, rbAllScreens, rbScreen1, rbScreen2, rbScreen3}
            cboFileType.Items.AddRange(Common.GetAllowedImageFileExtensions)

            LoadFromSettings()
            UpdatePreview()

            AddHandler txtResolution.SelectedItemChanged, AddressOf Me.OnImagePropertiesChanged
            AddHandler cboFileType.SelectedIndexChanged, AddressOf Me.OnImagePropertiesChanged
            For Each button As RadioButton In m_rbsCaptureScreens
                AddHandler button.CheckedChanged, AddressOf Me.OnImagePropertiesChanged
            Next

        End Sub

#End Region

        ''' <summary>
        ''' Removes the previous preview first so its bitmap is released and its file deleted, then
        ''' captures a new file and shows its size and image.
        ''' </summary>
        Private Sub UpdatePreview()
            Me.Cursor = Cursors.WaitCursor

            DeletePreviewFile()
            m_filename = CreateTestImage()
            If Not m_filename Is Nothing Then
                lblEstimatedSize.Text = "Preview (" & GetFileSizeInKB(m_filename) & " KB):"
                ' A Bitmap loaded from a file keeps that file locked, which is why
                ' DeletePreviewFile disposes the image before deleting the file.
                pbPreview.Image = New Bitmap(m_filename)

            Else
                lblEstimatedSize.Text = "Generating preview failed. Perhaps out of memory"
                pbPreview.Image = Nothing
            End If

            Me.Cursor = Cursors.Default
        End Sub

        ''' <summary>
        ''' Despite its name, this handles clicks on the preview picture and enlarges the same
        ''' image.
        ''' </summary>
        Private Sub btnPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbPreview.Click
            OpenPreviewWindow(pbPreview.Image)
        End Sub

        ''' <summary>
        ''' Builds a modal window at runtime; btnClose is both the accept and cancel button, so
        ''' Enter or Esc closes it.
        ''' </summary>
        Private Sub OpenPreviewWindow(ByVal img As Image)
            Dim previewWindow As New Form
            Dim pbPreview As New PictureBox
            Dim pnlPreview As New Panel
            Dim btnClose As New Button

            previewWindow.Icon = My.Resources.TimeSnapperIcon
            previewWindow.Text = "Preview quality"
            previewWindow.StartPosition = FormStartPosition.CenterParent
            previewWindow.Size = New Size(640, 480)
            previewWindow.AcceptButton = btnClose
            previewWindow.CancelButton = btnClose
            previewWindow.DockPadding.All = 8
            pnlPreview.Dock = DockStyle.Fill
            pnlPreview.BorderStyle = BorderStyle.Fixed3D
            pbPreview.Dock = DockStyle.Fill
            pbPreview.SizeMode = PictureBoxSizeMode.AutoSize
            btnClose.Location = New Point(30, 30)
            pnlPreview.Controls.Add(pbPreview)
            previewWindow.Controls.Add(pnlPreview)
            previewWindow.Controls.Add(btnClose)
            pbPreview.Image = img

            previewWindow.ShowDialog()
            ' The image is detached before the window is disposed, because the same bitmap still
            ' belongs to the form's own pbPreview.
            pbPreview.Image = Nothing
            previewWindow.Dispose()
        End Sub

        Private Function CreateTestImage() As String
            Dim snapshotTaker As New Snapper
            ' Val reads the leading number and ignores a trailing "%": "50%" gives 0.5, "150%" is
            ' capped to 1, and "0" is raised to 0.01.
            snapshotTaker.Resolution = Math.Max(Math.Min(Val(txtResolution.Text) / 100, 1), 0.01)
            snapshotTaker.ImageFormat = Common.TextToImageFormat(cboFileType.Text)
            snapshotTaker.CaptureScreen = Me.GetCaptureScreenOption()

            ' A base name without an extension is passed; the returned name, or Nothing on
            ' failure, is what UpdatePreview checks.
            Return snapshotTaker.TakeSnapshot(System.IO.Path.GetTempPath() & "\TimeSnapperTestFile")
        End Function

        ''' <summary>
        ''' Returns the Tag of the first checked button; if none is checked, the function ends
        ''' without a Return and yields the Integer default 0.
        ''' </summary>
        Private Function GetCaptureScreenOption() As Integer
            Dim button As RadioButton
            For Each button In m_rbsCaptureScreens
                If button.Checked Then
                    Return CInt(button.Tag)
                End If
            Next

        End Function

        ''' <summary>
        ''' Checks the first button whose Tag matches; an unknown value leaves every button as it
        ''' was.
        ''' </summary>
        Private Sub SetCaptureScreenOption(ByVal captureScreen As Integer)
            Dim button As RadioButton
            For Each button In m_rbsCaptureScreens
                If CInt(button.Tag) = captureScreen Then
                    button.Checked = True
                    Exit Sub
                End If
            Next
        End Sub


        ''' <summary>
        ''' Rounds bytes to KB with Math.Round's default round-half-to-even: 1536 bytes gives 1.5
        ''' and becomes 2, 2560 gives 2.5 and also becomes 2. A missing file or empty name gives 0.
        ''' </summary>
        Private Function GetFileSizeInKB(ByVal filename As String) As Int32
            Dim kbsize As Int32

            If filename <> "" AndAlso System.IO.File.Exists(filename) Then

                Dim thumb As New IO.FileInfo(filename)

                kbsize = CInt(Math.Round(thumb.Length / 1024, 0))
            Else
                kbsize = 0

            End If
            Return kbsize
        End Function

        ''' <summary>
        ''' Removes the temp preview whether the dialog was accepted or cancelled.
        ''' </summary>
        Private Sub frmOptions_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
            DeletePreviewFile()
        End Sub

        Private Sub DeletePreviewFile()
            ' Nothing to delete after a failed capture, since m_filename is then Nothing.
            If Not m_filename Is Nothing AndAlso System.IO.File.Exists(m_filename) Then
                If Not pbPreview.Image Is Nothing Then
                    pbPreview.Image.Dispose()
                    pbPreview.Image = Nothing
                End If
                System.IO.File.Delete(m_filename)
            End If
        End Sub

        Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
            ' Automatic removal needs at least one criterion; the Archive tab is shown and the
            ' dialog stays open without saving anything.
            If rbArchiveRemove.Checked AndAlso _
                Not chkImageMaximumAge.Checked AndAlso _
                Not chkMaxAllowedSpace.Checked Then

                tabOptions.SelectedTab = tabArchive
                MsgBox("You have selected to use the archive feature but neither checkbox has been checked.")
                Return
            End If


            Common.MySettings().ImageFormat = cboFileType.Text
            Common.MySettings().Resolution = Val(txtResolution.Text) / 100
            Common.MySettings().CaptureScreen = Me.GetCaptureScreenOption()

            Common.MySettings().ConfirmOnClose = chkConfirmOnClose.Checked

            Common.MySettings().ArchiveAutoImageRemoval = rbArchiveRemove.Checked
            Common.MySettings().ArchiveMaximumAllowedSpaceChecked = chkMaxAllowedSpace.Checked
            Common.MySettings().ArchiveImageMaximumAgeChecked = chkImageMaximumAge.Checked
            Common.MySettings().ArchiveImageMaximumAge = Convert.ToInt32(txtArchiveImageAge.Value)
            Common.MySettings().ArchiveMaximumAllowedSpace = Convert.ToInt32(txtArchiveSizeLimits.Value)
            ' Setting DialogResult closes the modal dialog and reports OK to the caller.
            Me.DialogResult = DialogResult.OK
        End Sub

        ''' <summary>
        ''' Pushes stored settings into the controls; this runs before the change handlers are
        ''' attached.
        ''' </summary>
        Private Sub LoadFromSettings()
            cboFileType.Text = Common.MySettings().ImageFormat

            'If the value entered by the user is not part of the dropdown choices, then
            'we put it into the text of the control directly.  txtResolution.Items.IndexOf returns
            'a zero-based index if the item is in the list
            Dim resolutionPercentage As String = (Common.MySettings().Resolution * 100).ToString & "%"
            ' A stored resolution of 0.25 becomes "25%"; when that text is one of the list items
            ' it is selected by index, otherwise it is typed into the control.
            Dim resIndex As Integer = txtResolution.Items.IndexOf(resolutionPercentage)
            If resIndex <> -1 Then
                txtResolution.SelectedIndex = resIndex
            Else
                txtResolution.Text = resolutionPercentage
            End If

            'Only enable relevant screen selection options
            Dim screenCount As Int32 = Screen.AllScreens.Length
            ' With one screen, only the active-app and first-screen options stay enabled; a third
            ' screen is needed for rbScreen3.
            rbAllScreens.Enabled = screenCount > 1
            rbScreen2.Enabled = screenCount > 1
            rbScreen3.Enabled = screenCount > 2

            SetCaptureScreenOption(Common.MySettings().CaptureScreen)

            chkConfirmOnClose.Checked = Common.MySettings().ConfirmOnClose

            rbArchiveNeverRemove.Checked = Not Common.MySettings().ArchiveAutoImageRemoval
            ' When this changes the check state it raises rbArchiveRemove_CheckedChanged, which
            ' enables or disables the dependent archive controls.
            rbArchiveRemove.Checked = Common.MySettings().ArchiveAutoImageRemoval
            chkMaxAllowedSpace.Checked = Common.MySettings().ArchiveMaximumAllowedSpaceChecked
            txtArchiveSizeLimits.Value = Common.MySettings().ArchiveMaximumAllowedSpace
            chkImageMaximumAge.Checked = Common.MySettings().ArchiveImageMaximumAgeChecked
            txtArchiveImageAge.Value = Common.MySettings().ArchiveImageMaximumAge
        End Sub

        Private Sub OnImagePropertiesChanged(ByVal sender As Object, ByVal e As EventArgs)
            UpdatePreview()
        End Sub

        ''' <summary>
        ''' All archive criteria and the Archive Now button are usable only while automatic removal
        ''' is chosen.
        ''' </summary>
        Private Sub rbArchiveRemove_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbArchiveRemove.CheckedChanged
            chkImageMaximumAge.Enabled = rbArchiveRemove.Checked
            txtArchiveImageAge.Enabled = rbArchiveRemove.Checked
            lblDays.Enabled = rbArchiveRemove.Checked
            chkMaxAllowedSpace.Enabled = rbArchiveRemove.Checked
            txtArchiveSizeLimits.Enabled = rbArchiveRemove.Checked
            lblMB.Enabled = rbArchiveRemove.Checked
            btnArchiveNow.Enabled = rbArchiveRemove.Checked

        End Sub

        Private Sub btnDeleteSnapshots_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteSnapshots.Click
            ' DefaultButton2 makes No the default; anything other than Yes, including Cancel,
            ' aborts.
            If MsgBox("This will delete all files under " & Common.MySettings().Path & ".  " _
                & "Are you sure you want to continue?", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNoCancel) <> MsgBoxResult.Yes Then Return

            Try
                Log.WriteLine("Manual deleting")

                ' Delete everything in the archive by setting 'dateupto' to a time which covers everything up to the present
                ' Archiver is passed no size restriction so that it deletes everything
                Dim fileArchiver As New Archiver(Common.MySettings().Path, Now, 0)
                fileArchiver.CreateFileList()
                fileArchiver.DeleteOldFiles()

                Log.WriteLine("Manual deleting complete")
            Catch ex As Exception
                Log.WriteLine("Manual deleting couldn't delete all: " & ex.Message)
                ' Failures are logged and shown, and the form stays open.
                MsgBox(ex.Message)
            End Try
        End Sub

        ''' <summary>
        ''' Uses the values currently in the form, not the saved settings; for example, an age of 30
        ''' gives a cutoff thirty days before now.
        ''' </summary>
        Private Sub btnArchiveNow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnArchiveNow.Click
            Log.WriteLine("Manual archiving")

            Dim fileArchiver As New Archiver( _
                Common.MySettings().Path, _
                Now.AddDays(-txtArchiveImageAge.Value), _
                Convert.ToInt32(txtArchiveSizeLimits.Value) _
            )
            Try
                ' Only building the file list is guarded; a failure here stops before any
                ' deletion.
                fileArchiver.CreateFileList()
            Catch ex As Exception
                Log.WriteLine("Manual archiving failed: " & ex.Message)
                MsgBox(ex.Message)
                Return
            End Try
            ' Statistics are shown before and after deletion so the label reflects both states.
            UpdateArchiveStatistics(fileArchiver)

            ' Each check box independently decides which deletion pass runs; with neither checked,
            ' nothing is deleted.
            If chkImageMaximumAge.Checked Then
                fileArchiver.DeleteOldFiles()
            End If
            If chkMaxAllowedSpace.Checked Then
                fileArchiver.DeleteOldFilesBecauseOfSizeLimits()
            End If

            UpdateArchiveStatistics(fileArchiver)

            Log.WriteLine("Manual archiving completed")
        End Sub

        Private Sub UpdateArchiveStatistics(ByVal fileArchiver As Archiver)
            ' SpaceInUse is divided by 1,048,576, so 5,242,880 bytes shows as 5 MB.
            lblStats.Text = String.Format("Files left: {0}, Space used: {1} MB", _
                fileArchiver.NumberOfSnapshots, _
                Math.Round(fileArchiver.SpaceInUse / (1024 * 1024)))
            ' Refresh repaints the label right away, since the handler is still running and the
            ' deletions may take time.
            lblStats.Refresh()
        End Sub

    End Class
End Namespace
