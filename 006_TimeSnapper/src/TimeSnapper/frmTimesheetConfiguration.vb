' Edits the timesheet settings: a connection string, a date format and three queries run before
' submitting, for each row and after submitting. On load the fields are filled from the
' constructor argument and Common.MySettings, and PopulateCombo builds the keyword list. Picking a
' keyword in a combo inserts its token into the matching query box. Test buttons pass a query
' through Common.PrepareQuery with the keyword tokens and the date format, then run it against the
' connection string in the text box. OK writes the values back and closes the form.
Option Compare Text

Imports System.Data.OleDb

Namespace TimeSnapper
Partial Public Class frmTimesheetConfiguration
    Inherits TimeSnapper.Controls.BaseForm

    ''' <summary>
    ''' Seeded by the constructor, shown trimmed on load, and overwritten with the trimmed text box
    ''' value when OK is clicked.
    ''' </summary>
    Private m_TimesheetConnectionString As String

    ''' <summary>
    ''' Bare keyword tokens such as "{hours}", filled by PopulateCombo during Load and passed to
    ''' Common.PrepareQuery by TestQuery.
    ''' </summary>
    Private m_Keywords As String()

    Public Sub New(ByVal timesheetConnectionString As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Icon = My.Resources.TimeSnapperIcon

        m_TimesheetConnectionString = timesheetConnectionString
    End Sub

    Private Sub frmTimesheetConfiguration_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtConnectionString.Text = m_TimesheetConnectionString.Trim
        txtDateFormat.Text = Common.MySettings.TimesheetDateFormat
        txtBeforeSubmit.Text = Common.MySettings.TimesheetBeforeSubmitQuery.Trim
        txtForEachRow.Text = Common.MySettings.TimesheetForEachRowQuery.Trim
        txtAfterSubmit.Text = Common.MySettings.TimesheetAfterSubmitQuery.Trim

        PopulateCombo()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        m_TimesheetConnectionString = txtConnectionString.Text.Trim

        ' The date format is stored as typed, while the three queries are trimmed.
        Common.MySettings.TimesheetDateFormat = txtDateFormat.Text
        Common.MySettings.TimesheetBeforeSubmitQuery = txtBeforeSubmit.Text.Trim
        Common.MySettings.TimesheetForEachRowQuery = txtForEachRow.Text.Trim
        Common.MySettings.TimesheetAfterSubmitQuery = txtAfterSubmit.Text.Trim

        Close()
    End Sub

    ''' <summary>
    ''' Each entry is "token: description", so one array can both describe the keywords in the
    ''' combos and supply the bare tokens.
    ''' </summary>
    Private Sub PopulateCombo()
        Dim arr As String() = {"{bookingDay}: The day for which the booking is", _
                               "{flagDate}: When that activity started", _
                               "{flagType}: The type of flag", _
                               "{hours}: How many hours are allocated to specified flag", _
                               "{textField1}: The value in textbox 1 in the flag dialog", _
                               "{textField2}: The value in textbox 2 in the flag dialog", _
                               "{textField3}: The value in textbox 3 in the flag dialog", _
                               "{textField4}: The value in textbox 4 in the flag dialog", _
                               "{textField5}: The value in textbox 5 in the flag dialog", _
                               "{textField6}: The value in textbox 6 in the flag dialog", _
                               "{comment}: The value currently in comment textbox ", _
                               "{ntuser}: The NT username of the logged on user", _
                               "{domain}: The domain name of the logged on user"}

        ReDim m_Keywords(arr.Length - 1)
        For i As Integer = 0 To arr.Length - 1
            ' Keeps the text before the first colon, so "{hours}: How many hours..." yields
            ' "{hours}".
            m_Keywords(i) = arr(i).Split(":".ToCharArray())(0)
        Next

        ' Each combo gets its own copy of the array. Binding the same array instance would share
        ' one position through the form's BindingContext, and selecting in one combo would move
        ' the others.
        cboKeywordsBeforeSubmit.DataSource = arr.Clone()
        cboKeywordsForEach.DataSource = arr.Clone()
        cboKeywordsAfterSubmit.DataSource = arr.Clone()

        ' Handlers are attached only after DataSource is set, so the selection made while binding
        ' does not insert a keyword into the query boxes.
        AddHandler cboKeywordsBeforeSubmit.SelectedIndexChanged, AddressOf cboKeywordsBeforeSubmit_SelectedIndexChanged
        AddHandler cboKeywordsForEach.SelectedIndexChanged, AddressOf cboKeywordsForEach_SelectedIndexChanged
        AddHandler cboKeywordsAfterSubmit.SelectedIndexChanged, AddressOf cboKeywordsAfterSubmit_SelectedIndexChanged
    End Sub

    Private Sub btnTestBeforeSubmit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTestBeforeSubmit.Click
        TestQuery(txtBeforeSubmit.Text)
    End Sub

    Private Sub btnTestForEachRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestForEachRow.Click
        TestQuery(txtForEachRow.Text)
    End Sub

    Private Sub btnTestAfterSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestAfterSubmit.Click
        TestQuery(txtAfterSubmit.Text)
    End Sub

    ''' <summary>
    ''' Tests the text currently in the boxes, with the date format and connection string from the
    ''' form rather than the saved settings.
    ''' </summary>
    Private Sub TestQuery(ByVal queryText As String)
        ' Replace keywords then attempt to run against database

        queryText = Common.PrepareQuery(queryText, m_Keywords, txtDateFormat.Text)

        ' If the prepared query is empty, no connection is attempted.
        If queryText <> "" Then
            Dim conn As New OleDbConnection(txtConnectionString.Text)
            Dim comm As New OleDbCommand()
            comm.Connection = conn

            Try
                conn.Open()
            Catch ex As Exception
                ' A failed open reports the error and stops before running the query.
                MessageBox.Show("Unable to connect to the database: " & ex.Message, Text & " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End Try

            Try
                comm.CommandText = queryText
                comm.ExecuteNonQuery()
            Catch ex As Exception
                ' Query errors show the full exception and the prepared query text, so the result
                ' of keyword replacement can be checked.
                MessageBox.Show( _
                    String.Format("There was a problem while running this code.{0}{0}Details:{0}{1}{0}{0}Query:{0}{2}", ControlChars.NewLine, ex, queryText), _
                    "TimeSnapper - Test Timesheet Query", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                comm.Dispose()
                conn.Dispose()
            End Try
        End If
    End Sub

    Private Sub txtDateFormat_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDateFormat.TextChanged
        Try
            ' Previews today's date in the typed format. An invalid pattern throws, and the catch
            ' shows a message instead.
            lblDateFormatExample.Text = "e.g. " & Date.Today.ToString(txtDateFormat.Text)
        Catch ex As Exception
            lblDateFormatExample.Text = "Invalid date format."
        End Try
    End Sub

    Private Sub cboKeywordsBeforeSubmit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        InsertComboItemInTextBox(cboKeywordsBeforeSubmit, txtBeforeSubmit)
    End Sub

    Private Sub cboKeywordsForEach_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        InsertComboItemInTextBox(cboKeywordsForEach, txtForEachRow)
    End Sub

    Private Sub cboKeywordsAfterSubmit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        InsertComboItemInTextBox(cboKeywordsAfterSubmit, txtAfterSubmit)

    End Sub

    Private Sub InsertComboItemInTextBox(ByVal cboKeywords As ComboBox, ByVal txtQuery As TextBox)

        ' The bound item is the full "token: description" string, so only the token before the
        ' colon is inserted.
        Dim keyword As String = Split(cboKeywords.SelectedValue.ToString(), ":")(0)

        ' With no selection position the token is prepended. Otherwise it replaces the selected
        ' text or is inserted at the caret.
        If txtQuery.SelectionStart = -1 Then
            txtQuery.Text = keyword & txtQuery.Text
        Else
            txtQuery.SelectedText = keyword
        End If
    End Sub
End Class
End Namespace
