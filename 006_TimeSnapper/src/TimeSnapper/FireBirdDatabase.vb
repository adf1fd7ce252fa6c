' Stores and maintains the application's data in a Firebird database: screenshot activity, flags,
' options, filters, productivity classifications, daily grades, word-cloud rules and password
' hashes. It also moves, archives and deletes the image files that activity rows point to.
' OpenDatabase must run first, because it picks the folder, builds the connection string and calls
' CreateDatabase, which creates the file when needed and raises the schema through numbered
' upgrade scripts. After that, each query method opens its own connection through CreateCommand or
' NewConnection. It releases that connection with CloseAndDispose, or with CloseReader for readers
' opened with CommandBehavior.CloseConnection, and those opens and closes take turns on the shared
' s_attachLock. Option Compare Text makes every = and <> between strings here, and Select Case on
' strings, case-insensitive.
Option Compare Text

Imports FirebirdSql.Data.FirebirdClient
Imports FirebirdSql.Data.Isql
Imports FirebirdSql.Data.Services

Imports TimeSnapperPluginAPI

Namespace TimeSnapper
''' <summary>
''' Each instance holds its own folder, connection string and option cache, while the attach lock is
''' Shared and so is common to all instances in the process.
''' </summary>
Class FireBirdDatabase

  ''' <summary>
  ''' Stored in place of an empty program name or path by AddActivity; GetActivityCloudData filters
  ''' on the same literal text, so the two must be changed together.
  ''' </summary>
  Private Const UNKNOWN As String = "(Unknown)"

  ''' <summary>
  ''' Connection string built by OpenDatabase and left as Nothing until then, so OpenDatabase has to
  ''' run before any member that opens a connection or runs validation.
  ''' </summary>
  Private m_cs As String
  ''' <summary>
  ''' Option name to value cache filled by GetOption and SetOption and never cleared, so changes
  ''' made to the options table by another instance or by a script are not seen here. Keys are
  ''' matched case-sensitively by the Hashtable, while value comparisons in SetOption follow Option
  ''' Compare Text.
  ''' </summary>
  Private ReadOnly m_optionCache As Hashtable = New Hashtable
  ''' <summary>
  ''' Database folder, which always ends with a directory separator because DbFilename and BackupDB
  ''' append file names to it directly.
  ''' </summary>
  Private m_dbPath As String
  ''' <summary>
  ''' Becomes True after a script batch finishes in RunScript without throwing.
  ''' </summary>
  Private m_dbUpgraded As Boolean = False

  ''' <summary>
  ''' Does no work; nothing is opened until OpenDatabase is called.
  ''' </summary>
  Public Sub New()

  End Sub

  ''' <summary>
  ''' Folder precedence: the command-line folder, then a relative folder when running from a USB
  ''' stick, then the roaming application-data folder if it already exists, else the local one. The
  ''' local folder is chosen even when it does not exist yet, because CreateDatabase creates it.
  ''' </summary>
  Public Sub OpenDatabase()

    'First determine the directory, etc.
    If CommandLineSwitches.DbFolder <> "" Then
      ' GetFullPath resolves a relative switch against the current directory at this moment, and
      ' the trailing separator is added so that file names can be appended.
      m_dbPath = System.IO.Path.GetFullPath(CommandLineSwitches.DbFolder) & "\"
    ElseIf UsbStickInfo.IsApplicationRunningFromUsbStick Then
      ' Stays relative, so it is resolved against the process's current directory whenever the
      ' file is opened, not against the executable's folder.
      m_dbPath = ".\Database\"
    Else
      m_dbPath = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TimeSnapper\Database\")
      ' The roaming folder is used only if some earlier run created it, so a fresh install ends up
      ' in the local application-data folder.
      If Not System.IO.Directory.Exists(m_dbPath) Then
        m_dbPath = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "TimeSnapper\Database\")
      End If
    End If
    ' Firebird opens the path as given, so on Linux it needs "/" separators.
    m_dbPath = m_dbPath.Replace("\"c, System.IO.Path.DirectorySeparatorChar)

    ' Server mode connects to localhost on port 3050, and ServerType=1 selects the embedded engine
    ' in the .NET provider. Pooling=false makes each Close really detach from the file, which is
    ' the event s_attachLock keeps in turn. ForcedWrite asks the engine for synchronous writes.
    If CommandLineSwitches.UseServerVersion Then
      m_cs = "Database=" & DbFilename & "; Userid=SYSDBA; Password=masterkey; DataSource=localhost; Port=3050; ForcedWrite=true; Pooling=false"
    Else
      m_cs = "Database=" & DbFilename & "; Userid=SYSDBA; Password=masterkey; ServerType=1; ForcedWrite=true; Pooling=false"
    End If

    ' Besides creating the file, this runs schema upgrades and can show message boxes or end the
    ' process, so OpenDatabase is not a silent call.
    CreateDatabase()

  End Sub

  Private ReadOnly Property DbFilename As String
    Get
      ' Fixed file name under m_dbPath; BackupDB copies this file, and CreateDatabase uses its
      ' existence to decide whether to create a new database.
      Return m_dbPath & "TimeSnapper.fdb"
    End Get
  End Property

  ''' <summary>
  ''' Opening and closing take turns across threads (NewConnection, CloseAndDispose, CloseReader):
  ''' the embedded Firebird 3 engine deadlocks when one thread attaches while another detaches the
  ''' last connection of the same file.
  ''' </summary>
  Private Shared ReadOnly s_attachLock As New Object

  ''' <summary>
  ''' Opens a new connection, making up to five attempts with a one-second sleep after each of the
  ''' first four failures. The worst case is therefore about four seconds of waiting, after which
  ''' the exception thrown wraps the last failure.
  ''' </summary>
  Private Function NewConnection() As FbConnection
    Dim result As FbConnection
    result = New FbConnection(m_cs)

    Dim attempts As Integer = 5
    While result.State <> ConnectionState.Open
      Try
        ' Only Open is inside the lock, so the retry sleep below runs outside it and does not hold
        ' up other threads that are closing connections.
        SyncLock s_attachLock
          result.Open()
        End SyncLock
        ' Leaves the loop at once on success; the State check in the While condition only matters
        ' on the first pass.
        Exit While
      Catch ex As Exception
        attempts -= 1
        If attempts = 0 Then
          Throw New Exception("Unable to open the database.  Some other program might be using it (maybe a backup program).", ex)
        End If
        Threading.Thread.Sleep(1000)
      End Try
    End While
    Return result
  End Function

  ''' <summary>
  ''' Ordered steps: make the folder, create the file if it is missing, back up an older database,
  ''' run upgrade scripts up to version 18, move stray files, offer the Classic import, then report
  ''' errors. The errors list is shared by every script run, so statement failures are gathered
  ''' rather than stopping the upgrade.
  ''' </summary>
  Private Sub CreateDatabase()
    Dim errors As New List(Of String)
    ' Set only when this call actually created the file; it skips the backup and gates the Classic
    ' import.
    Dim justCreated As Boolean = False

    Try
      If Not System.IO.Directory.Exists(m_dbPath) Then
        System.IO.Directory.CreateDirectory(m_dbPath)
      End If
    Catch ex As Exception
      ' The original exception is kept as the inner exception, and its message is shown to the
      ' user.
      Throw New Exception("Unable to create a directory to store TimeSnapper database.  Error: " & vbCrLf & ex.Message, ex)
    End Try

    ' A missing file means a fresh database. Creation is retried once after half a second, and if
    ' both attempts fail, the thrown message carries the first attempt's exception.
    If Not System.IO.File.Exists(DbFilename) Then
      'Create a new database:
      Try
        FbConnection.CreateDatabase(m_cs)
        justCreated = True
      Catch ex As Exception
        System.Threading.Thread.Sleep(500)
        Try
          FbConnection.CreateDatabase(m_cs)
          justCreated = True
        Catch ex2 As Exception
          Throw New Exception("Unable to create TimeSnapper database using path '" & DbFilename & "'.  This might happen if you're trying to store it on a network location which is not supported.  Error: " & vbCrLf & ex.Message, ex)
        End Try
      End Try
      Log.WriteLine("New database created at: " & DbFilename)
      ' Script 1 builds the base schema. The version held in settings is not changed here, so the
      ' numbered steps below start from whatever version settings already hold.
      RunScript(1, errors)
    End If

    ' Existing databases below version 18 are copied before any upgrade script runs. For example,
    ' settings version 12 gives "TimeSnapper.DB.v.12.backup" in the database folder, and BackupDB
    ' keeps an existing copy, so repeated starts at the same version keep the first backup.
    If Not justCreated AndAlso Common.MySettings.DatabaseVersion < 18 Then
      Dim backupFile As String = "TimeSnapper.DB.v." & Common.MySettings.DatabaseVersion & ".backup"
      Log.WriteLine("Backing up database to: " & backupFile)
      BackupDB(backupFile)
    End If

    'Then upgrade database version if necessary
    If Common.MySettings.DatabaseVersion > 18 Then
      ' A settings version above 18 means the database was raised by a newer build of the program.
      ' The user can continue anyway or end the process with exit code -1.
      If MsgBox("You are running an old version of TimeSnapper, " & vbCrLf & _
              "(" & 18.ToString() & " versus " & Common.MySettings().DatabaseVersion.ToString() & ")" & vbCrLf & _
              "You may experience bugs which have been fixed in a more recent version, and support may take longer." & vbCrLf & _
            vbCrLf & "Would you Like to continue using the installed TimeSnapper?", _
          MsgBoxStyle.YesNo) = MsgBoxResult.No Then
        Environment.Exit(-1)
        Return
      End If
    End If
    ' Each of versions 2 to 5 runs one script and records the new version right away.
    ' Per-statement failures only go into errors, so the version still advances and failed
    ' statements are not retried on the next start.
    If Common.MySettings.DatabaseVersion < 2 Then
      RunScript(2, errors)
      Common.MySettings.DatabaseVersion = 2
    End If
    If Common.MySettings.DatabaseVersion < 3 Then
      RunScript(3, errors)
      Common.MySettings.DatabaseVersion = 3
    End If
    If Common.MySettings.DatabaseVersion < 4 Then
      RunScript(4, errors)
      Common.MySettings.DatabaseVersion = 4
    End If
    If Common.MySettings.DatabaseVersion < 5 Then
      RunScript(5, errors)
      Common.MySettings.DatabaseVersion = 5
    End If
    ' Version 6 adds a settings change beyond its script: RunUpgrade6 replaces slow image formats.
    If Common.MySettings.DatabaseVersion < 6 Then
      RunScript(6, errors)
      RunUpgrade6()
      Common.MySettings.DatabaseVersion = 6
    End If
    ' Version 7 is the stored-procedure script from RunProcs, not a numbered script, so script
    ' number 7 is never run through the loop below.
    If Common.MySettings.DatabaseVersion < 7 Then
      RunProcs(errors)
      Common.MySettings.DatabaseVersion = 7
    End If
    ' By now the version is at least 7, so the loop begins at 8 or later. For example, a stored
    ' version of 9 runs scripts 10 through 18 and records each one; at 18 or above the start
    ' exceeds the end and nothing runs.
    For i As Integer = Common.MySettings.DatabaseVersion + 1 To 18
      RunScript(i, errors)
      Common.MySettings.DatabaseVersion = i
    Next

    ' File moves happen after the schema work, and their failures are only logged so they cannot
    ' block opening the database.
    Try
      MoveReportFilesIntoReportSubFolder()
    Catch ex As Exception
      Log.WriteException(ex, "Failed to move report files")
    End Try
    Try
      MovePluginFilesIntoPluginsSubFolder()
    Catch ex As Exception
      Log.WriteException(ex, "Failed to move plugin files")
    End Try

    ' The Classic import is offered only for a database created in this call, after it has reached
    ' version 18.
    If justCreated Then
      UpgradeFromTsClassic(errors)
    End If

    ' One generic message covers all collected errors; the per-statement details and SQL text were
    ' written to the log by RunScript.
    If errors.Count > 0 Then
      MsgBox("The database upgrade didn't go as smoothly as we anticipated.  If any errors pop up during normal operation of TimeSnapper, this might be the reason.  In that case, please send us the logfile (Tools -> View log).  It contains more detailed information about what went wrong.")
    End If
  End Sub

  ''' <summary>
  ''' Runs only when a Classic installation is detected and the user agrees. Settings are imported
  ''' first, adding any problems to the shared errors list, and then images are imported from the
  ''' settings path.
  ''' </summary>
  Private Sub UpgradeFromTsClassic(ByVal errors As List(Of String))
    If TsClassicSettings.TsClassicInstalled Then
      If MsgBox("You seem to be upgrading from TimeSnapper Classic to TimeSnapper Professional!  Awesome!" & vbCrLf & vbCrLf & "Would you like to import settings and screenshots from your TimeSnapper Classic installation? (might take some time)", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
        TsClassicSettings.Import(errors)
        OldVersionImporter.ImportFrom1_6(Common.MySettings.Path)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Metafile formats are replaced by PNG and any other format is left alone. Because of Option
  ''' Compare Text, ".WMF" or ".Emf" also match these cases.
  ''' </summary>
  Private Sub RunUpgrade6()
    Select Case Common.MySettings().ImageFormat
      Case ".wmf", ".emf"
        'WMF and EMF save is a REAL performance bottleneck
        'so we upgrade to PNG which is similar but better.
        Common.MySettings().ImageFormat = ".png"
    End Select
  End Sub

  Private Sub MoveReportFilesIntoReportSubFolder()
    ' Report templates and assets that may still sit in the application folder; each is moved into
    ' the reports base folder by MoveFilesFromAppRoot.
    Dim reportFiles As New List(Of String)(New String() {"Common.xslt", _
      "disk-space-usage.xslt", _
      "flags.xslt", _
      "IntroPage.html", _
      "productivity-grades.xslt", _
      "prog-stats.xslt", _
      "StyleSheet.css", _
      "time-spent.xslt", _
      "activity-cloud.xslt"})
    MoveFilesFromAppRoot(ReportsLoader.GetReportsBaseFolder, reportFiles)
  End Sub

  Private Sub MovePluginFilesIntoPluginsSubFolder()
    ' Plugin assemblies that may still sit in the application folder and belong in the plugins
    ' directory.
    Dim pluginFiles As New List(Of String)(New String() {"AnimatedGifPlugin.dll", "Gif.Components.dll"})
    If Not System.IO.Directory.Exists(Common.MySettings.PluginsDirectory) Then
      System.IO.Directory.CreateDirectory(Common.MySettings.PluginsDirectory)
    End If
    MoveFilesFromAppRoot(Common.MySettings.PluginsDirectory, pluginFiles)
  End Sub

  ''' <summary>
  ''' For each listed name, moves the file from the startup folder into destFolder when the target
  ''' is missing or older than the source, and leaves the source in place otherwise. Each file has
  ''' its own Try, so one failure is logged and the remaining files are still processed.
  ''' </summary>
  Private Shared Sub MoveFilesFromAppRoot(ByVal destFolder As String, ByVal sFiles As List(Of String))
    If Not System.IO.Directory.Exists(destFolder) Then
      System.IO.Directory.CreateDirectory(destFolder)
    End If
    Dim sRelativeFilename As String
    For Each sRelativeFilename In sFiles
      Try
        Dim sRootSourcePath As String = System.IO.Path.Combine(Application.StartupPath, sRelativeFilename)
        Dim sDestPath As String = System.IO.Path.Combine(destFolder, sRelativeFilename)
        Dim sourceFile As New System.IO.FileInfo(sRootSourcePath)
        Dim destFile As New System.IO.FileInfo(sDestPath)
        If sourceFile.Exists Then
          If destFile.Exists Then
            ' File.Delete throws on a read-only file, so the read-only bit is cleared first to let
            ' the old copy be replaced.
            If (destFile.Attributes And System.IO.FileAttributes.ReadOnly) <> 0 Then
              destFile.Attributes = destFile.Attributes And Not System.IO.FileAttributes.ReadOnly
            End If
          End If
          ' Compares last-write times; an equal or newer destination wins and the root copy stays
          ' where it is.
          If Not destFile.Exists OrElse sourceFile.LastWriteTime > destFile.LastWriteTime Then
            Try
              'Overwrites target file! See next line
              System.IO.File.Delete(destFile.FullName)
            Catch ex As Exception
              'Just in case deletion fails, but shouldn't happen in practice
              System.IO.File.Move(destFile.FullName, destFile.FullName & DateTime.Now.ToString("yyyy-MM-dd-HH-mm-ss"))
            End Try
            ' Runs only after the target name has been freed, because File.Move throws when the
            ' destination already exists.
            System.IO.File.Move(sourceFile.FullName, destFile.FullName)
          End If
        End If
      Catch ex As Exception
        Log.WriteException(ex, "Exception while moving files from App Root to Destination. RootSource: {0}; FileName: {1}; DestFolder: {2}", Application.StartupPath, sRelativeFilename, destFolder)
      End Try
    Next
  End Sub

  ''' <summary>
  ''' Copies the database file beside itself under the given name and never overwrites an existing
  ''' backup. It runs before CreateDatabase opens any connection, and a failure is only logged, so
  ''' the upgrade then proceeds with no backup.
  ''' </summary>
  Private Sub BackupDB(ByVal backupFilename As String)
    Try
      Dim backupPath As String = m_dbPath & backupFilename
      If Not System.IO.File.Exists(backupPath) Then
        System.IO.File.Copy(DbFilename, backupPath, True)
      End If
    Catch ex As Exception
      Log.WriteException(ex, "Failed to back up database to: {0}", backupFilename)
    End Try
  End Sub

  ''' <summary>
  ''' Loads the numbered script from the resources and runs it. The error count in the log line is
  ''' the running total of the shared list, not only this version's errors.
  ''' </summary>
  Private Sub RunScript(ByVal version As Integer, ByVal errors As List(Of String))
    Log.WriteLine("Upgrading to database version " & version)
    Dim sqlScript As String = MyResources.GetScript(version)
    RunScript(sqlScript, errors)
    Log.WriteLine("Upgraded to database version " & version & " with " & errors.Count & " errors.")
  End Sub

  ''' <summary>
  ''' Parses the script into statements with FbScript and runs each statement through its own
  ''' CreateCommand connection. Statement failures are recorded in errors and logged, and the loop
  ''' continues. Only a parse or setup failure throws, and it names the last SQL reached. For N
  ''' statements this opens N+1 connections, counting cn, which the batch object is built on.
  ''' </summary>
  Friend Sub RunScript(ByVal sqlScript As String, ByVal errors As List(Of String))
    Dim cn As FbConnection = NewConnection()
    ' Holds the statement being run so that both the log entry and the thrown message can show it.
    Dim sql As String = ""

    Try
      Dim script As FbScript
      script = New FbScript(sqlScript)
      script.Parse()
      Dim batchExecution As FbBatchExecution
      batchExecution = New FbBatchExecution(cn)
      batchExecution.AppendSqlStatements(script)

      For Each statement As FbStatement In batchExecution.Statements
        sql = statement.Text
        Dim c As FbCommand = CreateCommand(sql)
        Try
          c.ExecuteNonQuery()
        Catch ex As Exception
          errors.Add(ex.Message)
          Log.WriteException(ex, "While running scripts, failed to execute SQL but will continue. SQL:{0}{1}", vbCrLf, sql)
        Finally
          ' The connection was opened by CreateCommand for this statement alone, so it is released
          ' after every statement, whether the statement succeeded or failed.
          CloseAndDispose(c.Connection, c)
        End Try
      Next
    Catch ex As Exception
      Log.WriteException(ex, "Unable to update database, cannot continue. SQL:{0}{1}", vbCrLf, sql)
      Throw New Exception("Unable to update database.  Please contact support@snapshots.example.  Error:" & vbCrLf & ex.Message & vbCrLf & "while running SQL: " & sql, ex)
    Finally
      ' cn is released even when parsing throws; the flag below is set only if nothing escaped.
      CloseAndDispose(cn)
    End Try
    ' Reached only when no exception escaped the batch; statement failures collected in errors do
    ' not prevent it.
    m_dbUpgraded = True
  End Sub

  ''' <summary>
  ''' Runs the stored-procedure script through the same batch path, so its statement failures also
  ''' go into errors.
  ''' </summary>
  Private Sub RunProcs(ByVal errors As List(Of String))
    RunScript(MyResources.GetScriptForProcs, errors)
  End Sub

  ''' <summary>
  ''' Inserts a new activity through spaddactivity and writes the generated id back into the object.
  ''' Text values are cut to their column limits: 100 characters for program, category and domain,
  ''' 500 for the path, and 1000 for caption and URL.
  ''' </summary>
  Public Sub AddActivity(ByVal activity As Activity)
    Dim c As FbCommand = CreateCommand("spaddactivity")
    Try
      c.CommandType = CommandType.StoredProcedure
      c.Parameters.Add("@snapdate", FbDbType.TimeStamp)
      c.Parameters.Add("@filename", FbDbType.VarChar)
      c.Parameters.Add("@filesize", FbDbType.Integer)
      c.Parameters.Add("@program", FbDbType.VarChar)
      c.Parameters.Add("@programpath", FbDbType.VarChar)
      c.Parameters.Add("@programcaption", FbDbType.VarChar)
      c.Parameters.Add("@url", FbDbType.VarChar, 1000)
      c.Parameters.Add("@domain", FbDbType.VarChar, 100)
      c.Parameters.Add("@duration", FbDbType.Integer)
      c.Parameters.Add("@crc32", FbDbType.Integer)
      c.Parameters.Add("@pwdid", FbDbType.Integer)
      c.Parameters.Add("@category1", FbDbType.VarChar, 100)
      c.Parameters.Add("@category2", FbDbType.VarChar, 100)
      c.Parameters.Add("@pin", FbDbType.Integer)
      c.Parameters.Add("@id_out", FbDbType.Integer).Direction = ParameterDirection.Output

      ' Only unsaved activities, with an id of 0, are accepted; the check comes after the
      ' parameters are set up but before anything is written.
      If activity.ActivityId <> 0 Then
        Throw New Exception("Activityid > 0")
      End If

      c.Parameters("@snapdate").Value = activity.SnapDate
      c.Parameters("@filename").Value = activity.Filename
      ' A size of zero or below is stored as NULL. Queries here treat a NULL filesize as "no image
      ' on disk", for example GetActivity's range query and the deletion queries.
      c.Parameters("@filesize").Value = IIf(activity.FileSize > 0, activity.FileSize, DBNull.Value)
      ' Under VB string comparison Nothing equals String.Empty, so a missing program name is also
      ' stored as "(Unknown)".
      If activity.Program = String.Empty Then
        c.Parameters("@program").Value = UNKNOWN
      Else
        c.Parameters("@program").Value = Left(activity.Program, 100)
      End If
      If activity.ProgramPath = String.Empty Then
        c.Parameters("@programpath").Value = UNKNOWN
      Else
        c.Parameters("@programpath").Value = Left(activity.ProgramPath, 500)
      End If
      c.Parameters("@programcaption").Value = Left(activity.ProgramCaption, 1000)
      ' Without a URL, the domain is stored as NULL too, whatever the Domain property holds.
      If activity.Url = String.Empty Then
        c.Parameters("@url").Value = DBNull.Value
        c.Parameters("@domain").Value = DBNull.Value
      Else
        c.Parameters("@url").Value = Left(activity.Url, 1000)
        c.Parameters("@domain").Value = Left(activity.Domain, 100)
      End If
      c.Parameters("@duration").Value = activity.Duration
      c.Parameters("@crc32").Value = activity.Crc32
      ' Ids of zero or below mean no password reference and are stored as NULL.
      If activity.PwdId <= 0 Then
        c.Parameters("@pwdid").Value = DBNull.Value
      Else
        c.Parameters("@pwdid").Value = activity.PwdId
      End If
      c.Parameters("@category1").Value = Left(activity.Category1, 100)
      c.Parameters("@category2").Value = Left(activity.Category2, 100)
      ' The Boolean is stored as the integer 1 or 0.
      c.Parameters("@pin").Value = CInt(IIf(activity.Pin, 1, 0))

      c.ExecuteNonQuery()
      ' The id reported by the procedure becomes the object's ActivityId, so a second AddActivity
      ' with the same object is rejected.
      activity.ActivityId = CInt(c.Parameters("@id_out").Value)
    Finally
      CloseAndDispose(c.Connection, c)
    End Try
  End Sub

  ''' <summary>
  ''' Wraps a single id in a list and uses the batching path.
  ''' </summary>
  Public Sub PinScreenshot(ByVal activityId As Integer, ByVal pin As Boolean)
    Dim l As List(Of Integer) = New List(Of Integer)(New Integer() {activityId})
    PinScreenshots(l, pin)
  End Sub

  ''' <summary>
  ''' Sends the ids in comma-joined batches of at most 1499. For example, 3100 ids give calls with
  ''' 1499, 1499 and 102 ids. The calls go through Common.DB, not Me.
  ''' </summary>
  Public Sub PinScreenshots(ByVal activityIds As List(Of Integer), ByVal pin As Boolean)
    Dim idBatch As New List(Of String)
    For Each activityId As Integer In activityIds
      idBatch.Add(activityId.ToString)
      If idBatch.Count = 1499 Then
        Common.DB.PinScreenshot(Join(idBatch.ToArray, ","), pin)
        idBatch.Clear()
      End If
    Next
    If idBatch.Count > 0 Then
      Common.DB.PinScreenshot(Join(idBatch.ToArray, ","), pin)
    End If
  End Sub

  ''' <summary>
  ''' The joined ids are placed directly into the IN list. From PinScreenshots they are only
  ''' Integer.ToString output. The protect value is 1 for pinned and 0 otherwise.
  ''' </summary>
  Private Sub PinScreenshot(ByVal activityIds As String, ByVal protect As Boolean)
    Dim c As FbCommand = CreateCommand("update activity set protect = @protect where id in (" & activityIds & ")")
    Try
      c.Parameters.Add("@protect", FbDbType.Integer)
      c.Parameters("@protect").Value = CInt(IIf(protect, 1, 0))
      c.ExecuteNonQuery()
    Finally
      CloseAndDispose(c.Connection, c)
    End Try
  End Sub

  ''' <summary>
  ''' Returns a one-row table with every activity column, and throws when the id matches no row or
  ''' more than one.
  ''' </summary>
  Public Function GetActivity(ByVal activityId As Integer) As DataTable
    Dim result As New DataTable("Activity")
    Dim c As FbCommand = CreateCommand("select * from activity where Id = @id")
    Try
      c.Parameters.Add("@id", FbDbType.Integer)
      Dim a As New FirebirdSql.Data.FirebirdClient.FbDataAdapter(c)
      c.Parameters("@id").Value = activityId
      a.Fill(result)
      If result.Rows.Count <> 1 Then
        Throw New Exception("Activity Not found by id: " & activityId)
      End If
    Finally
      CloseAndDispose(c.Connection, c)
    End Try
    Return result
  End Function

  ''' <summary>
  ''' A missing row gives Nothing from ExecuteScalar, and a NULL name gives DBNull; both come back
  ''' as an empty string.
  ''' </summary>
  Public Function GetProgramName(ByVal progId As Integer) As String
    Return ExecuteScalar(Of String)("select name from program where id = " & progId, "")
  End Function

  ''' <summary>
  ''' Both a missing activity and an activity without a URL return an empty string.
  ''' </summary>
  Public Function GetUrlForActivity(ByVal activityId As Integer) As String
    Return ExecuteScalar(Of String)("select url from activity where id = " & activityId, "")
  End Function

  ''' <summary>
  ''' BETWEEN makes the range inclusive at both ends. Only rows that still reference an image
  ''' (filesize not NULL) are returned, oldest first, which includes archived rows because archiving
  ''' keeps filesize.
  ''' </summary>
  Public Function GetActivity(ByVal dateFrom As DateTime, ByVal dateTo As DateTime) As DataTable
    Dim result As New DataTable("Activity")
    Dim c As FbCommand = CreateCommand("select Id, SnapDate, Filename, Program, progid, ProgramCaption, Duration, PwdId, webprogid, protect from activity where snapdate between @date1 And @date2 And filesize Is Not null order by snapdate")
    Try
      ' Asks the provider to fetch 2000 rows per round trip, since a date range can hold many
      ' snapshots.
      c.FetchSize = 2000
      c.Parameters.Add("@date1", FbDbType.TimeStamp)
      c.Parameters.Add("@date2", FbDbType.TimeStamp)
      Dim a As New FirebirdSql.Data.FirebirdClient.FbDataAdapter(c)
      c.Parameters("@date1").Value = dateFrom
      c.Parameters("@date2").Value = dateTo
      a.Fill(result)
    Finally
      CloseAndDispose(c.Connection, c)
    End Try
    Return result
  End Function

  ''' <summary>
  ''' Returns an open reader of deletion candidates: snapshots taken before dateTo that still have
  ''' an image and are neither pinned nor archived, oldest first. The caller owns the reader and
  ''' must release it with CloseReader, which also closes the connection. On failure the connection
  ''' is released here and the exception is rethrown.
  ''' </summary>
  Private Function GetActivityWithSnapshotsForDeletion(ByVal dateTo As DateTime) As FbDataReader
    Dim result As FbDataReader
    Dim c As FbCommand = CreateCommand("select id, filename, filesize from activity where snapdate < @dateto And filesize Is Not null And protect = 0 And archived = 0 order by snapdate")
    Try
      c.Parameters.Add("@dateto", FbDbType.TimeStamp)
      c.Parameters("@dateto").Value = dateTo
      result = c.ExecuteReader(CommandBehavior.CloseConnection)
    Catch ex As Exception
      CloseAndDispose(c.Connection, c)
      Throw
    End Try
    Return result
  End Function

  ''' <summary>
  ''' Same pattern as the date overload, but it matches program, caption or URL against a pattern,
  ''' and it does not exclude archived rows or select filesize. The filter is upper-cased and "*"
  ''' becomes the LIKE wildcard, so "*mail*" searches for "%MAIL%" in the upper-cased columns.
  ''' </summary>
  Private Function GetActivityWithSnapshotsForDeletion(ByVal filter As String) As FbDataReader
    Dim result As FbDataReader
    Dim c As FbCommand = CreateCommand("select id, filename from activity where (upper(program) Like @val Or upper(programcaption) Like @val Or upper(url) Like @val) And filesize Is Not null And protect = 0 order by snapdate")
    Try
      c.Parameters.Add("@val", FbDbType.VarChar)
      filter = filter.ToUpper
      filter = filter.Replace("*", "%")
      c.Parameters("@val").Value = filter
      result = c.ExecuteReader(CommandBehavior.CloseConnection)
    Catch ex As Exception
      CloseAndDispose(c.Connection, c)
      Throw
    End Try
    Return result
  End Function

  ''' <summary>
  ''' Returns DateTime.MinValue when the activity table is empty, since min() then yields NULL.
  ''' </summary>
  Public Function GetOldestActivity() As DateTime
    Const sql As String = "select min(snapdate) from activity"
    Dim c As FbCommand = CreateCommand(sql)
    Dim o As Object
    Try
      o = c.ExecuteScalar
    Finally
      CloseAndDispose(c.Connection, c)
    End Try
    If o Is Nothing OrElse o Is DBNull.Value Then
      Return DateTime.MinValue
    Else
      Return CDate(o)
    End If
  End Function

  ''' <summary>
  ''' The grade window is half-open, including gradeDateFrom and excluding gradeDateTo. The caller
  ''' must release the returned reader with CloseReader.
  ''' </summary>
  Public Function GetActivityUsedForCalculatingGrade(ByVal gradeDateFrom As DateTime, ByVal gradeDateTo As DateTime) As FbDataReader
    Dim result As FbDataReader
    Dim c As FbCommand = CreateCommand("select progid, programcaption, webprogid from activity where @gradeDateFrom <= snapdate And snapdate < @gradeDateto")
    Try
      c.Parameters.Add("@gradeDateFrom", FbDbType.TimeStamp).Value = gradeDateFrom
      c.Parameters.Add("@gradeDateto", FbDbType.TimeStamp).Value = gradeDateTo
      result = c.ExecuteReader(CommandBehavior.CloseConnection)
    Catch ex As Exception
      CloseAndDispose(c.Connection, c)
      Throw
    End Try
    Return result
  End Function

  ''' <summary>
  ''' Plugins may cancel the save first. Otherwise the flag is written through spsetflag and the id
  ''' the procedure reports is copied back. Plugins are then told about the flag from the Finally
  ''' block.
  ''' </summary>
  Public Sub SetFlag(ByVal flag As Flag)
    Dim sse As New FlagSavingCancelEventArgs(flag, False)
    Common.MySettings.NotifyPlugins(TimeSnapperEvent.FlagSavingCancel, sse)
    If sse.Cancel Then
      Return
    End If
    ' Opens its connection directly rather than through CreateCommand, so the connection exists
    ' before the minute check below and is released in Finally.
    Dim c As New FirebirdSql.Data.FirebirdClient.FbCommand("spsetflag", NewConnection)
    Try
      c.CommandType = CommandType.StoredProcedure
      ' Rebuilds the time from its date, hour and minute; any seconds or milliseconds make the two
      ' differ. For example, 10:15:30 is compared with 10:15:00 and the call throws.
      If flag.FlagDate <> flag.FlagDate.Date.AddHours(flag.FlagDate.Hour).AddMinutes(flag.FlagDate.Minute) Then
        Throw New Exception("Flags can only be set to the minute, Not seconds")
      End If
      c.Parameters.Add("@id", flag.FlagId)
      c.Parameters.Add("@flagdate", flag.FlagDate)
      c.Parameters.Add("@flagtype", flag.FlagType)
      c.Parameters.Add("@text1", flag.Text1)
      c.Parameters.Add("@text2", flag.Text2)
      c.Parameters.Add("@text3", flag.Text3)
      c.Parameters.Add("@text4", flag.Text4)
      c.Parameters.Add("@text5", flag.Text5)
      c.Parameters.Add("@text6", flag.Text6)
      c.Parameters.Add("@comment", flag.Comment)
      ' The color is stored as its 32-bit ARGB integer; GetFlag turns it back with Color.FromArgb.
      c.Parameters.Add("@color", flag.Color.ToArgb)
      c.Parameters.Add("@id_out", FbDbType.Integer).Direction = ParameterDirection.Output
      c.ExecuteNonQuery()
      flag.FlagId = CType(c.Parameters("@id_out").Value, Integer)
    Finally
      CloseAndDispose(c.Connection, c)
      Dim args As New FlagSavedEventArgs(flag)
      Common.MySettings.NotifyPlugins(TimeSnapperEvent.FlagSaved, args)
    End Try
  End Sub

  Public Sub DeleteFlag(ByVal flagId As Integer)
    Dim c As FbCommand = CreateCommand("spdeleteflag")
    Try
      c.CommandType = CommandType.StoredProcedure
      c.Parameters.Add("@flagid", flagId)
      c.ExecuteNonQuery()
    Finally
      CloseAndDispose(c.Connection, c)
    End Try
  End Sub

  ''' <summary>
  ''' The range is half-open, including dateFrom and excluding dateTo, and results are ordered by
  ''' flag time.
  ''' </summary>
  Public Function GetFlags(ByVal dateFrom As DateTime, ByVal dateTo As DateTime) As DataTable
    Dim result As New DataTable("Flag")
    Const sql As String = "select * from flag where @date1 <= flagdate And flagdate < @date2 order by flagdate"
    Dim c As FbCommand = CreateCommand(sql)
    Try
      c.Parameters.Add("@date1", FbDbType.TimeStamp)
      c.Parameters.Add("@date2", FbDbType.TimeStamp)
      Dim a As New FirebirdSql.Data.FirebirdClient.FbDataAdapter(c)
      c.Parameters("@date1").Value = dateFrom
      c.Parameters("@date2").Value = dateTo
      a.Fill(result)
    Finally
      CloseAndDispose(c.Connection, c)
    End Try
    Return result
  End Function

  ''' <summary>
  ''' Looks a flag up by id, or by date when flagDate is above MinValue; the date wins and the id
  ''' command is released first. With LessThan it finds the latest flag strictly before the date.
  ''' With neither an id nor a date it throws, and when no row matches it returns an empty new Flag.
  ''' </summary>
  Public Function GetFlag(ByVal flagId As Integer, ByVal flagDate As DateTime, Optional ByVal LessThan As Boolean = False) As Flag
    Dim result As New Flag
    Dim c As FbCommand = Nothing
    If flagId > 0 Then
      c = CreateCommand("select id, flagdate, flagtype, text1, text2, text3, text4, text5, text6, comment, color from flag where id = " & flagId)
    End If
    If flagDate > DateTime.MinValue Then
      If Not c Is Nothing Then CloseAndDispose(c.Connection, c)
      If LessThan Then
        ' FireBirdDbDate drops seconds, so a flagDate of 10:15:45 searches as 10:15. This fits
        ' SetFlag's rule that flags sit on whole minutes.
        c = CreateCommand("select id, flagdate, flagtype, text1, text2, text3, text4, text5, text6, comment, color from flag where flagdate = (select max(flagdate) from flag where flagdate < " & FireBirdDbDate(flagDate) & ")")
      Else
        c = CreateCommand("select id, flagdate, flagtype, text1, text2, text3, text4, text5, text6, comment, color from flag where flagdate = " & FireBirdDbDate(flagDate))
      End If
    End If
    If Not c Is Nothing Then
      Try
        Dim dr As FbDataReader = c.ExecuteReader(CommandBehavior.CloseConnection)
        ' Only the first matching row is read; when several flags share a time, the others are
        ' ignored.
        If dr.Read Then
          With dr
            result.FlagId = .GetInt32(0)
            result.FlagDate = .GetDateTime(1)
            result.FlagType = .GetString(2)
            result.Text1 = .GetString(3)
            result.Text2 = .GetString(4)
            result.Text3 = .GetString(5)
            result.Text4 = .GetString(6)
            result.Text5 = .GetString(7)
            result.Text6 = .GetString(8)
            result.Comment = .GetString(9)
            result.Color = Color.FromArgb(.GetInt32(10))
          End With
        End If
        ' The reader was opened with CloseConnection, so closing it here also detaches, in turn
        ' with the other closes.
        CloseReader(dr)
      Finally
        CloseAndDispose(c.Connection, c)
      End Try
    Else
      Throw New Exception("invalid search parameters")
    End If
    Return result
  End Function

  <System.Diagnostics.DebuggerStepThrough()> _
  Public Sub SetOption(ByVal name As String, ByVal value As String)
    ' Writes only when the name is not cached or its cached value differs. Under Option Compare
    ' Text that difference is case-insensitive, so changing "abc" to "ABC" is skipped once "abc"
    ' is cached. The cache is updated only after the procedure has succeeded.
    If Not m_optionCache.ContainsKey(name) OrElse CType(m_optionCache(name), String) <> value Then
      Dim c As FbCommand = CreateCommand("spsetoption")
      Try
        c.CommandType = CommandType.StoredProcedure
        c.Parameters.Add("@name", FbDbType.VarChar)
        c.Parameters.Add("@val", FbDbType.VarChar)
        c.Parameters("@name").Value = name
        c.Parameters("@val").Value = value
        c.ExecuteNonQuery()
        m_optionCache(name) = value
      Finally
        CloseAndDispose(c.Connection, c)
      End Try
    End If
  End Sub

  <System.Diagnostics.DebuggerStepThrough()> _
  Public Sub SetOptionDate(ByVal name As String, ByVal dt As DateTime)
    ' Stores the date with ToFixedDateString, the counterpart of the parse in GetOptionDate.
    SetOption(name, ToFixedDateString(dt))
  End Sub

  <System.Diagnostics.DebuggerStepThrough()> _
  Public Function GetOption(ByVal name As String, ByVal defaultValue As String) As String
    ' A cache hit never touches the database, so after the first read of a name, later changes in
    ' the table are not seen.
    If m_optionCache.ContainsKey(name) Then
      Return CType(m_optionCache(name), String)
    Else
      Dim c As FbCommand = CreateCommand("SPGETOPTION")
      Try
        c.CommandType = CommandType.StoredProcedure
        c.Parameters.Add("@name", FbDbType.VarChar)
        c.Parameters.Add("@val", FbDbType.VarChar).Direction = ParameterDirection.Output
        c.Parameters("@name").Value = name
        c.ExecuteNonQuery()
        ' A NULL output caches the default, so later calls for the same name return the first
        ' default, even if they pass a different one.
        If c.Parameters("@val").Value Is DBNull.Value Then
          'OK, so returning null from an SP is no good.  Use the default value instead.
          m_optionCache(name) = defaultValue
        Else
          m_optionCache(name) = CType(c.Parameters("@val").Value, String)
        End If
      Finally
        CloseAndDispose(c.Connection, c)
      End Try
      Return CType(m_optionCache(name), String)
    End If
  End Function

  ''' <summary>
  ''' Reads the option as text and parses it with FromFixedDateString. If parsing throws, the
  ''' fallback is saved through SetOptionDate and returned, so the next call finds the fallback
  ''' stored.
  ''' </summary>
  <System.Diagnostics.DebuggerStepThrough()> _
  Public Function GetOptionDate(ByVal name As String, ByVal fallbackValue As DateTime) As DateTime
    Dim sValue As String = GetOption(name, "")
    Try
      Return FromFixedDateString(sValue)
    Catch ex As Exception
      'Much more simpler that to check Lengths of the string in case it gets fixed
      SetOptionDate(name, fallbackValue)
      Return fallbackValue
    End Try
  End Function

  Public Sub LogOptions()
    Log.WriteLine(GetOptionsToLog())
  End Sub

  ''' <summary>
  ''' Lists every option as "name = value", one per line under a header, in name order, for the log.
  ''' </summary>
  Public Function GetOptionsToLog() As String
    Const sql As String = "select name, val from options order by name"
    Dim t As DataTable = ExecuteSqlDataTable(sql, "Options")
    Dim sb As New System.Text.StringBuilder
    sb.AppendLine("=================== SYSTEM SETTINGS ===================")
    For Each row As DataRow In t.Rows
      sb.AppendLine(row(0).ToString & " = " & row(1).ToString)
    Next
    Return sb.ToString
  End Function

  Public Function GetFilters() As DataTable
    Return ExecuteSqlDataTable("select name from filters", "Filters")
  End Function

  ''' <summary>
  ''' Same names as GetFilters, but returned as a plain list of the raw column values.
  ''' </summary>
  Public Function GetFilterArray() As ArrayList
    Dim result As New ArrayList
    Dim c As FbCommand = CreateCommand("select name from filters")
    Try
      Dim dr As FbDataReader = c.ExecuteReader(CommandBehavior.CloseConnection)
      While dr.Read
        result.Add(dr(0))
      End While
      CloseReader(dr)
    Finally
      CloseAndDispose(c.Connection, c)
    End Try
    Return result
  End Function

  ''' <summary>
  ''' Reads the first row without checking the result of Read, so a name with no matching filter
  ''' makes the column reads throw.
  ''' </summary>
  Public Function GetFilter(ByVal filterName As String) As Filter
    Dim result As New Filter
    Dim c As FbCommand = CreateCommand("select name, inclusive, conditions from filters where name = @name")
    Try
      c.Parameters.Add("@name", FbDbType.VarChar).Value = filterName
      Dim dr As FbDataReader = c.ExecuteReader(CommandBehavior.CloseConnection)
      dr.Read()
      result.Name = CType(dr(0), String)
      ' The stored integer converts to a Boolean, with zero as False and any other value as True.
      result.Inclusive = CType(dr(1), Boolean)
      result.Conditions = CType(dr(2), String)
      CloseReader(dr)
    Finally
      CloseAndDispose(c.Connection, c)
    End Try
    Return result
  End Function

  ''' <summary>
  ''' Passes both the old and the new name to spsetfilter, so a filter can be renamed in the same
  ''' call that updates its content.
  ''' </summary>
  Public Sub SetFilter(ByVal oldFilterName As String, ByVal filter As Filter)
    Dim c As FbCommand = CreateCommand("spsetfilter")
    Try
      c.CommandType = CommandType.StoredProcedure
      c.Parameters.Add("@oldname", oldFilterName)
      c.Parameters.Add("@name", filter.Name)
      ' Stores Inclusive as 1 or 0, matching the conversion in GetFilter.
      c.Parameters.Add("@inclusive", CInt(IIf(filter.Inclusive, 1, 0)))
      c.Parameters.Add("@conditions", filter.Conditions)
      c.ExecuteNonQuery()
    Finally
      CloseAndDispose(c.Connection, c)
    End Try
  End Sub

  Public Sub DeleteFilter(ByVal filterName As String)
    Dim c As FbCommand = CreateCommand("spdeletefilter")
    Try
      c.CommandType = CommandType.StoredProcedure
      c.Parameters.Add("@name", filterName)
      c.ExecuteNonQuery()
    Finally
      CloseAndDispose(c.Connection, c)
    End Try
  End Sub

  ''' <summary>
  ''' Moves snapshots older than allowedAge days, counted back from now, into archivePath. For
  ''' example, 30 archives everything captured more than 30 days ago. Plugins can cancel the whole
  ''' run or a single snapshot. Archived is raised from Finally after the reader has been released.
  ''' </summary>
  Public Sub ArchiveTooOldSnapshots(ByVal allowedAge As Integer, ByVal archivePath As String)
    Log.WriteLine("ArchiveTooOldSnapshots START")
    Dim sca As New ArchivingCancelEventArgs(allowedAge, False)
    Common.MySettings().NotifyPlugins(TimeSnapperEvent.ArchivingCancel, sca)
    If sca.Cancel Then Return
    Log.WriteLine(" - GetActivityWithSnapshots START")
    Dim r As FbDataReader = GetActivityWithSnapshotsForDeletion(Now.AddDays(-allowedAge))
    Try
      Dim eof As Boolean = Not r.Read
      Log.WriteLine(" - GetActivityWithSnapshots END")
      While Not eof
        ' Column 0 is the activity id and column 1 the image file name, as selected by the date
        ' overload of GetActivityWithSnapshotsForDeletion.
        Dim sda As New SnapshotArchivingCancelEventArgs(CInt(r(0)), r(1).ToString, archivePath, False)
        Common.MySettings().NotifyPlugins(TimeSnapperEvent.SnapshotArchivingCancel, sda)
        If Not sda.Cancel Then
          If TryArchiveImage(CInt(r(0)), r(1).ToString, archivePath) Then
            Dim sad As New SnapshotArchivedEventArgs(r(1).ToString, archivePath)
            Common.MySettings().NotifyPlugins(TimeSnapperEvent.SnapshotArchiving, sad)
          End If
        End If
        eof = Not r.Read
      End While
    Finally
      CloseReader(r)
      Log.WriteLine("DeleteTooOldSnapshots END")
      Dim da As New ArchivedEventArgs(allowedAge)
      Common.MySettings().NotifyPlugins(TimeSnapperEvent.Archived, da)
    End Try
  End Sub

  ''' <summary>
  ''' Archives oldest snapshots until the space used drops below the limit. Megabytes become bytes,
  ''' so 500 gives 524,288,000. Nothing happens unless the used space is at or above the limit. Exit
  ''' Sub inside Try still runs Finally, so the reader is released either way.
  ''' </summary>
  Public Sub ArchiveSnapshots(ByVal allowedSpaceMB As Long, ByVal archivePath As String)
    Dim spaceUsed As Long
    Dim allowedSpace As Long = allowedSpaceMB * 1024 * 1024
    Dim fileCount As Integer = 0
    CalculateSpace(spaceUsed, fileCount)
    If allowedSpace <= spaceUsed Then
      Log.WriteLine("DeleteSnapshots START")
      Dim r As FbDataReader = GetActivityWithSnapshotsForDeletion(Now)
      Log.WriteLine("DeleteSnapshots #1")
      Try
        Dim eof As Boolean = Not r.Read
        Log.WriteLine("DeleteSnapshots #2")
        While Not eof
          If TryArchiveImage(CInt(r(0)), r(1).ToString, archivePath) Then
            ' Size is subtracted only when TryArchiveImage succeeds. That includes rows whose file
            ' was already gone, since it then only drops the reference and returns True.
            spaceUsed -= CInt(r(2))
            If allowedSpace > spaceUsed Then
              Exit Sub
            End If
          End If
          eof = Not r.Read
        End While
      Finally
        CloseReader(r)
        Log.WriteLine("DeleteSnapshots END")
      End Try
    End If
  End Sub

  ''' <summary>
  ''' Same flow as ArchiveTooOldSnapshots, but files are deleted and their references cleared. The
  ''' run raises the same ArchivingCancel and Archived events, and each snapshot raises the deleting
  ''' and deleted events.
  ''' </summary>
  Public Sub DeleteTooOldSnapshots(ByVal allowedAge As Integer)
    Log.WriteLine("DeleteTooOldSnapshots START")
    Dim sca As New ArchivingCancelEventArgs(allowedAge, False)
    Common.MySettings().NotifyPlugins(TimeSnapperEvent.ArchivingCancel, sca)
    If sca.Cancel Then Return
    Log.WriteLine(" - GetActivityWithSnapshots START")
    Dim r As FbDataReader = GetActivityWithSnapshotsForDeletion(Now.AddDays(-allowedAge))
    Try
      Dim eof As Boolean = Not r.Read
      Log.WriteLine(" - GetActivityWithSnapshots END")
      While Not eof
        Dim sda As New SnapshotDeletingCancelEventArgs(CInt(r(0)), r(1).ToString, False)
        Common.MySettings().NotifyPlugins(TimeSnapperEvent.SnapshotDeletingCancel, sda)
        If Not sda.Cancel Then
          If TryDeleteImage(CInt(r(0)), r(1).ToString) Then
            Dim sad As New SnapshotDeletedEventArgs(r(1).ToString)
            Common.MySettings().NotifyPlugins(TimeSnapperEvent.SnapshotDeleted, sad)
          End If
        End If
        eof = Not r.Read
      End While
    Finally
      CloseReader(r)
      Log.WriteLine("DeleteTooOldSnapshots END")
      Dim da As New ArchivedEventArgs(allowedAge)
      Common.MySettings().NotifyPlugins(TimeSnapperEvent.Archived, da)
    End Try
  End Sub

  ''' <summary>
  ''' Deletes oldest unpinned, unarchived snapshots until the space used is below allowedSpaceMB
  ''' megabytes. It does nothing when usage is already under the limit, and it raises no plugin
  ''' events.
  ''' </summary>
  Public Sub DeleteSnapshots(ByVal allowedSpaceMB As Long)
    Dim spaceUsed As Long
    Dim allowedSpace As Long = allowedSpaceMB * 1024 * 1024
    Dim fileCount As Integer = 0
    CalculateSpace(spaceUsed, fileCount)
    If allowedSpace <= spaceUsed Then
      Log.WriteLine("DeleteSnapshots START")
      Dim r As FbDataReader = GetActivityWithSnapshotsForDeletion(Now)
      Log.WriteLine("DeleteSnapshots #1")
      Try
        Dim eof As Boolean = Not r.Read
        Log.WriteLine("DeleteSnapshots #2")
        While Not eof
          If TryDeleteImage(CInt(r(0)), r(1).ToString) Then
            ' Column 2 is filesize, and it is subtracted only for successful deletes. For example,
            ' a limit of 1 MB with 1,100,000 bytes used stops after the first image of at least
            ' 51,424 bytes is removed.
            spaceUsed -= CInt(r(2))
            If allowedSpace > spaceUsed Then
              Exit Sub
            End If
          End If
          eof = Not r.Read
        End While
      Finally
        CloseReader(r)
        Log.WriteLine("DeleteSnapshots END")
      End Try
    End If
  End Sub

  ''' <summary>
  ''' Deletes every unpinned snapshot whose program, caption or URL matches the wildcard filter. No
  ''' plugin events are raised, and per-file failures are only logged by TryDeleteImage.
  ''' </summary>
  Public Sub DeleteSnapshotsByFilter(ByVal filter As String)
    Dim r As FbDataReader = GetActivityWithSnapshotsForDeletion(filter)
    Try
      Do While r.Read
        TryDeleteImage(CInt(r(0)), r(1).ToString)
      Loop
    Finally
      CloseReader(r)
    End Try
  End Sub

  ''' <summary>
  ''' Both outputs come from spcalcspace, with NULL read as 0. The ByRef arguments are always
  ''' assigned once the procedure runs.
  ''' </summary>
  Public Sub CalculateSpace(ByRef spaceUsed As Long, ByRef fileCount As Integer)
    Log.WriteLine("CalculateSpace START")
    Dim c As FbCommand = CreateCommand("spcalcspace")
    Try
      c.CommandType = CommandType.StoredProcedure
      c.Parameters.Add("@spaceused", FbDbType.BigInt).Direction = ParameterDirection.Output
      c.Parameters.Add("@filecount", FbDbType.Integer).Direction = ParameterDirection.Output
      c.ExecuteNonQuery()
      If c.Parameters("@spaceused").Value Is DBNull.Value Then
        spaceUsed = 0
      Else
        spaceUsed = CLng(c.Parameters("@spaceused").Value)
      End If
      If c.Parameters("@filecount").Value Is DBNull.Value Then
        fileCount = 0
      Else
        fileCount = CInt(c.Parameters("@filecount").Value)
      End If
    Finally
      CloseAndDispose(c.Connection, c)
      Log.WriteLine("CalculateSpace END")
    End Try
  End Sub

  Public Sub CalculatePinnedImagesSpace(ByRef spaceUsed As Long, ByRef fileCount As Integer)
    Log.WriteLine("CalculatePinnedImagesSpace START")
    ' coalesce turns an empty sum into 0, so the Long cast of column 0 cannot meet NULL.
    Dim t As DataTable = ExecuteSqlDataTable("select coalesce(sum(filesize),0), count(*) from activity where protect = 1", "stats")
    spaceUsed = CType(t.Rows(0)(0), Long)
    fileCount = CIntNull(t.Rows(0)(1), 0)
    Log.WriteLine("CalculatePinnedImagesSpace END")
  End Sub

  ''' <summary>
  ''' The activity row is kept for time statistics, but clearing filesize removes it from every
  ''' query that requires filesize not NULL.
  ''' </summary>
  Private Sub RemoveFileReference(ByVal activityId As Integer)
    Dim c As FbCommand = CreateCommand("update activity set filename = null, filesize = null where id = @id")
    Try
      c.Parameters.Add("@id", FbDbType.Integer)
      c.Parameters("@id").Value = activityId
      c.ExecuteNonQuery()
    Finally
      CloseAndDispose(c.Connection, c)
    End Try
  End Sub

  ''' <summary>
  ''' Filename and filesize are kept, so an archived row still appears in GetActivity's range query
  ''' while the archived = 1 flag excludes it from the date-based deletion query.
  ''' </summary>
  Private Sub MarkAsArchived(ByVal activityId As Integer)
    Dim c As FbCommand = CreateCommand("update activity set archived = 1 where id = @id")
    Try
      c.Parameters.Add("@id", FbDbType.Integer)
      c.Parameters("@id").Value = activityId
      c.ExecuteNonQuery()
    Finally
      CloseAndDispose(c.Connection, c)
    End Try
  End Sub

  ''' <summary>
  ''' Failures are logged and swallowed. LastUpdateOfIndexStatistics is set only after the procedure
  ''' succeeds, so a failed run is attempted again later.
  ''' </summary>
  Public Sub UpdateIndexStatistics()
    Dim c As FbCommand = CreateCommand("maintenance_selectivity")
    Try
      c.CommandType = CommandType.StoredProcedure
      Log.WriteLine("Updating index selectivity")
      c.ExecuteNonQuery()
      Log.WriteLine("Index selectivity updated")
      Common.MySettings.LastUpdateOfIndexStatistics = Today
    Catch ex As Exception
      'This is the first SP to be run on Every app start.  It might fail, 
      'So we should ignore it - next time app starts it will continue as normal.
      Log.WriteException(ex, "Exception while updating index statistics (command 'maintenance_selectivity')")
    Finally
      CloseAndDispose(c.Connection, c)
    End Try
  End Sub

  Public Sub ValidateDBAndFix()
    ' Four separate service runs in this order: validate, sweep, mend, then kill shadows. Each run
    ' has its own Try, so one failing flag does not stop the rest.
    Dim allFlags() As FbValidationFlags = New FbValidationFlags() {FbValidationFlags.ValidateDatabase, FbValidationFlags.SweepDatabase, FbValidationFlags.MendDatabase, FbValidationFlags.KillShadows}
    Log.WriteLine("DB validation and fixing starting now...")
    For Each validationFlag As FbValidationFlags In allFlags
      Try
        Dim fbv As New FbValidation
        fbv.ConnectionString = m_cs
        ' Each run combines its single flag with IgnoreChecksum.
        fbv.Options = validationFlag Or FbValidationFlags.IgnoreChecksum
        fbv.Execute()
      Catch ex As Exception
        Log.WriteException(ex, "Failed to run validation for flag: {0}.", validationFlag)
      End Try
    Next
    Log.WriteLine("DB validation and fixing completed.")
  End Sub

  ''' <summary>
  ''' Runs SPPREPAREDATA. Both GetTimeSpent overloads call it before reading time_spent.
  ''' </summary>
  Public Sub PrepareData()
    Dim c As FbCommand = CreateCommand("SPPREPAREDATA")
    Try
      c.CommandType = CommandType.StoredProcedure
      c.ExecuteNonQuery()
    Finally
      CloseAndDispose(c.Connection, c)
    End Try
  End Sub

  Public Function GetClassifiedPrograms() As DataTable
    ' The classification view is returned ordered by total duration, largest first.
    Return ExecuteSqlDataTable("select * from vwprogram_classification order by totalduration desc", "ClassifiedPrograms")
  End Function

  Public Function GetProductivityProgramsAndKeywords() As DataTable
    Return ExecuteSqlDataTable("select progid, keywords from classification", "ProductivityPrograms")
  End Function

  Public Function GetKeywords() As DataTable
    ' Classification rows without a program id are keyword-only rules; SaveClassification creates
    ' them when progId is zero or less.
    Return ExecuteSqlDataTable("select id, keywords from classification where progid is null", "Keywords")
  End Function

  ''' <summary>
  ''' Inserts one classification with a new id from the classification_gen generator. A progId of
  ''' zero or less is stored as NULL, making a keyword-only rule, and an empty keywords string is
  ''' also stored as NULL.
  ''' </summary>
  Public Sub SaveClassification(ByVal progId As Integer, ByVal keywords As String)
    Dim c As FbCommand = CreateCommand("insert into classification (id, progid, keywords) values (gen_id(classification_gen,1), @progid, @keywords)")
    Try
      c.Parameters.Add("@progid", FbDbType.Integer)
      c.Parameters.Add("@keywords", FbDbType.VarChar)
      If progId > 0 Then
        c.Parameters("@progid").Value = progId
      Else
        c.Parameters("@progid").Value = DBNull.Value
      End If
      If keywords <> String.Empty Then
        c.Parameters("@keywords").Value = keywords
      Else
        c.Parameters("@keywords").Value = DBNull.Value
      End If
      c.ExecuteNonQuery()
    Finally
      CloseAndDispose(c.Connection, c)
    End Try
  End Sub

  Public Sub DeleteClassification(ByVal classificationId As Integer)
    Dim c As FbCommand = CreateCommand("delete from classification where id = @id")
    Try
      c.Parameters.Add("@id", FbDbType.Integer)
      c.Parameters("@id").Value = classificationId
      c.ExecuteNonQuery()
    Finally
      CloseAndDispose(c.Connection, c)
    End Try
  End Sub

  Public Sub DeleteClassificationByProgId(ByVal progId As Integer)
    Dim c As FbCommand = CreateCommand("delete from classification where progid = @progid")
    Try
      c.Parameters.Add("@progid", FbDbType.Integer)
      c.Parameters("@progid").Value = progId
      c.ExecuteNonQuery()
    Finally
      CloseAndDispose(c.Connection, c)
    End Try
  End Sub

  Public Sub DeleteAllGrades()
    ' Removes every stored daily grade without condition.
    Dim c As FbCommand = CreateCommand("delete from scorecardvalues")
    Try
      c.ExecuteNonQuery()
    Finally
      CloseAndDispose(c.Connection, c)
    End Try
  End Sub

  ''' <summary>
  ''' Returns -2 when no grade row exists for the day, -1 when the row holds NULL, and the stored
  ''' decimal otherwise. SaveGrade writes -1 as NULL, so saving -1 and reading it back gives -1
  ''' again.
  ''' </summary>
  Public Function GetGrade(ByVal day As DateTime) As Decimal
    Dim c As FbCommand = CreateCommand("select grade from scorecardvalues where gradedate = ?")
    Try
      c.Parameters.Add("@gradedate", FbDbType.Date)
      c.Parameters("@gradedate").Value = day
      Dim o As Object = c.ExecuteScalar
      If o Is Nothing Then Return -2
      If o Is DBNull.Value Then Return -1
      Return CDec(o)
    Finally
      CloseAndDispose(c.Connection, c)
    End Try
  End Function

  Public Sub SaveGrade(ByVal gradeDate As DateTime, ByVal grade As Decimal)
    Dim c As New FirebirdSql.Data.FirebirdClient.FbCommand("spsavegrade", NewConnection)
    Try
      c.CommandType = CommandType.StoredProcedure
      c.Parameters.Add("@gradedate", gradeDate)
      c.Parameters.Add("@grade", grade)
      ' -1 means "no grade" and becomes NULL, as GetGrade expects.
      If grade = -1 Then c.Parameters("@grade").Value = DBNull.Value
      c.ExecuteNonQuery()
    Finally
      CloseAndDispose(c.Connection, c)
    End Try
  End Sub

  ''' <summary>
  ''' With no parameters, or a ProgramID of zero or less, this reports usage per program. Otherwise
  ''' it splits one program's time by web program. Share is sum(duration)/totalUsage, and minutes
  ''' are share × timeSpent. For example, 500 of 2000 duration units gives 0.25, which over 480
  ''' minutes is 120. The date window covers whole days from DateFrom up to the day before DateTo.
  ''' </summary>
  Public Function GetProgramUsage(ByVal filter As ReportFilter) As DataTable
    Dim result As New DataTable("ProgramUsage")
    Dim totalUsage As Integer
    Dim timeSpent As Integer

    Dim selectedProgId As Integer
    If filter.Params.Count > 0 Then
      selectedProgId = CType(filter.Params("ProgramID"), Integer)
    End If

    totalUsage = GetTotalUsage(filter)
    timeSpent = GetTimeSpent(filter.DateFrom, filter.DateTo)

    Dim sSql As String
    If selectedProgId <= 0 Then
      '
      'Report for all programs
      '
      sSql = " select sum(a.duration) Duration "
      ' Appending ".000000" turns the total into a decimal literal, so Firebird does not perform
      ' integer division, which would give 0 for every share below 1.
      sSql += "     , cast(sum(a.duration) / " & totalUsage & ".000000 as numeric(10,6)) PercentageUsage "
      sSql += "     , cast(sum(a.duration) / " & totalUsage & ".000000 as numeric(10,6)) * " & timeSpent & " MinutesSpent "
      sSql += "     , p.id      ProgId "
      sSql += "     , p.path    Path "
      sSql += "     , p.name Program "
      sSql += "  from activity a "
      sSql += "  join program p "
      sSql += "    on a.progid = p.id "
      ' Casting snapdate to a date and stopping at @date2 - 1 includes every time of day from
      ' DateFrom's date through the day before DateTo. For example, Monday to Tuesday covers
      ' Monday only.
      sSql += " where cast(a.snapdate as date) between @date1 and @date2 - 1 "
      sSql += " group by p.id, p.path, p.name "
      sSql += " order by 1 desc "
    Else
      ' Scales total minutes by the program's overall percentage. For example, 480 × 33 / 100 is
      ' 158.4, which CInt rounds to 158.
      timeSpent = CInt(timeSpent * (CInt(filter.Params("ParamPercentageOverall")) / 100))

      '
      'Report for specified program
      '
      sSql = " select sum(a.duration) Duration "
      sSql += "     , cast(sum(a.duration) / " & totalUsage & ".000000 as numeric(10,6)) PercentageUsage "
      sSql += "     , cast(sum(a.duration) / " & totalUsage & ".000000 as numeric(10,6)) * " & timeSpent & " MinutesSpent "
      sSql += "     , p.id      ProgId "
      sSql += "     , p.path    Path "
      sSql += "     , p.name Program "
      sSql += "  from activity a "
      ' A left join on webprogid keeps this program's activity that has no web program, grouped
      ' under NULL program columns.
      sSql += "  left join program p "
      sSql += "    on a.webprogid = p.id "
      sSql += " where cast(a.snapdate as Date) between @date1 and @date2 - 1 "
      sSql += "  and a.progid = " & selectedProgId
      sSql += " group by p.id, p.path, p.name "
      sSql += " order by 1 desc "
    End If

    Dim c As FbCommand = CreateCommand(sSql)
    Try
      c.Parameters.Add("@date1", FbDbType.TimeStamp)
      c.Parameters.Add("@date2", FbDbType.TimeStamp)

      c.Parameters("@date1").Value = filter.DateFrom
      c.Parameters("@date2").Value = filter.DateTo

      Dim a As New FbDataAdapter(c)
      a.Fill(result)
    Finally
      CloseAndDispose(c.Connection, c)
    End Try

    Return result
  End Function

  ''' <summary>
  ''' Sums duration over the same day window as the report. When parameters exist it is restricted
  ''' to ProgramID, and a NULL sum becomes 0.
  ''' </summary>
  Private Function GetTotalUsage(ByVal filter As ReportFilter) As Integer
    Dim totalUsage As Integer

    Dim sSql As String = " select sum(a.duration) Duration"
    sSql += "  from activity a "
    sSql += " where cast(a.snapdate as Date) between @date1 and @date2 - 1 "
    If filter.Params.Count > 0 Then
      sSql += " and progid = " & CInt(filter.Params("ProgramID"))
    End If
    Dim c As FbCommand = CreateCommand(sSql)
    Try
      c.Parameters.Add("@date1", FbDbType.TimeStamp)
      c.Parameters.Add("@date2", FbDbType.TimeStamp)

      c.Parameters("@date1").Value = filter.DateFrom
      c.Parameters("@date2").Value = filter.DateTo

      totalUsage = CIntNull(c.ExecuteScalar(), 0)
    Finally
      CloseAndDispose(c.Connection, c)
    End Try

    Return totalUsage
  End Function

  Public Function GetDiskSpaceUsage(ByVal filter As ReportFilter) As DataTable
    Dim result As New DataTable("DiskSpaceUsage")
    ' Groups per calendar day with the total bytes, the image count and bytes per image. Rows
    ' whose filesize is NULL or zero fail the filesize > 0 test and are left out.
    Dim sSql As String = " select cast(snapdate as date) SnapDate, sum(filesize) FileSize, count(*) Cnt, sum(filesize) / count(*) AvgImgSize "
    sSql += "  from activity "
    sSql += " where filesize > 0 "
    sSql += "   and cast(snapdate as date) between @date1 and @date2 - 1 "
    sSql += " group by 1 "
    sSql += " order by 1 asc "
    Dim c As FbCommand = CreateCommand(sSql)
    Try
      c.Parameters.Add("@date1", FbDbType.TimeStamp)
      c.Parameters.Add("@date2", FbDbType.TimeStamp)
      c.Parameters("@date1").Value = filter.DateFrom
      c.Parameters("@date2").Value = filter.DateTo

      Dim a As New FbDataAdapter(c)
      a.Fill(result)
    Finally
      CloseAndDispose(c.Connection, c)
    End Try

    Return result
  End Function

  ''' <summary>
  ''' Refreshes prepared data first, then returns the per-row minutes from time_spent for the day
  ''' window, in snapdate order.
  ''' </summary>
  Public Function GetTimeSpent(ByVal filter As ReportFilter) As DataTable
    Dim result As New DataTable("TimeSpent")
    Dim sSql As String

    PrepareData()

    sSql = " select SnapDate, MinutesSpent from time_spent "
    sSql += "  where cast(snapdate as date) between @date1 and @date2 - 1 "
    sSql += "  order by 1 asc "

    Dim c As FbCommand = CreateCommand(sSql)
    Try
      c.Parameters.Add("@date1", FbDbType.TimeStamp)
      c.Parameters.Add("@date2", FbDbType.TimeStamp)
      c.Parameters("@date1").Value = filter.DateFrom
      c.Parameters("@date2").Value = filter.DateTo

      Dim a As New FbDataAdapter(c)
      a.Fill(result)
    Finally
      CloseAndDispose(c.Connection, c)
    End Try

    Return result
  End Function

  ''' <summary>
  ''' Same day window as the table overload, summed into one integer, with 0 when there are no rows.
  ''' </summary>
  Public Function GetTimeSpent(ByVal dateFrom As DateTime, ByVal dateTo As DateTime) As Integer
    Dim result As New DataTable("TimeSpent")
    Dim sSql As String

    PrepareData()

    sSql = " select sum(MinutesSpent) from time_spent "
    sSql += "  where cast(snapdate as date) between @date1 and @date2 - 1 "

    Dim c As FbCommand = CreateCommand(sSql)
    Try
      c.Parameters.Add("@date1", FbDbType.TimeStamp)
      c.Parameters.Add("@date2", FbDbType.TimeStamp)
      c.Parameters("@date1").Value = dateFrom
      c.Parameters("@date2").Value = dateTo

      Return CIntNull(c.ExecuteScalar, 0)
    Finally
      CloseAndDispose(c.Connection, c)
    End Try

  End Function

  ''' <summary>
  ''' Counts rows per program and caption in the day window, skipping "(Unknown)" programs and empty
  ''' captions. With exactly one parameter, the captions are further limited to those containing the
  ''' word, so "report" becomes "%report%". The caller must release the returned reader with
  ''' CloseReader.
  ''' </summary>
  Private Function GetActivityCloudData(ByVal filter As ReportFilter) As FbDataReader
    Dim result As FbDataReader
    Dim sSql As String = " select count(*), a.program, a.programcaption " & _
    "   from activity a " & _
    "  where a.program <> '(Unknown)' " & _
    "   and a.programcaption <> '' " & _
    "   and cast(a.snapdate as date) between @dateFrom and @dateTo - 1 "
    If filter.Params.Count = 1 Then
      sSql += "    and a.programcaption like @words "
    End If
    sSql += "  group by a.program, a.programcaption "

    Dim c As FbCommand = CreateCommand(sSql)
    Try
      c.Parameters.Add("@dateFrom", FbDbType.TimeStamp)
      c.Parameters.Add("@dateTo", FbDbType.TimeStamp)
      c.Parameters.Add("@words", FbDbType.VarChar, 8000)

      c.Parameters("@dateFrom").Value = filter.DateFrom
      c.Parameters("@dateTo").Value = filter.DateTo

      If filter.Params.Count > 0 Then
        c.Parameters("@words").Value = "%" & filter.Params.Item("Word") & "%"
      End If
      result = c.ExecuteReader(CommandBehavior.CloseConnection)
    Catch ex As Exception
      CloseAndDispose(c.Connection, c)
      Throw
    End Try
    Return result
  End Function

  ''' <summary>
  ''' Loads the stored rules into a new cloud, excludes the drill-down word so it does not top its
  ''' own cloud, and feeds each caption weighted by its row count. The list comes from
  ''' WordCloud.GenerateList.
  ''' </summary>
  Friend Function GetActivityCloud(ByVal filter As ReportFilter) As DataTable
    Dim cloud As New WordCloud

    Dim bannedWords As New WordCloud
    AddWordCloudRules(cloud)

    If filter.Params.Count = 1 Then
      Dim word As String = CStr(filter.Params(0))
      cloud.ExcludedWords.Add(word, True)
    End If

    Dim dr As FbDataReader = GetActivityCloudData(filter)
    Try
      While dr.Read
        Dim total As Integer = CInt(dr(0))
        Dim caption As String = CStr(dr(2))
        cloud.AddWords(caption, total)
      End While
    Finally
      CloseReader(dr)
    End Try

    Return cloud.GenerateList()
  End Function

  ''' <summary>
  ''' Applies cloudwords rows to wc according to wordtype: 1 excludes a word, 2 excludes a phrase,
  ''' and 3 adds a keep-together word once. Unknown types are ignored. A failing row is logged and
  ''' skipped, while a query failure is logged and rethrown.
  ''' </summary>
  Private Sub AddWordCloudRules(ByVal wc As WordCloud)
    Dim c As FbCommand = CreateCommand("select word, wordtype from cloudwords")
    Try
      Dim dr As FbDataReader = c.ExecuteReader(CommandBehavior.CloseConnection)
      While dr.Read
        Dim word As String = CType(dr(0), String)
        Dim wordType As Integer = CType(dr(1), Integer)
        Try
          Select Case wordType
            Case FireBirdDatabase.WordType.Word
              wc.ExcludedWords(word) = True
            Case FireBirdDatabase.WordType.Phrase
              wc.ExcludedPhrases(word) = True
            Case FireBirdDatabase.WordType.GroupTogether
              If Not wc.KeepTogetherWords.Contains(word) Then
                wc.KeepTogetherWords.Add(word)
              End If
          End Select
        Catch ex As Exception
          Log.WriteException(ex, "Cannot add word to word cloud rules, word: {0}, wordType {1}", word, wordType)
        End Try
      End While
      CloseReader(dr)
    Catch ex As Exception
      Log.WriteException(ex, "Exception adding word rules")
      Throw
    Finally
      CloseAndDispose(c.Connection, c)
    End Try

  End Sub

  Public Function GetWordCloudRules() As WordCloud
    Dim wc As New WordCloud
    AddWordCloudRules(wc)
    Return wc
  End Function

  ''' <summary>
  ''' Returns False, without inserting, when the word already exists with any type; otherwise it
  ''' inserts the rule and returns True. The check and the insert use two separate connections.
  ''' </summary>
  Public Function SaveWordCloudRule(ByVal word As String, ByVal wordType As Integer) As Boolean
    Dim c As FbCommand = CreateCommand("select count(*) from cloudwords where word = @word")
    Try
      c.Parameters.Add("@word", FbDbType.VarChar).Value = word
      Dim count As Integer = CType(c.ExecuteScalar(), Integer)
      If count > 0 Then Return False
    Finally
      CloseAndDispose(c.Connection, c)
    End Try

    Dim c2 As FbCommand = CreateCommand("insert into cloudwords (word, wordtype) values (@word, @wordtype)")
    Try
      c2.Parameters.Add("@word", FbDbType.VarChar).Value = word
      c2.Parameters.Add("@wordtype", FbDbType.Integer).Value = wordType
      c2.ExecuteNonQuery()
    Finally
      CloseAndDispose(c2.Connection, c2)
    End Try

    Return True
  End Function

  Public Sub DeleteWordCloudRule(ByVal word As String)
    Dim c As FbCommand = CreateCommand("delete from cloudwords where word = @word")
    Try
      c.Parameters.Add("@word", FbDbType.VarChar).Value = word
      ' The delete runs through ExecuteScalar; its result is not used.
      c.ExecuteScalar()
    Finally
      CloseAndDispose(c.Connection, c)
    End Try
  End Sub

  ''' <summary>
  ''' Stores the hash through spsavepwdhash and returns the id the procedure reports, or 0 when that
  ''' output is NULL.
  ''' </summary>
  Public Function SavePasswordHash(ByVal hash As String) As Integer
    Dim cmd As New FbCommand("spsavepwdhash", NewConnection())
    Try
      cmd.CommandType = CommandType.StoredProcedure
      cmd.Parameters.Add("@hash", hash)
      cmd.Parameters.Add("@id_out", FbDbType.Integer).Direction = ParameterDirection.Output
      cmd.ExecuteNonQuery()
      Return CIntNull(cmd.Parameters("@id_out").Value, 0)
    Finally
      CloseAndDispose(cmd.Connection, cmd)
    End Try
  End Function

  ''' <summary>
  ''' Maps each pwdid to its hash, keeping the database value types. The reader is not opened with
  ''' CloseConnection, so the connection is released by CloseAndDispose in Finally.
  ''' </summary>
  Friend Function GetPasswordHashes() As Hashtable
    Dim ht As New Hashtable
    Dim c As FbCommand = CreateCommand("select pwdid, hash from pwd")
    Try
      Dim dr As IDataReader = c.ExecuteReader
      While dr.Read
        ht(dr(0)) = dr(1)
      End While
      dr.Close()
      Return ht
    Finally
      CloseAndDispose(c.Connection, c)
    End Try
  End Function

  ''' <summary>
  ''' Builds a quoted SQL literal as day.month.year hours:minutes in the invariant culture, so
  ''' seconds are dropped and the text is the same under any regional settings.
  ''' </summary>
  Public Function FireBirdDbDate(ByVal dt As DateTime) As String
    Return "'" & dt.ToString("dd.MM.yyyy HH:mm", Globalization.CultureInfo.InvariantCulture) & "'"
  End Function

  ''' <summary>
  ''' Every command gets its own new connection through NewConnection, with its retries and attach
  ''' lock. The caller owns that connection and must release cmd.Connection with CloseAndDispose, or
  ''' with CloseReader after opening a reader with CloseConnection.
  ''' </summary>
  <System.Diagnostics.DebuggerStepThrough()> _
  Friend Function CreateCommand(ByVal sql As String) As FbCommand
    Dim result As FbCommand
    result = NewConnection.CreateCommand
    result.CommandText = sql
    Return result
  End Function

  ''' <summary>
  ''' Disposes the command first, then closes the connection inside the attach lock, so a detach
  ''' never overlaps another thread's attach. Disposing happens outside the lock, and either
  ''' argument may be Nothing.
  ''' </summary>
  Public Sub CloseAndDispose(ByVal cn As FbConnection, Optional ByVal cmd As FbCommand = Nothing)
    If Not cmd Is Nothing Then cmd.Dispose()
    If Not cn Is Nothing Then
      SyncLock s_attachLock
        cn.Close()
      End SyncLock
      cn.Dispose()
    End If
  End Sub

  ''' <summary>
  ''' Closes a reader opened with CommandBehavior.CloseConnection, and so its connection, in turn
  ''' with the other opens and closes.
  ''' </summary>
  Friend Sub CloseReader(ByVal dr As IDataReader)
    ' With CommandBehavior.CloseConnection, closing the reader also closes its connection, so it
    ' must take the same lock as CloseAndDispose.
    SyncLock s_attachLock
      dr.Close()
    End SyncLock
  End Sub

  ''' <summary>
  ''' A query with no rows gives Nothing and a NULL column gives DBNull; both return valueIfDbNull.
  ''' Anything else is converted with CType, which throws when the value cannot become T.
  ''' </summary>
  Public Function ExecuteScalar(Of T)(ByVal sql As String, ByVal valueIfDbNull As T) As T
    Dim c As FbCommand = CreateCommand(sql)
    Dim o As Object
    Try
      o = c.ExecuteScalar()
    Finally
      CloseAndDispose(c.Connection, c)
    End Try
    If o Is Nothing OrElse o Is DBNull.Value Then
      Return valueIfDbNull
    Else
      Return CType(o, T)
    End If
  End Function

  ''' <summary>
  ''' Fills a table with the given name on a fresh connection and releases the connection even if
  ''' Fill throws.
  ''' </summary>
  Public Function ExecuteSqlDataTable(ByVal sql As String, ByVal tableName As String) As DataTable
    Dim result As New DataTable(tableName)
    Dim c As FbCommand = CreateCommand(sql)
    Dim da As New FbDataAdapter(c)
    Try
      da.Fill(result)
    Finally
      CloseAndDispose(c.Connection, c)
    End Try
    Return result
  End Function

  ''' <summary>
  ''' Returns the provider's count of affected rows.
  ''' </summary>
  Public Function ExecuteSqlNonQuery(ByVal sql As String) As Integer
    Dim result As Integer
    Dim c As FbCommand = CreateCommand(sql)
    Try
      result = c.ExecuteNonQuery
    Finally
      CloseAndDispose(c.Connection, c)
    End Try
    Return result
  End Function

  ''' <summary>
  ''' Deletes the image if present and clears the row's file reference either way. It then has
  ''' DirectoryCleaner watch the file's parent folder. Any exception is logged and gives False, and
  ''' in that case the caller does not count the space as freed.
  ''' </summary>
  Friend Function TryDeleteImage(ByVal activityId As Integer, ByVal filename As String) As Boolean
    Try
      If System.IO.File.Exists(filename) Then
        System.IO.File.Delete(filename)
      End If
      RemoveFileReference(activityId)
      Dim directory As String = System.IO.Directory.GetParent(filename).FullName
      DirectoryCleaner.GetInstance().MonitorFolder(directory)
      Return True
    Catch ex As Exception
      Log.WriteException(ex, "Couldn't delete file: {0}", filename)
      Return False
    End Try
  End Function

  Friend Function TryArchiveImage(ByVal activityId As Integer, ByVal filename As String, ByVal targetFolder As String) As Boolean
    Try
      If System.IO.File.Exists(filename) Then
        targetFolder = System.IO.Path.Combine(targetFolder, System.IO.Directory.GetParent(filename).Name)
        If Not System.IO.Directory.Exists(targetFolder) Then
          System.IO.Directory.CreateDirectory(targetFolder)
        End If
        System.IO.File.Copy(filename, System.IO.Path.Combine(targetFolder, System.IO.Path.GetFileName(filename)), True)
        System.IO.File.Delete(filename)
        MarkAsArchived(activityId)
      Else
        RemoveFileReference(activityId)
      End If
      Return True
    Catch ex As Exception
      Log.WriteException(ex, "Couldn't archive file: {0}", filename)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Values of the wordtype column in cloudwords, read by AddWordCloudRules and written by
  ''' SaveWordCloudRule.
  ''' </summary>
  Public Enum WordType As Integer
    Word = 1
    Phrase = 2
    GroupTogether = 3
  End Enum

End Class
End Namespace
