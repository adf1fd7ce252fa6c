' A composite control combining a text box, an optional button and a caption label. The button
' click and certain keys in the text box are both raised as ButtonClick. Config-edit mode swaps
' the label for an editable name box and disables the text box.
Imports System.ComponentModel

Public Class TextBoxWithButton

    Public Event ButtonClick(sender As Object, e As EventArgs)
    Private m_editConfig As Boolean = False

    Public Sub New()
        InitializeComponent()
        Me.EditConfig = False
    End Sub

    Public Property LabelCaption() As String
        Set(value As String)
            lblName.Text = value
        End Set
        Get
            Return lblName.Text
        End Get
    End Property

    Private Sub btn_Click(sender As Object, e As System.EventArgs) Handles btn.Click
        RaiseEvent ButtonClick(Me, e)
    End Sub

    <Browsable(True), DefaultValue("Caption")>
    Public Overrides Property [Text] As String
        Set(value As String)
            txt.Text = value
        End Set
        Get
            Return txt.Text
        End Get
    End Property

    Private Sub txt_KeyDown(sender As Object, e As KeyEventArgs) Handles txt.KeyDown
        If btn.Visible Then
            ' And binds tighter than Or, so Down needs Alt, but Enter or Return fire with any
            ' modifiers.
            If e.Modifiers = Keys.Alt And e.KeyCode = Keys.Down Or e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Then
                RaiseEvent ButtonClick(Me, e)
            End If
        End If
    End Sub

    Public Property ShowButton() As Boolean
        Set(value As Boolean)
            btn.Visible = value
        End Set
        Get
            Return btn.Visible
        End Get
    End Property

    Public Property EditConfig() As Boolean
        Set(value As Boolean)
            ' Turning the mode on always reapplies the state; turning it off takes effect only if
            ' it was on.
            If value Or Not m_editConfig = value Then
                m_editConfig = value
                UpdateConfigState(m_editConfig)
            End If
        End Set
        Get
            Return m_editConfig
        End Get
    End Property

    ''' <summary>
    ''' Entering the mode seeds the name box from the label, and leaving it writes the name back.
    ''' </summary>
    Private Sub UpdateConfigState(ByVal value As Boolean)
        lblName.Visible = Not value
        txt.Enabled = Not value
        txtName.Visible = value
        If value Then
            txtName.Text = lblName.Text
        Else
            lblName.Text = txtName.Text
        End If

    End Sub


    ''' <summary>
    ''' Commits the edited caption when focus leaves, even while still editing.
    ''' </summary>
    Private Sub txtName_Leave(sender As Object, e As EventArgs) Handles txtName.Leave
        lblName.Text = txtName.Text
    End Sub
End Class
