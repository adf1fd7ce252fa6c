Imports System.Text.RegularExpressions

Namespace TimeSnapper
    ''' <summary>
    ''' Applies a capture filter. Each line of Conditions is a name matched case-insensitively
    ''' against the whole program name, window title or URL; * is a wildcard.
    ''' </summary>
    Friend Class Filters
        ''' <summary>Built-in filter that excludes nothing; shown read-only.</summary>
        Public Const NoFilterName As String = "No filter"

        ''' <summary>
        ''' True when the activity must be left out: an inclusive filter keeps only matching
        ''' activities, an exclusive one drops them. url may be Nothing.
        ''' </summary>
        Public Shared Function Excluded(ByVal filter As TimeSnapperPluginAPI.Filter, ByVal program As String, ByVal caption As String, ByVal url As String) As Boolean
            Dim matched As Boolean = False
            For Each condition As String In (filter.Conditions & "").Split(CChar(vbLf))
                If condition.Trim = "" Then Continue For
                Dim pattern As String = "^" & Regex.Escape(condition.Trim).Replace("\*", ".*") & "$"
                For Each value As String In New String() {program, caption, url}
                    If value IsNot Nothing AndAlso Regex.IsMatch(value, pattern, RegexOptions.IgnoreCase) Then matched = True
                Next
            Next
            Return matched <> filter.Inclusive
        End Function

        Public Shared Function IsReadonlyFilter(ByVal name As String) As Boolean
            Return String.Equals(name, NoFilterName, StringComparison.OrdinalIgnoreCase)
        End Function
    End Class
End Namespace
