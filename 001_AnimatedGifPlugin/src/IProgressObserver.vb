''' <summary>
''' Contract a long task uses to report progress, show status text and poll for cancellation.
''' </summary>
Public Interface IProgressObserver
    Function HasCancelled() As Boolean
    Sub SetMaximum(ByVal max As Int32)
    Sub Increment()
    Sub Close()
    Sub SetText(ByVal text As String)
End Interface
