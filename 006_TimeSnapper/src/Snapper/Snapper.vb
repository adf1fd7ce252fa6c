Namespace Snapper
''' <summary>
''' The older Options window's screenshot taker: the program's TimeSnapper.Snapper with the
''' one-argument TakeSnapshot that window calls.
''' </summary>
Friend Class Snapper
    Inherits Global.TimeSnapper.Snapper

    Public Overloads Function TakeSnapshot(ByVal filenameWithoutExtension As String) As String
        IsForPreviewOnly = True
        Return TakeSnapshot(filenameWithoutExtension, False, New TimeSnapperPluginAPI.SnapshotInfo)
    End Function
End Class
End Namespace
