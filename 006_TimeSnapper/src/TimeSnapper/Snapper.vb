Imports System.Drawing.Imaging
Imports System.IO
Imports TimeSnapperPluginAPI

Namespace TimeSnapper
''' <summary>
''' Takes one screenshot and saves it. Used by the capture of the main window and by the preview in
''' Options (IsForPreviewOnly: no plugin event, and the shot is not remembered for SkipIfUnchanged).
''' </summary>
Public Class Snapper
    Private Shared s_lastCrc32 As Integer

    Public Resolution As Double = 1
    Public Quality As Integer = 100
    Public ImageFormat As ImageFormat = ImageFormat.Png
    ''' <summary>
    ''' -1 the active window, 0 all screens, 1-3 that screen.
    ''' </summary>
    Public CaptureScreen As Integer = 0
    Public IsForPreviewOnly As Boolean = False
    ''' <summary>
    ''' Nothing is saved when the image is the same as the last one taken.
    ''' </summary>
    Public SkipIfUnchanged As Boolean = False

    ''' <summary>
    ''' Saves the shot as filenameWithoutExtension plus the format's extension, encrypted with the
    ''' protection password when encrypt is set. Returns the full path, or Nothing when nothing was
    ''' saved (failure, identical to the last shot, or cancelled by a plugin).
    ''' </summary>
    Public Function TakeSnapshot(ByVal filenameWithoutExtension As String, ByVal encrypt As Boolean, ByVal info As SnapshotInfo) As String
        Try
            Dim bmp As Bitmap = Capture()
            info.Image = bmp
            info.Format = ImageFormat
            info.Quality = Quality
            ' "\" in the path becomes the system's separator, so the returned path also opens as an image on Linux.
            info.Destination = (filenameWithoutExtension & GetExtension(ImageFormat)).Replace("\"c, Path.DirectorySeparatorChar)
            info.Crc32 = BitConverter.ToInt32(New Global.Snapper.ImageComparer.CRC32().ComputeHash(Global.Snapper.ImageComparer.GetBytesFromBitmap(bmp)), 0)

            If Not IsForPreviewOnly Then
                If SkipIfUnchanged AndAlso info.Crc32 = s_lastCrc32 Then
                    Return Nothing
                End If
                s_lastCrc32 = info.Crc32

                Dim savingArgs As New SnapshotTakenSavingCancelEventArgs(info, False)
                Common.MySettings.NotifyPlugins(TimeSnapperEvent.SnapshotTakenSavingCancel, savingArgs)
                If savingArgs.Cancel Then Return Nothing
            End If

            Dim ms As New MemoryStream
            If info.Format.Guid = ImageFormat.Jpeg.Guid Then
                Dim params As New EncoderParameters(1)
                params.Param(0) = New EncoderParameter(Encoder.Quality, CLng(info.Quality))
                Dim codec As ImageCodecInfo = Array.Find(ImageCodecInfo.GetImageEncoders, Function(ci) ci.FormatID = ImageFormat.Jpeg.Guid)
                info.Image.Save(ms, codec, params)
            Else
                info.Image.Save(ms, info.Format)
            End If
            ms.Position = 0

            Dim data As Stream = ms
            If encrypt Then data = Crypto.Encrypt(ms, Common.MySettings.ProtectionPassword)
            Using fs As New FileStream(info.Destination, FileMode.Create)
                data.CopyTo(fs)
            End Using
            data.Close()
            Return info.Destination
        Catch ex As Exception
            Log.WriteException(ex, "Unable to take snapshot", False)
            CaptureErrors.Add(ex)
            Return Nothing
        End Try
    End Function

    Private Function Capture() As Bitmap
        Dim area As Rectangle = SystemInformation.VirtualScreen
        If CaptureScreen = -1 Then
            Dim r As Win32.User32.RECT
            If Win32.User32.GetWindowRect(Win32.User32.GetForegroundWindow(), r) AndAlso r.Right > r.Left AndAlso r.Bottom > r.Top Then
                area = Rectangle.FromLTRB(r.Left, r.Top, r.Right, r.Bottom)
            End If
        ElseIf CaptureScreen > 0 AndAlso CaptureScreen <= Screen.AllScreens.Length Then
            area = Screen.AllScreens(CaptureScreen - 1).Bounds
        End If

        Dim full As New Bitmap(area.Width, area.Height, PixelFormat.Format24bppRgb)
        Using g As Graphics = Graphics.FromImage(full)
            g.CopyFromScreen(area.Location, Point.Empty, area.Size)
        End Using
        If Resolution >= 1 Then Return full

        Dim scaled As New Bitmap(Math.Max(1, CInt(area.Width * Resolution)), Math.Max(1, CInt(area.Height * Resolution)), PixelFormat.Format24bppRgb)
        Using g As Graphics = Graphics.FromImage(scaled)
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            g.DrawImage(full, 0, 0, scaled.Width, scaled.Height)
        End Using
        full.Dispose()
        Return scaled
    End Function

    Private Shared Function GetExtension(ByVal format As ImageFormat) As String
        For Each ext As String In Common.GetAllowedImageFileExtensions()
            If Common.TextToImageFormat(ext).Guid = format.Guid Then Return ext
        Next
        Return ".png"
    End Function
End Class
End Namespace
