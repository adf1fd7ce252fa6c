' Reports how long the user has been idle, in milliseconds, by subtracting the Win32 last-input
' tick from the current tick count.
Imports Win32 = TimeSnapper.Win32

Namespace Snapper
Public Class IdleTracker

    Public Shared ReadOnly Property IdleTimeInTicks() As Integer
        Get
            Dim LastInput As New Win32.User32.LASTINPUTINFO
            LastInput.cbSize = Runtime.InteropServices.Marshal.SizeOf(LastInput)
            If Win32.User32.GetLastInputInfo(LastInput) Then
                Dim nNow As Integer = Environment.TickCount
                ' Once the tick counter has wrapped negative, subtracting a positive last-input
                ' tick gives no usable span, so the maximum is returned instead.
                If LastInput.dwTime > 0 AndAlso nNow < 0 Then
                    Return Integer.MaxValue
                Else
                    Return Environment.TickCount - LastInput.dwTime
                End If
            Else
                Return 0
            End If
        End Get
    End Property

End Class
End Namespace
