Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Linq
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports TimeSnapper
Imports TimeSnapperPluginAPI

''' <summary>
''' The reports through the report window (frmStats): pick a report and dates, Show Report, read the
''' HTML it writes. Under the test host the exe folder is the host's, so the stylesheets copied
''' beside the test assembly are put where the window reads them: the per-user reports folder
''' (LOCALAPPDATA, here a temporary XDG_DATA_HOME), as SyncFolders does for the installed program.
''' </summary>
Public Class ReportTests
    Private Shared ReadOnly Day1 As New Date(2011, 3, 14)
    Private Shared ReadOnly Day2 As New Date(2011, 3, 15)

    <Fact> Public Sub EachReportShowsFiguresOfTheRecordedDaysAndItsEmptyFormWithoutData()
        Using reports As New ReportsFolder(), db As New FreshDatabase("/dbfolder:" & FreshDatabase.NewFolder())
            Dim image As Long = RecordDays()
            Using frm As New frmStats
                frm.Show()
                Dim titles As String() = frm.Controls.OfType(Of ListBox).Single.Items.Cast(Of Report).Select(Function(r) r.Title).ToArray
                Assert.Equal(New String() {"Program Statistics", "Time spent in front of computer", "Disk Space Usage", "Flags", "Productivity Grades", "Activity Cloud"}, titles)

                Dim html As Dictionary(Of String, String) = ShowAll(frm, Day1, Day2)
                ' editor 3 of 4 minutes (180 of 240 s), the browser 1, which links to its web sites.
                Assert.Contains(">editor</td><td class=""barcell""><div class=""bar"" style=""width: 75%""></div></td><td class=""num"">75%</td><td class=""num"">3m</td>", html("prog-stats"))
                Assert.Contains("<a href=""?ProgramID=2&amp;ParamPercentageOverall=25&amp;ProgramName=firefox"">firefox</a></td><td class=""barcell""><div class=""bar"" style=""width: 25%""></div></td><td class=""num"">25%</td><td class=""num"">1m</td>", html("prog-stats"))
                Assert.Contains("Total time: 4m", html("prog-stats"))

                ' Minutes with a shot per day, the bar against the busiest day.
                Assert.Contains("<td>" & Day1.ToString("d") & "</td><td class=""barcell""><div class=""bar"" style=""width: 100%""></div></td><td class=""num"">3m</td>", html("time-spent"))
                Assert.Contains("<td>" & Day2.ToString("d") & "</td><td class=""barcell""><div class=""bar"" style=""width: 33%""></div></td><td class=""num"">1m</td>", html("time-spent"))

                Dim kb As String = CStr(CInt(image / 1024))
                Assert.Contains("<td>" & Day1.ToString("d") & "</td><td class=""barcell""><div class=""bar"" style=""width: 100%""></div></td><td class=""num"">0 MB</td><td class=""num"">3</td><td class=""num"">" & kb & " KB</td>", html("disk-space-usage"))
                Assert.Contains("<td>" & Day2.ToString("d") & "</td><td class=""barcell""><div class=""bar"" style=""width: 33%""></div></td><td class=""num"">0 MB</td><td class=""num"">1</td><td class=""num"">" & kb & " KB</td>", html("disk-space-usage"))

                ' The task runs until the next flag of the day; text columns without data are left out.
                Assert.Contains("<th>Type</th><th>" & Common.MyLookup().GetTextFieldInfo(1).Caption & "</th><th>Comment</th><th>Time</th>", html("flags"))
                Assert.Contains("#FF0000""></span>TASK</td><td>Budget</td><td>the plan</td><td class=""num"">45m</td>", html("flags"))
                Assert.Contains("#0000FF""></span>EOD</td><td></td><td></td><td class=""num""></td>", html("flags"))

                ' Two of three shots of day 1 are in the productive program, all of day 2.
                Assert.Contains("<td>" & Day1.ToString("d") & "</td><td class=""barcell""><div class=""bar"" style=""width: 67%""></div></td><td class=""num"">67%</td>", html("productivity-grades"))
                Assert.Contains("<td>" & Day2.ToString("d") & "</td><td class=""barcell""><div class=""bar"" style=""width: 100%""></div></td><td class=""num"">100%</td>", html("productivity-grades"))

                Assert.Contains("class=""w6"" href=""?Word=Quarterly"" title=""4"">Quarterly</a>", html("activity-cloud"))
                Assert.Contains("class=""w3"" href=""?Word=report"" title=""2"">report</a>", html("activity-cloud"))
                Assert.Contains("class=""w1"" href=""?Word=Inbox"" title=""1"">Inbox</a>", html("activity-cloud"))

                For Each report As KeyValuePair(Of String, String) In html
                    Assert.DoesNotContain("No data for this period.", report.Value)
                Next
                For Each report As KeyValuePair(Of String, String) In ShowAll(frm, New Date(2011, 1, 3), New Date(2011, 1, 4))
                    Assert.True(report.Value.Contains("No data for this period.") AndAlso Not report.Value.Contains("<table>"), report.Key & ": " & report.Value)
                Next
                ' Every connection a report opened is closed again (Fix DB and backups need the file to themselves).
                Assert.Equal(1, Common.DB.ExecuteScalar(Of Integer)("select count(*) from mon$attachments where mon$system_flag = 0", 0))
            End Using
        End Using
    End Sub

    <Fact> Public Sub WordCloudRulesExcludeAWordAndKeepGroupedWordsTogether()
        Using reports As New ReportsFolder(), db As New FreshDatabase("/dbfolder:" & FreshDatabase.NewFolder())
            RecordDays()
            Assert.True(Common.DB.SaveWordCloudRule("inbox", FireBirdDatabase.WordType.Word))
            Assert.True(Common.DB.SaveWordCloudRule("quarterly report", FireBirdDatabase.WordType.GroupTogether))
            ' A word already there keeps its rule.
            Assert.False(Common.DB.SaveWordCloudRule("inbox", FireBirdDatabase.WordType.GroupTogether))
            Using frm As New frmStats
                frm.Show()
                Dim cloud As String = ShowAll(frm, Day1, Day2)("activity-cloud")
                Assert.Contains("title=""2"">quarterly report</a>", cloud)
                Assert.Contains("title=""2"">Quarterly</a>", cloud)
                Assert.Contains("title=""1"">draft</a>", cloud)
                Assert.DoesNotContain(">report</a>", cloud)
                Assert.DoesNotContain(">Inbox</a>", cloud)

                Common.DB.DeleteWordCloudRule("inbox")
                Assert.Contains("title=""1"">Inbox</a>", ShowAll(frm, Day1, Day2)("activity-cloud"))
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Four shots of one image file: day 1 editor, editor, browser; day 2 editor. Flags on day 1;
    ''' the editor is the productive program. Returns the image file's size.
    ''' </summary>
    Private Shared Function RecordDays() As Long
        Dim folder As String = Directory.CreateDirectory(Path.Combine(TestDb.Folder(), "report-days-" & Guid.NewGuid.ToString("N"))).FullName
        Dim first As String = Path.Combine(folder, "first.png")
        Using bmp As New Bitmap(64, 48)
            ' Noise, so the file has some kilobytes.
            Dim rnd As New Random(7)
            For x As Integer = 0 To bmp.Width - 1
                For y As Integer = 0 To bmp.Height - 1
                    bmp.SetPixel(x, y, Color.FromArgb(rnd.Next(256), rnd.Next(256), rnd.Next(256)))
                Next
            Next
            bmp.Save(first, ImageFormat.Png)
        End Using
        Dim size As Long = New FileInfo(first).Length
        Dim shots As New List(Of Activity) From {
            Shot(Day1.AddHours(9), "editor", "/usr/bin/editor", "Quarterly report draft"),
            Shot(Day1.AddHours(9).AddMinutes(1), "editor", "/usr/bin/editor", "Quarterly report final"),
            Shot(Day1.AddHours(9).AddMinutes(2), "firefox", "/usr/bin/firefox", "Inbox quarterly"),
            Shot(Day2.AddHours(10), "editor", "/usr/bin/editor", "Quarterly budget")}
        For Each a As Activity In shots
            a.Filename = Path.Combine(folder, a.SnapDate.ToString("yyyy-MM-dd.HH.mm.ss") & ".png")
            File.Copy(first, a.Filename)
            a.FileSize = CInt(New FileInfo(a.Filename).Length)
            Common.DB.AddActivity(a)
        Next
        Common.DB.SaveClassification(CInt(Common.DB.GetActivity(shots(0).ActivityId).Rows(0)("PROGID")), "")

        Common.DB.SetFlag(New Flag With {.FlagDate = Day1.AddHours(9), .FlagType = "TASK", .Text1 = "Budget", .Text2 = "", .Text3 = "", .Text4 = "", .Text5 = "", .Text6 = "", .Comment = "the plan", .Color = Color.Red})
        Common.DB.SetFlag(New Flag With {.FlagDate = Day1.AddHours(9).AddMinutes(45), .FlagType = "EOD", .Text1 = "", .Text2 = "", .Text3 = "", .Text4 = "", .Text5 = "", .Text6 = "", .Comment = "", .Color = Color.Blue})
        Return size
    End Function

    Private Shared Function Shot(ByVal at As Date, ByVal program As String, ByVal programPath As String, ByVal caption As String) As Activity
        Return New Activity With {.SnapDate = at, .Program = program, .ProgramPath = programPath, .ProgramCaption = caption, .Duration = 60}
    End Function

    ''' <summary>
    ''' Shows each report of the window's list for the days from..to (both included) and returns its
    ''' HTML by data key.
    ''' </summary>
    Private Shared Function ShowAll(ByVal frm As frmStats, ByVal from As Date, ByVal until As Date) As Dictionary(Of String, String)
        Dim list As ListBox = frm.Controls.OfType(Of ListBox).Single
        Dim pickers As DateTimePicker() = frm.Controls.OfType(Of DateTimePicker).ToArray
        pickers(0).Value = from
        pickers(1).Value = until
        Dim result As New Dictionary(Of String, String)
        For Each report As Report In list.Items.Cast(Of Report).ToArray
            Dim file As String = ReportsLoader.GetReportsDestinationFolder() & report.DataKey & ".html"
            If IO.File.Exists(file) Then IO.File.Delete(file)
            list.SelectedItem = report
            frm.Controls.OfType(Of Button).Single.PerformClick()
            ' Layout whitespace and the bars' non-breaking spaces are dropped.
            result(report.DataKey) = Regex.Replace(IO.File.ReadAllText(file).Replace(ChrW(160), ""), ">\s+<", "><")
        Next
        Return result
    End Function

    ''' <summary>
    ''' While it lives, LOCALAPPDATA is a temporary folder whose TimeSnapper\Reports holds the report
    ''' files built beside the test assembly.
    ''' </summary>
    Private Class ReportsFolder
        Implements IDisposable

        Private ReadOnly m_old As String = Environment.GetEnvironmentVariable("XDG_DATA_HOME")

        Public Sub New()
            TestDb.Folder()
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(TestDb.Folder(), "data-" & Guid.NewGuid.ToString("N")))
            For Each f As String In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Reports"))
                File.Copy(f, ReportsLoader.GetReportsDestinationFolder() & Path.GetFileName(f))
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", m_old)
        End Sub
    End Class
End Class
