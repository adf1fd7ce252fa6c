''' <summary>
''' Lists the values shared by host and plugins: which menu a TimeSnapperMenuItem joins, which
''' events a plugin can subscribe to, and the numbered form identifiers passed to
''' IWindowsServices.ShowForm.
''' </summary>
Public Enum TimeSnapperMenu
    TimeBarContext
    DayBrowserContext
    MainFormTools
    ActivityBrowserContext
End Enum

Public Enum TimeSnapperEvent
    SnapshotTakingCancel
    SnapshotTakenSavingCancel
    SnapshotSaved
    AutoPoppingUpCancel
    FlagSavingCancel
    FlagSaved
    PluginsLoaded
    Closing
    ArchivingCancel
    Archived
    SnapshotDeletingCancel
    SnapshotDeleted
    SnapshotArchivingCancel
    SnapshotArchiving
    ComputerIdle
    ''' <summary>
    ''' Raised once per loaded plugin, on the UI thread, with EventArgs.Empty.
    ''' </summary>
    PluginInitialised
End Enum

Public Enum eForm
    Main = 1
    Reports = 2
    Timesheet = 3
    Options = 4
    PopupConfig = 5
    ActivitySearch = 6
End Enum
