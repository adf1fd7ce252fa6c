' A dialog that edits one Flag's date, time, comment and colour, then saves it to or deletes it
' from Common.DB. The constructor stores the flag and whether the dialog is an auto-popup. On
' Load, RefreshForm copies the flag into the controls. OK rebuilds the flag's fields from those
' controls before saving. m_flag and m_colorHandPicked are shared by the load, colour and save
' paths. In auto-popup mode the previous flag's comment is shown, and clicking it copies that
' comment into the new one.
Option Compare Text

Imports TimeSnapperPluginAPI

Namespace TimeSnapper

Friend Class frmFlagInfo
    Inherits TimeSnapper.Controls.BaseForm


    ''' <summary>
    ''' The flag being edited; OK writes the control values back into it. A FlagId above zero marks
    ''' it as already stored, which enables Delete and lets it keep its saved colour.
    ''' </summary>
    Private m_flag As Flag
    Private m_IsAutoPopup As Boolean = False
#Region " Construction "

    Private textFieldNumberLink As Hashtable
    Private m_txtFields() As TimeSnapper.Controls.TextBoxWithButton
    Private m_disabledTextFields As New ArrayList
    ''' <summary>
    ''' Set only after the user confirms the colour dialog. RefreshForm passes it to LoadColor, so
    ''' the type-based colour is not applied over a hand-picked choice.
    ''' </summary>
    Private m_colorHandPicked As Boolean = False

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.ContextMenu = Common.MySettings.GetGotoContextMenu(Settings.enumGotoMenuItems.NewFlag)

        ' Without a flag argument, the dialog edits a fresh Flag.
        m_flag = New Flag
        FormAsserts()
    End Sub


    Public Sub New(ByVal flag As Flag, ByVal IsAutoPopup As Boolean)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.ContextMenu = Common.MySettings.GetGotoContextMenu(Settings.enumGotoMenuItems.NewFlag)

        m_flag = flag
        m_IsAutoPopup = IsAutoPopup
        FormAsserts()
    End Sub

