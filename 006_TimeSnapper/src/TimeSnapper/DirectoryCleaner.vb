' Collects folder paths on one shared instance. Clean deletes each registered folder that exists
' and is completely empty, then forgets the whole list, so folders must be registered again before
' the next Clean.
Namespace TimeSnapper
Public Class DirectoryCleaner
    Private Shared s_cleaner As New DirectoryCleaner
    Private m_folders As New List(Of String)

    Public Shared Function GetInstance() As DirectoryCleaner
        Return s_cleaner
    End Function

    Public Sub MonitorFolder(ByVal foldername As String)
        ' List.Contains compares strings by exact, case-sensitive equality, so paths that differ
        ' only in case are both kept.
        If Not m_folders.Contains(foldername) Then
            m_folders.Add(foldername)
        End If
    End Sub

    Public Sub Clean()
        For Each folder In m_folders
            Dim dinfo As New System.IO.DirectoryInfo(folder)
            ' Folders that still hold files or subfolders are left alone but are still dropped by
            ' the Clear below.
            If dinfo.Exists AndAlso dinfo.GetFiles.Length = 0 AndAlso dinfo.GetDirectories.Length = 0 Then
                Try
                    dinfo.Delete()
                Catch ex As Exception
                    Log.WriteException(ex, "Unable to delete directory, fullName: " & dinfo.FullName, False)
                End Try
            End If
        Next

        m_folders.Clear()
    End Sub
End Class
End Namespace
