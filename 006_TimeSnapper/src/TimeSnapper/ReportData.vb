' Builds the DataSet that the report XSLT transforms, with one group of named tables per report
' section. GetData runs the six sections in a fixed order. Each section first asks
' m_report.ShouldLoadData for its key and then calls NotifyObserver, so it is skipped when it was
' not requested or once the caller has cancelled. Rows come from Common.DB() queries shaped by
' m_filter, and percentages are scaled against the largest value so they fall in a 0 to 100 range.
' Option Compare Text makes every = and <> on strings here case-insensitive, so a flag type of
' "eod" matches "EOD".
Option Compare Text

Namespace TimeSnapper
    Class ReportData

        ''' <summary>
        ''' Progress callback. The callee may set cancel to True, and NotifyObserver keeps that
        ''' value in m_cancelled for the rest of the run.
        ''' </summary>
        Delegate Sub OnProgressFuncDelegate(pi As ProgressInfo, ByRef cancel As Boolean)

        Private m_progressFunc As OnProgressFuncDelegate
        ''' <summary>
        ''' Once the callback sets this to True it is never reset, so every later NotifyObserver
        ''' call returns False and later sections add no tables.
        ''' </summary>
        Private m_cancelled As Boolean = False
        Private m_filter As ReportFilter
        Private m_report As Report

        ''' <summary>
        ''' report decides which sections run; filter supplies the date range and the optional
        ''' drill-down Params that several sections read.
        ''' </summary>
        Sub New(func As OnProgressFuncDelegate, report As Report, filter As ReportFilter)
            m_progressFunc = func
            m_report = report
            m_filter = filter
        End Sub

        Public Function GetData() As DataSet

            ' Each section adds tables with fixed names, so running a section twice on one DataSet
            ' would throw a DuplicateNameException. Sections that are skipped or cancelled leave
            ' their tables absent rather than empty.
            Dim ds As New DataSet("data")

            'Data
            NotifyObserver("Starting...")
            GetDiskSpaceUsage(ds)
            GetTimeSpent(ds)
            GetFlags(ds)
            GetProgramStatistics(ds)
            GetProductivityGrades(ds)
            GetActivityCloud(ds)
            ' This is sent even after a cancel and its False return is ignored, so a cancelled run
            ' still returns the partly filled DataSet.
            NotifyObserver("Completed!", True)

            Return ds

        End Function

        Public Sub GetDiskSpaceUsage(ds As DataSet)

            If m_report.ShouldLoadData("disk-space-usage") Then
                If NotifyObserver("Gathering Disk Space Usage") = True Then

                    Dim dsTable As DataTable
                    dsTable = ds.Tables.Add("disk-space-usage")
                    dsTable.Columns.Add("date", GetType(DateTime))
                    dsTable.Columns.Add("date-s", GetType(String))
                    dsTable.Columns.Add("space", GetType(Decimal))
                    dsTable.Columns.Add("pct", GetType(Decimal))
                    dsTable.Columns.Add("avg-space", GetType(Decimal))
                    dsTable.Columns.Add("cnt", GetType(Decimal))

                    Dim dt As DataTable
                    dt = Common.DB().GetDiskSpaceUsage(m_filter)

                    If dt.Rows.Count <> 0 Then

                        'Find Maxima
                        Dim spaceMax As Decimal = 1
                        ' FindMax floors the maximum at 1, so the division below never divides by
                        ' zero. Example: daily sizes of 52,428,800 and 104,857,600 bytes give a
                        ' maximum of 104,857,600 and pct values of 50 and 100.
                        spaceMax = FindMax(dt, "FILESIZE", 1)

                        Dim palette As New ColorPalette
                        For Each dr As DataRow In dt.Rows

                            'This is important, in the report XSLT we use PCT to determine which day to display first
                            Dim dtDate As DateTime = dr.Item("SNAPDATE")
                            Dim dtDateS As String = dtDate.ToString("d")

                            Dim col = palette.NextColor
                            Dim pct As Decimal = Math.Round(CDec(dr.Item("FILESIZE")) / spaceMax * 100, 0)
                            ' The / operator divides as floating point and CType then rounds to
                            ' the nearest whole number. So 1,572,864 bytes (1.5 MB) becomes 2, and
                            ' 524,288 bytes becomes 0 because 0.5 rounds to even.
                            Dim fileSizeMB As Long = CType(CLng(dr.Item("FILESIZE")) / (1024 * 1024), Long)
                            ' The same rounding gives kilobytes: an average of 1,536 bytes becomes
                            ' 2.
                            Dim avgImageSizeKB As Integer = CType(CInt(dr.Item("AVGIMGSIZE")) / 1024, Integer)
                            Dim count As Integer = dr.Item("CNT")

                            ' Days whose size rounds to 0 percent of the largest day, such as one
                            ' below 0.5 percent, are left out of the table.
                            If pct <> 0 Then
                                ds.Tables("disk-space-usage").Rows.Add(New Object() {dtDate, dtDateS, fileSizeMB, pct, avgImageSizeKB, count})
                            End If
                        Next
                    End If
                End If
            End If
        End Sub

        Public Sub GetTimeSpent(ds As DataSet)

            If m_report.ShouldLoadData("time-spent") Then
                If NotifyObserver("Gathering Time Spent") = True Then

                    Dim dsTable As DataTable
                    dsTable = ds.Tables.Add("time-spent")
                    dsTable.Columns.Add("date", GetType(DateTime))
                    dsTable.Columns.Add("date-s", GetType(String))
                    dsTable.Columns.Add("mins", GetType(Decimal))
                    dsTable.Columns.Add("time-s", GetType(String))
                    dsTable.Columns.Add("pct", GetType(Decimal))

                    Dim dt As DataTable
                    dt = Common.DB().GetTimeSpent(m_filter)

                    If dt.Rows.Count <> 0 Then

                        Dim minutesMax As Decimal = 1
                        ' Largest daily minute total, never below 1. A day of 90 minutes against a
                        ' maximum of 480 gives 18.75, which rounds to a pct of 19.
                        minutesMax = FindMax(dt, "MINUTESSPENT", 1)

                        Dim palette As New ColorPalette
                        For Each dr As DataRow In dt.Rows

                            Dim dtDate As DateTime = dr.Item("SnapDate")
                            Dim timeSpent As Integer = CInt(dr.Item("MinutesSpent"))
                            Dim pct As Decimal = Math.Round(timeSpent / minutesMax * 100, 0)
                            Dim col = palette.NextColor
                            Dim isWeekend As Boolean = dtDate.DayOfWeek = DayOfWeek.Saturday OrElse dtDate.DayOfWeek = DayOfWeek.Sunday

                            If pct <> 0 Then
                                ' mins keeps the raw minute count, while time-s is built by
                                ' passing the minutes times 60 to Common.ConvertToDuration.
                                ds.Tables("time-spent").Rows.Add(New Object() {dtDate, dtDate.ToString("d"), timeSpent, Common.ConvertToDuration(timeSpent * 60), pct})
                            End If

                        Next
                    End If

                End If
            End If
        End Sub

        Sub GetFlags(ds As DataSet)
            If m_report.ShouldLoadData("flags") Then
                If NotifyObserver("Gathering Flags") = True Then

                    Dim colsTable As DataTable
                    ' flag-columns always holds all six captions from Common.MyLookup, even when
                    ' RemoveColIfNoData later drops empty text columns from flags.
                    colsTable = ds.Tables.Add("flag-columns")
                    colsTable.Columns.Add("name", GetType(String))
                    colsTable.Columns.Add("caption", GetType(String))

                    With colsTable.Rows
                        .Add(New Object() {"text1", Common.MyLookup().GetTextFieldInfo(1).Caption})
                        .Add(New Object() {"text2", Common.MyLookup().GetTextFieldInfo(2).Caption})
                        .Add(New Object() {"text3", Common.MyLookup().GetTextFieldInfo(3).Caption})
                        .Add(New Object() {"text4", Common.MyLookup().GetTextFieldInfo(4).Caption})
                        .Add(New Object() {"text5", Common.MyLookup().GetTextFieldInfo(5).Caption})
                        .Add(New Object() {"text6", Common.MyLookup().GetTextFieldInfo(6).Caption})
                    End With

                    Dim flagsTable As DataTable
                    flagsTable = ds.Tables.Add("flags")
                    With flagsTable.Columns
                        .Add("date", GetType(DateTime))
                        .Add("date-s", GetType(String))
                        .Add("color", GetType(String))
                        .Add("type", GetType(String))
                        .Add("text1", GetType(String))
                        .Add("text2", GetType(String))
                        .Add("text3", GetType(String))
                        .Add("text4", GetType(String))
                        .Add("text5", GetType(String))
                        .Add("text6", GetType(String))
                        .Add("comment", GetType(String))
                        .Add("min", GetType(Integer))
                        .Add("min-s", GetType(String))
                    End With

                    ' Unlike the other sections, this query takes only the filter's two dates.
                    Dim dt As DataTable = Common.DB().GetFlags(m_filter.DateFrom, m_filter.DateTo)
                    If dt.Rows.Count <> 0 Then

                        Dim rowCount As Integer = dt.Rows.Count
                        For idx As Integer = 0 To rowCount - 1

                            Dim dr As DataRow = dt.Rows(idx)
                            Dim colIntValue As Integer = CType(dr("COLOR"), Integer)
                            ' ToString("X") gives the value in hex, and its last six digits form
                            ' an HTML color. A stored -16744448 (hex FF008000) becomes "#008000".
                            Dim flagColor As String = "#" & Right(colIntValue.ToString("X"), 6)
                            Dim flagDate As DateTime
                            Dim datetimeAsS As String
                            Dim minutesSpent As Integer = 0
                            Dim timespent As String = ""

                            'Calc spent stuff
                            flagDate = CType(dr("FLAGDATE"), DateTime)
                            datetimeAsS = flagDate.ToString("d") & " " & flagDate.ToString("t")

                            Dim drNext As DataRow = Nothing

                            'Look for END flag
                            If Common.CStrNull(dr("FlagType"), "") <> "EOD" Then
                                For idx2 As Integer = idx + 1 To rowCount - 1
                                    Dim dtNext As DateTime = CType(dt.Rows(idx2)("FlagDate"), DateTime)
                                    If dtNext.Date <> flagDate.Date Then
                                        'New day, so stop looking
                                        Exit For
                                    End If
                                    If Common.CStrNull(dt.Rows(idx2)("FlagType"), "") <> "NOTE" Then
                                        drNext = dt.Rows(idx2)
                                        Exit For
                                    End If
                                Next
                            End If

                            If drNext IsNot Nothing Then
                                Dim startDT As DateTime
                                startDT = DirectCast(dr("FLAGDATE"), DateTime)
                                ' Example: a flag at 09:00, a NOTE at 09:10 and a flag at 09:45
                                ' give the first flag 45 minutes. CInt rounds any fractional
                                ' minutes to a whole number.
                                minutesSpent = CInt(DirectCast(drNext("FLAGDATE"), DateTime).Subtract(startDT).TotalMinutes)
                                timespent = Common.ConvertToDuration(minutesSpent * 60)
                            End If

                            ' A zero duration, whether no ending flag was found or both flags fall
                            ' in the same minute, is stored as DBNull and leaves min-s empty.
                            flagsTable.Rows.Add(New Object() {flagDate,
                                     datetimeAsS,
                                     flagColor,
                                     Common.CStrNull(dr("FLAGTYPE"), ""),
                                     Common.CStrNull(dr("TEXT1"), ""),
                                     Common.CStrNull(dr("TEXT2"), ""),
                                     Common.CStrNull(dr("TEXT3"), ""),
                                     Common.CStrNull(dr("TEXT4"), ""),
                                     Common.CStrNull(dr("TEXT5"), ""),
                                     Common.CStrNull(dr("TEXT6"), ""),
                                     Common.CStrNull(dr("COMMENT"), ""),
                                     IIf(minutesSpent = 0, DBNull.Value, minutesSpent),
                                     timespent})
                        Next

                        ' Drops each text or comment column that is empty in every row. The
                        ' upper-case names still match the lower-case columns because DataTable
                        ' column lookup falls back to a case-insensitive match. This runs only
                        ' when the query returned rows, so an empty result keeps all columns.
                        RemoveColIfNoData("TEXT1", flagsTable)
                        RemoveColIfNoData("TEXT2", flagsTable)
                        RemoveColIfNoData("TEXT3", flagsTable)
                        RemoveColIfNoData("TEXT4", flagsTable)
                        RemoveColIfNoData("TEXT5", flagsTable)
                        RemoveColIfNoData("TEXT6", flagsTable)
                        RemoveColIfNoData("COMMENT", flagsTable)
                    End If
                End If
            End If
        End Sub

        Sub GetProgramStatistics(ds As DataSet)

            If m_report.ShouldLoadData("prog-stats") Then
                If NotifyObserver("Gathering Program Statistics") = True Then

                    'The percentage overall for program statistics report comes via the params collection instead
                    'of the programs list.  This keeps the report link generic and reduces the URL length
                    Dim dsTable As DataTable
                    dsTable = ds.Tables.Add("prog-stats")
                    dsTable.Columns.Add("prog-id", GetType(Integer))
                    dsTable.Columns.Add("prog", GetType(String))
                    dsTable.Columns.Add("prog-path", GetType(String))
                    dsTable.Columns.Add("drilldown", GetType(Integer))
                    dsTable.Columns.Add("pct", GetType(Decimal))
                    dsTable.Columns.Add("mins", GetType(Integer))
                    dsTable.Columns.Add("mins-s", GetType(String))
                    dsTable.Columns.Add("img-src", GetType(String))

                    Dim sumTable As DataTable
                    sumTable = ds.Tables.Add("stats-summary")
                    sumTable.Columns.Add("total-mins", GetType(Integer))
                    sumTable.Columns.Add("total-mins-s", GetType(String))

                    Dim drilldownTable As DataTable
                    ' browser-info gets its single row only in drill-down mode, when
                    ' m_filter.Params is non-empty, and copies the overall percentage and program
                    ' name passed in by the caller.
                    drilldownTable = ds.Tables.Add("browser-info")
                    drilldownTable.Columns.Add("overall-pct", GetType(String))
                    drilldownTable.Columns.Add("browser-name", GetType(String))

                    Dim dt As DataTable = Common.DB().GetProgramUsage(m_filter)
                    If dt.Rows.Count <> 0 Then

                        If m_filter.Params.Count > 0 Then
                            ds.Tables("browser-info").Rows.Add(New Object() {m_filter.Params("ParamPercentageOverall"), m_filter.Params("ProgramName")})
                        End If

                        Dim totalMinutesSpent As Integer = 0
                        For Each dr As DataRow In dt.Rows

                            Dim progId As Integer = Common.CIntNull(dr.Item("ProgId"), 0)
                            Dim prog As String = Common.CStrNull(dr.Item("Program"), "")
                            Dim path As String = Common.CStrNull(dr.Item("Path"), "")
                            Dim isBrowser As Boolean
                            ' PercentageUsage is a fraction, so 0.237 becomes 24.
                            Dim pct As Decimal = Math.Round(CDec(dr.Item("PercentageUsage")) * 100, 0)
                            Dim minutesSpent As Integer = System.Convert.ToInt32(Math.Round(CType(dr.Item("MinutesSpent"), Decimal), 0))
                            Dim timeSpentStr As String
                            Dim imgSrc As String

                            ' Minutes are rounded to whole numbers first, so a usage of up to half
                            ' a minute shows as "< 1m".
                            If minutesSpent > 0 Then
                                timeSpentStr = Common.ConvertToDuration(minutesSpent * 60)
                            Else
                                timeSpentStr = "< 1m"
                            End If

                            isBrowser = Common.IsBrowser(prog)

                            ' The total includes rows later dropped for a zero pct, so
                            ' stats-summary can exceed the sum of the listed minutes.
                            totalMinutesSpent = totalMinutesSpent + minutesSpent

                            ' A row with no path and ProgId 0 shows as "(unknown)" with
                            ' unknown.gif, while one with no path but a real id gets no image.
                            ' With a path, normal mode uses the prog-<id>.png that
                            ' ExtractProgramIcons writes, and drill-down mode builds a favicon URL
                            ' from the program name.
                            If path = String.Empty Then
                                imgSrc = ""
                                If progId = 0 Then
                                    prog = "(unknown)"
                                    imgSrc = "unknown.gif"
                                End If
                            Else
                                If m_filter.Params.Count = 0 Then
                                    imgSrc = ProgramImageName(dr.Item("ProgId"))
                                Else
                                    imgSrc = "http://" & prog & "/favicon.ico"
                                End If
                            End If

                            If pct <> 0 Then
                                ds.Tables("prog-stats").Rows.Add(New Object() {progId, prog, path, If(isBrowser, 1, 0), pct, minutesSpent, timeSpentStr, imgSrc})
                            End If

                        Next

                        ds.Tables("stats-summary").Rows.Add(New Object() {totalMinutesSpent, Common.ConvertToDuration(totalMinutesSpent * 60)})

                        ' This runs after prog-stats is filled because it walks that table's rows,
                        ' so programs dropped for a zero pct get no icon file. It runs in both
                        ' modes.
                        If NotifyObserver("Extracting Program Icons") = True Then
                            ExtractProgramIcons(ds)
                        End If

                    End If

                End If
            End If

        End Sub

        ''' <summary>
        ''' Writes each listed program's icon as a PNG into the reports destination folder, under
        ''' the same name ProgramImageName puts in img-src. Rows with an empty path and icons that
        ''' come back as Nothing are skipped.
        ''' </summary>
        Private Sub ExtractProgramIcons(ds As DataSet)

            For Each dr As DataRow In ds.Tables("prog-stats").Rows

                Dim path As String
                Dim progId As Integer = CInt(dr.Item("prog-id"))
                path = Common.CStrNull(dr.Item("prog-path"), "")
                If path <> String.Empty Then

                    Dim bmp As Bitmap = Win32.Shell32.GetProgramBitmap(path, True)
                    If bmp IsNot Nothing Then
                        bmp.Save(ReportsLoader.GetReportsDestinationFolder() & ProgramImageName(progId), Imaging.ImageFormat.Png)
                        bmp.Dispose()
                    End If

                End If

            Next

        End Sub

        Private Function ProgramImageName(progId As Integer) As String
            Return "prog-" & progId & ".png"
        End Function

        Sub GetProductivityGrades(ds As DataSet)

            If m_report.ShouldLoadData("productivity-grades") Then
                If NotifyObserver("Gathering Productivity Grades") = True Then

                    Dim dTable As DataTable
                    dTable = ds.Tables.Add("productivity-grades")
                    With dTable
                        .Columns.Add("date", GetType(DateTime))
                        .Columns.Add("date-s", GetType(String))
                        .Columns.Add("grade", GetType(Integer))
                    End With

                    Dim card As New Scorecard

                    ' Scorecard.Load replaces the instance created above. An empty scorecard
                    ' leaves the table with its columns but no rows.
                    card = Scorecard.Load()
                    If Not card.IsEmpty Then

                        Dim dtDate As Date = m_filter.DateFrom
                        ' DateTo is exclusive, as in the queries. Each step keeps the time of day of DateFrom.
                        Do While dtDate < m_filter.DateTo

                            'Allow the report to be cancelled during prod score calculation
                            If Not NotifyObserver(String.Format("Calculating Productivity Grade for day {0}", dtDate.ToShortDateString)) Then
                                ' Rows already added for earlier days stay in the table.
                                Exit Do
                            End If

                            Dim idleList As New SortedList(Of DateTime, DateTime)
                            Dim awayList As New SortedList(Of DateTime, DateTime)
                            Dim grade As Decimal

                            ' GetGrade returns -1 for a day without a grade, and such days get no
                            ' row. A grade of 0.873 is stored as 87.
                            grade = card.GetGrade(dtDate)

                            If grade <> -1 Then
                                dTable.Rows.Add(New Object() {dtDate, dtDate.ToString("d"), Math.Round(grade * 100)})
                            End If

                            dtDate = dtDate.AddDays(1)
                        Loop

                    End If

                End If
            End If

        End Sub

        Public Sub GetActivityCloud(ds As DataSet)

            If m_report.ShouldLoadData("activity-cloud") Then
                If NotifyObserver("Gathering Activity") = True Then

                    ' The query's table is added as it is, so its name and columns come from the
                    ' database layer and must not clash with the other section tables.
                    Dim dt As DataTable = Common.DB().GetActivityCloud(m_filter)
                    ds.Tables.Add(dt)

                    'add info table, used to let xslt know which word has been used to filter the cloud.
                    'will have only one row, and at the moment only "word" is used when available
                    Dim infoTable As New DataTable("info")
                    infoTable.Columns.Add("name", GetType(String))
                    infoTable.Columns.Add("value", GetType(String))

                    Dim value As String = ""

                    ' In drill-down mode the filter word from Params is passed on; otherwise the
                    ' info row carries an empty value.
                    If m_filter.Params.Count > 0 Then
                        value = m_filter.Params("Word")
                    End If

                    infoTable.Rows.Add(New String() {"WordCloud.FilterWord", value})
                    ds.Tables.Add(infoTable)

                End If
            End If

        End Sub

        ''' <summary>
        ''' Sends progress text to the callback and returns True to continue. The callback receives
        ''' m_cancelled by reference, so setting it cancels the whole run. Any exception from the
        ''' callback, including a Nothing delegate, also makes this return False, but without
        ''' setting m_cancelled.
        ''' </summary>
        Public Function NotifyObserver(text As String, Optional completed As Boolean = False) As Boolean

            Dim pi As New ProgressInfo
            pi.Text = text
            pi.Completed = completed

            Try
                m_progressFunc.Invoke(pi, m_cancelled)
            Catch
                Return False
            End Try

            Return Not (m_cancelled)

        End Function

        ''' <summary>
        ''' Returns the largest value in columnName, never less than minVal, and returns minVal for
        ''' an empty table. Example: values 3, 7 and 5 with minVal 1 give 7; values 0 and 0.5 give
        ''' 1.
        ''' </summary>
        Public Function FindMax(dt As DataTable, columnName As String, minVal As Decimal) As Decimal

            Dim max As Decimal = minVal
            For Each dr As DataRow In dt.Rows
                Dim val As Decimal = dr.Item(columnName)
                If val > max Then
                    max = val
                End If
            Next

            Return max

        End Function

        ''' <summary>
        ''' Removes the column only when every row holds null or an empty string in it. The first
        ''' non-empty value ends the scan and keeps the column.
        ''' </summary>
        Private Sub RemoveColIfNoData(colName As String, dt As DataTable)

            For Each dr As DataRow In dt.Rows
                Dim exclude As String = Common.CStrNull(dr(colName), "")
                If exclude <> "" Then
                    Exit Sub
                End If
            Next

            dt.Columns.Remove(colName)

        End Sub

    End Class
End Namespace
