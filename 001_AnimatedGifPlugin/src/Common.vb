''' <summary>
''' Holds a shared constant of two Windows line breaks, for blank-line separators.
''' </summary>
Module Common
    Public Const vbCrLf2x As String = vbCrLf + vbCrLf
End Module
