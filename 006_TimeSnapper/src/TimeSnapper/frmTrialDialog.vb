' Shows the trial-status dialog. The constructor passes the remaining day count to the Duration
' setter, which switches the form between a countdown view and an expired view. The form closes
' from its button, or after the license activation form leaves an active license.
Namespace TimeSnapper
Friend Class frmTrialDialog
    Inherits TimeSnapper.Controls.BaseForm


    Private m_Duration As Integer
    Private WriteOnly Property Duration() As Integer
        Set(ByVal value As Integer)

            ' Negative counts are clamped to zero, so -3 shows the expired view with 0 as the
            ' label text.
            If value < 0 Then value = 0

            m_Duration = value
            Me.lblDuration.Text = value.ToString
            ' At zero the button reads "Exit", though its click handler closes the form just as
            ' "Continue" does.
            If value = 0 Then
                Me.lblYourTrialhasExpired.Visible = True
                Me.lblYouHave.Visible = False
                Me.lblDaysToGo.Visible = False
                Me.lblDuration.Visible = False
                Me.pnlSearch.ForeColor = Color.Firebrick
                Me.btnContinue.Text = "Exit"
            Else
                Me.lblYourTrialhasExpired.Visible = False
                Me.lblYouHave.Visible = True
                Me.lblDaysToGo.Visible = True
                Me.lblDuration.Visible = True
                Me.pnlSearch.ForeColor = SystemColors.ControlText
                Me.btnContinue.Text = "Continue"
            End If

        End Set
    End Property

    Public Sub New(ByVal duration As Integer)

        '
        ' The Win Form Designer requires this call.
        '
        InitializeComponent()


        '
        ' And any constructor code after InitializeComponent can go here.
        '
        Me.Duration = duration

    End Sub

    Private Sub btnContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinue.Click
        Me.Close()
    End Sub

    Private Sub lnkCheckout_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Common.StartDefaultWebBrowser("http://www.purchase-site.example/Purchase.aspx")
    End Sub

    Private Sub lnkValidate_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkValidate.LinkClicked
        Common.MyMediator.ShowActivateLicenseForm()
        ' Checked once ShowActivateLicenseForm returns; if no license is active, the trial dialog
        ' stays open.
        If Common.MySettings.ActiveLicense Then
            Me.Close()
        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Common.StartDefaultWebBrowser("http://www.purchase-site.example/Purchase.aspx")
    End Sub
End Class
End Namespace
