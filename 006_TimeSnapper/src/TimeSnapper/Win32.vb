Imports System.Runtime.InteropServices

' Windows API declarations. On Linux, Mono finds the stand-ins built from stubs/native
' (libuser32.so, libshell32.so, libkernel32.so beside the exe) under these same names.
Namespace TimeSnapper.Win32

Friend Class User32
    Public Const MOD_WIN As Integer = &H8

    <StructLayout(LayoutKind.Sequential)> _
    Public Structure LASTINPUTINFO
        Public cbSize As Integer
        Public dwTime As Integer
    End Structure

    <StructLayout(LayoutKind.Sequential)> _
    Public Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    <DllImport("user32.dll")> _
    Public Shared Function GetLastInputInfo(ByRef plii As LASTINPUTINFO) As Boolean
    End Function

    <DllImport("user32.dll", EntryPoint:="RegisterHotKey")> _
    Public Shared Function RegisterHotkey(ByVal hWnd As IntPtr, ByVal id As Integer, ByVal fsModifiers As Integer, ByVal vk As Integer) As Boolean
    End Function

    <DllImport("user32.dll", EntryPoint:="UnregisterHotKey")> _
    Public Shared Function UnregisterHotkey(ByVal hWnd As IntPtr, ByVal id As Integer) As Boolean
    End Function

    <DllImport("user32.dll")> _
    Private Shared Function FlashWindow(ByVal hWnd As IntPtr, ByVal bInvert As Boolean) As Boolean
    End Function

    ''' <summary>
    ''' Flashes the form's caption and taskbar button once to ask for attention.
    ''' </summary>
    Public Shared Sub FlashWindow(ByVal frm As Form)
        FlashWindow(frm.Handle, True)
    End Sub

    <DllImport("user32.dll")> _
    Public Shared Function GetForegroundWindow() As IntPtr
    End Function

    <DllImport("user32.dll")> _
    Public Shared Function SetForegroundWindow(ByVal hWnd As IntPtr) As Boolean
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto)> _
    Public Shared Function GetWindowText(ByVal hWnd As IntPtr, ByVal lpString As System.Text.StringBuilder, ByVal nMaxCount As Integer) As Integer
    End Function

    <DllImport("user32.dll")> _
    Public Shared Function GetWindowThreadProcessId(ByVal hWnd As IntPtr, ByRef lpdwProcessId As Integer) As Integer
    End Function

    <DllImport("user32.dll")> _
    Public Shared Function GetWindowRect(ByVal hWnd As IntPtr, ByRef lpRect As RECT) As Boolean
    End Function

    <DllImport("user32.dll")> _
    Public Shared Function DestroyIcon(ByVal hIcon As IntPtr) As Boolean
    End Function
End Class

Friend Class Shell32
    <DllImport("shell32.dll", CharSet:=CharSet.Auto)> _
    Private Shared Function ExtractIconEx(ByVal lpszFile As String, ByVal nIconIndex As Integer, ByRef phiconLarge As IntPtr, ByRef phiconSmall As IntPtr, ByVal nIcons As Integer) As Integer
    End Function

    ''' <summary>
    ''' The program file's first icon, large or small, or Nothing if it has none. The caller
    ''' destroys the icon's handle.
    ''' </summary>
    Public Shared Function GetProgramIcon(ByVal path As String, ByVal large As Boolean) As Icon
        Dim hLarge, hSmall As IntPtr
        ExtractIconEx(path, 0, hLarge, hSmall, 1)
        Dim other As IntPtr = If(large, hSmall, hLarge)
        If other <> IntPtr.Zero Then User32.DestroyIcon(other)
        Dim handle As IntPtr = If(large, hLarge, hSmall)
        If handle = IntPtr.Zero Then Return Nothing
        Return Icon.FromHandle(handle)
    End Function

    Public Shared Function GetProgramBitmap(ByVal path As String, ByVal large As Boolean) As Bitmap
        Dim ico As Icon = GetProgramIcon(path, large)
        If ico Is Nothing Then Return Nothing
        Dim bmp As Bitmap = ico.ToBitmap()
        User32.DestroyIcon(ico.Handle)
        Return bmp
    End Function
End Class

Friend Class Kernel
    Public Const NORMAL_PRIORITY_CLASS As Integer = &H20
    Public Const BELOW_NORMAL_PRIORITY_CLASS As Integer = &H4000
    Public Const PROCESS_MODE_BACKGROUND_BEGIN As Integer = &H100000
    Public Const PROCESS_MODE_BACKGROUND_END As Integer = &H200000

    ''' <summary>
    ''' Returns 0 on failure. Named without ".dll" (the same library on Windows) because Mono maps
    ''' "kernel32.dll" to itself and would not look for the stand-in.
    ''' </summary>
    <DllImport("kernel32")> _
    Public Shared Function SetPriorityClass(ByVal hProcess As IntPtr, ByVal dwPriorityClass As Integer) As Integer
    End Function
End Class

End Namespace
