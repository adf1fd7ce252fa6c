' Shows a settings dialog that loads a Settings object into its controls, validates the edits and
' then writes them back and saves the object through Persister.SaveObj. Edits to the delay, folder
' or checkboxes set m_dirty, and FormClosing uses that flag to confirm before discarding changes.
' On Load the window icon is built from an embedded PNG, and a failure there is only logged.
Imports System.Windows.Forms
Imports System.Drawing

Public Class frmConfig

    Private m_settings As Settings
    Private m_dirty As Boolean

    Public Sub New(ByVal settings As Settings)
        Me.Font = System.Drawing.SystemFonts.MessageBoxFont

        InitializeComponent()

        m_settings = settings
        With m_settings
            txtDelay.Text = .Delay
            txtFolder.Text = .TargetFolder
            chkLoop.Checked = .Repeat
            chkOpenWhenDone.Checked = .OpenWhenDone
            If Not .GeneratedFileName Then txtFilename.Text = .TargetFilename
        End With
        ' Filling the controls above fires their TextChanged and CheckedChanged handlers, so the
        ' flag is reset here or the dialog would prompt even when nothing was edited.
        m_dirty = False

    End Sub

#Region "VB Validation and Error OK handling"

    ''' <summary>
    ''' Returns True only when every check passes, and marks each failing field's label with an
    ''' ErrorProvider message; marks from a previous attempt are cleared first.
    ''' </summary>
    Private Function ValidateSettings() As Boolean
        Dim OK As Boolean = True

        Me.ErrorProvider1.Clear()

        Dim i As Integer = Nothing
        If Integer.TryParse(txtDelay.Text, i) = False Then
            Me.ErrorProvider1.SetError(Me.lblDelay, "The delay must be a number")
            OK = False
        Else
            ' For example "abc" fails TryParse, while "0" or "-5" parse but are rejected here;
            ' only a positive whole number passes.
            If CInt(txtDelay.Text) <= 0 Then
                Me.ErrorProvider1.SetError(Me.lblDelay, "The delay must be greater than zero")
                OK = False
            End If
        End If

        ' A missing output folder is created during validation, so pressing OK can leave a new
        ' folder on disk even when the delay check fails.
        If Not System.IO.Directory.Exists(txtFolder.Text) Then
            Try
                System.IO.Directory.CreateDirectory(txtFolder.Text)
            Catch ex As Exception
                Me.ErrorProvider1.SetError(Me.lblFolder, "Unable to create this folder: " & ex.Message)
                OK = False
            End Try
        End If

        Return OK
    End Function
#End Region 'VB Validation and Error OK handling

#Region "Control Event Handlers"

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' Nothing is copied into m_settings unless validation succeeds, so an invalid entry leaves
        ' the object unchanged and the dialog open.
        If ValidateSettings() Then
            With m_settings
                .Delay = txtDelay.Text
                .TargetFolder = txtFolder.Text
                .TargetFilename = txtFilename.Text.Trim
                ' A non-blank name marks the file name as user-chosen; a blank one leaves
                ' GeneratedFileName as it was.
                If Not String.IsNullOrEmpty(txtFilename.Text.Trim) Then .GeneratedFileName = False
                .Repeat = chkLoop.Checked
                .OpenWhenDone = Me.chkOpenWhenDone.Checked
            End With
            'Save the settings object
            Persister.SaveObj(m_settings.SettingsFileName, m_settings)
            ' Cleared before Close so FormClosing lets the dialog shut without the discard prompt.
            m_dirty = False

            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub txtDelay_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtDelay.TextChanged
        m_dirty = True
    End Sub
    Private Sub chkLoop_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkLoop.CheckedChanged
        m_dirty = True
    End Sub

    Private Sub txtFolder_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtFolder.TextChanged
        m_dirty = True
    End Sub
    Private Sub chkOpenWhenDone_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkOpenWhenDone.CheckedChanged
        m_dirty = True
    End Sub

    Private Sub frmConfig_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If m_dirty Then
            ' No keeps the dialog open; Yes closes it without copying the control values into
            ' m_settings.
            If MessageBox.Show("Are you sure you wish to close? " & vbCrLf & "(Changes will be lost)", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = System.Windows.Forms.DialogResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

#End Region 'Control Event Handles

    Private Sub btnFolderEllipsis_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFolderEllipsis.Click
        FolderBrowserDialog1.Description = "Output folder"
        FolderBrowserDialog1.SelectedPath = txtFolder.Text
        FolderBrowserDialog1.ShowNewFolderButton = True
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            txtFolder.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

#Region "Icon loading"
    'Properties to read the icon from the designer stream (more reliable than GetIcon());
    '*** Need to have these set to "Embedded resource" in the properties list to take effect
    Private m_videoPlay As Icon


    'Trap any errors in loading the icon - do not let it interfere with the Form Showing.
    Private m_configErrorHandlerCount As Integer = 0
    Private Sub frmConfig_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.Icon = VideoPlay()
        Catch ex As Exception
            ' The running count goes into the log message so repeated failures can be told apart,
            ' and the form still shows without its custom icon.
            m_configErrorHandlerCount += 1
            Log.WriteException(ex, "Loading video icon, error count:" & m_configErrorHandlerCount)
        End Try
    End Sub

    Private ReadOnly Property VideoPlay() As Icon
        Get
            If m_videoPlay Is Nothing Then m_videoPlay = GetEmbeddedIcon("videocamera_play.png")
            Return m_videoPlay
        End Get
    End Property

    Private Function GetEmbeddedIcon(ByVal filename As String) As Icon
        ' The manifest resource name is the namespace prefix plus the file name, e.g.
        ' "AnimatedGifPlugin.videocamera_play.png"; any exception raised here reaches
        ' frmConfig_Load.
        Using stream As IO.Stream = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("AnimatedGifPlugin." & filename), img As Image = Image.FromStream(stream)
            Dim bmp As Bitmap = img
            Return Icon.FromHandle(bmp.GetHicon)
        End Using
    End Function
#End Region 'Icon loading

End Class
