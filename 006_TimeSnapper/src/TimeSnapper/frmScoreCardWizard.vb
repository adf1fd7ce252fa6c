' Runs a paged wizard in which the user sorts recorded programs into productive and uncategorised
' lists and maintains keyword classifications, then writes the differences to the database when
' Finish is pressed. Load reads programs and keywords into list-box entry objects, and every later
' edit happens only in those list boxes and in the removed-keyword list. On Finish, each entry's
' ClassificationId, compared with the list it ends up in, decides whether a classification is
' saved or deleted. Any change clears all stored grades. Option Compare Text makes the `=` and
' `<>` string operators here case-insensitive, but not String.Compare.
Option Compare Text

Imports System.ComponentModel

Namespace TimeSnapper
Public Class frmScoreCardWizard

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' One program row from the database; ClassificationId 0 means no classification is stored for
    ''' it, and the lowercased name from ToString is what the list box shows.
    ''' </summary>
    Private Class ProgramListboxEntry
        Public ProgramName, ProgramPath As String
        Public ClassificationId As Integer
        Public ProgramId As Integer
        Public TotalDuration As Integer
        Public LastUsed As Date

        Public Overrides Function ToString() As String
            Return ProgramName.ToLower
        End Function
    End Class

    ''' <summary>
    ''' A keyword classification; ClassificationId 0 marks an entry added in this session that has
    ''' not been saved yet.
    ''' </summary>
    Private Class KeywordsListboxEntry
        Public Keywords As String
        Public ClassificationId As Integer

        Public Overrides Function ToString() As String
            Return Keywords
        End Function
    End Class

    ''' <summary>
    ''' Icon currently drawn in pbProgramIcon; its handle is destroyed before it is replaced so
    ''' handles are not leaked on each selection.
    ''' </summary>
    Private m_icon As Icon = Nothing

    Private Enum SortProgramsBy
        MostFrequentlyUsed
        Alphabet
        MostRecentlyUsed
        FirstEncountered
    End Enum

    ''' <summary>
    ''' Comparer used both to re-sort whole lists and to find insertion points in MoveSelectedItems,
    ''' so both paths share one ordering.
    ''' </summary>
    Private Class ProgramSorter
        Implements System.Collections.IComparer
        Public SortBy As SortProgramsBy

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim result, secondaryResult As Integer
            Dim p1, p2 As ProgramListboxEntry

            secondaryResult = 0
            p1 = CType(x, ProgramListboxEntry)
            p2 = CType(y, ProgramListboxEntry)
            Select Case SortBy
                Case SortProgramsBy.Alphabet
                    ' String.Compare is case-sensitive and culture-aware, unaffected by Option
                    ' Compare Text.
                    result = String.Compare(p1.ProgramName, p2.ProgramName)
                Case SortProgramsBy.FirstEncountered
                    result = p1.ProgramId.CompareTo(p2.ProgramId)
                Case SortProgramsBy.MostFrequentlyUsed
                    ' Arguments are reversed for descending order: durations 300 and 120 give
                    ' 120.CompareTo(300) < 0, so the 300 entry comes first; equal durations fall
                    ' back to name order.
                    secondaryResult = p2.TotalDuration.CompareTo(p1.TotalDuration)
                    If secondaryResult = 0 Then
                        result = String.Compare(p1.ProgramName, p2.ProgramName)
                    Else
                        result = secondaryResult
                    End If
                Case SortProgramsBy.MostRecentlyUsed
                    ' Reversed as well, so the most recently used program comes first.
                    result = p2.LastUsed.CompareTo(p1.LastUsed)
                Case Else
                    Throw New Exception("Unknown sort order")
            End Select

            Return result
        End Function

        ''' <summary>
        ''' Copies the items out, sorts them and refills the list; clearing the list drops any
        ''' current selection.
        ''' </summary>
        Shared Sub Sort(ByVal lb As ListBox, ByVal sortBy As SortProgramsBy)
            Dim al As New ArrayList
            Dim ps As New ProgramSorter

            al.AddRange(lb.Items)
            ps.SortBy = sortBy
            al.Sort(ps)
            lb.Items.Clear()
            lb.Items.AddRange(al.ToArray)
        End Sub
    End Class

    Private Class ComboboxSorterItem
        Public Sub New(ByVal text As String, ByVal sortBy As SortProgramsBy)
            m_text = text
            Me.SortBy = sortBy
        End Sub

        Public Overrides Function ToString() As String
            Return m_text
        End Function

        Public SortBy As SortProgramsBy
        Private m_text As String
    End Class

    ''' <summary>
    ''' Sum of every program's duration, built up in LoadPrograms; it is the denominator for both
    ''' the per-program and the coverage percentages.
    ''' </summary>
    Private m_totalDuration As Integer = 0
    ''' <summary>
    ''' Keyword entries that already existed in the database and were deleted in the wizard; created
    ''' in LoadKeywords and consumed by btnFinish_Click.
    ''' </summary>
    Private m_alRemovedKeywords As ArrayList

    Private Sub frmScoreCardWizard_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        MySettings().SaveWindowLayout(Me)

    End Sub

    Private Sub ScoreCardWizard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Shrinks the tab headers to a one-pixel strip so pages are reached through Back and Next.
        TabControl1.ItemSize = New Size(0, 1)

        Icon = MyResources.TimeSnapperIcon

        MySettings.RestoreWindowLayout(Me)

        LoadCaptions()
        ' Selecting index 0 in LoadCombos gives cboSortOrder a selection, which MoveSelectedItems
        ' relies on; the programs loaded next keep the row order of GetClassifiedPrograms until
        ' the sort order is changed.
        LoadCombos()

        LoadPrograms()
        LoadKeywords()

        chkAlwaysDisplayWizardWelcomePage.Checked = MySettings.ScorecardWizardAlwaysShowWelcomePage

        ' Skips straight to the second page, so Back must be enabled by hand here.
        If MySettings.ScorecardWizardAlwaysShowWelcomePage = False Then
            TabControl1.SelectedIndex = 1
            btnBack.Enabled = True
        End If

    End Sub

    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click
        ' UpdateButtons disables Next on the last page, which keeps this increment within the tab
        ' count.
        TabControl1.SelectedIndex = TabControl1.SelectedIndex + 1
        If TabControl1.SelectedTab Is TabPage3 Then
            txtKeyword.Focus()
        End If
        UpdateButtons()
    End Sub

    Private Sub btnBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBack.Click
        TabControl1.SelectedIndex = TabControl1.SelectedIndex - 1
        UpdateButtons()
    End Sub

    Private Sub lbUncategorisedApps_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbUncategorisedApps.DoubleClick
        MoveSelectedItems(lbUncategorisedApps, lbCategorisedApps)
    End Sub

    Private Sub lbCategorisedApps_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbCategorisedApps.DoubleClick
        MoveSelectedItems(lbCategorisedApps, lbUncategorisedApps)
    End Sub

    Private Sub btnCategorise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCategorise.Click
        MoveSelectedItems(lbUncategorisedApps, lbCategorisedApps)
    End Sub

    Private Sub btnUncategorise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUncategorise.Click
        MoveSelectedItems(lbCategorisedApps, lbUncategorisedApps)
    End Sub

    Private Sub btnExamplesWindowTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExamplesWindowTitle.Click
        Dim dlg As New frmWindowTitleExamples
        dlg.ShowDialog()
    End Sub

    Private Sub txtKeyword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKeyword.TextChanged
        btnAddKeyword.Enabled = (txtKeyword.Text <> "")
    End Sub

    Private Sub txtKeyword_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtKeyword.KeyDown
        If e.KeyCode = Keys.Enter Then
            AddKeyword()
        End If
    End Sub

    Private Sub btnAddKeyword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddKeyword.Click
        AddKeyword()
    End Sub

    Private Sub frmScoreCardWizard_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' Setting DialogResult on a modal form closes it without saving anything.
            DialogResult = DialogResult.Cancel
        End If
    End Sub

    Private Sub chkAlwaysDisplayWizardWelcomePage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAlwaysDisplayWizardWelcomePage.CheckedChanged
        ' Stored as soon as it is toggled, even if the wizard is later cancelled.
        MySettings.ScorecardWizardAlwaysShowWelcomePage = chkAlwaysDisplayWizardWelcomePage.Checked
    End Sub

    Private Sub cboSortOrder_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSortOrder.SelectedIndexChanged
        Dim csi As ComboboxSorterItem

        ' Guarded because the combo can report no selection, for example while LoadCombos clears
        ' its items.
        csi = CType(cboSortOrder.SelectedItem, ComboboxSorterItem)
        If csi IsNot Nothing Then
            ProgramSorter.Sort(lbUncategorisedApps, csi.SortBy)
            ProgramSorter.Sort(lbCategorisedApps, csi.SortBy)
        End If
    End Sub

    ''' <summary>
    ''' Applies four passes in order: deletions for programs moved back, saves for newly categorised
    ''' programs, deletions for removed keywords, and saves for new keywords.
    ''' </summary>
    Private Sub btnFinish_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFinish.Click
        Dim i As Integer
        Dim classificationsChanged As Boolean

        classificationsChanged = False

        ' Remove classifications for programs that 
        ' have been uncategorised
        For i = 0 To lbUncategorisedApps.Items.Count - 1
            Dim plb As ProgramListboxEntry

            plb = CType(lbUncategorisedApps.Items(i), ProgramListboxEntry)
            ' A positive id means the program had a stored classification that must now go.
            If plb.ClassificationId > 0 Then
                DB.DeleteClassification(plb.ClassificationId)
                classificationsChanged = True
            End If
        Next

        ' Add classifications for programs that 
        ' have been categorised
        For i = 0 To lbCategorisedApps.Items.Count - 1
            Dim plb As ProgramListboxEntry

            plb = CType(lbCategorisedApps.Items(i), ProgramListboxEntry)
            ' Only programs with no stored classification are saved; ones that were already
            ' categorised are left alone.
            If plb.ClassificationId = 0 Then
                DB.SaveClassification(plb.ProgramId, String.Empty)
                classificationsChanged = True
            End If
        Next

        ' Remove deleted classifications
        For Each klb As KeywordsListboxEntry In m_alRemovedKeywords
            DB.DeleteClassification(klb.ClassificationId)
            classificationsChanged = True
        Next

        ' Add new classifications
        For i = 0 To lbKeywords.Items.Count - 1
            Dim klb As KeywordsListboxEntry

            klb = CType(lbKeywords.Items(i), KeywordsListboxEntry)
            If klb.ClassificationId = 0 Then
                ' Program id 0 with keyword text is how a keyword classification is saved, as
                ' opposed to the program classifications above.
                DB.SaveClassification(0, klb.Keywords)
                classificationsChanged = True
            End If
        Next

        ' Grades are cleared only when something actually changed, so pressing Finish with no
        ' edits keeps existing scores.
        If classificationsChanged Then
            ' Reset the program scores. As soon as the score card is viewed
            ' new scores will get calculated
            DB.DeleteAllGrades()
        End If

        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Shared by both program lists; sender identifies which list changed.
    ''' </summary>
    Private Sub lbUncategorisedApps_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbUncategorisedApps.SelectedIndexChanged, lbCategorisedApps.SelectedIndexChanged
        Dim desc, path As String
        Dim lb As ListBox

        desc = "" ' Fallback so that it's not empty
        lb = CType(sender, ListBox)

        If lb.SelectedIndex <> -1 Then
            Dim plb As ProgramListboxEntry
            plb = CType(lb.SelectedItem, ProgramListboxEntry)

            path = plb.ProgramPath
            ' The icon and product name can only be read from a file that exists; otherwise any
            ' old icon is released and the picture is cleared.
            If path <> String.Empty AndAlso System.IO.File.Exists(path) Then
                If Not m_icon Is Nothing Then Win32.User32.DestroyIcon(m_icon.Handle)
                m_icon = Win32.Shell32.GetProgramIcon(path, False)
                pbProgramIcon.Invalidate()
                desc = FileVersionInfo.GetVersionInfo(path).ProductName
            Else

                If Not m_icon Is Nothing Then
                    Win32.User32.DestroyIcon(m_icon.Handle)
                    m_icon = Nothing
                End If
                pbProgramIcon.Invalidate()
            End If

            ' Falls back to the program name when the file has no product name or was not found.
            If desc = "" Then desc = plb.ProgramName

            ' For example, 90 seconds of a 3600 total shows "Total usage: 2.5%"; a zero total
            ' shows 0 rather than dividing by zero.
            txtProgramDescription.Text = desc & vbCrLf & _
                If(path <> String.Empty, path.ToLower & vbCrLf, "") & _
                String.Format("Total usage: {0}%", If(m_totalDuration = 0, 0, Math.Round(plb.TotalDuration * 100.0 / m_totalDuration, 2))) & vbCrLf & _
                String.Format("Total time: {0}", ConvertToDuration(plb.TotalDuration))
        End If
    End Sub

    Private Sub btnDeleteKeyword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteKeyword.Click
        ' Removes selected entries one at a time until no selection remains, which handles
        ' multi-selection.
        Do While lbKeywords.SelectedItem IsNot Nothing
            Dim klb As KeywordsListboxEntry
            klb = CType(lbKeywords.SelectedItem, KeywordsListboxEntry)
            ' Entries added in this session simply disappear, since they were never saved.
            If klb.ClassificationId > 0 Then
                m_alRemovedKeywords.Add(klb)
            End If
            lbKeywords.Items.Remove(klb)
        Loop
    End Sub


#Region " Methods "

    Private Sub LoadCaptions()
        Dim text As String

        text = "After you complete this wizard, TimeSnapper will be able to tell you how productive you really are!" & vbCrLf & vbCrLf
        text &= "You'll have to tell us what programs you consider to be your 'Productive Apps' so that we can sort time well spent from time lost." & vbCrLf & vbCrLf
        text &= "You'll also have a chance to give further details about applications, such as the World Wide Web, that are productive sometimes, and a time waster other times." & vbCrLf & vbCrLf
        text &= "Once you're done, TimeSnapper will be able to present you with your grade each day. This way you can measure your productivity and set goals to make personal improvements." & vbCrLf & vbCrLf
        text &= "This isn't about other people telling you what to do. This is a way for you to be honest with yourself and improve your own focus." & vbCrLf & vbCrLf
        text &= "Steady progress over time will lead to tremendous rewards."

        lblWelcomeText.Text = text
    End Sub

    ''' <summary>
    ''' The order of items matters: index 0, Most Frequently Used, becomes the default sort.
    ''' </summary>
    Private Sub LoadCombos()
        Dim cbi As ComboBox.ObjectCollection

        cbi = cboSortOrder.Items

        cbi.Clear()
        cbi.Add(New ComboboxSorterItem("Most Frequently Used ", SortProgramsBy.MostFrequentlyUsed))
        cbi.Add(New ComboboxSorterItem("Alphabet", SortProgramsBy.Alphabet))
        cbi.Add(New ComboboxSorterItem("Most Recently Used", SortProgramsBy.MostRecentlyUsed))
        cbi.Add(New ComboboxSorterItem("First Encountered", SortProgramsBy.FirstEncountered))

        cboSortOrder.SelectedIndex = 0
    End Sub

    Private Sub LoadPrograms()
        Dim dt As DataTable

        dt = Common.DB.GetClassifiedPrograms

        lbUncategorisedApps.Items.Clear()
        lbCategorisedApps.Items.Clear()

        For Each dr As DataRow In dt.Rows
            Dim plbe As New ProgramListboxEntry
            With plbe
                ' Ids, names and paths tolerate nulls, but TOTALDURATION and LASTUSED are
                ' converted directly, so they must hold values.
                .ProgramId = CIntNull(dr("PROGID"), 0)
                .ProgramName = CStrNull(dr("PROGRAMNAME"), "")
                .ProgramPath = CStrNull(dr("PROGRAMPATH"), "")
                .TotalDuration = CInt(dr("TOTALDURATION"))
                m_totalDuration += .TotalDuration
                .ClassificationId = CIntNull(dr("CLASSIFICATIONID"), 0)
                .LastUsed = CDate(dr("LASTUSED"))

                ' The presence of a classification decides the starting list, and btnFinish_Click
                ' later compares against the same id.
                If .ClassificationId = 0 Then
                    lbUncategorisedApps.Items.Add(plbe)
                Else
                    lbCategorisedApps.Items.Add(plbe)
                End If
            End With
        Next

        UpdateCoverage()
    End Sub

    Private Sub LoadKeywords()
        Dim dt As DataTable

        dt = Common.DB.GetKeywords

        ' Reset here so deletions from earlier sessions are not replayed.
        m_alRemovedKeywords = New ArrayList
        lbKeywords.Items.Clear()

        For Each dr As DataRow In dt.Rows
            Dim kle As New KeywordsListboxEntry()
            kle.ClassificationId = CIntNull(dr("ID"), 0)
            kle.Keywords = CType(dr("KEYWORDS"), String)
            lbKeywords.Items.Add(kle)
        Next

    End Sub

    ''' <summary>
    ''' Back is off on the first page and Next is off on the last, so navigation cannot leave the
    ''' tab range.
    ''' </summary>
    Private Sub UpdateButtons()
        If TabControl1.SelectedIndex = 0 Then
            btnBack.Enabled = False
        Else
            btnBack.Enabled = True
        End If

        If TabControl1.TabCount = TabControl1.SelectedIndex + 1 Then
            btnNext.Enabled = False
        Else
            btnNext.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Moves each selected entry into the target list at its sorted position under the current sort
    ''' order, so the target needs no full re-sort.
    ''' </summary>
    Private Sub MoveSelectedItems(ByVal fromLb As ListBox, ByVal toLb As ListBox)
        Dim ps As ProgramSorter
        Dim i As Integer
        Dim csi As ComboboxSorterItem

        ps = New ProgramSorter
        csi = CType(cboSortOrder.SelectedItem, ComboboxSorterItem)
        ps.SortBy = csi.SortBy

        Do While fromLb.SelectedItem IsNot Nothing
            Dim o As Object

            o = fromLb.SelectedItem
            ' Removing the item changes the source selection; the loop ends once nothing is
            ' selected.
            fromLb.Items.Remove(o)
            ' Find the first item that sorts after the moved item
            For i = 0 To toLb.Items.Count - 1
                ' Stops at the first target item that sorts after the moved one; under Alphabet,
                ' moving "b" into ["a","c"] stops at index 1.
                If ps.Compare(o, toLb.Items(i)) < 0 Then Exit For
            Next
            ' The For loop leaves i equal to Count when no later item was found, so the entry is
            ' appended.
            If i = toLb.Items.Count Then
                ' We've reach the end of the list
                toLb.Items.Add(o)
            Else
                toLb.Items.Insert(i, o)
            End If
        Loop

        UpdateCoverage()
    End Sub

    ''' <summary>
    ''' Coverage is the categorised programs' share of all recorded time; for example, 1800 of 3600
    ''' seconds shows 50%.
    ''' </summary>
    Private Sub UpdateCoverage()
        Dim totalProductiveDuration As Integer

        totalProductiveDuration = 0

        For Each plb As ProgramListboxEntry In lbCategorisedApps.Items
            totalProductiveDuration += plb.TotalDuration
        Next

        lblCoveragePercentage.Text = CStr(If(m_totalDuration = 0, 0, Math.Round(totalProductiveDuration * 100.0 / m_totalDuration, 2))) & "%"
    End Sub

    Private Sub AddKeyword()
        If txtKeyword.Text <> "" Then
            Dim alreadyAdded As Boolean = False
            For Each existing As KeywordsListboxEntry In lbKeywords.Items
                ' With Option Compare Text, "Mail" and "mail" count as duplicates.
                If existing.Keywords = txtKeyword.Text Then alreadyAdded = True
            Next

            If alreadyAdded Then
                MessageBox.Show("This keyword has already been added.")
            Else

                Dim klb As New KeywordsListboxEntry

                ' Nothing assigned to an Integer is 0, which marks the keyword as unsaved for
                ' btnFinish_Click.
                klb.ClassificationId = Nothing
                klb.Keywords = txtKeyword.Text
                ' New keywords go to the top so the latest addition is visible.
                lbKeywords.Items.Insert(0, klb)

                txtKeyword.Text = ""
                txtKeyword.Focus()
            End If
        End If
    End Sub

    Private Sub pbProgramIcon_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pbProgramIcon.Paint
        If Not m_icon Is Nothing Then
            ' Icons with zero size are skipped, and drawing failures are ignored so painting never
            ' throws.
            If m_icon.Height <> 0 AndAlso m_icon.Width <> 0 Then
                Try
                    e.Graphics.DrawIcon(m_icon, 0, 0)
                Catch ex As Exception
                    'Unable to draw icon
                End Try
            End If
        End If
    End Sub

    Private Sub lbUncategorisedApps_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lbUncategorisedApps.KeyDown
        ' Space or Enter moves the selection, the same as double-clicking or the Categorise
        ' button.
        If e.KeyCode = Keys.Space OrElse e.KeyCode = Keys.Enter Then
            MoveSelectedItems(lbUncategorisedApps, lbCategorisedApps)
        End If
    End Sub

    Private Sub lbCategorisedApps_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lbCategorisedApps.KeyDown
        If e.KeyCode = Keys.Space OrElse e.KeyCode = Keys.Enter Then
            MoveSelectedItems(lbCategorisedApps, lbUncategorisedApps)
        End If
    End Sub

#End Region

End Class
End Namespace
