Option Compare Text

Namespace TimeSnapper
    ''' <summary>
    ''' Counts words case-insensitively and turns the most frequent into a table with weights from 0
    ''' to 7.
    ''' </summary>
    Class WordCloud
        Private m_words As SortedList
        Private m_keepTogetherWords As ArrayList
        Private m_excludedPhrases As Hashtable
        Private m_excludedWords As Hashtable
        Private m_wordCountInCloud As Integer

        Public Sub New()
            m_words = Collections.Specialized.CollectionsUtil.CreateCaseInsensitiveSortedList
            m_keepTogetherWords = New ArrayList()
            m_excludedPhrases = Collections.Specialized.CollectionsUtil.CreateCaseInsensitiveHashtable
            m_excludedWords = Collections.Specialized.CollectionsUtil.CreateCaseInsensitiveHashtable
            ' By default at most 80 words are kept in the generated table.
            m_wordCountInCloud = 80
        End Sub

        'add word test, remove any words in the excluded lists or in keep together list
        'remove any other special characters before adding.  Add up occurrences as well
        Public Sub AddWords(s As String, occurrences As Integer)

            ' Holds the keep-together words found in s, followed by the single words split from
            ' what remains.
            Dim KeepWordsOut As New ArrayList
            If s <> String.Empty Then

                'remove the keep together words. these will be re-added when we do the other values
                For Each w As String In m_keepTogetherWords
                    ' Keep-together words are taken out before the phrase removal and splitting,
                    ' so those steps cannot break them. Each is counted once per call even if it
                    ' appears several times, and it still goes through the checks below.
                    If InStr(s, w, CompareMethod.Text) > 0 Then
                        KeepWordsOut.Add(w)
                        s = Replace(s, w, "", , , CompareMethod.Text)
                    End If
                Next

                'remove the excluded phrases
                For Each w As String In m_excludedPhrases.Keys
                    ' Phrases are removed before splitting so that multi-word phrases can still
                    ' match.
                    s = Replace(s, w, "", , , CompareMethod.Text)
                Next

                'replace any backslashes with spaces
                s = Replace(s, "\", " ", , , CompareMethod.Text)

                'get the remaining words individually
                KeepWordsOut.AddRange(Split(s, " ", , CompareMethod.Text))

                'go through the words, removing excluded ones, adding others counts.  trim some characters.
                'trim words to less then 3 characters out
                For Each word As String In KeepWordsOut
                    ' The trim comes before the length and exclusion checks. For example, "(ab)"
                    ' becomes "ab" and is dropped.
                    word = Common.TrimChars("[]()<>|*?!:;""'`�#$%&/\=_.", word)
                    If word.Length > 2 Then
                        'remove excluded words.  Do this after the trim
                        If Not m_excludedWords.ContainsKey(word) Then
                            'remove words that start with a number
                            If Not (IsNumeric(word.Chars(0))) Then
                                ' Keys ignore case, so "Word" and "word" share one count under the
                                ' first spelling added.
                                If m_words.Contains(word) Then
                                    m_words(word) = CInt(m_words(word)) + occurrences
                                Else
                                    m_words(word) = occurrences
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End Sub

        Public Function GenerateList() As DataTable

            'generate the hotlist (table) itself.
            Dim t As New DataTable("activity-cloud")
            With t.Columns
                .Add("word", GetType(String))
                .Add("weight", GetType(Double))
                .Add("occurrences", GetType(Integer))
            End With

            Dim keyValuePair As DictionaryEntry
            For Each keyValuePair In m_words
                ' The weight is filled in once the list has been cut down.
                t.Rows.Add(New Object() {keyValuePair.Key, 0, keyValuePair.Value})
            Next

            'sort the datatable so we can remove those not on the list
            t.DefaultView.Sort = "occurrences DESC"

            'remove start at the instance of the proper number of words and remove remaining from DefaultView, which reflects that from rows
            For idx As Integer = t.DefaultView.Count - 1 To m_wordCountInCloud Step -1
                ' Rows still in the Added state are removed outright when deleted through the
                ' view. Deleting from the end keeps the remaining indexes valid. For example, 100
                ' words delete view positions 99 down to 80.
                t.DefaultView.Delete(idx)
            Next

            'get total number of words
            Dim total As Integer = 0
            For Each dr As DataRow In t.Rows
                total = total + CInt(dr.Item("occurrences"))
            Next

            'Calc weights
            Dim count As Integer = t.Rows.Count
            ' With a single word the sample deviation is 0/0, which is NaN. Every comparison then
            ' fails and the word gets weight 7.
            Dim mean As Double = total / count

            Dim standardDeviationSum As Double = 0

            'Find the sum of squares
            For Each dr As DataRow In t.Rows
                Dim s As Double = CInt(dr.Item("occurrences")) - mean
                standardDeviationSum = standardDeviationSum + s * s
            Next

            'SD
            Dim sd As Double = Math.Sqrt(standardDeviationSum / (count - 1))

            '' Apply values
            For Each dr As DataRow In t.Rows

                Dim occurrences As Integer = dr.Item("occurrences")
                Dim weight As Integer

                ' The bands are half a deviation wide and apply to the raw count, not to its
                ' distance from the mean. With sd 2, counts 2, 4 and 6 get weights 2, 4 and 6.
                If occurrences < 0.5 * sd Then
                    weight = 0
                ElseIf occurrences < 1 * sd Then
                    weight = 1
                ElseIf occurrences < 1.5 * sd Then
                    weight = 2
                ElseIf occurrences < 2 * sd Then
                    weight = 3
                ElseIf occurrences < 2.5 * sd Then
                    weight = 4
                ElseIf occurrences < 3 * sd Then
                    weight = 5
                ElseIf occurrences < 3.5 * sd Then
                    weight = 6
                Else
                    weight = 7
                End If

                dr.Item("weight") = weight
            Next

            Return t
        End Function

        ''' <summary>
        ''' Returns the live list, not a copy.
        ''' </summary>
        Public ReadOnly Property Words() As SortedList
            Get
                Return m_words
            End Get
        End Property

        ''' <summary>
        ''' A replacement table keeps its own comparer, so a plain Hashtable here makes phrase
        ''' matching case-sensitive.
        ''' </summary>
        Public Property ExcludedPhrases() As Hashtable
            Get
                Return m_excludedPhrases
            End Get
            Set(ByVal Value As Hashtable)
                m_excludedPhrases = Value
            End Set
        End Property

        ''' <summary>
        ''' A replacement table keeps its own comparer, so a plain Hashtable here makes word
        ''' exclusion case-sensitive.
        ''' </summary>
        Public Property ExcludedWords() As Hashtable
            Get
                Return m_excludedWords
            End Get
            Set(ByVal Value As Hashtable)
                m_excludedWords = Value
            End Set
        End Property

        Public Property KeepTogetherWords() As ArrayList
            Get
                Return m_keepTogetherWords
            End Get
            Set(ByVal Value As ArrayList)
                m_keepTogetherWords = Value
            End Set
        End Property

    End Class
End Namespace
