Option Compare Text

Namespace TimeSnapper
    ''' <summary>
    ''' The productivity classification: Categories(0) holds the productive programs (web sites by
    ''' their program id) and window-title keywords. A day's grade is the share of its snapshots that
    ''' are productive, kept in scorecardvalues once the day is over.
    ''' </summary>
    Class Scorecard
        Public Categories As New ArrayList

        Sub New()
            Categories.Add(New Category)
        End Sub

        Public Shared Function Load() As Scorecard
            Dim card As New Scorecard
            Dim productive As Category = DirectCast(card.Categories(0), Category)
            For Each dr As DataRow In Common.DB.GetProductivityProgramsAndKeywords().Rows
                If Not IsDBNull(dr("PROGID")) Then productive.AddProgram(CInt(dr("PROGID")))
                If Not IsDBNull(dr("KEYWORDS")) Then productive.Keywords.Add(CStr(dr("KEYWORDS")))
            Next
            Return card
        End Function

        Public ReadOnly Property IsEmpty As Boolean
            Get
                Dim productive As Category = DirectCast(Categories(0), Category)
                Return productive.Programs.Count = 0 AndAlso productive.Keywords.Count = 0
            End Get
        End Property

        ''' <summary>
        ''' Returns the first keyword found in the caption, or "" when none is.
        ''' </summary>
        Public Function GetMatchingKeyword(caption As String) As String
            For Each keyword As String In DirectCast(Categories(0), Category).Keywords
                If InStr(caption, keyword, CompareMethod.Text) > 0 Then Return keyword
            Next
            Return ""
        End Function

        ''' <summary>
        ''' Nothing when the row has no program and so cannot be classified.
        ''' </summary>
        Public Function IsProductivityScreenshot(row As DataRow) As Boolean?
            Return IsProductive(row("PROGID"), row("WEBPROGID"), Common.CStrNull(row("PROGRAMCAPTION"), ""))
        End Function

        Private Function IsProductive(progId As Object, webProgId As Object, caption As String) As Boolean?
            If IsDBNull(progId) Then Return Nothing
            Dim programs As List(Of Integer) = DirectCast(Categories(0), Category).Programs
            Return programs.Contains(CInt(progId)) OrElse (Not IsDBNull(webProgId) AndAlso programs.Contains(CInt(webProgId))) OrElse GetMatchingKeyword(caption) <> ""
        End Function

        ''' <summary>
        ''' The grade from 0 to 1, or -1 for a day without activity.
        ''' </summary>
        Public Function GetGrade(day As Date) As Decimal
            Dim grade As Decimal = Common.DB.GetGrade(day.Date)
            ' -2: no stored grade for that day.
            If grade <> -2 Then Return grade

            Dim total As Integer = 0
            Dim productive As Integer = 0
            Dim dr As IDataReader = Common.DB.GetActivityUsedForCalculatingGrade(day.Date, day.Date.AddDays(1))
            Try
                While dr.Read
                    total += 1
                    If IsProductive(dr("PROGID"), dr("WEBPROGID"), Common.CStrNull(dr("PROGRAMCAPTION"), "")) = True Then productive += 1
                End While
            Finally
                Common.DB.CloseReader(dr)
            End Try

            grade = If(total = 0, -1D, CDec(productive / total))
            ' Today's grade still changes, so only finished days are stored.
            If day.Date < Date.Today Then Common.DB.SaveGrade(day.Date, grade)
            Return grade
        End Function
    End Class

    Class Category
        Public Programs As New List(Of Integer)
        Public Keywords As New List(Of String)

        Public Sub AddProgram(progId As Integer)
            If Not Programs.Contains(progId) Then Programs.Add(progId)
        End Sub

        Public Sub RemoveProgram(progId As Integer)
            Programs.Remove(progId)
        End Sub
    End Class
End Namespace
