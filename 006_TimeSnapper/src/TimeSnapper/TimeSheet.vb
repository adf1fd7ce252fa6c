Option Compare Text
Imports System.Data.OleDb

Namespace TimeSnapper
    Class TimeSheet
        'Converts all the flags into a table of start/end/hours for each slot of
        'activity that was flagged
        Function GenerateTimeSheet(ByVal day As Date) As DataTable

            'Get all the flags for the timesheet period (the whole day by default)
            Dim FlagsTable As DataTable = DB().GetFlags(day, day.AddDays(1))

            'We need them sorted by date to see the transition points. Ignore the NOTES
            'otherwise they spoil our transitions (we filter them in the view)
            Dim dvFlags As New DataView(FlagsTable, "FlagType <> 'NOTE'", "FlagDate ASC", DataViewRowState.CurrentRows)

            'If no flags, then nothing to do
            If dvFlags.Count = 0 Then Return CreateTimeSheetTable()

            'Generate the timesheet, from the flags into a new table
            'NB: Each activity slot is represented by TWO flags - the START and END times for that slot
            Dim TimeSheetTable As DataTable = CreateTimeSheetTable()

            'Current row
            Dim dr As DataRow

            'Look for transitions, and include the start flag for each slot (the end date/hours will come from the next flag)...
            For idx As Integer = 0 To dvFlags.Count - 2
                ' Each slot ends where the next flag begins. An end-of-day flag starts no slot, as
                ' the time up to the next flag is idle. With a single flag the loop does not run,
                ' and only the open slot below can be added.
                dr = dvFlags(idx).Row
                Dim drNext As DataRow = dvFlags(idx + 1).Row

                ' Every non-NOTE flag needs a FlagDate, because DirectCast throws on DBNull.
                Dim d1 As DateTime = DirectCast(dr("FlagDate"), DateTime)
                Dim d2 As DateTime = DirectCast(drNext("FlagDate"), DateTime)
                ' Hours are rounded to two decimals. For example, 09:00 to 10:20 is 1.3333 hours
                ' and is stored as 1.33.
                Dim tsHours As Double = Math.Round(d2.Subtract(d1).TotalHours, 2)

                If CStrNull(dr("FlagType"), "") <> "EOD" Then
                    TimeSheetTable.Rows.Add(dr("Id"), d1, d2, tsHours, dr("FlagType"), dr("Text1"), dr("Text2"), dr("Text3"), dr("Text4"), dr("Text5"), dr("Text6"), dr("Comment"))
                End If
            Next

            'And for the last row, add it if it's NOT an EOD
            'What we want here is an open slot (just to see when the user was last active), so it has no end time or hours
            dr = dvFlags(dvFlags.Count - 1).Row
            ' Option Compare Text makes this check case-insensitive, so "eod" also counts as end
            ' of day.
            If CStrNull(dr("FlagType"), "") <> "EOD" Then
                TimeSheetTable.Rows.Add(dr("Id"), dr("FlagDate"), DBNull.Value, DBNull.Value, dr("FlagType"), dr("Text1"), dr("Text2"), dr("Text3"), dr("Text4"), dr("Text5"), dr("Text6"), dr("Comment"))
            End If

            Return TimeSheetTable
        End Function

        ''' <summary>
        ''' Rows.Add fills these columns by position, so their order must match the argument order
        ''' used in GenerateTimeSheet.
        ''' </summary>
        Private Function CreateTimeSheetTable() As DataTable
            Dim dt As New DataTable("TimeSheet")
            dt.Columns.Add("FlagId", GetType(Integer))
            dt.Columns.Add("StartTime", GetType(DateTime))
            dt.Columns.Add("EndTime", GetType(DateTime))
            dt.Columns.Add("Hours", GetType(Double))
            dt.Columns.Add("FlagType", GetType(String))
            dt.Columns.Add("Text1", GetType(String))
            dt.Columns.Add("Text2", GetType(String))
            dt.Columns.Add("Text3", GetType(String))
            dt.Columns.Add("Text4", GetType(String))
            dt.Columns.Add("Text5", GetType(String))
            dt.Columns.Add("Text6", GetType(String))
            dt.Columns.Add("Comment", GetType(String))
            Return dt
        End Function
    End Class
End Namespace
