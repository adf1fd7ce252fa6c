Namespace TimeSnapper
''' <summary>
''' Progress sink for work on a worker thread; frmProgress implements it (see ShowProgressIndicator).
''' </summary>
Public Interface IProgressObserver
    Function HasCancelled() As Boolean
    Sub SetMaximum(ByVal max As Integer)
    Sub Increment()
    Sub Close()
    Sub SetText(ByVal text As String)
    Sub SetPercentage(ByVal percentage As Integer)
End Interface
End Namespace
