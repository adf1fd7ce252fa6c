Imports TimeSnapper
Imports TimeSnapperPluginAPI

''' <summary>
''' Each test here works on the run's one shared database, so whatever it classifies it deletes
''' again at the end.
''' </summary>
Public Class ScorecardTests
    <Fact> Public Sub ClassifiedProgramAndKeywordMakeShotsProductiveAndGradeTheDay()
        TestDb.Folder()
        ' A day far in the past that the other tests do not record on, so GetActivity below
        ' returns only these four shots.
        Dim day As Date = Today.AddDays(-1401)
        TestShots.Add(day.AddHours(9), "scoreedit", "main.vb")
        TestShots.Add(day.AddHours(10), "scoreedit", "util.vb")
        TestShots.Add(day.AddHours(11), "scorechat", "lunch plans")
        TestShots.Add(day.AddHours(12), "scorechat", "Sprint-Planning notes")
        ' The assertions take the rows in recording order: rows 0 and 1 are the editor, row 2 the
        ' lunch caption, row 3 the keyword caption.
        Dim rows As DataRow() = Common.DB.GetActivity(day, day.AddDays(1)).Rows.Cast(Of DataRow).ToArray
        Dim editorId As Integer = CInt(rows(0)("PROGID"))

        Dim card As Scorecard = Scorecard.Load
        ' Adding the program to the loaded card's first category is enough for
        ' IsProductivityScreenshot, before anything is saved.
        DirectCast(card.Categories(0), Category).AddProgram(editorId)
        Assert.Equal({True, False}, {card.IsProductivityScreenshot(rows(1)).Value, card.IsProductivityScreenshot(rows(2)).Value})
        Common.DB.SaveClassification(editorId, String.Empty)
        ' Program id 0 with a keyword stores a keyword rule of its own, and it matches whatever
        ' the case of the caption.
        Common.DB.SaveClassification(0, "sprint-planning")

        card = Scorecard.Load
        Assert.Equal({True, True, False, True}, rows.Select(Function(r) card.IsProductivityScreenshot(r).Value))
        Assert.Equal("sprint-planning", card.GetMatchingKeyword("Sprint-Planning notes"))
        Assert.Equal("", card.GetMatchingKeyword("lunch plans"))
        ' Three of the four shots are productive, so the grade is 0.75, and 75 once multiplied by
        ' 100; a freshly loaded card reads the same rules back from the database.
        Assert.Equal(75D, Math.Round(card.GetGrade(day) * 100))
        Assert.Equal(75D, Math.Round(Scorecard.Load.GetGrade(day) * 100))
        ' A day without shots grades as -1, not as 0.
        Assert.Equal(-1D, card.GetGrade(day.AddDays(-1)))
        ' The classifications are removed so that later tests in the shared database see none of
        ' them.
        Common.DB.DeleteClassificationByProgId(editorId)
        Common.DB.DeleteClassification(CInt(Common.DB.GetKeywords.Select("keywords = 'sprint-planning'")(0)("id")))
    End Sub

    <Fact> Public Sub WizardProgramAndKeywordPagesKeepTheirControlsInsideTheWindow()
        TestDb.Folder()
        Using wizard As New frmScoreCardWizard
            wizard.Show()
            For Each page As Windows.Forms.TabPage In {wizard.TabPage2, wizard.TabPage3}
                wizard.TabControl1.SelectedTab = page
                Assert.True(page.Right <= wizard.ClientSize.Width, page.Name & " is wider than the window")
                For Each c As Windows.Forms.Control In page.Controls
                    Assert.True(c.Right <= page.ClientSize.Width, c.Name & " lies outside " & page.Name)
                Next
            Next
        End Using
    End Sub
End Class
