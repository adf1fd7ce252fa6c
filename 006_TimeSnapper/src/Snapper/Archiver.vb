Imports System.Math
Imports System.IO

Namespace Snapper
''' <summary>
''' Used for delete files that are either to old (i.e. creation time, not last write time is used)
''' or files that make the storage size to big.
''' </summary>
Friend Class Archiver

    Private m_path As String
    Private m_olderThen As Date
    Private m_maxStorage As Long
    Private m_archive As New ArrayList
    Private m_size As Long
    Private m_allowedFileExt As ArrayList

    ''' <summary>
    ''' maxStorage is given in megabytes and kept in bytes, so 50 becomes 50 * 1024 * 1024 =
    ''' 52,428,800.
    ''' </summary>
    Public Sub New(ByVal path As String, ByVal olderThen As Date, _
        ByVal maxStorage As Long)

        m_path = path
        m_olderThen = olderThen
        ' Convert to bytes
        m_maxStorage = maxStorage * 1024 * 1024
        m_size = 0
        m_allowedFileExt = _
            New ArrayList(Common.GetAllowedImageFileExtensions())
        ' .db files are counted toward the size and deleted like snapshots, though they are not
        ' image formats.
        m_allowedFileExt.Add(".db")

    End Sub

    ''' <summary>
    ''' Iterate through all folders with the correct
    ''' name format and remove folders with no files
    ''' in them.  
    ''' </summary>
    Public Sub CreateFileList()

        If Not Directory.Exists(m_path) Then Return

        Dim dirName As String
        Dim fileName As String

        For Each dirName In Directory.GetDirectories(m_path)
            Dim di As New DirectoryInfo(dirName)
            ' Like only checks that each # is a digit; the folder name is parsed as a real
            ' yyyy-MM-dd date later, when the files are sorted.
            If di.Name Like "####-##-##" Then
                Dim filesInDir() As String = Directory.GetFiles(dirName)
                ' A failed delete is ignored and the folder is just skipped; its empty file list
                ' adds nothing below.
                If filesInDir.Length = 0 Then
                    ' Remove empty folder
                    Try
                        Directory.Delete(dirName)
                    Catch ex As Exception
                    End Try
                End If
                For Each fileName In filesInDir
                    Dim fi As New FileInfo(fileName)
                    ' Only files passing both checks are counted, so SpaceInUse excludes anything
                    ' else stored in these folders.
                    If IsValidFilename(fileName) AndAlso _
                       m_allowedFileExt.Contains(fi.Extension) Then
                        ' Watch out for arithmetical overflow
                        m_size = m_size + fi.Length
                        m_archive.Add(fi)
                    End If
                Next
            End If
        Next

        ' Sort with the oldest first
        m_archive.Sort(New FileSorterByCreationDate)

    End Sub

    ''' <summary>
    ''' Remove all files that was created before the time
    ''' specific in olderThen.
    ''' </summary>
    Public Sub DeleteOldFiles()

        ' This relies on CreateFileList having sorted oldest first, so the loop stops at the first
        ' file that is not older than the cutoff.
        While m_archive.Count > 0

            Dim fi As FileInfo = DirectCast(m_archive(0), FileInfo)

            ' Oldest files first (note that m_archive is an 
            ' ordered list so an if statement is enough)
            If GetTimeFromFile(fi.FullName) < m_olderThen Then
                ' The file leaves the list and its size is subtracted even if the delete failed.
                TryDelete(fi.FullName)
                m_size = m_size - fi.Length
                m_archive.RemoveAt(0)
            Else
                Exit While
            End If

        End While

    End Sub

    Public Sub DeleteOldFilesBecauseOfSizeLimits()

        ' Deletes oldest first until the total is at or below the limit. A 100 MB limit with 130
        ' MB in 20 MB files deletes two files, leaving 90 MB.
        While m_maxStorage < m_size AndAlso m_archive.Count > 0

            Dim fi As FileInfo = DirectCast(m_archive(0), FileInfo)

            ' Stops at the first failure, leaving that file in the list and in m_size.
            If Not TryDelete(fi.FullName) Then
                ' If files can't be removed the storage size limit 
                ' won't be observed but no harm is done.
                Return
            End If
            m_archive.RemoveAt(0)

            ' Watch out for arithmetical overflow
            m_size = m_size - fi.Length
        End While

    End Sub

    ''' <summary>
    ''' Logs the failure and returns False instead of throwing.
    ''' </summary>
    Private Function TryDelete(ByVal filename As String) As Boolean

        Try
            File.Delete(filename)
            Return True
        Catch ex As Exception
            Log.WriteLine("Couldn't delete file: " & filename _
                & vbCrLf & "Exception: " & ex.ToString)
            Return False
        End Try

    End Function

    Public ReadOnly Property SpaceInUse() As Long
        Get
            Return m_size
        End Get
    End Property

    Public ReadOnly Property NumberOfSnapshots() As Long
        Get
            Return m_archive.Count
        End Get
    End Property

    ''' <summary>
    ''' Sort by creation time.  The oldest first.
    ''' </summary>
    Public Class FileSorterByCreationDate : Implements IComparer

        ''' <summary>
        ''' GetTimeFromFile throws on names it can't parse, so only files accepted by CreateFileList
        ''' should be compared.
        ''' </summary>
        Public Function Compare(ByVal x As Object, _
            ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

            If GetTimeFromFile(DirectCast(x, FileInfo).FullName) < _
              GetTimeFromFile(DirectCast(y, FileInfo).FullName) Then
                Return -1
            Else
                Return 1
            End If

        End Function

    End Class

End Class
End Namespace
