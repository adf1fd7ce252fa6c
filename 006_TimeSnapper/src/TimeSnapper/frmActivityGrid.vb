' Searches recorded activity by caption, program and an optional date/time range, runs the query
' on a worker thread and shows the resulting DataTable in a read-only, multi-select grid. A
' constructor stores the criteria, Load builds the columns and copies the criteria into the search
' panel, and BeginDoSearch hands a Searcher the shared criteria object plus a sequence number.
' Searcher passes its result back to the UI thread, where it is dropped unless that number still
' equals m_SearchNum, so Cancel or a newer search simply makes older threads stale. Selected rows
' feed pinning, clipboard copy, plugin menu actions and the day browser. Option Compare Text makes
' this file's string comparisons with = and <> case-insensitive.
Option Compare Text
Imports TimeSnapperPluginAPI
Imports System.ComponentModel

Namespace TimeSnapper
Friend Class frmActivityGrid
    Inherits TimeSnapper.Controls.BaseForm


    Public Enum eCaptionMode
        Text = 0
        CSV = 1
        Attributes = 2
        Elements = 3
        HtmlColumns = 4
    End Enum
    ''' <summary>
    ''' The object the worker queries: each Searcher receives this same reference,
    ''' GetSearchParameters overwrites its properties from the panel, and SetDate replaces it with a
    ''' new one.
    ''' </summary>
    Dim m_activitySearchCriteria As ActivitySearchCriteria
    Dim m_dt As DataTable
    Dim m_exportFilename As String
    ''' <summary>
    ''' Lower-cased program names collected over every search of this form; nothing here clears it,
    ''' so the quick-filter list only grows.
    ''' </summary>
    Dim m_ProgramArrayList As New ArrayList
    Dim m_searchImmediately As Boolean = False
    ''' <summary>
    ''' Sequence number of the latest search, raised by each new search and by Cancel; UpdateGrid
    ''' compares it with Searcher.searchNum so only the newest result reaches the grid.
    ''' </summary>
    Dim m_SearchNum As Integer = 0

    ''' <summary>
    ''' Covers one calendar day from midnight to the next midnight, e.g. 5 Mar 14:20 gives 5 Mar
    ''' 00:00 to 6 Mar 00:00. Of the three constructors, only this one adds plugin menu items.
    ''' </summary>
    Public Sub New(ByVal day As Date, ByVal searchImmediately As Boolean)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
        Me.ContextMenu = MySettings.GetGotoContextMenu(Settings.enumGotoMenuItems.Find)
        Me.Icon = MyResources.TimeSnapperIcon
        m_activitySearchCriteria = New ActivitySearchCriteria
        With m_activitySearchCriteria
            .SnapDateFrom = day.Date
            .SnapDateTo = day.Date.AddDays(1)
        End With
        m_searchImmediately = searchImmediately
        AddPluginMenuItems() ' PLUGINS
    End Sub

    ''' <summary>
    ''' The item count is taken after the separator, so if PluginMenuHelper adds nothing the count
    ''' is unchanged and the separator is hidden rather than left trailing.
    ''' </summary>
    Private Sub AddPluginMenuItems()
        Dim sep As ToolStripItem = Me.mnuGrid.Items.Add("-")
        Dim c As Integer = Me.mnuGrid.Items.Count
        PluginMenuHelper.AddPluginMenuItems(Me.mnuGrid, TimeSnapperMenu.ActivityBrowserContext, AddressOf GetActivityBrowserContextEventArgs, 1)
        If Me.mnuGrid.Items.Count = c Then
            sep.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Builds the plugin context from the selected grid rows, reading cells by column Name; with no
    ''' selection the list is empty.
    ''' </summary>
    Public Function GetActivityBrowserContextEventArgs() As ActivityBrowserContextEventArgs
        Dim grid As DataGridView = Me.grdActivity
        Dim rows As DataGridViewSelectedRowCollection = grid.SelectedRows
        Dim activities As New List(Of Activity)
        For Each row As DataGridViewRow In rows
            Dim activity As New Activity
            activity.ActivityId = CInt(row.Cells("ID").Value)
            activity.Filename = CStrNull(row.Cells("Filename").Value, "")
            activity.Program = CStrNull(row.Cells("Program").Value, "")
            activity.ProgramCaption = CStrNull(row.Cells("ProgramCaption").Value, "")
            activity.Duration = CIntNull(row.Cells("Duration").Value, 0)
            activity.SnapDate = CDate(row.Cells("SnapDate").Value)
            activities.Add(activity)
        Next
        Dim state As New ActivityBrowserState(activities)
        Return New ActivityBrowserContextEventArgs(state)
    End Function

    ''' <summary>
    ''' Keeps the caller's criteria object itself, not a copy, so later GetSearchParameters calls
    ''' write into the caller's object as well.
    ''' </summary>
    Public Sub New(ByVal activitySearchCriteria As ActivitySearchCriteria, ByVal searchImmediately As Boolean)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
        Me.ContextMenu = MySettings.GetGotoContextMenu(Settings.enumGotoMenuItems.Find)
        Me.Icon = MyResources.TimeSnapperIcon
        m_activitySearchCriteria = activitySearchCriteria
        m_searchImmediately = searchImmediately
    End Sub

    ''' <summary>
    ''' No criteria or icon is set here; SetDate checks for Nothing and creates criteria when
    ''' needed.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
        Me.ContextMenu = MySettings.GetGotoContextMenu(Settings.enumGotoMenuItems.Find)
    End Sub


	Private Sub frmActivityGrid_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' Restore saved user settings
		MySettings.RestoreWindowLayout(Me)

        ' Setup the grid
        With grdActivity
            .ShowEditingIcon = False
            .ShowCellErrors = False
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeRows = False
            .AllowUserToOrderColumns = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = True
            .ReadOnly = True
            .RowHeadersVisible = False
        End With
        ' Each column's Name equals its data field, which the cell lookups elsewhere (ID,
        ' Filename, SnapDate) rely on; the bound DataTable must expose these field names.
        grdActivity.Columns.Add(NewCol("Date", "SnapDateOnly"))
        grdActivity.Columns.Add(NewCol("Time", "SnapTimeOnly"))
        grdActivity.Columns.Add(NewCol("DateTime", "SnapDate"))
        grdActivity.Columns.Add(NewCol("Program", "Program"))
        grdActivity.Columns.Add(NewCol("Caption", "ProgramCaption"))
        grdActivity.Columns.Add(NewCol("URL", "URL"))
        grdActivity.Columns.Add(NewCol("Domain", "Website"))
        grdActivity.Columns.Add(NewCol("Filename", "FileName"))
        grdActivity.Columns.Add(NewCol("FileSize", "FileSize"))
        grdActivity.Columns.Add(NewCol("ID", "Id"))
        ' A 24-hour custom format: 14:05:09 displays as 14:05.09.
        grdActivity.Columns("SnapTimeOnly").DefaultCellStyle.Format = "HH:mm.ss"

        ' Fill in search controls from activitySearchCriteria object
        PopulateSearchPanel(m_activitySearchCriteria)

        ' Execute search
        If m_searchImmediately Then
            ' Only for callers that asked for it; otherwise the user fills the panel and presses
            ' Search.
            BeginDoSearch()
            cboQuickFilter.Focus()
        End If
    End Sub

    Private Function NewCol(ByVal HeaderText As String, ByVal FieldName As String) As DataGridViewTextBoxColumn
        Return New DataGridViewTextBoxColumn _
       With {.HeaderText = HeaderText, .DataPropertyName = FieldName, .Name = FieldName}
    End Function

    ''' <summary>
    ''' Switches to one whole day, 00:00:00.000 to 23:59:59.999, and re-runs the search. It returns
    ''' early when the criteria already hold exactly that range, so repeated calls for the same day
    ''' don't requery. The new criteria object replaces the old one, so earlier caption and program
    ''' text are not carried over.
    ''' </summary>
    Public Sub SetDate(ByVal Day As Date)
        If m_activitySearchCriteria IsNot Nothing Then
            With m_activitySearchCriteria
                If .SnapDateFrom = Day.Date And .SnapDateTo = Day.Date.AddDays(1).AddMilliseconds(-1) Then
                    Exit Sub
                End If
            End With
        End If
        m_activitySearchCriteria = New ActivitySearchCriteria
        With m_activitySearchCriteria
            .SnapDateFrom = Day.Date
            .SnapDateTo = Day.Date.AddDays(1).AddMilliseconds(-1)
        End With
        PopulateSearchPanel(m_activitySearchCriteria)
        BeginDoSearch()
    End Sub

    ''' <summary>
    ''' Date.MinValue and Date.MaxValue mean no lower or upper bound; they uncheck the matching
    ''' checkbox, mirroring GetSearchParameters.
    ''' </summary>
    Public Sub PopulateSearchPanel(ByVal criteria As TimeSnapper.ActivitySearchCriteria)

        With criteria
            ' If the search parameters exist, restore them to the search panel
            ' otherwise, use defaults
            ' Set criteria back to search controls
            txtCaption.Text = .CaptionIsLike
            cboQuickFilter.Text = .ProgramIsLike

            If (.SnapDateFrom <> Date.MinValue) Then
                chkFrom.Checked = True
                dteFrom.Value = .SnapDateFrom.Date
                ' Only hours and minutes reach the time control, so an end of 23:59:59.999 shows
                ' as 23:59.
                TimeFrom.SetTime(.SnapDateFrom.TimeOfDay.Hours, .SnapDateFrom.TimeOfDay.Minutes)
            Else
                chkFrom.Checked = False
            End If

            If .SnapDateTo <> Date.MaxValue Then
                chkTo.Checked = True
                dteTo.Value = .SnapDateTo.Date
                TimeTo.SetTime(.SnapDateTo.TimeOfDay.Hours, .SnapDateTo.TimeOfDay.Minutes)
            Else
                chkTo.Checked = False
            End If
        End With

    End Sub

    ''' <summary>
    ''' Rebuilds each bound from the picker's date plus the time control's hour and minute, e.g. 5
    ''' Mar with 23:59 gives 5 Mar 23:59:00; an unchecked bound becomes the MinValue or MaxValue
    ''' sentinel.
    ''' </summary>
    Public Sub GetSearchParameters()
        ' Pass search parameters to activitySearchCriteria object
        With m_activitySearchCriteria
            .CaptionIsLike = txtCaption.Text
            .ProgramIsLike = cboQuickFilter.Text
            If chkFrom.Checked = True Then
                .SnapDateFrom = dteFrom.Value.Date
                .SnapDateFrom = .SnapDateFrom.AddHours(TimeFrom.Hour)
                .SnapDateFrom = .SnapDateFrom.AddMinutes(TimeFrom.Minutes)
            Else
                .SnapDateFrom = Date.MinValue
            End If
            If chkTo.Checked = True Then
                .SnapDateTo = dteTo.Value.Date
                .SnapDateTo = .SnapDateTo.AddHours(TimeTo.Hour)
                .SnapDateTo = .SnapDateTo.AddMinutes(TimeTo.Minutes)
            Else
                .SnapDateTo = Date.MaxValue
            End If
        End With
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ' Guards against running while a search is in progress, when the button is disabled.
        If Not btnSearch.Enabled Then Exit Sub
        GetSearchParameters()
        BeginDoSearch()
    End Sub

    Private Sub BeginDoSearch()
        Try
            Cursor.Current = Cursors.WaitCursor
            btnSearch.Enabled = False
            btnCancel.Enabled = True
            lblStatus.Text = "Searching..."
            ' Lets the status text and button states paint before the search starts.
            Application.DoEvents()
            ' Search the database
            m_SearchNum += 1
            Dim searcher As New Searcher
            searcher.frm = Me
            searcher.searchNum = m_SearchNum
            searcher.activitySearchCriteria = m_activitySearchCriteria

            ' start the thread and pass the form to it...
            Dim t As New System.Threading.Thread( _
            New System.Threading.ThreadStart( _
            AddressOf searcher.DoSearch))
            ' The thread is not joined; results return through Searcher.UpdateGrid.
            t.Start()

        Catch
            ' Resets the cursor and status, then rethrows to the caller.
            Cursor.Current = Cursors.Default
            lblStatus.Text = "Error while searching."
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Carries one search's inputs to the worker thread; frm, searchNum and activitySearchCriteria
    ''' must be set before DoSearch starts.
    ''' </summary>
    Private Class Searcher
        Public Sub DoSearch()
            ' Do search (from background thread)
            Dim dt As DataTable = Nothing
            ' Get results
            Try
                dt = Me.activitySearchCriteria.GetResults
            Catch
                ' dt stays Nothing, which UpdateGrid shows as a failed search.
            End Try
            ' Reports back even after a failed query, passing Nothing.
            UpdateGrid(dt)
        End Sub

        Public activitySearchCriteria As ActivitySearchCriteria
        Public searchNum As Integer
        Public frm As frmActivityGrid

        Private Delegate Sub UpdateGridDelegate(ByVal dt As DataTable)

        ''' <summary>
        ''' First called on the worker thread, where InvokeRequired is true, so it re-invokes itself
        ''' synchronously on the grid's UI thread with dt as the only argument; that second pass
        ''' does the update.
        ''' </summary>
        Public Sub UpdateGrid(ByVal dt As DataTable)
            ' Update interface (on primary thread)
            If Me.frm.grdActivity.InvokeRequired Then
                Dim d As New UpdateGridDelegate(AddressOf UpdateGrid)
                Dim args() As Object
                ReDim args(0)
                args(0) = dt
                Me.frm.grdActivity.Invoke(d, args)
            Else
                ' The user may have closed the form while the query ran.
                If Me.frm.IsDisposed Then Exit Sub
                ' Is this still the latest search?
                ' If not ignore it
                If Me.frm.m_SearchNum <> Me.searchNum Then
                    ' A newer search or Cancel owns the UI now, so neither the grid nor the
                    ' buttons are touched.
                    Exit Sub
                End If
                If dt Is Nothing Then
                    Me.frm.lblStatus.Text = "Error while searching."
                    Me.frm.btnSearch.Enabled = True
                    Me.frm.btnCancel.Enabled = False
                    Exit Sub
                End If
                If dt.Rows.Count = 0 Then
                    Me.frm.lblStatus.Text = "No results found."
                Else
                    ' One row gives "1 snapshot found.", three give "3 snapshots found."
                    Me.frm.lblStatus.Text = String.Format("{0} snapshot{1} found.", dt.Rows.Count, If(dt.Rows.Count > 1, "s", ""))
                    Application.DoEvents()
                End If
                With Me.frm.grdActivity
                    .SuspendLayout()
                    ' Rebinding replaces the previous result; columns are then sized to the new
                    ' content.
                    .DataSource = dt
                    .AutoResizeColumns()
                    .ResumeLayout()
                End With
                Application.DoEvents()
                Dim durationstring As String = Common.ConvertToDuration(TotalDuration(dt))
                ' The duration suffix and the quick-filter update only apply when rows were found.
                If dt.Rows.Count <> 0 Then
                    Me.frm.lblStatus.Text &= String.Format(" Total duration: {0}", durationstring)
                    Application.DoEvents()
                    Me.frm.UpdateQuickFilterCombo(dt)
                End If
                ' Buttons are restored only when this result was still the current search.
                Me.frm.btnSearch.Enabled = True
                Me.frm.btnCancel.Enabled = False
            End If
        End Sub

        ''' <summary>
        ''' Sums the Duration field of every row into a Long, e.g. 30, 45 and 15 give 90, which
        ''' Common.ConvertToDuration then formats.
        ''' </summary>
        Public Function TotalDuration(ByVal dt As DataTable) As Long
            Dim sum As Long = 0
            For Each row As DataRow In dt.Rows
                Dim sProgram As String = CStrNull(row.Item("Program"), "").ToLower
                sum += CIntNull(row.Item("Duration"), 0)
            Next
            Return sum
        End Function
    End Class

    Private Sub grdActivity_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdActivity.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.C And e.Control Then
            ' With full-row selection, the selected rows are copied without header text;
            ' GetClipboardContent returns Nothing when no cells are selected, so the clipboard is
            ' left alone then.
            grdActivity.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
            Dim content As DataObject = grdActivity.GetClipboardContent
            If content IsNot Nothing Then
                Clipboard.SetDataObject(content)
            End If
            ' Two selected rows give "2 rows copied to the clipboard".
            lblStatus.Text = String.Format("{0} row{1} copied to the clipboard", grdActivity.SelectedRows.Count, If(grdActivity.SelectedRows.Count > 1, "s", ""))
        End If
    End Sub

    Private Sub frmActivityGrid_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Save user settings
        MySettings.SaveWindowLayout(Me)
        ' Saves the layout and unregisters the form from the mediator before it closes.
        MyMediator.RemoveForm(Me)
    End Sub

	''' <summary>
	''' Merges this result's non-empty program names into the form-wide list, lower-cased so
	''' "Notepad" and "notepad" count once, then rebuilds the combo from the full list in sorted
	''' order.
	''' </summary>
	Private Sub UpdateQuickFilterCombo(ByVal dt As DataTable)
		For Each row As DataRow In dt.Rows
			Dim sProgram As String = CStrNull(row.Item("Program"), "").ToLower
			If sProgram <> "" Then
				If Not m_ProgramArrayList.Contains(sProgram) Then
					m_ProgramArrayList.Add(sProgram)
				End If
			End If
		Next
		cboQuickFilter.Items.Clear()
		cboQuickFilter.Items.AddRange(m_ProgramArrayList.ToArray)
        cboQuickFilter.Sorted = True
    End Sub

    Private Sub frmActivityGrid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The worker thread keeps running; raising m_SearchNum only makes its eventual result
        ' stale, so UpdateGrid ignores it while the UI is freed at once.
        m_SearchNum += 1
        lblStatus.Text = "Search cancelled."
        btnSearch.Enabled = True
        btnCancel.Enabled = False
    End Sub

    ''' <summary>
    ''' One handler serves both menu items and passes the grid on; the sender decides pin or unpin.
    ''' </summary>
    Private Sub miProtectImages_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miPinImages.Click, miUnpinImages.Click
        miProtectImages_Click(sender, e, grdActivity)
    End Sub

    ''' <summary>
    ''' Collects the ID of every selected row and pins or unpins them in one DB call; a sender of
    ''' miPinImages means pin, and anything else means unpin.
    ''' </summary>
    Private Sub miProtectImages_Click(ByVal sender As Object, ByVal e As System.EventArgs, ByVal grdActivity As DataGridView)
        Dim doPin As Boolean
        If sender Is miPinImages Then
            doPin = True
        Else
            doPin = False
        End If

        Dim rows As DataGridViewSelectedRowCollection = grdActivity.SelectedRows
        Cursor = Cursors.WaitCursor
        Dim ids As New List(Of Integer)
        For Each row As DataGridViewRow In rows
            ids.Add(CInt(row.Cells("ID").Value))
        Next
        Common.DB.PinScreenshots(ids, doPin)
        Cursor = Cursors.Default
    End Sub

    Private Sub grdActivity_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles grdActivity.CellMouseDoubleClick
        ' A RowIndex of -1 is the header row, which is ignored.
        If e.RowIndex >= 0 Then
            Try
                ' A DBNull filename means the row has no snapshot to open, so only the status is
                ' updated.
                If grdActivity.Rows(e.RowIndex).Cells("Filename").Value Is DBNull.Value Then
                    lblStatus.Text = "This entry doesn't have an associated snapshot. It might have been deleted."
                Else
                    Dim SnapDate As Date = Convert.ToDateTime(grdActivity.Rows(e.RowIndex).Cells("SnapDate").Value)
                    MyMediator.ShowBrowseDayForm(SnapDate)
                End If
            Catch ex As Exception
                ' Failures are logged; the last argument is False here.
                Log.WriteException(ex, "ActivityGrid Cell: Mouse Double Click Exception", False)
            End Try
        End If
    End Sub
End Class
End Namespace
