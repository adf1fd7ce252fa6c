' Shows the automatic popup settings in a dialog and, when OK is pressed, writes them back to the
' shared settings object. The load handler fills the fixed combo box lists, then copies each
' setting into the controls. Interval values are stored as seconds, and the private properties
' split them into a count plus a unit choice and turn them back into seconds. The combo lists must
' be filled before these properties run, because their setters choose items by index.
Namespace TimeSnapper
Public Class frmAutoPopupConfiguration
    Inherits TimeSnapper.Controls.BaseForm

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub chkAutoPopupEnabled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoPopupEnabled.CheckedChanged
        ' This also runs when the load handler sets Checked, so the group box starts in the same
        ' state as the saved setting.
        gbAutoPopup.Enabled = chkAutoPopupEnabled.Checked
    End Sub

    Private Sub frmAutoPopupConfiguration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = MyResources.TimeSnapperIcon

            ' The order of these items sets what each SelectedIndex means to the properties below.
            Me.cboTimeIntervalType.Items.AddRange(New String() {"minutes", "hours"})
            Me.cboInactivityIntervalType.Items.AddRange(New String() {"seconds", "minutes"})
            Me.cboDaysType.Items.AddRange(New String() {"day", "weekday"})
            Me.cboDialogPopupStyle.Items.AddRange(New String() {"in front of every other dialog", "minimized and flashing"})

            Me.chkAutoPopupEnabled.Checked = Common.MySettings.AutoPopupEnabled
            Me.AutoPopupEveryXSeconds = Common.MySettings.AutoPopupEveryXSeconds
            Me.AutoPopupIdleTimeInSeconds = Common.MySettings.AutoPopupIdleTimeInSeconds
            Me.cboDaysType.Text = Common.MySettings.AutoPopupDaysToPopup
            Me.cboTimeFrom.SetTimeFromInteger(Common.MySettings.AutoPopupTimeFrom)
            Me.cboTimeTo.SetTimeFromInteger(Common.MySettings.AutoPopupTimeTo)
            Me.DialogPopupStyle = Common.MySettings.AutoPopupDialogPopupStyle
        Catch ex As Exception
            ' If any step fails, the dialog stays open with only the controls set before the
            ' failure filled in.
            MessageBox.Show("Unable to open dialog: " & ex.Message, "TimeSnapper", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' CInt in the interval getters throws on non-numeric text, and this handler does not catch
        ' it, so the dialog would not close.
        SaveSettings()
        Me.Close()
    End Sub

    Private Sub SaveSettings()
        Dim objSettings As Settings = Common.MySettings()

        objSettings.AutoPopupEnabled = Me.chkAutoPopupEnabled.Checked
        objSettings.AutoPopupEveryXSeconds = Me.AutoPopupEveryXSeconds
        objSettings.AutoPopupIdleTimeInSeconds = Me.AutoPopupIdleTimeInSeconds
        objSettings.AutoPopupDaysToPopup = Me.cboDaysType.Text
        objSettings.AutoPopupTimeFrom = Me.cboTimeFrom.GetTimeAsInteger()
        objSettings.AutoPopupTimeTo = Me.cboTimeTo.GetTimeAsInteger()
        objSettings.AutoPopupDialogPopupStyle = Me.DialogPopupStyle
    End Sub

    Private Property AutoPopupEveryXSeconds() As Integer
        Get
            ' Index 0 is minutes and anything else is hours, so "2" with hours gives 7200 seconds.
            If (cboTimeIntervalType.SelectedIndex = 0) Then
                Return CInt(Me.txtTimeInterval.Text) * 60
            Else
                Return CInt(Me.txtTimeInterval.Text) * 60 * 60
            End If
        End Get
        Set(ByVal intSeconds As Integer)
            ' Hours are used only when the value divides evenly: 7200 shows 2 hours, and 5400
            ' shows 90 minutes. For 90, integer division shows 1 minute, losing 30 seconds. Zero
            ' shows 0 hours.
            If (intSeconds Mod 3600 = 0) Then
                Me.cboTimeIntervalType.SelectedIndex = 1
                Me.txtTimeInterval.Text = CStr(intSeconds \ 3600)
            Else
                Me.cboTimeIntervalType.SelectedIndex = 0
                Me.txtTimeInterval.Text = CStr(intSeconds \ 60)
            End If
        End Set
    End Property

    Private Property AutoPopupIdleTimeInSeconds() As Integer
        Get
            ' Index 0 is seconds; anything else multiplies by 60.
            If (cboInactivityIntervalType.SelectedIndex = 0) Then
                Return CInt(Me.txtInactivityInterval.Text)
            Else
                Return CInt(Me.txtInactivityInterval.Text) * 60
            End If
        End Get
        Set(ByVal intSeconds As Integer)
            ' 120 shows 2 minutes and 45 shows 45 seconds. Zero shows 0 minutes.
            If (intSeconds Mod 60 = 0) Then
                Me.cboInactivityIntervalType.SelectedIndex = 1
                Me.txtInactivityInterval.Text = CStr(intSeconds \ 60)
            Else
                Me.cboInactivityIntervalType.SelectedIndex = 0
                Me.txtInactivityInterval.Text = CStr(intSeconds)
            End If
        End Set
    End Property

    Private Property DialogPopupStyle() As Integer
        Get
            ' This is -1 when nothing is selected.
            Return Me.cboDialogPopupStyle.SelectedIndex
        End Get
        Set(ByVal intPopupStyle As Integer)
            ' An index outside the two list items throws, which the load handler reports.
            Me.cboDialogPopupStyle.SelectedIndex = intPopupStyle
        End Set
    End Property


End Class
End Namespace
