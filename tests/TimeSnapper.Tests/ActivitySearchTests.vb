Imports TimeSnapper
Imports TimeSnapperPluginAPI

Public Class ActivitySearchTests
    Private Shared ReadOnly GridColumns As String() = {"SnapDateOnly", "SnapTimeOnly", "SnapDate", "Program", "ProgramCaption", "URL", "Website", "FileName", "FileSize", "Id", "Duration"}

    Private Shared Function Ids(dt As DataTable) As Integer()
        Return dt.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("Id"))).ToArray
    End Function

    <Fact> Public Sub SearchReturnsOnlyRowsMatchingProgramCaptionOrTimeRange()
        TestDb.Folder()
        Dim day As Date = Today.AddDays(-1201)
        Dim a1 As Activity = TestShots.Add(day.AddHours(9), "srchalpha", "Quarterly plan")
        Dim a2 As Activity = TestShots.Add(day.AddHours(10), "srchalpha", "inbox")
        Dim a3 As Activity = TestShots.Add(day.AddHours(11), "srchbeta", "quarterly review")

        Dim byProgram As DataTable = New ActivitySearchCriteria With {.ProgramIsLike = "SRCHAL*"}.GetResults
        Assert.Equal({a1.ActivityId, a2.ActivityId}, Ids(byProgram))
        Assert.All(GridColumns, Sub(c) Assert.True(byProgram.Columns.Contains(c), c))

        Dim byCaption As DataTable = New ActivitySearchCriteria With {.ProgramIsLike = "srch*", .CaptionIsLike = "quarterly"}.GetResults
        Assert.Equal({a1.ActivityId, a3.ActivityId}, Ids(byCaption))

        Dim byRange As DataTable = New ActivitySearchCriteria With {.SnapDateFrom = day.AddHours(9).AddMinutes(30), .SnapDateTo = day.AddHours(11)}.GetResults
        Assert.Equal({a2.ActivityId, a3.ActivityId}, Ids(byRange))

        Assert.Equal(0, New ActivitySearchCriteria With {.ProgramIsLike = "srchalpha", .CaptionIsLike = "review"}.GetResults.Rows.Count)
    End Sub

    <Fact> Public Sub GridReportsCountAndTotalDurationOrNoResults()
        Dim main As frmMain = TestShots.NewMain()
        Dim day As Date = Today.AddDays(-1202)
        TestShots.Add(day.AddHours(9), "srchgrid", "one")
        TestShots.Add(day.AddHours(9).AddMinutes(1), "srchgrid", "two")
        Common.MyMediator.ShowActivityGrid(day, True, True)
        Dim frm As frmActivityGrid = TestShots.OpenForm(Of frmActivityGrid)()
        Try
            TestShots.Pump(Function() frm.btnSearch.Enabled)
            Assert.StartsWith("2 snapshots found.", frm.lblStatus.Text)
            Assert.EndsWith("Total duration: 2m", frm.lblStatus.Text)
            Assert.Equal(2, frm.grdActivity.Rows.Count)
            frm.SetDate(day.AddDays(-1))
            TestShots.Pump(Function() frm.btnSearch.Enabled)
            Assert.Equal("No results found.", frm.lblStatus.Text)
            frm.cboQuickFilter.Text = "https://intranet.example.org/projects/quarterly-plan/" & New String("q"c, 120)
            frm.btnSearch.PerformClick()
            TestShots.Pump(Function() frm.btnSearch.Enabled)
            Assert.Equal("Error while searching.", frm.lblStatus.Text)
            Assert.True(frm.btnSearch.Enabled)
        Finally
            frm.Close()
            main.Dispose()
        End Try
    End Sub
End Class
