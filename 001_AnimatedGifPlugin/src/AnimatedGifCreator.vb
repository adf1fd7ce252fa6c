Imports System.IO
Imports System.Drawing
Imports System.Threading
Imports System.Windows.Forms
Imports TimeSnapperPluginAPI

''' <summary>
''' Makes an animated GIF of the screenshots selected on the time bar or in the activity grid.
''' </summary>
Public Class AnimatedGifCreator
    Implements ITimeSnapperPlugin

    Public ReadOnly Property FriendlyName() As String Implements ITimeSnapperPlugin.FriendlyName
        Get
            Return "Animated Gif Creator"
        End Get
    End Property

    Public ReadOnly Property Description() As String Implements ITimeSnapperPlugin.Description
        Get
            Return "Makes an animated gif of the screenshots selected on the time bar or in the activity grid."
        End Get
    End Property

    Public ReadOnly Property PluginID() As Guid Implements ITimeSnapperPlugin.PluginID
        Get
            ' A fixed value, so the host sees the same plugin identity every time this property is
            ' read.
            Return New Guid("747BA75B-0350-48BE-A010-C6B0B89E35D2")
        End Get
    End Property

    Public Function SubscribesTo() As TimeSnapperEvent() Implements ITimeSnapperPlugin.SubscribesTo
        ' No events are subscribed. The plugin works only through its menu items, and HandleEvent
        ' returns Nothing.
        Return Nothing
    End Function

    Public Function MenuItems() As TimeSnapperMenuItem() Implements ITimeSnapperPlugin.MenuItems
        ' There is one item instance for each context menu. Click tells the two apart by the type
        ' of EventArgs it receives.
        Return New TimeSnapperMenuItem() {New CreateGifMenuItem(TimeSnapperMenu.TimeBarContext), New CreateGifMenuItem(TimeSnapperMenu.ActivityBrowserContext)}
    End Function

    Public Function HandleEvent(ByVal timeSnapperEvent As TimeSnapperEvent, ByVal services As IServices, ByVal args As EventArgs) As Object Implements ITimeSnapperPlugin.HandleEvent
        Return Nothing
    End Function

    Public ReadOnly Property Configurable() As Boolean Implements ITimeSnapperPlugin.Configurable
        Get
            Return True
        End Get
    End Property

    Public Sub Configure() Implements ITimeSnapperPlugin.Configure
        ' The dialog edits the settings as last loaded from file. Using disposes the form once the
        ' modal dialog closes.
        Using frm As New frmConfig(LoadSettings())
            frm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Configure and Click both call this, so a GIF is made with the settings as they were last
    ''' saved.
    ''' </summary>
    Friend Shared Function LoadSettings() As Settings
        Dim s As New Settings
        ' Saving does not create the folder of the settings file, so it is made here.
        Directory.CreateDirectory(Path.GetDirectoryName(s.SettingsFileName))
        Return DirectCast(Persister.LoadObj(s.SettingsFileName, s), Settings)
    End Function
End Class

''' <summary>
''' Context menu item; the selected screenshots become the frames of one GIF, made on a worker
''' thread while frmProgress shows how far it got.
''' </summary>
Public Class CreateGifMenuItem
    Inherits TimeSnapperMenuItem

    Public Sub New(ByVal belongsTo As TimeSnapperMenu)
        MyBase.New(belongsTo, "Create Animated Gif...")
    End Sub

    Public Overrides Sub Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim activities As List(Of Activity)
        ' Any EventArgs that is not the time bar's is cast to the grid's type, and DirectCast
        ' throws if it is neither.
        If TypeOf e Is TimeBarContextEventArgs Then
            ' Time bar items are taken in the order the state gives them, with no sorting.
            activities = DirectCast(e, TimeBarContextEventArgs).TimeBarState.SelectedItems
        Else
            ' Grid rows come in selection order.
            activities = DirectCast(e, ActivityBrowserContextEventArgs).ActivityBrowserState.SelectedActivities.OrderBy(Function(a) a.SnapDate).ToList
        End If
        Dim files As New List(Of String)
        ' Activities whose screenshot file no longer exists are dropped without notice. For
        ' example, three selected with one deleted gives two frames.
        For Each a As Activity In activities
            If File.Exists(a.Filename) Then files.Add(a.Filename)
        Next
        ' The message appears only when none of the selected files exist.
        If files.Count = 0 Then
            MessageBox.Show("No screenshot selected.", "Animated Gif Creator", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim settings As Settings = AnimatedGifCreator.LoadSettings()
        Dim frm As New frmProgress
        frm.Text = "Animated Gif Creator"
        frm.lblText.Text = "Creating animated gif..."
        ' MakeGif reads this shared field back on the worker thread, so it must be set before the
        ' thread starts.
        Persister.m_progress = frm
        frm.Show()
        Dim worker As New Thread(Sub() MakeGif(files, settings))
        ' As a background thread it does not keep the process alive when the program exits.
        worker.IsBackground = True
        worker.Start()
    End Sub

    Private Shared Sub MakeGif(ByVal files As List(Of String), ByVal settings As Settings)
        ' The observer is read once, so this run keeps its own window even if the field is set
        ' again later.
        Dim progress As IProgressObserver = Persister.m_progress
        Try
            ' The maximum is the frame count, and each added frame calls Increment once.
            progress.SetMaximum(files.Count)
            Directory.CreateDirectory(settings.TargetFolder)
            Dim target As String = Path.Combine(settings.TargetFolder, settings.GetTargetFileName())
            Dim encoder As New Gif.Components.AnimatedGifEncoder
            encoder.Start(target)
            encoder.SetDelay(settings.Delay)
            ' 0 loops forever, -1 plays once.
            encoder.SetRepeat(If(settings.Repeat, 0, -1))
            For Each file As String In files
                ' Cancelling is checked before each frame. Exit Sub skips Finish but still runs
                ' Finally, so the progress window closes.
                If progress.HasCancelled Then Exit Sub
                progress.SetText("Adding " & Path.GetFileName(file))
                ' Disposing each image right after adding it releases the lock that Image.FromFile
                ' holds on the file.
                Using img As Image = Image.FromFile(file)
                    encoder.AddFrame(img)
                End Using
                progress.Increment()
            Next
            progress.SetText("Writing " & target)
            encoder.Finish()
            ' This opens the target folder, not the GIF itself.
            If settings.OpenWhenDone Then Process.Start(settings.TargetFolder)
        Catch ex As Exception
            ' Any failure, including one from Process.Start after the file was written, is logged
            ' and then reported from this worker thread.
            Log.WriteException(ex, "Creating animated gif")
            MessageBox.Show("The animated gif could not be made or shown: " & ex.Message, "Animated Gif Creator", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            ' The progress window is closed on success, cancel and error alike.
            progress.Close()
        End Try
    End Sub
End Class
