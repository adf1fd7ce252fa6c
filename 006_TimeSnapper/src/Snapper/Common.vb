' Shared helpers for the snapshot store: they build a day folder path, check and parse snapshot
' file names into timestamps, map extensions to image formats and hand out one settings object.
' Snapshots sit in day folders named yyyy-MM-dd and have file names shaped hh.mm.ss.msec. Archiver
' relies on both helpers: IsValidFilename filters the files it collects, and GetTimeFromFile
' orders them and decides which are old enough to delete.
Imports System.IO

Namespace Snapper
Friend Module Common

    Private s_mySettings As Settings

    Public Function FormatFolderName(ByVal path As String, _
        ByVal day As Date) As String

        Dim pathTemp As String

        If path.EndsWith("\") Then
            pathTemp = path
        Else
            pathTemp = path & "\"
        End If

        ' A root given with or without a trailing backslash yields root\yyyy-MM-dd\ with exactly
        ' one separator between the parts.
        pathTemp = pathTemp & day.ToString("yyyy-MM-dd") & "\"
        Return pathTemp

    End Function

    Friend Function IsValidFilename(ByVal filename As String) As Boolean

        Dim justTheFilename As String = _
            Path.GetFileNameWithoutExtension(filename)

        If Not justTheFilename.Length > 9 Then Return False
        If Not IsNumeric(justTheFilename.Substring(0, 2)) Then Return False
        If justTheFilename.Substring(2, 1) <> "." Then Return False
        If Not IsNumeric(justTheFilename.Substring(3, 2)) Then Return False
        If justTheFilename.Substring(5, 1) <> "." Then Return False
        If Not IsNumeric(justTheFilename.Substring(6, 2)) Then Return False
        If justTheFilename.Substring(8, 1) <> "." Then Return False
        If Not IsNumeric(justTheFilename.Substring(9)) Then Return False

        Return True

    End Function

    Friend Function GetTimeFromFile(ByVal filename As String) As DateTime

        Dim fi As New FileInfo(filename)
        ' The day is taken from the parent folder's name and the
        ' time of day from the filename.
        Dim directoryName As String = fi.Directory.Name
        Dim creationDay As Date

        Try
            ' The parse error is rethrown with a message that names the offending folder.
            creationDay = Date.ParseExact(directoryName, "yyyy-MM-dd", Nothing)
        Catch ex As Exception
            Throw New Exception( _
                "File's parent folder doesn't have the correct format: yyyy-MM-dd.  " & _
                "The folder name was: " & directoryName, ex)
        End Try

        Dim hhmmss As String = Path.GetFileNameWithoutExtension(filename)
        Dim values As String() = Split(hhmmss, ".")
        If Not values Is Nothing AndAlso values.Length = 4 Then
            Dim hh As Integer = CInt(values(0))
            Dim mm As Integer = CInt(values(1))
            Dim ss As Integer = CInt(values(2))
            Dim msec As Integer = CInt(values(3))
            Return creationDay.Date.AddHours(hh).AddMinutes( _
                mm).AddSeconds(ss).AddMilliseconds(msec)

        End If

        Throw New Exception("Filename doesn't have the correct " & _
            "format: hh.mm.ss.msec.  The file was: " & filename)

    End Function

    ''' <summary>
    ''' Used instead of My.Settings which aren't thread safe.
    ''' </summary>
    Public Function MySettings() As Settings
        ' The instance is created on the first call, and that same instance is returned on later
        ' calls.
        If s_mySettings Is Nothing Then
            s_mySettings = New Settings()
        End If
        Return s_mySettings
    End Function

    Public Function TextToImageFormat( _
        ByVal text As String) As System.Drawing.Imaging.ImageFormat

        ' Matching is case-sensitive and needs the leading dot, so ".JPG" or "jpg" gets the PNG
        ' default.
        Select Case text
            Case ".jpg"
                Return System.Drawing.Imaging.ImageFormat.Jpeg
            Case ".png"
                Return System.Drawing.Imaging.ImageFormat.Png
            Case ".gif"
                Return System.Drawing.Imaging.ImageFormat.Gif
            Case ".wmf"
                Return System.Drawing.Imaging.ImageFormat.Wmf
            Case ".bmp"
                Return System.Drawing.Imaging.ImageFormat.Bmp
            Case ".emf"
                Return System.Drawing.Imaging.ImageFormat.Emf
            Case ".tiff"
                Return System.Drawing.Imaging.ImageFormat.Tiff
        End Select
        ' Default is .png
        Return System.Drawing.Imaging.ImageFormat.Png

    End Function

    ''' <summary>
    ''' Archiver adds ".db" to this list to decide which files count toward storage.
    ''' </summary>
    Public Function GetAllowedImageFileExtensions() As String()
        Return New String() {".png", ".jpg", ".gif", ".wmf", _
            ".tiff", ".bmp", ".emf"}
    End Function

End Module
End Namespace
