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
End Class
