Namespace TimeSnapper
Partial Friend Class MyResources

    ''' <summary>
    ''' The program's icon and images, kept in Resources.resx beside this file.
    ''' </summary>
    Public Shared ReadOnly Property TimeSnapperIcon() As Icon
        Get
            Return CType(Resources.ResourceManager.GetObject("TimeSnapperIcon"), Icon)
        End Get
    End Property

    Public Shared ReadOnly Property Play() As Image
        Get
            Return CType(Resources.ResourceManager.GetObject("Play"), Image)
        End Get
    End Property

    Public Shared ReadOnly Property Pause() As Image
        Get
            Return CType(Resources.ResourceManager.GetObject("Pause"), Image)
        End Get
    End Property

    Public Shared ReadOnly Property DocumentEncrypted() As Image
        Get
            Return CType(Resources.ResourceManager.GetObject("DocumentEncrypted"), Image)
        End Get
    End Property

End Class
End Namespace