#End Region

    ''' <summary>
    ''' Construction fails with an exception whenever the designer has set an AcceptButton, so this
    ''' form must keep none.
    ''' </summary>
    Private Sub FormAsserts()
        If Me.AcceptButton IsNot Nothing Then
            Throw New Exception("Sam... stop changing the accept button! :)")
        End If
    End Sub


    Public Sub LoadControls()
        chkAutoPopupEnabled.Checked = Common.MySettings.AutoPopupEnabled

        RefreshForm(True)
    End Sub

    Private Sub RefreshForm(ByVal firstTime As Boolean)
        Me.Icon = MyResources.TimeSnapperIcon

        With m_flag
            ' Only dates strictly between MinValue and MaxValue are loaded. A flag whose FlagDate
            ' is still DateTime.MinValue leaves the picker and time combo at their own defaults.
            If .FlagDate.Date > DateTime.MinValue And .FlagDate.Date < DateTime.MaxValue Then
                dtpFlagDate.Value = .FlagDate.Date
                cboTime.SetTime(m_flag.FlagDate.Hour, .FlagDate.Minute)
            End If

            txtComment.Text = .Comment

            If m_IsAutoPopup Then
                ShowPreviousFlag(.FlagDate)
            End If

            ' A stored flag with a nonzero ARGB keeps its colour. A new flag of type BREAK shows
            ' Yellow, and a stored flag whose colour has ARGB 0 falls back to its type's colour.
            lblColor.BackColor = LoadColor(m_flag, m_colorHandPicked OrElse (.FlagId > 0 AndAlso .Color.ToArgb <> 0))

            ' Delete is only switched on here, never switched off.
            If .FlagId > 0 Then btnDelete.Enabled = True

            txtComment.Select()
        End With
    End Sub

    Private Sub ShowPreviousFlag(ByVal newFlagDate As DateTime)
        Dim previousFlag As TimeSnapperPluginAPI.Flag = Common.DB.GetFlag(0, newFlagDate, True)

        ' If no earlier flag is found, or its comment is empty, the panel stays hidden.
        If previousFlag.FlagId = 0 OrElse previousFlag.Comment = String.Empty Then Exit Sub

        lblCurrentFlag.Text = previousFlag.Comment
        pnlCurrentFlag.Visible = True
    End Sub



    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            With m_flag
                If m_flag Is Nothing Then m_flag = New Flag

                .FlagDate = DateTimeValue()
                ' A flag without a type is saved as NOTE; its type becomes the default type below.
                If .FlagType = "" Then .FlagType = "NOTE"
                .Comment = txtComment.Text
                .Color = lblColor.BackColor

                ' If SetFlag throws, the Catch shows the message, the dialog stays open and
                ' neither setting below is changed.
                Common.DB.SetFlag(m_flag)

                Common.MySettings.DefaultFlagType = m_flag.FlagType
            End With

            Me.DialogResult = DialogResult.OK
            Me.Close()

            ' Both OK and Cancel record the popup time, but a successful delete does not.
            Common.MySettings.AutoPopupLatestPopupTime = DateAndTime.Now
        Catch ex As Exception
            MessageBox.Show("There was a problem while saving the flag." & ControlChars.NewLine & ex.Message, Me.Text & " - Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Takes the date part of the picker and adds the combo's hour and minutes; seconds are always
    ''' zero. Picking any day with 14 and 30 gives that day at 14:30:00.
    ''' </summary>
    Private Function DateTimeValue() As DateTime
        Dim value As DateTime = dtpFlagDate.Value.Date
        value = value.AddHours(cboTime.Hour)
        value = value.AddMinutes(cboTime.Minutes)

        Return value
    End Function


    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim choice As DialogResult = MessageBox.Show("Are you sure you want to delete this flag?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk)
        If choice <> DialogResult.Yes Then
            Exit Sub
        End If

        ' The flag is removed by its FlagId alone.
        Common.DB.DeleteFlag(m_flag.FlagId)

        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' A colour picked by hand, or the one a stored flag was saved with, always wins. Otherwise
    ''' known types get fixed colours, and unknown types keep their stored colour. Option Compare
    ''' Text makes these cases ignore case, so "note" matches "NOTE".
    ''' </summary>
    Private Shared Function LoadColor(ByVal flag As TimeSnapperPluginAPI.Flag, ByVal handPicked As Boolean) As System.Drawing.Color
        If handPicked Then
            Return flag.Color
        Else
            Select Case flag.FlagType
                ' A flag with no type gets the same colour as TASK.
                Case ""
                    Return Color.Orange
                Case "TASK"
                    Return Color.Orange
                Case "BREAK"
                    Return Color.Yellow
                Case "EOD"
                    Return Color.Red
                Case "NOTE"
                    Return Color.DeepSkyBlue
                Case Else
                    Return flag.Color
            End Select
        End If
    End Function

#Region "Color"

    Private Sub btnColor_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        PickColor()
    End Sub

    Private Sub PickColor()
        ' The dialog opens on the colour currently shown. Cancelling leaves the label and the
        ' hand-picked flag as they were.
        ColorDialog1.Color = lblColor.BackColor

        Dim DialogResult As DialogResult = ColorDialog1.ShowDialog
        If DialogResult = Windows.Forms.DialogResult.OK Then
            lblColor.BackColor = ColorDialog1.Color
            m_colorHandPicked = True
        End If
    End Sub

    Private Sub lblColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblColor.Click
        PickColor()
    End Sub

#End Region

    Private Sub frmFlagInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadControls()
    End Sub

    Private Sub frmFlagInfo_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Runs on every close path, including OK and Cancel, so the layout is saved and the
        ' mediator forgets this form each time.
        Common.MySettings.SaveWindowLayout(Me)

        Common.MyMediator.RemoveForm(Me)
    End Sub

    Private Sub lnkAutoPopupConfig_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAutoPopupConfig.LinkClicked
        Common.MyMediator.ShowAutoPopupConfigurationForm()
    End Sub

    Private Sub chkAutoPopupEnabled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoPopupEnabled.CheckedChanged
        ' The setting changes as soon as the box is ticked, not on OK, so Cancel does not undo it.
        Common.MySettings.AutoPopupEnabled = chkAutoPopupEnabled.Checked
        lnkAutoPopupConfig.Enabled = chkAutoPopupEnabled.Checked
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()

        Common.MySettings.AutoPopupLatestPopupTime = DateAndTime.Now
    End Sub

    Private Sub lblCurrentFlag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCurrentFlag.Click
        ' The previous comment is prepended only if the text does not already contain it, and no
        ' separator is added. For example, "Build" before "done" gives "Builddone".
        If txtComment.Text.IndexOf(lblCurrentFlag.Text) < 0 Then
            txtComment.Text = lblCurrentFlag.Text & txtComment.Text
        End If
        lblCurrentFlag.Cursor = Cursors.Default
    End Sub

    Private Sub lnkTaskConfig_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Dim choice As DialogResult = Common.MyMediator.ShowTaskLookupConfigurationForm()

        If choice = Windows.Forms.DialogResult.OK Then RefreshForm(False)
    End Sub
End Class

End Namespace
