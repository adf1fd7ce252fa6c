' Runs SQL script text typed into a dialog. OK closes the form only when no errors were collected
' and otherwise lists them and stays open.
Option Compare Text

Namespace TimeSnapper
Public Class frmSQLPad

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Blank or whitespace-only input does nothing and shows no message.
        If txtCommand.Text.Trim <> "" Then
            Dim errors As New List(Of String)
            Common.DB.RunScript(txtCommand.Text, errors)
            ' Success is judged only by whether RunScript left the errors list empty.
            If errors.Count = 0 Then
                MsgBox("Command executed successfully!")
                Me.Close()
            Else
                MsgBox("Errors encountered: " & vbCrLf & vbCrLf & Join(errors.ToArray, vbCrLf & vbCrLf))
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
End Namespace
