' Loads an XML file into a DataSet and serves named settings from the first row of its "options"
' table. Each public getter passes a fixed column name to GetValue. GetValue returns that column's
' text, or an empty string when the column is missing or holds DBNull. The constructor does the
' only load, so every getter reads that one snapshot, and Dispose releases the DataSet.
Imports System.Data
Imports System.IO
Imports Microsoft.VisualBasic

Namespace TimeSnapper
Class BookingFileReader
    Implements IDisposable


    Dim m_ds As DataSet

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_ds Is Nothing Then
            m_ds.Dispose()
        End If
    End Sub

    Public Sub New(ByVal filename As String)
        Try
            m_ds = New DataSet()
            m_ds.ReadXml(filename)
        Catch ex As Exception
            ' Any load or parse failure is rethrown as one exception whose message names the
            ' booking definitions file, with the original kept as the inner exception.
            Throw New Exception("Your BookingDefinitions.xml file is not correctly setup: " + vbCrLf + ex.Message, ex)
        End Try
    End Sub

    Public Function GetConnectionString() As String
        Return Me.GetValue("connectionString")

    End Function

    Public Function GetDateFormat() As String
        Return Me.GetValue("dateFormat")

    End Function

    Public Function GetBeforeBookingCode() As String
        Return Me.GetValue("beforeBookingCode")

    End Function

    Public Function GetBookingCode() As String
        Return Me.GetValue("bookingCode")

    End Function

    Public Function GetAfterBookingCode() As String
        Return Me.GetValue("afterBookingCode")

    End Function


    Private Function GetValue(ByVal columnName As String) As String
        ' Checking the column first means an absent setting gives "" rather than throwing. Only
        ' row 0 is ever read.
        If m_ds.Tables("options").Columns.Contains(columnName) Then
            If m_ds.Tables("options").Rows(0)(columnName) Is System.DBNull.Value = False Then
                Return m_ds.Tables("options").Rows(0)(columnName).ToString

            End If
        End If
        Return "" ' Couldn't find it.

    End Function


End Class
End Namespace
