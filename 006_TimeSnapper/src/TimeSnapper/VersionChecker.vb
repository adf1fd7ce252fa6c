Option Compare Text
Imports System.Net
Imports System.Xml
Imports System.IO
Imports System.Windows.Forms
Imports System.Text
Imports System.ComponentModel

Namespace TimeSnapper
	Friend Class VersionChecker
		''' <summary>
		''' Read once when the checker is constructed. CheckNow later saves the dialog's checkbox to
		''' the setting, but this field keeps the old value, so a new choice only affects checkers
		''' created afterwards.
		''' </summary>
		Private bAutoUpdate As Boolean = MySettings.DownloadUpdatesAutomatically
		''' <summary>
		''' CheckNow and TestInternetConnection both request this same XML file.
		''' </summary>
		Private m_sVersionFileUrl As String = "https://vendor.example/Downloads/versions2.xml"

		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' 1. Checks if a new version is available
		''' 2. If a newversion is available, notifies the user and downloads it
		''' </summary>
		''' <param name="informIfUpToDate"></param>
		''' <remarks></remarks>
		Public Sub CheckNow(ByVal informIfUpToDate As Boolean)
			Dim req As WebRequest = WebRequest.Create(m_sVersionFileUrl)
			' The no-cache headers ask servers and proxies for a fresh copy, so a newly published
			' version is seen at once.
			req.Headers.Add("pragma", "no-cache")
			req.Headers.Add("cache-control", "no-store, no-cache, must-revalidate")
			req.Proxy = MySettings.Proxy

			Try
				Dim resp As WebResponse = req.GetResponse
				resp.Headers.Add("pragma", "no-cache")
				resp.Headers.Add("cache-control", "no-store, no-cache, must-revalidate")

				Dim stream As Stream = resp.GetResponseStream
				Dim sr As StreamReader = New StreamReader(stream)
				Dim oXmlDocument As XmlDocument = New XmlDocument
				' The whole body is parsed into the document before the reader, stream and
				' response are closed, so the XML stays usable after the Finally block.
				Try
					oXmlDocument.LoadXml(sr.ReadToEnd)
				Finally
					sr.Close()
					stream.Close()
					resp.Close()
				End Try
                req = Nothing

				Dim firstNode As String = oXmlDocument.SelectSingleNode("productVersions/products/product").ToString
				Dim productName As String = MySettings.ProductName
				' Picks the product element whose title attribute equals the configured product
				' name and reads its currentVersion. If no product matches, SelectSingleNode gives
				' Nothing, the Attributes call throws, and the general handler below reports it.
				Dim onlineVersion As String = oXmlDocument.SelectSingleNode("productVersions/products/product[@title='" & productName & "']").Attributes.GetNamedItem("currentVersion").InnerText
				' IsUpToDate throws on a malformed version string, and that error also ends in the
				' general handler.
				If IsUpToDate(MySettings.Version, onlineVersion) Then
					If informIfUpToDate Then

						System.Windows.Forms.MessageBox.Show(String.Format("You are up to date!{0}{0}(Using version {1}){0}{0}Thank you for using {2}.",
																		   vbCrLf,
																		   MySettings.Version,
																		   MySettings.ProductName),
															 MySettings.ProductName & " - version check",
															 MessageBoxButtons.OK,
															 MessageBoxIcon.Information)
					End If
					' When the version is current, the silent startup check (informIfUpToDate
					' False) shows nothing and simply returns.
					Exit Sub
				End If

				Dim doUpdate As Boolean = False
				' With automatic download on, the prompt is skipped and the download starts
				' straight away.
				If Not bAutoUpdate Then
					' Prompt user to see if we can update
					Dim frm As New frmUpdateCheck(onlineVersion)
					frm.Icon = MyResources.TimeSnapperIcon

					Dim result As DialogResult = frm.ShowDialog
					' The checkbox values are saved whichever button was pressed, so the dialog
					' also edits the update settings.
					MySettings.CheckForUpdateAtStartup = frm.chkUpdateCheckAuto.Checked
					MySettings.DownloadUpdatesAutomatically = frm.chkDownloadUpdateAuto.Checked

					' Closing the dialog any way other than Yes, such as the No button or the
					' window's close box, leaves doUpdate False.
					doUpdate = (result = DialogResult.Yes)
				End If

				If doUpdate Or bAutoUpdate Then
					' Takes the url attribute of the fullInstall element under the first version
					' element, in any product, whose id equals the online version.
					Dim setupFileUrl As String = oXmlDocument.SelectSingleNode(String.Format("productVersions/products/product/version[@id='{0}']/fullInstall", onlineVersion)).Attributes("url").InnerText
					' Returns at once, because the download runs in the background and its two
					' event handlers do the rest.
					Download(setupFileUrl)
				End If

			Catch ex As WebException
				' Network failures are always logged, but the user is told only when the check was
				' asked for explicitly.
				Log.WriteException(ex, "Error while checking for updates", False)
				If informIfUpToDate Then
					' A message containing "proxy" in any letter case is treated as a proxy
					' configuration problem, and the user is offered the proxy settings instead of
					' the raw error.
					If ex.Message.ToUpper.IndexOf("PROXY") = -1 Then
						System.Windows.Forms.MessageBox.Show("Sorry! A problem occurred while checking for updates. Here's the technical details: " & vbCrLf & ex.Message, "Error while checking for updates")
					Else
						'proxy issue - sort this out first
						Dim sMsg As New StringBuilder
						sMsg.Append("There appears to be a problem with the ")
						sMsg.Append(vbCrLf)
						sMsg.Append("web proxy configuration. This has prevented")
						sMsg.Append(vbCrLf)
						sMsg.Append("the version check from taking place.")
						sMsg.Append(vbCrLf)
						sMsg.Append(vbCrLf)
						sMsg.Append("Would you like to change the proxy settings?")

						If System.Windows.Forms.MessageBox.Show(sMsg.ToString, _
																"Proxy Problem During Check for Update", _
																MessageBoxButtons.YesNo, _
																MessageBoxIcon.Information) = DialogResult.Yes Then
							MyMediator.ShowOptionsForm(Mediator.eOptionsTabPage.tabProxy, False)
							If System.Windows.Forms.MessageBox.Show("Attempt another check for updates?", "Check for updates", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
								' The retry passes True so that its outcome, success or failure,
								' is shown to the user.
								CheckNow(True)
							End If
						End If
					End If
				End If
			Catch ex As Exception
				' Any other failure lands here, such as unparsable XML, a missing node or a bad
				' version format.
				Log.WriteException(ex, "Error while checking for updates", False)
				If informIfUpToDate Then System.Windows.Forms.MessageBox.Show(String.Format("Something unexpected came up. Would you be willing to send us this message, so we can fix the problem? " & vbCrLf & vbCrLf & "(Use Ctrl+C to Copy the message to your clipboard)" & vbCrLf & vbCrLf & "You can reach us at support@vendor.example or from our website: www.vendor.example. Thank you! " & vbCrLf & vbCrLf & "(Now for the technical bit)" & vbCrLf & vbCrLf & "You are using version {0}{1} Exception:{1}{2}", MySettings.Version, vbCrLf, ex.ToString), "TimeSnapper: Unexpected Problem while checking for new version.", MessageBoxButtons.OK, MessageBoxIcon.Information)
			End Try
		End Sub

		Private Sub Download(ByVal setupFileUrl As String)
			If Not Directory.Exists(MySettings.SetupDirectory) Then
				Directory.CreateDirectory(MySettings.SetupDirectory)
			End If

			' The installer is saved under this fixed name in the setup directory.
			Dim sFilename As String = Path.Combine(MySettings.SetupDirectory, "TimeSnapperSetup.exe")

			Dim progIndicator As IProgressObserver = ShowProgressIndicator("Download TimeSnapper setup")
			progIndicator.SetText("Starting download...")

			Dim client As New WebClient
			client.Proxy = MySettings.Proxy
			AddHandler client.DownloadProgressChanged, AddressOf client_ProgressChanged
			AddHandler client.DownloadFileCompleted, AddressOf client_DownloadFileCompleted

			' The progress indicator is passed as the user state, so both event handlers can get
			' it back from their event args.
			client.DownloadFileAsync(New Uri(setupFileUrl), sFilename, progIndicator)
		End Sub

		Private Sub client_ProgressChanged(ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs)
			Dim indicator As IProgressObserver = CType(e.UserState, IProgressObserver)
			' Cancellation is checked on each progress event. After CancelAsync the completed
			' event arrives with Cancelled set and does nothing, because the indicator is already
			' closed here.
			If indicator.HasCancelled Then
				CType(sender, WebClient).CancelAsync()
				indicator.Close()
			Else
				' Byte counts are divided by 1024 and rounded by CInt, so 1536 bytes gives 1.5,
				' shown as 2 KB. If the server sends no length, the total is -1 bytes and shows as
				' 0 KB.
				indicator.SetText(CStr(CInt(e.BytesReceived / 1024)) & " KB of " & CStr(CInt(e.TotalBytesToReceive / 1024)) & " KB Received")
				indicator.SetPercentage(e.ProgressPercentage)
			End If

			indicator = Nothing
		End Sub

		Private Sub client_DownloadFileCompleted(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
			' A cancelled download ends quietly, with no message.
			If Not e.Cancelled Then
				If Not e.Error Is Nothing Then
					Log.WriteException(e.Error, "Unable to download the setup file", False)
					CType(e.UserState, IProgressObserver).Close()
					System.Windows.Forms.MessageBox.Show("Unable to download the setup file:" & ControlChars.NewLine & ControlChars.NewLine & e.Error.Message, "TimeSnapper")
				Else
					CType(e.UserState, IProgressObserver).Close()
					Try
						' After a successful download the installer is started and then the
						' application shuts down. If starting it throws, the message is shown and
						' the application keeps running.
						System.Diagnostics.Process.Start(MySettings.SetupFilename)
					Catch ex As Exception
						System.Windows.Forms.MessageBox.Show("Failed to start the setup or the action was cancelled.", "TimeSnapper")
						Exit Sub
					End Try

					' MessageLoop is True only while a Windows Forms message loop runs on this
					' thread.
					If Windows.Forms.Application.MessageLoop Then
						' WinForms app
						Windows.Forms.Application.Exit()
					Else
						' Console app
						System.Environment.Exit(1)
					End If
				End If
			End If
		End Sub

		Public Function IsUpToDate(ByVal applicationVersion As String, ByVal remoteApplicationVersion As String) As Boolean
			'application version (and remote version) are strings in the form x.y.z.a
			'compare the current application version with the remote application version

			Dim plist() As String = Split(applicationVersion, ".")
			Dim rlist() As String = Split(remoteApplicationVersion, ".")

			' Both strings must have exactly four parts, so "1.2.3" throws. A non-numeric part
			' makes CInt throw.
			If plist.Length <> rlist.Length OrElse plist.Length <> 4 Then
				Throw New Exception(String.Format("The application version should be specified as x.y.z.a.  This app: {0}; Remote app: {1}", applicationVersion, remoteApplicationVersion))
			End If

			If CInt(rlist(0)) > CInt(plist(0)) Then
				Return False
			ElseIf CInt(rlist(0)) < CInt(plist(0)) Then
				Return True
			End If
			If CInt(rlist(1)) > CInt(plist(1)) Then
				Return False
			ElseIf CInt(rlist(1)) < CInt(plist(1)) Then
				Return True
			End If
			If CInt(rlist(2)) > CInt(plist(2)) Then
				Return False
			ElseIf CInt(rlist(2)) < CInt(plist(2)) Then
				Return True
			End If
			' On the last part, a newer local value falls through to the final Return True.
			If CInt(rlist(3)) > CInt(plist(3)) Then
				Return False
			ElseIf CInt(rlist(3)) = CInt(plist(3)) Then
				'equal up to 4 levels deep
				Return True
			End If

			Return True
		End Function

		''' <summary>
		''' Reports whether the version file can be fetched through the given proxy; the body is
		''' read and thrown away. errorMessage is assigned only on failure, and it holds the full
		''' exception text.
		''' </summary>
		Public Function TestInternetConnection(ByVal proxy As IWebProxy, <System.Runtime.InteropServices.Out()> ByRef errorMessage As String) As Boolean
			Dim req As WebRequest = WebRequest.Create(m_sVersionFileUrl)
			req.Proxy = proxy

			Try
				Dim resp As WebResponse = req.GetResponse
				Dim stream As Stream = resp.GetResponseStream
				Dim sr As StreamReader = New StreamReader(stream)
				Dim sXml As String = sr.ReadToEnd
				sr.Close()
				resp.Close()
			Catch ex As Exception
				errorMessage = ex.ToString
				Return False
			End Try

			Return True
		End Function
	End Class
End Namespace
