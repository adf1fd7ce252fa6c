Namespace My.Resources

    ''' <summary>
    ''' My.Resources of the program: the icon of MyResources and the day buttons of TimeSnapper.Resources.
    ''' </summary>
    <HideModuleName()> _
    Friend Module Resources

        Friend ReadOnly Property TimeSnapperIcon() As Icon
            Get
                Return Global.TimeSnapper.MyResources.TimeSnapperIcon
            End Get
        End Property

        Friend ReadOnly Property GoToPrevious() As Bitmap
            Get
                Return Global.TimeSnapper.Resources.GoToPrevious
            End Get
        End Property

        Friend ReadOnly Property GoToNextHS() As Bitmap
            Get
                Return Global.TimeSnapper.Resources.GoToNextHS
            End Get
        End Property

    End Module
End Namespace
