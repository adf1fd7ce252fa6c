Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Linq
Imports System.Text
Imports System.Windows.Forms
Imports TimeSnapper
Imports TimeSnapperPluginAPI

''' <summary>
''' The plugins as the program loads them (MySettings.LoadPlugins) and reaches them (events, menu
''' handlers), through ITimeSnapperPlugin only. Under the test host the exe folder is the host's, so
''' the plugins built beside the test assembly go into the other folder LoadPlugins reads, the
''' per-user Plugins folder (LOCALAPPDATA, here a temporary XDG_DATA_HOME).
''' </summary>
Public Class PluginTests
    Private Const OpenFrom As String = "OpeningHoursPlugin.OpenFrom"
    Private Const OpenTo As String = "OpeningHoursPlugin.OpenTo"

    ''' <summary>
    ''' The plugin's timer is a WinForms timer of 30 s that nothing outside it can drive, so this
    ''' waits for its first tick.
    ''' </summary>
    <Fact> Public Sub LoadPluginsLoadsBothAndOpeningHoursStopsMonitoringOutsideItsHours()
        TestDb.Folder()
        Dim logFolder As String = Path.GetDirectoryName(TestDb.LogFile())
        Dim started As String = Now.ToString("yyyy-MM-dd HH:mm:ss")
        Dim interval As Integer = Common.MySettings.Interval
        Dim services As New PluginServices
        Dim main As frmMain = TestShots.NewMain()
        Try
            Common.MySettings.Interval = 3600
            Common.MyMediator.StartMonitoring()
            ' Open from an hour from now to two hours from now.
            Dim minute As Integer = Now.Hour * 60 + Now.Minute
            Using New PluginFolder((minute + 60) Mod 1440, (minute + 120) Mod 1440)
                Dim names As String() = Common.MySettings.Plugins.Select(Function(p) p.FriendlyName).ToArray
                ' Once each, though other tests load them again.
                Assert.Single(names, "Animated Gif Creator")
                Assert.Single(names, "Opening Hours")

                TestShots.Pump(Function() Not main.IsMonitoring, 40000)
            End Using
            Assert.False(main.IsMonitoring, "monitoring still on after the Opening Hours timer's tick")
            Dim logged As Boolean = Directory.GetFiles(logFolder, "TimeSnapper*.log").SelectMany(Function(f) File.ReadAllLines(f)).Any(
                Function(l) l.Contains("Plugin Log:OpeningHoursPlugin: Closing down for today") AndAlso String.CompareOrdinal(l.Substring(1, 19), started) >= 0)
            Assert.True(logged, "the log does not say the plugin closed")

            ' Equal hours set in its dialog mean open all day: the next tick starts monitoring again.
            Dim openingHours As ITimeSnapperPlugin = Common.MySettings.Plugins.Single(Function(x) x.FriendlyName = "Opening Hours")
            TestShots.WhileModal(Sub() openingHours.Configure(),
                                 Sub(f)
                                     For Each picker As TimeSnapper.Controls.TimePicker In f.Controls.OfType(Of TimeSnapper.Controls.TimePicker)()
                                         picker.SetTimeFromInteger(9 * 60)
                                     Next
                                     DirectCast(f.AcceptButton, Button).PerformClick()
                                 End Sub)
            TestShots.Pump(Function() main.IsMonitoring, 40000)
            Assert.True(main.IsMonitoring, "monitoring still off after open all day was set")
        Finally
            ' Open all day: equal hours start no timer and calm the one running.
            services.SettingsServices.SetPropertyValue(OpenFrom, "0")
            services.SettingsServices.SetPropertyValue(OpenTo, "0")
            For Each p As ITimeSnapperPlugin In Common.MySettings.Plugins.Where(Function(x) x.FriendlyName = "Opening Hours")
                p.HandleEvent(TimeSnapperEvent.PluginInitialised, services, EventArgs.Empty)
            Next
            Common.MySettings.Interval = interval
            main.Dispose()
        End Try
    End Sub

    <Fact> Public Sub DomainOfAUrlEndsAtItsFirstSlash()
        Assert.Equal("ab", TimeSnapperPluginAPI.Common.GetDomainName("http://ab"))
        Assert.Equal("ab", TimeSnapperPluginAPI.Common.GetDomainName("https://www.ab/page"))
        Assert.Equal("example.com", TimeSnapperPluginAPI.Common.GetDomainName("http://www.example.com/page?q=1"))
    End Sub

    <Fact> Public Sub AnimatedGifMenuItemWritesAFramePerSelectedShotWithTheSetDelayAndLoopAndCancelWritesNone()
        TestDb.Folder()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(TestDb.Folder(), "gif-" & Guid.NewGuid.ToString("N"))).FullName
        Dim shots As New List(Of Activity)
        For Each c As Color In New Color() {Color.Red, Color.Green, Color.Blue}
            Dim file As String = Path.Combine(folder, c.Name & ".png")
            Using bmp As New Bitmap(40, 30)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.Clear(c)
                End Using
                bmp.Save(file, ImageFormat.Png)
            End Using
            shots.Add(New Activity With {.ActivityId = shots.Count + 1, .SnapDate = Today.AddMinutes(shots.Count), .Filename = file})
        Next

        Using plugins As New PluginFolder()
            Dim item As TimeSnapperMenuItem = Common.MySettings.GetMenuHandlers(TimeSnapperMenu.TimeBarContext).Single

            plugins.WriteGifSettings(folder, "loop.gif", 250, True)
            Assert.Null(MakeGif(item, shots, False))
            Using gif As Image = Image.FromFile(Path.Combine(folder, "loop.gif"))
                Assert.Equal(New Integer() {25, 25, 25}, Delays(gif))
            End Using
            Assert.Equal(0, NetscapeLoopCount(Path.Combine(folder, "loop.gif")))

            plugins.WriteGifSettings(folder, "once.gif", 1000, False)
            Assert.Null(MakeGif(item, shots.Take(2).ToList, False))
            Using gif As Image = Image.FromFile(Path.Combine(folder, "once.gif"))
                Assert.Equal(New Integer() {100, 100}, Delays(gif))
            End Using
            Assert.Null(NetscapeLoopCount(Path.Combine(folder, "once.gif")))

            plugins.WriteGifSettings(folder, "cancelled.gif", 250, True)
            Assert.Null(MakeGif(item, shots, True))
            Assert.False(File.Exists(Path.Combine(folder, "cancelled.gif")))
        End Using
    End Sub

    <Fact> Public Sub WindowsServicesOpenTheScreensAPluginAsksFor()
        Dim main As frmMain = TestShots.NewMain()
        Dim before As New List(Of Form)(Application.OpenForms.Cast(Of Form))
        Dim windows As IWindowsServices = New PluginServices().WindowsServices
        ' Options and the auto-popup settings are modal: their own loop runs this timer, which closes them.
        Dim modal As New List(Of String)
        Using closer As New System.Windows.Forms.Timer With {.Interval = 200}
            AddHandler closer.Tick, Sub()
                                        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
                                            If f.Modal Then
                                                modal.Add(f.GetType.Name)
                                                f.DialogResult = DialogResult.Cancel
                                            End If
                                        Next
                                    End Sub
            closer.Start()
            Try
                windows.ShowForm(eForm.Main)
                Assert.True(main.Visible)
                For Each screen As eForm In New eForm() {eForm.Reports, eForm.Timesheet, eForm.ActivitySearch, eForm.Options, eForm.PopupConfig}
                    windows.ShowForm(screen)
                Next
                windows.ShowDayBrowser(Today)
                Application.DoEvents()
                Dim opened As String() = Application.OpenForms.Cast(Of Form).Except(before).Select(Function(f) f.GetType.Name).ToArray
                Assert.Equal(New String() {"frmActivityGrid", "frmBrowser2", "frmMain", "frmStats", "frmTimeSheet"}, opened.OrderBy(Function(n) n, StringComparer.Ordinal).ToArray)
                Assert.Equal(New String() {"frmOptions", "frmAutoPopupConfiguration"}, modal.ToArray)
            Finally
                closer.Stop()
                For Each f As Form In Application.OpenForms.Cast(Of Form).Except(before).ToArray
                    f.Close()
                Next
                main.Dispose()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Clicks the item as the time bar's menu does and waits for its progress window to close;
    ''' cancel clicks the window's Cancel first. Returns Nothing, or what went wrong.
    ''' </summary>
    Private Shared Function MakeGif(ByVal item As TimeSnapperMenuItem, ByVal selected As List(Of Activity), ByVal cancel As Boolean) As String
        Dim before As Form() = Application.OpenForms.Cast(Of Form).ToArray
        item.Click(Nothing, New TimeBarContextEventArgs(New TimeBarState With {.SelectedDate = Today, .SelectedItems = selected}))
        Dim progress As Form = Application.OpenForms.Cast(Of Form).Except(before).SingleOrDefault
        If progress Is Nothing Then Return "no progress window"
        If cancel Then progress.Controls.OfType(Of Button).Single(Function(b) b.Text = "&Cancel").PerformClick()
        TestShots.Pump(Function() progress.IsDisposed, 30000)
        Return If(progress.IsDisposed, Nothing, "the progress window stayed open")
    End Function

    ''' <summary>
    ''' The delay of each frame, in hundredths of a second. GDI+ keeps all frames' delays in one item,
    ''' libgdiplus the active frame's; libgdiplus also files the frames of a GIF that plays once under
    ''' Page, not Time, so the image's own frame dimension is used.
    ''' </summary>
    Private Shared Function Delays(ByVal gif As Image) As Integer()
        Dim frames As New FrameDimension(gif.FrameDimensionsList(0))
        Return Enumerable.Range(0, gif.GetFrameCount(frames)).Select(
            Function(i)
                gif.SelectActiveFrame(frames, i)
                Dim value As Byte() = gif.GetPropertyItem(&H5100).Value
                Return BitConverter.ToInt32(value, If(value.Length > 4, i * 4, 0))
            End Function).ToArray
    End Function

    ''' <summary>
    ''' The loop count of the NETSCAPE2.0 block (0 = for ever), Nothing when the file has none (played once).
    ''' </summary>
    Private Shared Function NetscapeLoopCount(ByVal file As String) As Integer?
        Dim bytes As Byte() = IO.File.ReadAllBytes(file)
        Dim text As String = Encoding.ASCII.GetString(bytes)
        Dim at As Integer = text.IndexOf("NETSCAPE2.0", StringComparison.Ordinal)
        If at < 0 Then Return Nothing
        ' NETSCAPE2.0, sub-block size 3, id 1, count (little endian).
        Return bytes(at + 13) + bytes(at + 14) * 256
    End Function

    ''' <summary>
    ''' While it lives, LOCALAPPDATA is a temporary folder whose TimeSnapper\Plugins holds the plugins
    ''' built beside the test assembly, loaded by MySettings.LoadPlugins.
    ''' </summary>
    Private Class PluginFolder
        Implements IDisposable

        Private ReadOnly m_old As String = Environment.GetEnvironmentVariable("XDG_DATA_HOME")

        ''' <summary>
        ''' The Opening Hours plugin reads its hours (minutes) when loaded; equal hours are open all day.
        ''' </summary>
        Public Sub New(Optional ByVal openFrom As Integer = 0, Optional ByVal openTo As Integer = 0)
            Dim settings As ISettingsServices = New PluginServices().SettingsServices
            settings.SetPropertyValue(PluginTests.OpenFrom, CStr(openFrom))
            settings.SetPropertyValue(PluginTests.OpenTo, CStr(openTo))
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(TestDb.Folder(), "data-" & Guid.NewGuid.ToString("N")))
            Directory.CreateDirectory(Common.MySettings.PluginsUserDirectory)
            For Each f As String In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Plugins"))
                File.Copy(f, Path.Combine(Common.MySettings.PluginsUserDirectory, Path.GetFileName(f)))
            Next
            Common.MySettings.LoadPlugins()
        End Sub

        ''' <summary>
        ''' The Animated Gif Creator's settings file (Settings.SettingsFileName), as its frmConfig saves it.
        ''' </summary>
        Public Sub WriteGifSettings(ByVal targetFolder As String, ByVal fileName As String, ByVal delay As Integer, ByVal repeat As Boolean)
            File.WriteAllText(Path.Combine(Common.MySettings.PluginsUserDirectory, "AnimatedGifPlugin_options.xml"),
                "<?xml version=""1.0""?><Settings><TargetFolder>" & targetFolder & "</TargetFolder><TargetFilename>" & fileName &
                "</TargetFilename><GeneratedFileName>false</GeneratedFileName><Delay>" & delay & "</Delay><OpenWhenDone>false</OpenWhenDone><Repeat>" &
                repeat.ToString.ToLowerInvariant & "</Repeat></Settings>")
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", m_old)
        End Sub
    End Class
End Class
