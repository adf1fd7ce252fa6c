' Progress window that a background job drives through IProgressObserver. Increment, SetMaximum,
' SetText and Close each check InvokeRequired and, if needed, run themselves again on the UI
' thread through Invoke, so a worker thread can call them. The Cancel button only sets a flag,
' which HasCancelled reports back to the caller.
Imports System.Windows.Forms
Imports System.Drawing

Public Class frmProgress
    Implements IProgressObserver

    Private m_cancelCalled As Boolean
    Public Delegate Sub SetTextDelegate(ByVal s As String) 'Delegate for Invoke when called from another thread

    Private Delegate Sub EmptySubDelegate()
    Private Delegate Sub SetMaximumDelegate(ByVal max As Integer)

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        ' This only records the request: work stops only if the caller polls HasCancelled, and
        ' disabling the button keeps it from being pressed twice.
        m_cancelCalled = True
        btnCancel.Enabled = False
    End Sub

    Public Function HasCancelled() As Boolean Implements IProgressObserver.HasCancelled
        Return m_cancelCalled
    End Function

    Public Sub Increment() Implements IProgressObserver.Increment
        If Me.InvokeRequired Then
            ' Invoke blocks until the call runs on the UI thread, where InvokeRequired is False
            ' and the else branch advances the bar.
            Me.Invoke(New EmptySubDelegate(AddressOf Increment))
        Else
            pb.Increment(1)
        End If
    End Sub

    Public Sub SetMaximum(ByVal max As Integer) Implements IProgressObserver.SetMaximum
        If Me.InvokeRequired Then
            Me.Invoke(New SetMaximumDelegate(AddressOf SetMaximum), max)
        Else
            pb.Maximum = max
        End If
    End Sub

    Private Sub Close1() Implements IProgressObserver.Close
        If Me.InvokeRequired Then
            Me.Invoke(New EmptySubDelegate(AddressOf Close1))
        Else
            Me.Close()
        End If
    End Sub

#Region "IProgressObserver Implementation"
    Private Sub SetText(ByVal text As String) Implements IProgressObserver.SetText
        If Me.InvokeRequired Then
            Me.Invoke(New SetTextDelegate(AddressOf SetText), text)
        Else
            lblText.Text = text
        End If
    End Sub

#End Region 'IProgressObserver Implementation


End Class
