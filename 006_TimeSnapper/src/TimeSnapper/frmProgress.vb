' Shows a progress window that worker threads drive through IProgressObserver. Each update method
' checks InvokeRequired and calls itself again through Invoke on the UI thread, so the worker
' blocks until the control has changed. Cancelling only sets a flag, which the worker polls with
' HasCancelled. SetMaximum and SetPercentage both write the bar's Maximum, so whichever runs last
' sets the scale.
Imports TimeSnapper.MyResources

Namespace TimeSnapper
Public Class frmProgress
    Implements IProgressObserver

    ' State
    Private m_cancelCalled As Boolean

    ''' <summary>
    ''' These signatures match the update methods, so Invoke can call them again on the UI thread.
    ''' </summary>
    Public Delegate Sub SetTextDelegate(ByVal s As String)
    Public Delegate Sub SetPercentageDelegate(ByVal percentage As Integer)
    Private Delegate Sub SetMaximumDelegate(ByVal max As Integer)
    Private Delegate Sub EmptySubDelegate()

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Icon = TimeSnapperIcon
        StartPosition = FormStartPosition.CenterScreen
    End Sub

#Region "Private methods"

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Nothing stops here; the worker must poll HasCancelled, and disabling the button makes
        ' repeat clicks impossible.
        m_cancelCalled = True
        btnCancel.Enabled = False
    End Sub

#End Region

#Region "Public methods"

    Public Function HasCancelled() As Boolean Implements IProgressObserver.HasCancelled
        ' Read from the worker thread without Invoke, while the button handler writes it on the UI
        ' thread.
        Return m_cancelCalled
    End Function
    Public Sub Increment() Implements IProgressObserver.Increment
        If InvokeRequired Then
            Invoke(New EmptySubDelegate(AddressOf Increment))
        Else
            pb.Increment(1)
            ' Repaints at once instead of waiting for the message loop.
            pb.Refresh()
        End If
    End Sub
    Public Sub SetMaximum(ByVal max As Integer) Implements IProgressObserver.SetMaximum
        If InvokeRequired Then
            Invoke(New SetMaximumDelegate(AddressOf SetMaximum), max)
        Else
            pb.Maximum = max
        End If
    End Sub

#End Region

#Region " IProgressObserver interface"

    Private Sub Close() Implements IProgressObserver.Close
        If InvokeRequired Then
            Invoke(New EmptySubDelegate(AddressOf Close))
        Else
            ' Handles pending window messages before the form closes.
            Application.DoEvents()
            MyBase.Close()
            ' Mono refuses Close while another window is modal (the trial dialog during an import);
            ' Dispose closes the window there too, and does nothing once Close has disposed it.
            Dispose()
        End If
    End Sub
    Private Sub SetText(ByVal text As String) Implements IProgressObserver.SetText
        If InvokeRequired Then
            Invoke(New SetTextDelegate(AddressOf SetText), text)
        Else
            lblText.Text = text
            lblText.Refresh()
        End If
    End Sub
    Sub SetPercentage(ByVal percentage As Integer) Implements IProgressObserver.SetPercentage
        If InvokeRequired Then
            Invoke(New SetPercentageDelegate(AddressOf SetPercentage), percentage)
        Else
            ' Fixing Maximum at 100 lets the percentage be used as the value directly; a value
            ' outside 0 to 100 makes the ProgressBar throw.
            pb.Maximum = 100
            pb.Value = percentage
        End If
    End Sub
#End Region

End Class
End Namespace
