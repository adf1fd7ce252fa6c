Option Compare Text

Imports TimeSnapperPluginAPI

Namespace TimeSnapper
Partial Public Class frmLookupConfiguration
    Inherits Controls.BaseForm

    Public Sub New(ByVal textfieldInfo As TextFieldInfo, ByVal connectionstring As String, ByVal dateformat As String, ByVal captions() As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        m_fieldInfo = textfieldInfo
        m_connectionstring = connectionstring
        m_dateFormat = dateformat
        m_captions = captions
        AddHandler Me.Load, AddressOf frmLookupConfiguration_Load
    End Sub

#Region " Properties "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Gets the TextFieldInfo object
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public ReadOnly Property TextFieldInfo() As TextFieldInfo
        Get
            Return m_fieldInfo
        End Get
    End Property

#End Region

#Region " Event Handlers "

    ''' <summary>
    ''' Fills the form from the field info. The keyword combo is bound first and only then
    ''' handled, so binding does not insert a keyword into the query.
    ''' </summary>
    Private Sub frmLookupConfiguration_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        m_redirectTextBoxes = New TextBox() {TextBox1, TextBox2, TextBox3, TextBox4, TextBox5, TextBox6}
        m_lookupLabels = New Label() {lblLookup1, lblLookup2, lblLookup3, lblLookup4, lblLookup5, lblLookup6}
        For index As Integer = 1 To 6
            m_redirectTextBoxes(index - 1).Text = m_fieldInfo(index)
            m_lookupLabels(index - 1).Text = m_captions(index - 1)
        Next
        chkLookupEnabled.Checked = m_fieldInfo.Enabled
        txtCaption.Text = m_fieldInfo.Caption
        txtFieldName.Text = m_fieldInfo.FieldName
        txtQuery.Text = m_fieldInfo.Query
        PopulateCombo()
        AddHandler cboKeywords.SelectedIndexChanged, AddressOf cboKeywords_SelectedIndexChanged
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        m_fieldInfo.Enabled = chkLookupEnabled.Checked

        m_fieldInfo.Caption = txtCaption.Text.Trim
        m_fieldInfo.FieldName = txtFieldName.Text.Trim
        m_fieldInfo.Query = txtQuery.Text.Trim
        ' Boxes are matched by position: field index 1 goes to m_redirectTextBoxes(0). The array
        ' must hold at least six boxes in field order, or this throws. Text is saved untrimmed
        ' here, while the test trims it.
        For index As Integer = 1 To 6
            Dim TextBoxText As String = m_redirectTextBoxes(index - 1).Text
            m_fieldInfo(index) = TextBoxText
        Next
        ' btnOK has DialogResult OK, so a modal caller sees OK after this close.
        Me.Close()
    End Sub

    Private Sub btnTestQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestQuery.Click
        Dim lookupForm As New frmLookup
        Dim testFlag As New TimeSnapperPluginAPI.Flag
        Dim lookupDatabase As New LookupDB(m_connectionstring, m_dateFormat)
        Dim actualField As TextFieldInfo = m_fieldInfo

        'update its caption and Query with the ones from the form
        'because we haven't saved the Query to the database (and that's also what we want in 
        'doing a test Query)

        'Update the field info object with the caption and Query from the textbox
        'rather than what's in the database
        actualField.Query = txtQuery.Text
        ' Unlike OK, the test uses the untrimmed text of the form, not the saved values.
        actualField.Caption = txtCaption.Text

        'replace keywords with the appropriate values
        Dim query As String = Common.PrepareQuery(actualField.Query, m_keywords, m_dateFormat)
        ' An empty prepared query ends the test with no message shown.
        If query = "" Then Exit Sub 'we did't give values to normal fields, so exit from the test
        actualField.Query = query

        Try
            'Check for return fields
            lookupForm.DataSource = lookupDatabase.Lookup(actualField, testFlag).Tables(0)

            If lookupForm.ShowDialog = DialogResult.OK Then

                'Enter the selected value into the flag as text
                actualField.ClearRedirectFields()
                ' Only non-blank column names become redirect fields.
                For index As Integer = 1 To 6
                    Dim strTmp As String = m_redirectTextBoxes(index - 1).Text.Trim()
                    If strTmp <> String.Empty Then actualField.AddRedirectField(index, strTmp)
                Next index
                Flags.AssignTextFields(lookupForm.SelectedRow, m_fieldInfo.Number, testFlag, actualField)

                'Display the return fields in the test results
                Using Tmp As New frmLookupTestResult(testFlag, txtCaption.Text.Trim, actualField.Number)
                    Tmp.ShowDialog()
                End Using

            End If
        Catch ex As Exception
            ' Query now holds the prepared text with keywords already replaced, so the message
            ' shows what was actually run.
            MessageBox.Show(String.Format("There was a problem performing the lookup.{0}{0}Details:{0}{1}{0}{0}Query:{0}{2}", vbCrLf, ex.Message, actualField.Query), "TimeSnapper - Test Lookup Query", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            lookupForm.Dispose()
        End Try

    End Sub

#End Region

#Region " Methods "

    Private Sub PopulateCombo()

        Dim keywordsWithDescriptions() As String = New String() _
            {"{ntuser}: The NT username of the logged on user" _
            , "{domain}: The domain name of the logged on user" _
            , "{flagType}: The type of flag" _
            , "{flagDate}: The date/time of the flag" _
            , "{textField1}: The value in textbox 1 of the flag dialog" _
            , "{textField2}: The value in textbox 2 of the flag dialog" _
            , "{textField3}: The value in textbox 3 of the flag dialog" _
            , "{textField4}: The value in textbox 4 of the flag dialog" _
            , "{textField5}: The value in textbox 5 of the flag dialog" _
            , "{textField6}: The value in textbox 6 of the flag dialog" _
            , "{comment}: The value currently in the comment textbox"}


        Dim strParts() As String
        Dim i As Integer

        ReDim m_keywords(keywordsWithDescriptions.Length - 1)

        For i = 0 To keywordsWithDescriptions.Length - 1
            ' Only the text before the first colon is kept, e.g. "{ntuser}: The NT username…"
            ' gives "{ntuser}". A keyword must never contain a colon. m_keywords stays in the same
            ' order as the combo items.
            strParts = keywordsWithDescriptions(i).Split(":".ToCharArray)
            m_keywords(i) = strParts(0)
        Next
        cboKeywords.DataSource = keywordsWithDescriptions

    End Sub

    ''' <summary>
    ''' The combo is bound to the full "keyword: description" strings, so SelectedValue must be
    ''' split before inserting.
    ''' </summary>
    Private Sub cboKeywords_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        'Insert the keyword currently selected into the Query text field

        'Extract just the keyword from the string, i.e. exclude the associated description following the ":"
        Dim strKeyword() As String = Split(cboKeywords.SelectedValue.ToString, ":")
        ' With no caret position the keyword is prepended. Otherwise it replaces the selection or
        ' is inserted at the caret.
        If txtQuery.SelectionStart = -1 Then
            txtQuery.Text = strKeyword(0) & txtQuery.Text
        Else
            txtQuery.SelectedText = strKeyword(0)
        End If
    End Sub

    Private Sub txtFieldName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFieldName.TextChanged
        Dim redirectTextBox As TextBox
        ' Number is 1-based. This field's own return-column box mirrors the result column, so
        ' editing that box directly is overwritten on the next keystroke here.
        redirectTextBox = m_redirectTextBoxes(m_fieldInfo.Number - 1)
        redirectTextBox.Text = txtFieldName.Text.Trim
    End Sub

    Private Sub txtCaption_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCaption.TextChanged
        ' The labels array may be Nothing, and then the caption is not mirrored. The field-name
        ' handler above has no such guard.
        If Not m_lookupLabels Is Nothing Then
            Dim lookupLabel As Label
            lookupLabel = m_lookupLabels(m_fieldInfo.Number - 1)
            lookupLabel.Text = txtCaption.Text.Trim
        End If
    End Sub

    Private Sub chkLookupEnabled_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLookupEnabled.CheckedChanged
        'If we're NOT enabling THIS RECORD, then BOLD the text
        'If ENABLING this record , then UNBOLD it
        If Not chkLookupEnabled.Checked Then
            ' A disabled lookup is shown in bold.
            chkLookupEnabled.Font = New Font(chkLookupEnabled.Font, FontStyle.Bold)
        Else
            chkLookupEnabled.Font = New Font(chkLookupEnabled.Font, FontStyle.Regular)
        End If
    End Sub

#End Region

#Region " Private members "
    Private m_keywords() As String
    Private m_redirectTextBoxes() As TextBox
    Private m_connectionstring As String
    Private m_dateFormat As String
    Private m_lookupLabels() As Label
    Private m_fieldInfo As TextFieldInfo
    Private m_captions() As String


#End Region

    Private m_Lookups As System.Data.DataTable

End Class
End Namespace
