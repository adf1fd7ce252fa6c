Imports System.Drawing
Imports TimeSnapper
Imports TimeSnapperPluginAPI

Public Class CaptureTests
    <Fact> Public Sub ManualSnapshotSavesFileAndActivityRow()
        Dim main As frmMain = TestShots.NewMain()
        Dim before As Integer = Common.DB.GetActivity(Today, Today.AddDays(1)).Rows.Count
        main.TakeSnapshot(True)
        Dim rows As DataTable = Common.DB.GetActivity(Today, Today.AddDays(1))
        Assert.True(before + 1 = rows.Rows.Count, CaptureErrors.FormatErrors())
        Dim file As String = CStr(rows.Rows(rows.Rows.Count - 1)("FILENAME"))
        Assert.True(IO.File.Exists(file))
        Assert.Equal(Today.ToString("yyyy-MM-dd"), IO.Path.GetFileName(IO.Path.GetDirectoryName(file)))
        main.Dispose()
    End Sub

    ''' <summary>
    ''' The change check behind SkipIfUnchanged hashes the whole shot: a 24-bit shot of a window 301
    ''' pixels wide has padded rows, and a change in its last row counts, while a fresh shot of the same
    ''' picture does not.
    ''' </summary>
    <Fact> Public Sub ChangeCheckSeesAChangeInTheLastRowOfAShotWithPaddedRows()
        Dim shots As New List(Of Bitmap)
        For i As Integer = 0 To 2
            Dim shot As New Bitmap(301, 100, Imaging.PixelFormat.Format24bppRgb)
            Using g As Graphics = Graphics.FromImage(shot)
                g.Clear(Color.White)
            End Using
            shots.Add(shot)
        Next
        shots(2).SetPixel(300, 99, Color.Black)
        Global.Snapper.ImageComparer.ChangeInImage(shots(0))
        Assert.False(Global.Snapper.ImageComparer.ChangeInImage(shots(1)))
        Assert.True(Global.Snapper.ImageComparer.ChangeInImage(shots(2)))
        shots.ForEach(Sub(shot) shot.Dispose())
    End Sub
End Class
