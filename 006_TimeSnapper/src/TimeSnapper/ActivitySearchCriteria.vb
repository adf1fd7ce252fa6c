Option Compare Text

Imports FirebirdSql.Data.FirebirdClient

Namespace TimeSnapper
    ''' <summary>
    ''' The activity search: Date.MinValue and Date.MaxValue leave the range open. Program (which
    ''' also matches the URL) and caption match ignoring case, * is the wildcard, and text without
    ''' a * matches anywhere.
    ''' </summary>
    Class ActivitySearchCriteria
        ''' <summary>
        ''' Date.MinValue here and Date.MaxValue below mean no bound, so no date clause or parameter
        ''' is added.
        ''' </summary>
        Public SnapDateFrom As Date = Date.MinValue
        Public SnapDateTo As Date = Date.MaxValue
        Public CaptionIsLike As String = ""
        Public ProgramIsLike As String = ""

        Public Function GetResults() As DataTable
            ' "where 1 = 1" lets each filter simply append " and ...". The snapdate column is
            ' selected three times so the full value, the date text and the time can be bound to
            ' separate columns.
            Dim sql As String = "select a.id ""Id"", a.snapdate ""SnapDate"", cast(cast(a.snapdate as date) as varchar(10)) ""SnapDateOnly"", a.snapdate ""SnapTimeOnly"", " &
                "a.program ""Program"", a.programcaption ""ProgramCaption"", a.url ""URL"", a.domain ""Website"", a.filename ""FileName"", a.filesize ""FileSize"", a.duration ""Duration"" " &
                "from activity a where 1 = 1"
            If SnapDateFrom <> Date.MinValue Then sql &= " and a.snapdate >= @dateFrom"
            If SnapDateTo <> Date.MaxValue Then sql &= " and a.snapdate <= @dateTo"
            ' The one @program value is tested against both the program and the URL.
            If ProgramIsLike <> "" Then sql &= " and (upper(a.program) like @program or upper(a.url) like @program)"
            If CaptionIsLike <> "" Then sql &= " and upper(a.programcaption) like @caption"
            sql &= " order by a.snapdate"

            Dim result As New DataTable("Activity")
            Dim c As FbCommand = Common.DB.CreateCommand(sql)
            Try
                ' Parameters are added under the same conditions as the clauses above, so each
                ' placeholder in the SQL gets exactly one value.
                If SnapDateFrom <> Date.MinValue Then c.Parameters.Add("@dateFrom", FbDbType.TimeStamp).Value = SnapDateFrom
                If SnapDateTo <> Date.MaxValue Then c.Parameters.Add("@dateTo", FbDbType.TimeStamp).Value = SnapDateTo
                If ProgramIsLike <> "" Then c.Parameters.Add("@program", FbDbType.VarChar).Value = LikePattern(ProgramIsLike)
                If CaptionIsLike <> "" Then c.Parameters.Add("@caption", FbDbType.VarChar).Value = LikePattern(CaptionIsLike)
                Dim a As New FbDataAdapter(c)
                a.Fill(result)
            Finally
                ' The connection and command are released even when Fill throws.
                Common.DB.CloseAndDispose(c.Connection, c)
            End Try
            Return result
        End Function

        Private Shared Function LikePattern(text As String) As String
            ' "note" becomes "*note*" and then "%NOTE%", which matches anywhere. "win*" keeps its
            ' anchor and gives "WIN%", which matches only at the start. Upper-casing both sides
            ' makes the match ignore case.
            If text.IndexOf("*"c) < 0 Then text = "*" & text & "*"
            Return text.ToUpper.Replace("*", "%")
        End Function
    End Class
End Namespace
