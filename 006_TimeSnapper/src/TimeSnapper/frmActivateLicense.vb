' Activates a license from a dialog. The user pastes a unique code, which the handler cleans,
' checks against a pattern and reformats locally. It then sends the code with product, machine and
' date details to a remote validator web service and checks the returned activation code before
' saving it to settings. The proxy link opens the options form on its proxy tab, and the proxy
' setting is read again on each activation attempt, so changes made there apply to the next press
' of Activate. Any exception during activation is reported as a connection problem, with the
' version and exception text appended.
Imports System
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.ComponentModel
Imports System.Globalization
Imports TimeSnapper.wrValidator
Imports TimeSnapper.Controls

Namespace TimeSnapper
Friend Class frmActivateLicense
    Inherits BaseForm

    Public Sub New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnActivate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnActivate.Click
        Me.Cursor = Cursors.WaitCursor
        ' This is a process-wide setting, so every later HTTP request in the application also
        ' sends its body without first waiting for a 100-Continue reply from the server or proxy.
        System.Net.ServicePointManager.Expect100Continue = False
        Dim validatorService As New wrValidator.Validator
        Try
            validatorService.Url = "http://licensing.example/licensevalidator/validator.asmx"
            Dim _ProductName As String = MySettings.ProductName
            Dim _ProductID As Integer = MySettings.ProductID
            ' The text is trimmed, then hyphens and spaces are stripped below, so input such as
            ' "ABCD-1234 efgh 5678" becomes "ABCD1234efgh5678" before the pattern check.
            Dim _UniqueCode As String = Me.txtUniqueCode.Text.Trim
            Dim _ClientDate As DateTime = DateTime.Now
            Dim _PC As String = MySettings.MachineName
            Dim _LicenseOwner As String = ""
            Dim _LicenseOwnerEmail As String = ""
            Dim _ActivationCode As String = ""

            'remove any embedded hyphens
            _UniqueCode = _UniqueCode.Replace("-", "")

            'remove any spaces
            _UniqueCode = _UniqueCode.Replace(" ", "")

            ' Letter blocks accept either case, but digit blocks accept only 1 through 9, so a
            ' block containing a zero fails. A successful match guarantees at least sixteen
            ' characters, so the Substring calls below cannot run past the end.
            Dim Pattern As String = "[A-Za-z]{4}[1-9]{4}[A-Za-z]{4}[1-9]{4}"
            Dim codeRegex As New Regex(Pattern)
            Dim codeMatch As Match
            codeMatch = codeRegex.Match(_UniqueCode)
            If Not codeMatch.Success Then
                'Invalid unique code
                Dim stbError As New Text.StringBuilder
                stbError.Append("The 'Unique Code' you entered doesn't look correct.")
                stbError.Append(Environment.NewLine)
                stbError.Append("When you purchased your TimeSnapper license, a 'Unique Code'")
                stbError.Append(Environment.NewLine)
                stbError.Append("should have been emailed to you.")
                stbError.Append(Environment.NewLine)
                stbError.Append(Environment.NewLine)
                stbError.Append("The 'Unique Code' is an ugly looking piece of text")
                stbError.Append(Environment.NewLine)
                stbError.Append("with four letters, followed by four numerals, followed")
                stbError.Append(Environment.NewLine)
                stbError.Append("by four more letters and four more numerals.")
                stbError.Append(Environment.NewLine)
                stbError.Append(Environment.NewLine)
                stbError.Append("For example:")
                stbError.Append(Environment.NewLine)
                stbError.Append(ControlChars.Tab)
                stbError.Append("ABCD 1234 EFGH 5678")
                stbError.Append(Environment.NewLine)
                stbError.Append(Environment.NewLine)
                stbError.Append("If your 'Unique Code' has been misplaced, please email us,")
                stbError.Append(Environment.NewLine)
                stbError.Append("'Support@licensing.example' so we can send it to you again.")
                stbError.Append(Environment.NewLine)
                stbError.Append(Environment.NewLine)
                stbError.Append("Also, use Copy and Paste, rather than typing the unique")
                stbError.Append(Environment.NewLine)
                stbError.Append("code by hand.")
                MessageBox.Show(stbError.ToString, "Unique Code Doesn't Look Right.", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                ' Leaving here still runs the Finally block, which disposes the service and
                ' restores the cursor.
                Exit Sub
            Else
                'Make sure that there are 4 characters followed by a space
                'repeated 4 times
                _UniqueCode = _UniqueCode.Substring(0, 4).ToUpper _
                    & " " & _UniqueCode.Substring(4, 4) _
                    & " " & _UniqueCode.Substring(8, 4).ToUpper _
                    & " " & _UniqueCode.Substring(12, 4)
            End If

            ' The proxy is read at call time, so settings changed through the proxy link take
            ' effect on the next attempt without reopening this form.
            validatorService.Proxy = MySettings.Proxy

            ' The client date is sent as eight digits (year, month, day) using the invariant
            ' culture, so the format does not depend on the user's regional settings. The unique
            ' code sent is the spaced form, for example "ABCD 1234 EFGH 5678".
            _ActivationCode = validatorService.Validate(_ProductName, _
                                                 _UniqueCode, _
                                                 _PC, _
                                                 _ClientDate.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture), _
                                                 MySettings.LicensedVersion, _
                                                 _ProductID, _
                                                 _LicenseOwner, _
                                                 _LicenseOwnerEmail)

            ' The owner and email values, which start empty, are passed to the local check as they
            ' stand after the service call. Settings are written and logged only when this check
            ' passes.
            If MySettings.CheckActivationCode(_ActivationCode, _UniqueCode, _ProductID.ToString, _LicenseOwner, _LicenseOwnerEmail) Then
                MySettings.ActivationCode = _ActivationCode
                MySettings.UniqueCode = _UniqueCode
                MySettings.ClientDate = _ClientDate
                Common.DB.LogOptions()
                Common.LogEnvironment()

                MessageBox.Show(String.Format("Thank you for purchasing a TimeSnapper license!{0}{0}" & _
                                              "We value your support!", ControlChars.NewLine), "Thank you!", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Close()
            Else
                ' On a failed check, the text the service returned is shown to the user as the
                ' reason.
                MessageBox.Show(_ActivationCode, "Validation Failed")
            End If

        Catch ex As Exception
            ' This catches every exception raised in the Try block, not only network errors. The
            ' full exception text is appended so the user can copy it into a support request.
            MessageBox.Show(String.Format("Sorry! We're having trouble connecting to the internet to validate your activation code.{0}{0}" & _
                                          "I'd like to ask you to check a few things: {0}{0}" & _
                                          "1. Make sure you are connected to the internet.{0}{0}" & _
                                          "2. If there is a FireWall blocking TimeSnapper's access to the internet, please allow it, temporarily.{0}{0}" & _
                                          "3. If virus protection software is complaining about TimeSnapper please reassure it that TimeSnapper is a good guy, not a bad guy. ;-){0}{0}{0}" & _
                                          "If you cannot resolve the issue please contact 'Support@licensing.example' and include your activation code.{0}{0}" & _
                                          "(Hint: use Ctrl+C to copy this message, so you can paste it into an email){0}{0}" & _
                                          "(Now for the technical bit){0}{0}" & _
                                          "You are using version {1}{0} Exception:{0}{2}", ControlChars.NewLine, MySettings.Version, ex.ToString), _
                                          Me.Text, MessageBoxButtons.OK, _
                                          MessageBoxIcon.Error)
        Finally
            ' This runs on every exit path, including the early exit after an invalid code, so the
            ' wait cursor never stays on.
            If validatorService IsNot Nothing Then
                validatorService.Dispose()
            End If
            Me.Cursor = Cursors.Default

        End Try
    End Sub

    Private Sub lnkProxySettings_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkProxySettings.LinkClicked
        ' Opens the options form directly on its proxy tab, where the user can set the proxy used
        ' by the activation call.
        MyMediator.ShowOptionsForm(Mediator.eOptionsTabPage.tabProxy, False)
    End Sub

    Private Sub lnkDonation_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDonation.LinkClicked
        ' Opens the purchase page in the user's default browser.
        Common.StartDefaultWebBrowser("http://www.licensing.example/Purchase.aspx")
    End Sub

End Class
End Namespace
