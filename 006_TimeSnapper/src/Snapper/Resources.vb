' Lazily loads and caches the icons and images embedded in the entry assembly. Each is built on
' its first request and the same shared instance is returned afterwards. The inactive icon is
' derived by drawing a red cross over a bitmap copy of the active one, so asking for it also loads
' the active icon.
Imports System.IO
Imports System.Reflection

Namespace Snapper
Public Class Resources

    Private Shared s_timeSnapperIcon As Icon
    Private Shared s_timeSnapperInactiveIcon As Icon

    Public Shared ReadOnly Property TimeSnapperIcon() As Icon
        Get
            If s_timeSnapperIcon Is Nothing Then
                s_timeSnapperIcon = GetEmbeddedIcon("ServerSchedule.ico")
            End If
            Return s_timeSnapperIcon
        End Get
    End Property

    ''' <summary>
    ''' Builds the crossed-out variant once; g and p are created per call only when the cache is
    ''' empty and are disposed in Finally either way.
    ''' </summary>
    Public Shared ReadOnly Property TimeSnapperInactiveIcon() As Icon
        Get
            Dim bmpInactiveIcon As Bitmap
            Dim g As Graphics = Nothing
            Dim p As Pen = Nothing
            Try
                If s_timeSnapperInactiveIcon Is Nothing Then
                    ' Cloning keeps the cached active icon from being drawn on.
                    s_timeSnapperInactiveIcon = CType(TimeSnapperIcon.Clone, Icon)
                    bmpInactiveIcon = s_timeSnapperInactiveIcon.ToBitmap
                    g = Graphics.FromImage(bmpInactiveIcon)
                    p = New Pen(Color.Red, 3)
                    ' The two lines run corner to corner inside a 2-pixel margin of a 32-pixel
                    ' square, forming an X.
                    g.DrawLine(p, 2, 2, 30, 30)
                    g.DrawLine(p, 2, 30, 30, 2)
                    s_timeSnapperInactiveIcon = Icon.FromHandle(bmpInactiveIcon.GetHicon)
                End If
            Catch ex As Exception
                ' Failures are logged rather than thrown. If drawing fails after the clone has
                ' been stored, the field keeps the plain clone, and this call and later ones
                ' return it without the cross.
                Log.WriteLine(ex.ToString)
            Finally
                If Not g Is Nothing Then g.Dispose()
                If Not p Is Nothing Then p.Dispose()
            End Try
            Return s_timeSnapperInactiveIcon
        End Get
    End Property

    Private Shared Function GetEmbeddedIcon(ByVal filename As String) As Icon
        ' Resource names are "Snapper." followed by the file name, looked up in the entry assembly
        ' rather than the assembly defining this class.
        Using iconStream As Stream = Assembly.GetEntryAssembly.GetManifestResourceStream("Snapper." & filename)
            Return New Icon(iconStream)
        End Using
    End Function

    Private Shared s_videoRecord As Image
    Public Shared ReadOnly Property VideoRecord() As Image
        Get
            If s_videoRecord Is Nothing Then
                s_videoRecord = GetEmbeddedImage("videocamera_record.png")
            End If
            Return s_videoRecord
        End Get
    End Property

    Private Shared s_videoPause As Image
    Public Shared ReadOnly Property VideoPause() As Image
        Get
            If s_videoPause Is Nothing Then
                s_videoPause = GetEmbeddedImage("videocamera_pause.png")
            End If
            Return s_videoPause
        End Get
    End Property

    Private Shared Function GetEmbeddedImage(ByVal filename As String) As Image
        Dim imageStream As Stream = Assembly.GetEntryAssembly.GetManifestResourceStream("Snapper." & filename)
        ' The image is copied into a new bitmap, which does not need the stream once it is closed.
        Dim img As Image
        Using loaded As Image = Image.FromStream(imageStream)
            img = New Bitmap(loaded)
        End Using
        ' The stream is closed only after the independent copy has been made from it.
        imageStream.Close()
        Return img
    End Function

End Class
End Namespace
