' Configures six task lookup text fields plus the lookup connection string and date format, and
' writes them to the application settings. Either constructor sets the connection string, and Load
' then fills the boxes, reads the six field definitions into m_TextFieldInfo and paints the
' captions and enabled state. Each box's own button runs a live lookup with that field's
' definition. Each Edit button replaces that definition through the configuration form. The OK
' button copies the label captions into m_TextFieldInfo and saves everything, so m_TextFieldInfo
' index 0 to 5 must stay in step with txt1 to txt6.
Imports TimeSnapperPluginAPI

Namespace TimeSnapper
Public Class frmLookupsConfig
    ''' <summary>
    ''' Held until Load, which always overwrites the connection string box with it.
    ''' </summary>
    Private m_TaskLookupConnectionString As String
    ''' <summary>
    ''' Stays Nothing until Load runs, so the click handlers and GetCaptions depend on Load having
    ''' run first.
    ''' </summary>
    Private m_TextFieldInfo() As TextFieldInfo
    Private Sub btnEditLookup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditLookup6.Click, btnEditLookup5.Click, btnEditLookup4.Click, btnEditLookup3.Click, btnEditLookup2.Click, btnEditLookup1.Click

        Try
            ' GetCaptions also copies the current label captions into m_TextFieldInfo, so the
            ' entry passed on below carries any renamed caption.
            Dim l_Captions() As String = GetCaptions()
            ' The button Tag is read as a one-based field number, so Tag 3 gives index 2, the
            ' entry for txt3; a Tag that does not convert throws and lands in the message below.
            Dim l_TextFieldIndex As Integer = CInt(CType(sender, Button).Tag) - 1
            Dim l_NewConfig As TextFieldInfo
            l_NewConfig = Common.MyMediator.ShowLookupConfigurationForm(m_TextFieldInfo(l_TextFieldIndex), txtTaskLookupConnectionString.Text, txtTaskLookupDateFormat.Text, l_Captions)
            ' A Nothing result leaves both the stored entry and the form unchanged.
            If Not l_NewConfig Is Nothing Then
                'Store updated config
                m_TextFieldInfo(l_TextFieldIndex) = l_NewConfig
                RefreshForm(m_TextFieldInfo)
            End If
        Catch ex As Exception
            MessageBox.Show("Unable to edit the lookup: " & ex.Message, "TimeSnapper", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

#Region " Constructor "

    ' '''''''''''''''''''''''''''''''''
    'Lookup interface constructor

    Public Sub New(ByVal taskLookupConnectionString As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' This entry point never reads LookupIntegrationEnabled from settings, so OK saves lookups
        ' as enabled unless the user clears the box.
        chkTaskLookupEnabled.Checked = True

        'Add any initialization after the InitializeComponent() call
        m_TaskLookupConnectionString = taskLookupConnectionString


    End Sub

    ' '''''''''''''''''''''''''''''''''
    'Settings interface constructor

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Runs before Load, which then fills the date format and connection string text again
        ' from the same settings.
        LoadLookupSettings()
        ' Copies the trimmed settings value so that Load puts the same text back into the box.
        m_TaskLookupConnectionString = txtTaskLookupConnectionString.Text

    End Sub
#End Region

    Private Sub frmLookupsConfig_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Icon = TimeSnapper.MyResources.TimeSnapperIcon
        ' Replaces whatever LoadLookupSettings put in the box with the stored field.
        txtTaskLookupConnectionString.Text = m_TaskLookupConnectionString
        txtTaskLookupDateFormat.Text = Common.MySettings.LookupDateFormat
        ' Handlers are attached inside this call, and Load runs once per form, so each box's
        ' button gets exactly one handler.
        m_TextFieldInfo = LoadLookupsFromSettings()
        RefreshForm(m_TextFieldInfo)

    End Sub

    Private Function LoadLookupsFromSettings() As TextFieldInfo()

        Dim l_Index As Integer
        Dim l_TextFieldInfo(5) As TextFieldInfo
        Dim l_Buttons() As Controls.TextBoxWithButton = {txt1, txt2, txt3, txt4, txt5, txt6}

        For l_Index = 0 To 5
            l_TextFieldInfo(l_Index) = LookupHelper.GetTextFieldInfo(l_Index + 1)
            ' btnTextDetails_Click reads this one-based number to choose the entry.
            l_Buttons(l_Index).Tag = l_Index + 1
            AddHandler l_Buttons(l_Index).ButtonClick, AddressOf btnTextDetails_Click
        Next

        Return l_TextFieldInfo

    End Function

    Private Sub RefreshForm(ByVal textFieldInfo() As TextFieldInfo)

        Dim l_Index As Integer
        Dim l_Buttons() As Controls.TextBoxWithButton = {txt1, txt2, txt3, txt4, txt5, txt6}

        For l_Index = 0 To 5
            l_Buttons(l_Index).LabelCaption = textFieldInfo(l_Index).Caption
            l_Buttons(l_Index).EditConfig = True
            l_Buttons(l_Index).Enabled = textFieldInfo(l_Index).Enabled
            ' The tooltip takes the box's text at refresh time and is not updated when the text
            ' later changes.
            ToolTip1.SetToolTip(l_Buttons(l_Index), l_Buttons(l_Index).Text)
        Next

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        ' Only the date format is trimmed here, while the connection string is saved as typed.
        Common.MySettings.LookupDateFormat = txtTaskLookupDateFormat.Text.Trim()
        Common.MySettings.LookupConnectionString = txtTaskLookupConnectionString.Text
        Common.MySettings.LookupIntegrationEnabled = chkTaskLookupEnabled.Checked
        ' Called for its side effect of moving the captions into m_TextFieldInfo before they are
        ' saved, and its return value is ignored.
        Me.GetCaptions()
        SaveLookupSettings(m_TextFieldInfo)
        Me.Close()

    End Sub

    Private Sub txtTaskLookupDateFormat_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTaskLookupDateFormat.TextChanged
        Try
            ' The text is used as a date format string. A format that cannot be applied throws and
            ' shows the invalid message instead of an example.
            lblTaskLookupDateFormatExample.Text = "e.g. " & Date.Today.ToString(txtTaskLookupDateFormat.Text)
        Catch ex As Exception
            lblTaskLookupDateFormatExample.Text = "Invalid date format."
        End Try
    End Sub

    Private Sub btnEditTaskLookupConnectionString_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditTaskLookupConnectionString.Click
        txtTaskLookupConnectionString.Text = Common.EditConnectionString(txtTaskLookupConnectionString.Text)
    End Sub

    Private Sub LoadLookupSettings()

        ' Auto import is only attempted while the settings flag says it has not yet happened.
        If Not Common.MySettings.LookupsWereAutoImported Then
            LookupHelper.TryAutoImport()
        End If

        txtTaskLookupConnectionString.Text = Common.MySettings.LookupConnectionString.Trim()
        chkTaskLookupEnabled.Checked = Common.MySettings.LookupIntegrationEnabled
        EnableForm(chkTaskLookupEnabled.Checked)

    End Sub

    Private Sub chkTaskLookupEnabled_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTaskLookupEnabled.CheckedChanged
        EnableForm(chkTaskLookupEnabled.Checked)
    End Sub

    Private Sub EnableForm(ByVal value As Boolean)
        grpTaskLookupConfig.Enabled = value
    End Sub

    Private Function GetCaptions() As String()
        Dim l_Texts() As Controls.TextBoxWithButton = {txt1, txt2, txt3, txt4, txt5, txt6}
        Dim l_Text As Controls.TextBoxWithButton
        Dim l_CurrentControl As Integer = 0
        Dim l_Captions(5) As String
        For Each l_Text In l_Texts
            m_TextFieldInfo(l_CurrentControl).Caption = l_Text.LabelCaption
            l_Captions(l_CurrentControl) = l_Text.LabelCaption
            l_CurrentControl += 1
        Next
        Return l_Captions
    End Function

    Private Sub SetCaptions()
        Dim l_Texts() As Controls.TextBoxWithButton = {txt1, txt2, txt3, txt4, txt5, txt6}
        Dim l_Text As Controls.TextBoxWithButton
        Dim l_CurrentControl As Integer = 0
        For Each l_Text In l_Texts
            l_Text.LabelCaption = m_TextFieldInfo(l_CurrentControl).Caption
            l_CurrentControl += 1
        Next
    End Sub

    Private Sub SaveLookupSettings(ByVal textFieldInfo() As TextFieldInfo)

        Dim l_Num As Integer
        For Each textField As TextFieldInfo In textFieldInfo
            l_Num = textField.Number
            ' The settings default indexer, keyed by the field number, holds the caption.
            Common.MySettings()(l_Num) = textField.Caption
            Common.MySettings.LookupEnabled(l_Num) = textField.Enabled
            Common.MySettings.LookupFieldName(l_Num) = textField.FieldName
            Common.MySettings.LookupQuery(l_Num) = textField.Query
            ' The six redirect slots are copied one index at a time, from 1 to 6.
            For index As Integer = 1 To 6
                'Saving the redirects directly is done to avoid the query being blitzed whilst its being assigned
                Dim redirectedField As String = textField.RedirectFields(index)
                Common.MySettings.LookupRedirect(l_Num, index) = redirectedField
            Next
        Next

    End Sub

    Private Sub btnTextDetails_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            Dim l_Lookup As frmLookup = New frmLookup
            Dim l_TextFieldNumber As Integer = CInt(CType(sender, Windows.Forms.Control).Tag)
            ' The flag carries all six current box texts, so the lookup for one field can use the
            ' values of the others.
            Dim l_Flag As New Flag
            l_Flag.FlagType = "TASK"
            l_Flag.Text1 = txt1.Text
            l_Flag.Text2 = txt2.Text
            l_Flag.Text3 = txt3.Text
            l_Flag.Text4 = txt4.Text
            l_Flag.Text5 = txt5.Text
            l_Flag.Text6 = txt6.Text
            Dim textFieldInfo As TextFieldInfo = m_TextFieldInfo(l_TextFieldNumber - 1)
            ' Only the first table of the lookup result is shown to the user.
            l_Lookup.DataSource = Common.MyLookup(txtTaskLookupConnectionString.Text, txtTaskLookupDateFormat.Text).Lookup(textFieldInfo, l_Flag).Tables(0)
            If l_Lookup.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' After the assignment, all six texts are copied back from the flag, so any field
                ' that the chosen row changed appears in its box.
                Flags.AssignTextFields(l_Lookup.SelectedRow, l_TextFieldNumber, l_Flag, Nothing)
                txt1.Text = l_Flag.Text1
                txt2.Text = l_Flag.Text2
                txt3.Text = l_Flag.Text3
                txt4.Text = l_Flag.Text4
                txt5.Text = l_Flag.Text5
                txt6.Text = l_Flag.Text6
            End If
        Catch ex As Exception
            ' In the format, {0} is the version, {1} a line break and {2} the exception message.
            ' The field caption is concatenated in with its colons removed.
            MessageBox.Show(String.Format("There was a problem performing the lookup for '" & CType(sender, TimeSnapper.Controls.TextBoxWithButton).LabelCaption.Replace(":", "") & "'{1}{1}Use the 'Edit' button on the right to configure this lookup.{1}{1}(Now for the technical bit){1}{1}You are using version {0}{1} Exception:{1}{2}", Common.MySettings.Version, vbCrLf, ex.Message), "Live Database Lookup", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End Try

    End Sub

End Class
End Namespace
