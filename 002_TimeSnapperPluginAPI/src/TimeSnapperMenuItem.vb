''' <summary>
''' Base class for a plugin's menu entry: the constructor fixes which TimeSnapperMenu it joins and
''' its caption, and the three empty overridable handlers, matching the MenuAction values, let a
''' subclass override only the actions it reacts to.
''' </summary>
Public MustInherit Class TimeSnapperMenuItem
    Private m_belongsTo As TimeSnapperMenu = TimeSnapperMenu.ActivityBrowserContext
    Private m_text As String

    Public Sub New(ByVal belongsTo As TimeSnapperMenu, ByVal text As String)
        m_belongsTo = belongsTo
        m_text = text
    End Sub

    Public Overridable ReadOnly Property BelongsTo() As TimeSnapperMenu
        Get
            Return m_belongsTo
        End Get
    End Property

    Public Overridable ReadOnly Property Text() As String
        Get
            Return m_text
        End Get
    End Property

    Public Overridable Sub Click(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Public Overridable Sub Popup(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Public Overridable Sub [Select](ByVal sender As Object, ByVal e As EventArgs)
    End Sub
End Class
