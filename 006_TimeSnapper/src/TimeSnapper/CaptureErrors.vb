' Keeps a process-wide list of exceptions, created on first Add and shared by every caller. Count
' and Clear treat a never-created list as empty. FormatErrors turns the list into text, and
' LastOrDefault returns the most recent entry.
Namespace TimeSnapper
''' <summary>
''' CaptureErrors class
''' </summary>
Public Class CaptureErrors
    ''' <summary>
    ''' Stays Nothing until the first Add, and every reader checks for that first, so Count gives 0
    ''' and FormatErrors gives "".
    ''' </summary>
    Private Shared m_captureErrors As List(Of Exception)

    Public Shared Sub Add(ByVal ex As Exception)
        If m_captureErrors Is Nothing Then
            m_captureErrors = New List(Of Exception)
        End If

        m_captureErrors.Add(ex)
    End Sub

    Public Shared ReadOnly Property Count() As Integer
        Get
            If m_captureErrors Is Nothing Then
                Return 0
            End If

            Return m_captureErrors.Count
        End Get
    End Property

    Public Shared Sub Clear()
        If Not m_captureErrors Is Nothing Then
            m_captureErrors.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Keeps one line per distinct message in first-seen order, so three exceptions with messages
    ''' A, B, A give "A" CRLF "B".
    ''' </summary>
    Public Shared Function FormatErrors() As String
        If Not m_captureErrors Is Nothing Then
            Dim errors As New List(Of String)
            For Each ex In m_captureErrors
                If Not errors.Contains(ex.Message) Then
                    errors.Add(ex.Message)
                End If
            Next

            Return Join(errors.ToArray, vbCrLf)
        End If

        Return ""
    End Function

    ''' <summary>
    ''' Gives the most recently added exception, or Nothing when none was added; a failure during
    ''' the lookup is returned wrapped, not thrown.
    ''' </summary>
    Friend Shared Function LastOrDefault() As Exception
        Try
            If m_captureErrors Is Nothing OrElse m_captureErrors.Count = 0 Then
                Return Nothing
            End If

            Return m_captureErrors(m_captureErrors.Count - 1)

        Catch ex As Exception
            Return New ApplicationException("Error finding last error", ex)
        End Try

    End Function
End Class

End Namespace
