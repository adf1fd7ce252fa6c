Imports System.Diagnostics
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports FirebirdSql.Data.FirebirdClient
Imports TimeSnapper
Imports TimeSnapperPluginAPI

Public Class DatabaseTests
    <Fact> Public Sub NewDatabaseEndsAtVersion18AndLaterStartsUpgradeOnlyOlderFiles()
        Dim folder As String = FreshDatabase.NewFolder()
        Using boxes As New MessageBoxWatcher(DialogResult.OK)
            Using New FreshDatabase("/dbfolder:" & folder)
                Assert.Equal(18, Common.MySettings.DatabaseVersion)
                Assert.Equal("My filter", Common.DB.GetFilter("My filter").Name)
            End Using
            Using New FreshDatabase("/dbfolder:" & folder)
                Assert.Equal(18, Common.MySettings.DatabaseVersion)
                Assert.Empty(Directory.GetFiles(folder, "*.backup"))
                Common.MySettings.DatabaseVersion = 12
            End Using
            Using New FreshDatabase("/dbfolder:" & folder)
                Assert.Equal(18, Common.MySettings.DatabaseVersion)
                Assert.True(File.Exists(Path.Combine(folder, "TimeSnapper.DB.v.12.backup")))
            End Using
            Assert.Empty(boxes.Shown)
        End Using
    End Sub

    <Fact> Public Sub FlagAndActivityReadBackAfterRestart()
        Dim folder As String = FreshDatabase.NewFolder()
        Dim flag As New Flag With {.FlagDate = New Date(2024, 5, 6, 10, 15, 0), .FlagType = "NOTE", .Text1 = "t1", .Text2 = "", .Text3 = "", .Text4 = "", .Text5 = "", .Text6 = "", .Comment = "it's done", .Color = Color.Red}
        Dim act As New Activity With {.SnapDate = New Date(2024, 5, 6, 10, 16, 0), .Filename = "/x/10.16.00.000.png", .FileSize = 10, .Program = "editor", .ProgramCaption = "notes", .Duration = 5}
        Using New FreshDatabase("/dbfolder:" & folder)
            Common.DB.SetFlag(flag)
            Common.DB.AddActivity(act)
        End Using
        Using New FreshDatabase("/dbfolder:" & folder)
            Dim read As Flag = Common.DB.GetFlag(flag.FlagId, Date.MinValue)
            Assert.Equal(flag.FlagDate, read.FlagDate)
            Assert.Equal("it's done", read.Comment)
            Assert.Equal(Color.Red.ToArgb, read.Color.ToArgb)
            Dim row As DataRow = Common.DB.GetActivity(act.ActivityId).Rows(0)
            Assert.Equal("notes", CStr(row("ProgramCaption")))
            Assert.Equal(act.SnapDate, CDate(row("SnapDate")))
        End Using
    End Sub

    <Fact> Public Sub RunScriptReportsABadStatementAndRunsTheRest()
        TestDb.Folder()
        Dim errors As New List(Of String)
        Common.DB.RunScript("create table t1_probe (n integer);" & vbLf & "insert into t1_missing values (1);" & vbLf & "insert into t1_probe values (5);", errors)
        Try
            Assert.Single(errors)
            Assert.Contains("T1_MISSING", errors(0).ToUpperInvariant)
            Assert.Equal(5, Common.DB.ExecuteScalar(Of Integer)("select n from t1_probe", 0))
        Finally
            Common.DB.ExecuteSqlNonQuery("drop table t1_probe")
        End Try
    End Sub

    ''' <summary>
    ''' The day browser's score, the Options statistics and the search read on threads of their own
    ''' while the capture writes; each call opens and closes its own connection, some through a reader.
    ''' </summary>
    <Fact> Public Sub TwoThreadsUseTheDatabaseAtOnce()
        TestDb.Folder()
        Dim until As Date = Now.AddSeconds(5)
        Dim reader As New Threading.Thread(Sub()
                                               While Now < until
                                                   Dim space As Long, count As Integer
                                                   Common.DB.CalculateSpace(space, count)
                                                   Common.DB.GetFilterArray()
                                               End While
                                           End Sub) With {.IsBackground = True}
        Dim writer As New Threading.Thread(Sub()
                                               While Now < until
                                                   Common.DB.SetOption("T2Concurrent", Now.Ticks.ToString)
                                               End While
                                           End Sub) With {.IsBackground = True}
        reader.Start()
        writer.Start()
        Assert.True(reader.Join(20000) And writer.Join(20000), "the database stopped answering")
    End Sub

    ''' <summary>
    ''' Needs the Firebird server on localhost:3050 (SYSDBA/masterkey) that .ci/run starts.
    ''' </summary>
    <Fact> Public Sub ServerSwitchCreatesTheDatabaseThroughTheLocalServer()
        Dim folder As String = FreshDatabase.NewFolder()
        Process.Start("chmod", "777 " & folder).WaitForExit()
        Dim psi As New ProcessStartInfo("mono", String.Format("TimeSnapper.exe /server ""/dbfolder:{0}""", folder))
        psi.UseShellExecute = False
        psi.WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("XDG_CONFIG_HOME") = Path.Combine(folder, "config")
        psi.EnvironmentVariables("XDG_DATA_HOME") = Path.Combine(folder, "data")
        Dim cs As String = "Database=" & Path.Combine(folder, "TimeSnapper.fdb") & "; DataSource=127.0.0.1; Port=3050; User=SYSDBA; Password=masterkey; Pooling=false"
        Dim started As Boolean = False
        Using program As Process = Process.Start(psi)
            Try
                ' The start reaches the trial check, which stores StartTrial, only after the database is built.
                Dim until As Date = Now.AddSeconds(60)
                While Not started AndAlso Not program.HasExited AndAlso Now < until
                    Threading.Thread.Sleep(500)
                    Try
                        Using cn As New FbConnection(cs), c As New FbCommand("select val from options where name = 'StartTrial'", cn)
                            cn.Open()
                            started = c.ExecuteScalar() IsNot Nothing
                        End Using
                    Catch ex As FbException
                    End Try
                End While
            Finally
                If Not program.HasExited Then program.Kill()
                program.WaitForExit()
            End Try
        End Using
        Assert.True(started, "the program did not reach the trial check with a server database")
        Using New FreshDatabase("/server", "/dbfolder:" & folder)
            Assert.Equal(18, Common.MySettings.DatabaseVersion)
        End Using
    End Sub

    <Fact> Public Sub NewDatabaseImportsTheOlderVersionsSettingsAndScreenshots()
        Dim root As String = FreshDatabase.NewFolder()
        Dim shots As String = Path.Combine(root, "old shots")
        Dim day As String = Path.Combine(shots, "2009-04-07")
        Directory.CreateDirectory(day)
        For Each name As String In New String() {"09.15.00.125.png", "09.15.05.250.png"}
            Using bmp As New Bitmap(8, 8)
                bmp.Save(Path.Combine(day, name), ImageFormat.Png)
            End Using
        Next
        File.WriteAllText(Path.Combine(day, "notes.txt"), "not a shot")
        Directory.CreateDirectory(Path.Combine(root, "config", "TimeSnapper"))
        File.WriteAllLines(Path.Combine(root, "config", "TimeSnapper", "Settings.ini"), New String() {"Path=" & shots, "Interval=17"})

        Dim oldConfig As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(root, "config"))
        Try
            Using boxes As New MessageBoxWatcher(DialogResult.Yes), fresh As New FreshDatabase("/dbfolder:" & Path.Combine(root, "db"))
                ' The images are read on a worker thread that reports to the progress window, which
                ' closes while the start has the trial dialog open.
                Dim importing As Func(Of Boolean) = Function() Application.OpenForms.Cast(Of Form).Any(Function(f) f.Text = "Importing Images")
                Dim waited As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew
                TestShots.WhileModal(Sub() Call (New Form).ShowDialog(), Sub(trial) If Not importing() OrElse waited.ElapsedMilliseconds > 30000 Then trial.Close())
                Assert.False(importing())
                Assert.Single(boxes.Shown)
                Assert.Equal(shots, Common.MySettings.Path)
                Assert.Equal(17, Common.MySettings.Interval)
                Dim rows As DataTable = Common.DB.GetActivity(New Date(2009, 4, 7), New Date(2009, 4, 8))
                Assert.Equal(2, rows.Rows.Count)
                Assert.Equal(New Date(2009, 4, 7, 9, 15, 0, 125), CDate(rows.Rows(0)("SnapDate")))
                Assert.Equal(Path.Combine(day, "09.15.05.250.png"), CStr(rows.Rows(1)("Filename")))
            End Using
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", oldConfig)
        End Try
    End Sub
End Class

''' <summary>
''' A database opened in a folder of its own as the start opens one (switches, then
''' Common.DB.OpenDatabase), standing in for the run's shared database until disposed.
''' </summary>
Friend Class FreshDatabase
    Implements IDisposable

    Private Shared ReadOnly s_db As FieldInfo = GetType(Common).GetField("s_db", BindingFlags.NonPublic Or BindingFlags.Static)
    Private ReadOnly m_shared As Object
    Private ReadOnly m_dbFolder As String
    Private ReadOnly m_server As Boolean

    Public Shared Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(TestDb.Folder(), Guid.NewGuid.ToString("N"))).FullName
    End Function

    Public Sub New(ByVal ParamArray args() As String)
        TestDb.Folder()
        m_shared = s_db.GetValue(Nothing)
        m_dbFolder = CommandLineSwitches.DbFolder
        m_server = CommandLineSwitches.UseServerVersion
        s_db.SetValue(Nothing, Nothing)
        Try
            CommandLineSwitches.Parse(args)
            Common.DB.OpenDatabase()
        Catch
            Dispose()
            Throw
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        s_db.SetValue(Nothing, m_shared)
        CommandLineSwitches.DbFolder = m_dbFolder
        CommandLineSwitches.UseServerVersion = m_server
    End Sub
End Class

''' <summary>
''' While it lives, answers each message box with the given result and keeps "caption: text" of it.
''' The boxes are modal, so this works from a timer that their own message loop runs.
''' </summary>
Friend Class MessageBoxWatcher
    Implements IDisposable

    Public ReadOnly Shown As New List(Of String)
    Private ReadOnly m_answer As DialogResult
    Private ReadOnly m_seen As New HashSet(Of Form)
    Private ReadOnly m_timer As New Timer With {.Interval = 100}

    Public Sub New(ByVal answer As DialogResult)
        m_answer = answer
        AddHandler m_timer.Tick, AddressOf AnswerBoxes
        m_timer.Start()
    End Sub

    Private Sub AnswerBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each box As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If box.GetType.Name = "MessageBoxForm" AndAlso m_seen.Add(box) Then
                ' Mono's message box keeps its text in this field.
                Dim text As FieldInfo = box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Shown.Add(box.Text & ": " & If(text Is Nothing, "", CStr(text.GetValue(box))))
                box.DialogResult = m_answer
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_timer.Dispose()
    End Sub
End Class
