' A form that shows the timesheet for the date chosen in the picker and books it into an external
' database. Loading the form or changing the date rebuilds the table through TimeSheet, binds it
' to the grid and keeps it in m_dtTimeSheet for booking. Booking opens an OLE DB connection from
' the settings and runs an optional before query, an optional per-row query and an optional after
' query, in that order. Each query's placeholders are filled in by SubstParams. Window layout is
' restored on load and saved on close.
Option Compare Text

Imports System.Data
Imports System.Data.OleDb
Imports TSLib

Namespace TimeSnapper
Friend Class frmTimeSheet

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.Icon = MyResources.TimeSnapperIcon


        TimesheetHelper.TryAutoImport()
        LookupHelper.TryAutoImport()

        Dim itemIdx As Integer
        For itemIdx = 1 To 6
            Dim lookupInfo As TextFieldInfo
            lookupInfo = MyLookup().GetTextFieldInfo(itemIdx)
        Next

    End Sub

    Private m_dtTimeSheet As DataTable

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        CalculateTimeSheet()
    End Sub

    Private Sub frmTimeSheet_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MySettings.RestoreWindowLayout(Me)
        CalculateTimeSheet()
    End Sub

    Private Sub frmTimeSheet_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        MySettings.SaveWindowLayout(Me)
    End Sub

    Private Sub CalculateTimeSheet()
        Dim sheet As New TimeSheet
        ' Only the date part of the picker value is passed, so the time of day never changes the
        ' sheet.
        m_dtTimeSheet = sheet.GenerateTimeSheet(DateTimePicker1.Value.Date)
        grdTimeSheet.DataSource = m_dtTimeSheet

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnBook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBook.Click
        Dim conn As OleDbConnection
        conn = New OleDbConnection(MySettings.TimesheetConnectionString)
        Dim cmd As New OleDbCommand
        Dim bUseTransactions As Boolean = True
        ' The test is done on the lowercased string, so the provider name matches in any case. Any
        ' match found after the first character turns transactions off for this booking.
        If MySettings.TimesheetConnectionString.ToLower.IndexOf("mysqlprov") > 0 Then
            bUseTransactions = False
        End If

        cmd.Connection = conn

        ' If the connection fails, a message is shown and nothing runs.
        Try
            conn.Open()
        Catch ex As Exception
            MessageBox.Show("Unable to connect to the database: " & ex.Message, Me.Text & " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        If bUseTransactions Then
            ' The transaction is attached to the shared command, so all three query stages run
            ' inside it and are committed together only after the last stage succeeds.
            cmd.Transaction = conn.BeginTransaction
        End If

        Try
            If MySettings.TimesheetBeforeSubmitQuery <> String.Empty Then
                cmd.CommandText = SubstParams(MySettings.TimesheetBeforeSubmitQuery, Nothing)
                cmd.ExecuteNonQuery()
            End If

            If MySettings.TimesheetForEachRowQuery <> String.Empty Then
                ' One statement runs per grid row, using the table built by the last
                ' CalculateTimeSheet call.
                For Each row As DataRow In m_dtTimeSheet.Rows
                    cmd.CommandText = SubstParams(MySettings.TimesheetForEachRowQuery, row)
                    cmd.ExecuteNonQuery()
                Next
            End If

            If MySettings.TimesheetAfterSubmitQuery <> String.Empty Then
                cmd.CommandText = SubstParams(MySettings.TimesheetAfterSubmitQuery, Nothing)
                cmd.ExecuteNonQuery()
            End If

            If bUseTransactions Then
                cmd.Transaction.Commit()
            End If


        Catch ex As Exception
            ' With transactions on, a failure at any stage undoes every earlier statement. Without
            ' them, statements that already ran stay applied.
            If bUseTransactions Then
                cmd.Transaction.Rollback()
            End If
            MessageBox.Show("A problem occurred while saving a booking." & vbCrLf & ex.Message, Me.Text & " - Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            ' The connection is closed and disposed whether booking succeeded or failed.
            conn.Close()
            conn.Dispose()
        End Try

    End Sub


    ''' <summary>
    ''' Does plain text replacement of placeholder tokens. Day, user and domain tokens are always
    ''' filled in. Row tokens are filled in only when a row is given, so in the before and after
    ''' queries they stay as literal text.
    ''' </summary>
    Private Function SubstParams(ByVal sql As String, ByVal dr As DataRow) As String
        ' The booking day uses the configured date format and, unlike the other values, is not
        ' passed through DblApostrophe.
        sql = sql.Replace("{bookingDay}", DateTimePicker1.Value.Date.ToString(MySettings.TimesheetDateFormat))

        sql = sql.Replace("{ntuser}", DblApostrophe(SystemInformation.UserName))
        sql = sql.Replace("{domain}", DblApostrophe(SystemInformation.UserDomainName))

        If dr Is Nothing = False Then
            sql = sql.Replace("{hours}", DblApostrophe(CStrNull(dr("Hours"), "")))
            sql = sql.Replace("{flagType}", DblApostrophe(CStrNull(dr("FlagType"), "")))
            ' flagDate is filled from the row's StartTime column.
            sql = sql.Replace("{flagDate}", DblApostrophe(CStrNull(dr("StartTime"), "")))
            sql = sql.Replace("{textField1}", DblApostrophe(CStrNull(dr("Text1"), "")))
            sql = sql.Replace("{textField2}", DblApostrophe(CStrNull(dr("Text2"), "")))
            sql = sql.Replace("{textField3}", DblApostrophe(CStrNull(dr("Text3"), "")))
            sql = sql.Replace("{textField4}", DblApostrophe(CStrNull(dr("Text4"), "")))
            sql = sql.Replace("{textField5}", DblApostrophe(CStrNull(dr("Text5"), "")))
            sql = sql.Replace("{textField6}", DblApostrophe(CStrNull(dr("Text6"), "")))
            sql = sql.Replace("{comment}", DblApostrophe(CStrNull(dr("Comment"), "")))
        End If
        Return sql
    End Function


End Class
End Namespace
