' Reports the milliseconds since the last user input by subtracting the Win32 last-input tick from
' Environment.TickCount.
Imports System.Runtime.InteropServices

Namespace TimeSnapper
Friend Class IdleTracker
    ''' <summary>
    ''' The number of ticks that the system has been idle
    ''' </summary>
    Public Shared ReadOnly Property IdleTimeInTicks() As Integer
        Get
            Dim li As New Win32.User32.LASTINPUTINFO
            li.cbSize = Marshal.SizeOf(li)
            Dim idleTime As Int32
            If Not Win32.User32.GetLastInputInfo(li) Then
                Return 0
            End If

            Dim tickCount As Integer = Environment.TickCount
            ' TickCount turns negative after about 24.9 days of uptime; the largest Int32 is then
            ' returned rather than a wrong difference.
            If li.dwTime > 0 AndAlso tickCount < 0 Then
                idleTime = Int32.MaxValue
            Else
                idleTime = tickCount - li.dwTime
            End If

            Return idleTime
        End Get
    End Property
End Class

End Namespace
