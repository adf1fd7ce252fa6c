Option Compare Text

Namespace TimeSnapper
    ''' <summary>
    ''' One entry of the report list: its title, its stylesheet and the data section it loads.
    ''' </summary>
    Class Report
        Public Title As String
        Public Description As String
        Public XsltFile As String
        Public DataKey As String

        Sub New(title As String, description As String, xsltFile As String, dataKey As String)
            Me.Title = title
            Me.Description = description
            Me.XsltFile = xsltFile
            Me.DataKey = dataKey
        End Sub

        Public Function ShouldLoadData(key As String) As Boolean
            Return key = DataKey
        End Function

        Public Overrides Function ToString() As String
            Return Title
        End Function
    End Class

    ''' <summary>
    ''' DateTo is exclusive: the queries take days from DateFrom up to the day before DateTo.
    ''' </summary>
    Class ReportFilter
        Public DateFrom As Date
        Public DateTo As Date
        Public Params As New Collections.Specialized.NameValueCollection
    End Class

    Class ProgressInfo
        Public Text As String
        Public Completed As Boolean
    End Class

    Class ColorPalette
        Private Shared ReadOnly m_colors As Color() = {Color.SteelBlue, Color.SeaGreen, Color.Goldenrod, Color.IndianRed, Color.MediumPurple, Color.Teal}
        Private m_index As Integer = -1

        Public Function NextColor() As Color
            m_index = (m_index + 1) Mod m_colors.Length
            Return m_colors(m_index)
        End Function
    End Class
End Namespace
