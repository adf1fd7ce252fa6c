Namespace TimeSnapper
Partial Friend Class frmUpdateCheck
	''' <summary>
	''' Holds the version offered online, which CheckNow passes in and the label shows as the latest
	''' version.
	''' </summary>
	Private m_currentVersion As String

	Public Sub New(ByVal currentVersion As String)
		MyBase.New()

		InitializeComponent()

		m_currentVersion = currentVersion
	End Sub

	Private Sub btnNo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNo.Click
		' This value is what ShowDialog returns to CheckNow, where only Yes starts a download.
		DialogResult = Windows.Forms.DialogResult.No
		Me.Close()
	End Sub

	Private Sub picQuestion_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picQuestion.Paint
		' Paints the system question icon at the picture box's top-left corner.
		e.Graphics.DrawIcon(SystemIcons.Question, 0, 0)
	End Sub

	Private Sub btnYes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnYes.Click
		DialogResult = Windows.Forms.DialogResult.Yes
		Me.Close()
	End Sub

	Private Sub lnkMoreInformation_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkMoreInformation.LinkClicked
		StartDefaultWebBrowser("http://wiki.vendor.example/index.php?title=Release_Notes")
	End Sub

	Private Sub frmUpdateCheck_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' {0} is the installed version, {1} the offered version, and {2} a line break, doubled to
		' leave blank lines.
		lblVersions.Text = String.Format("An updated version is available for download.{2}{2}(You are using version {0}, the latest version is {1}){2}{2}Would you like to install the new version?", MySettings.Version, m_currentVersion, vbCrLf)

		' The checkboxes start from the saved settings, and CheckNow reads them back and stores
		' them after the dialog closes.
		chkUpdateCheckAuto.Checked = MySettings.CheckForUpdateAtStartup
		chkDownloadUpdateAuto.Checked = MySettings.DownloadUpdatesAutomatically
	End Sub

End Class
End Namespace
