Namespace TimeSnapper
    Friend Class Flags
        ''' <summary>
        ''' Copies the lookup row chosen for text field fieldNumber into flag.Text1..Text6: field i
        ''' gets the row's column named by redirect i of tfi. Without tfi, the saved lookup settings
        ''' of fieldNumber are used.
        ''' </summary>
        Public Shared Sub AssignTextFields(ByVal row As DataRow, ByVal fieldNumber As Integer, ByVal flag As TimeSnapperPluginAPI.Flag, ByVal tfi As TextFieldInfo)
            If tfi Is Nothing Then tfi = LookupHelper.GetTextFieldInfo(fieldNumber)
            For i As Integer = 1 To 6
                Dim column As String = tfi(i)
                If column <> "" AndAlso row.Table.Columns.Contains(column) Then
                    CallByName(flag, "Text" & i, CallType.Set, Common.CStrNull(row(column), ""))
                End If
            Next
        End Sub
    End Class
End Namespace
