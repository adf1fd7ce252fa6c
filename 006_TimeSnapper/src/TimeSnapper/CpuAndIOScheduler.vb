' Lowers the current process's priority while work runs and raises it again afterwards, using two
' Win32 methods in turn. Shared flags record whether the process is lowered and which methods have
' failed. SetAsBackground tries background processing mode first; if SetPriorityClass fails, that
' mode is turned off for good and the below-normal priority class is tried. SetNormal reverses
' whichever method is still enabled, so the two calls work as a pair. A failed restore leaves the
' process marked as lowered, so a later SetNormal tries again.
Namespace TimeSnapper
Public Class CpuAndIOScheduler
    ''' <summary>
    ''' Becomes True only after a SetPriorityClass call succeeds; both methods check it first, so
    ''' repeated calls in the same state do nothing.
    ''' </summary>
    Private Shared s_isBackground As Boolean = False

    Private Shared s_disableVistaPrioritization As Boolean = False
    Private Shared s_disableXPPrioritization As Boolean = False

    Public Shared Sub SetAsBackground()
        If s_isBackground Then
            Return
        End If

        ' Nothing is lowered when the LowPriority setting is off.
        If Not Common.MySettings.LowPriority Then
            Return
        End If

        Try
            'First try vista mode priority
            If (Not s_disableVistaPrioritization) Then
                Dim prio = Win32.Kernel.SetPriorityClass(System.Diagnostics.Process.GetCurrentProcess.Handle, Win32.Kernel.PROCESS_MODE_BACKGROUND_BEGIN)
                ' SetPriorityClass returns zero on failure; the flag then stops this mode from
                ' being tried again while the process runs, and control falls through to the
                ' below-normal class.
                If prio = 0 Then
                    Log.WriteLine("SetPriorityClass returned an error, probably not a Windows Vista machine.", False)
                    s_disableVistaPrioritization = True
                    s_isBackground = False
                Else
                    s_isBackground = True
                    Return
                End If
            End If

            If (Not s_disableXPPrioritization) Then
                Dim prio = Win32.Kernel.SetPriorityClass(System.Diagnostics.Process.GetCurrentProcess.Handle, Win32.Kernel.BELOW_NORMAL_PRIORITY_CLASS)
                If prio = 0 Then
                    'Not sure if this would ever fail...
                    Log.WriteLine("SetPriorityClass returned an error.  Strange", False)
                    s_disableXPPrioritization = True
                    s_isBackground = False
                Else
                    s_isBackground = True
                    Return
                End If
            End If

        Catch ex As Exception
            ' After any exception both methods are turned off, so later calls to SetAsBackground
            ' and SetNormal change nothing.
            Log.WriteException(ex, "Error during Set as Background mode", False)
            s_disableVistaPrioritization = True
            s_disableXPPrioritization = True
        End Try
    End Sub

    Public Shared Sub SetNormal()
        If Not s_isBackground Then
            Return
        End If

        If Common.MySettings.LowPriority OrElse s_isBackground Then
            Try
                If (Not s_disableVistaPrioritization) Then
                    Dim prio = Win32.Kernel.SetPriorityClass(System.Diagnostics.Process.GetCurrentProcess.Handle, Win32.Kernel.PROCESS_MODE_BACKGROUND_END)
                    If prio = 0 Then
                        Log.WriteLine("SetPriorityClass (Vista) returned an error - stuck in background mode - please let us know if this persists", False)
                    Else
                        s_isBackground = False
                    End If
                    ' Returns whether or not the restore worked, so the normal-class path is used
                    ' only when background mode has been turned off.
                    Return
                End If

                If (Not s_disableXPPrioritization) Then
                    Dim prio = Win32.Kernel.SetPriorityClass(System.Diagnostics.Process.GetCurrentProcess.Handle, Win32.Kernel.NORMAL_PRIORITY_CLASS)
                    If prio = 0 Then
                        Log.WriteLine("SetPriorityClass (XP) returned an error - stuck in background mode - please let us know if this persists", False)
                    Else
                        s_isBackground = False
                    End If
                End If

            Catch ex As Exception
                Log.WriteException(ex, "Error in returning to Normal Mode (from from background mode) - will try again later", False)
            End Try
        End If
    End Sub

End Class
End Namespace
