' Edits the three word-cloud rule lists (excluded phrases, excluded words and groups kept
' together) stored through Common.DB. Each list has its own tab and list box, and the add, edit,
' delete and import handlers write to the database first and then update the visible list
' themselves, so the lists are only read from the database once. ActiveListbox and ActiveWordType
' both turn the selected tab into a list box or rule type. Option Compare Text makes the form's =
' string comparisons case-insensitive.
Option Compare Text

Namespace TimeSnapper
Friend Class frmCloudConfig
    Inherits TimeSnapper.Controls.BaseForm

    Private m_loaded As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub frmCloudConfig_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The guard fills the lists once per form instance; since closing only hides the form, a
        ' second fill would duplicate every entry.
        If Not m_loaded Then
            Dim cloud As WordCloud = Common.DB.GetWordCloudRules()

            ' Excluded phrases and words come from the keys of their collections, while the
            ' keep-together rules are a plain collection.
            AddToListbox(cloud.ExcludedPhrases.Keys, lbExcludePhrases)
            AddToListbox(cloud.ExcludedWords.Keys, lbExcludedWords)
            AddToListbox(cloud.KeepTogetherWords, lbGroupTogetherWords)

            m_loaded = True
        End If

    End Sub

    ''' <summary>
    ''' Each element is converted to String, so a non-string element would throw.
    ''' </summary>
    Private Sub AddToListbox(ByVal col As ICollection, ByVal lb As ListBox)
        For Each s As String In col
            lb.Items.Add(s)
        Next
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim txt As String

        If tabOptions.SelectedTab Is tabExcludedPhrases Or tabOptions.SelectedTab Is tabExcludedWords Then
            txt = InputBox("Enter a word or a phrase that you would like to exclude from the word cloud:", "Exclude Word/Phrase")
            ' Comparing to Nothing is also true for an empty string, so a cancelled InputBox exits
            ' here.
            If txt = Nothing OrElse txt.Trim = "" Then Exit Sub

            ' Text without an inner space is a word, otherwise a phrase: " cat " becomes the word
            ' "cat", while "big cat" stays a phrase and is saved untrimmed. The tab switch must
            ' come before ActiveListbox below, so the entry lands in the matching list.
            If txt.Trim.IndexOf(" "c) < 0 Then
                txt = txt.Trim()
                Common.DB.SaveWordCloudRule(txt, FireBirdDatabase.WordType.Word)
                tabOptions.SelectedTab = tabExcludedWords
            Else
                Common.DB.SaveWordCloudRule(txt, FireBirdDatabase.WordType.Phrase)
                tabOptions.SelectedTab = tabExcludedPhrases
            End If
        ElseIf tabOptions.SelectedTab Is tabGrouptTogetherWords Then
            txt = InputBox("Enter a phrase that you would like to group together in the cloud (so it doesn't get spread out):", "Group Words Together ")
            If txt = Nothing OrElse txt.Trim = "" Then Exit Sub

            Common.DB.SaveWordCloudRule(txt, FireBirdDatabase.WordType.GroupTogether)
        Else
            Throw New InvalidOperationException()
        End If

        ' An entry already in the list is not added again.
        If ActiveListbox.Items.IndexOf(txt) < 0 Then ActiveListbox.Items.Add(txt)
        ActiveListbox.SelectedItem = txt

    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Dim newtext As String, oldtext As String
        Dim typ As FireBirdDatabase.WordType
        With ActiveListbox
            typ = ActiveWordType

            If .SelectedItems.Count = 0 Then
                MsgBox("Nothing selected!  Select the line that you wish to edit.")
                Exit Sub
            End If

            ' SelectedItem is an Object and is converted to String here.
            oldtext = .SelectedItem

            newtext = InputBox("Change the text:", , oldtext)
            If newtext = "" Then Exit Sub
            ' Under Option Compare Text, an edit that only changes letter case counts as no change
            ' and is dropped.
            If newtext = oldtext Then Exit Sub

            ' The rule is replaced by deleting and re-saving it with the tab's type, so an edited
            ' word is not reclassified even if it now holds a space. The new text is appended at
            ' the end of the list.
            Common.DB.DeleteWordCloudRule(oldtext)
            Common.DB.SaveWordCloudRule(newtext, typ)

            .Items.Remove(oldtext)
            .Items.Add(newtext)
        End With
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim txt As String
        With ActiveListbox

            If .SelectedItems.Count = 0 Then
                MsgBox("Nothing selected!  Select the line that you wish to delete.")
                Exit Sub
            End If

            txt = .SelectedItem

            Common.DB.DeleteWordCloudRule(txt)

            .Items.Remove(txt)
        End With
    End Sub

    ''' <summary>
    ''' This mapping and ActiveWordType must cover the same tabs; any other tab throws.
    ''' </summary>
    Private ReadOnly Property ActiveListbox() As ListBox
        Get
            If tabOptions.SelectedTab Is tabExcludedPhrases Then Return lbExcludePhrases
            If tabOptions.SelectedTab Is tabExcludedWords Then Return lbExcludedWords
            If tabOptions.SelectedTab Is tabGrouptTogetherWords Then Return lbGroupTogetherWords
            Throw New InvalidOperationException()
        End Get
    End Property

    Private ReadOnly Property ActiveWordType() As FireBirdDatabase.WordType
        Get
            If tabOptions.SelectedTab Is tabExcludedPhrases Then Return FireBirdDatabase.WordType.Phrase
            If tabOptions.SelectedTab Is tabExcludedWords Then Return FireBirdDatabase.WordType.Word
            If tabOptions.SelectedTab Is tabGrouptTogetherWords Then Return FireBirdDatabase.WordType.GroupTogether
            Throw New InvalidOperationException()
        End Get
    End Property

    ''' <summary>
    ''' Double-clicking any list runs the edit handler on its current selection.
    ''' </summary>
    Private Sub lb_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbGroupTogetherWords.DoubleClick, lbExcludePhrases.DoubleClick, lbExcludedWords.DoubleClick
        btnEdit_Click(sender, e)
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Hiding rather than closing keeps the filled lists for the next showing.
        Me.Hide()
    End Sub

    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click

        Dim resp As String
        Dim dlg As New OpenFileDialog

        With dlg
            .DefaultExt = "txt"
            .Filter = "TimeSnapper Word List (*.txt)|*.txt"
            .InitialDirectory = System.IO.Path.GetDirectoryName(Application.ExecutablePath)
            .Multiselect = False
        End With

        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The file is read in the system's ANSI code page unless it starts with a byte order
            ' mark, one rule per line.
            Using sr As System.IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(dlg.FileName, System.Text.Encoding.Default)

                resp = sr.ReadLine

                Do Until resp Is Nothing
                    ' Blank lines are skipped inside SavePhraseOrWord; the success message follows
                    ' however many lines were saved.
                    SavePhraseOrWord(resp)

                    resp = sr.ReadLine
                Loop
            End Using

            MessageBox.Show("Import completed successfully.", "TimeSnapper - Wordlist Import", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    ''' <summary>
    ''' This uses the same word-or-phrase split as the Add button, but it leaves the selected tab
    ''' unchanged and updates the target list directly. Null or empty input does nothing.
    ''' </summary>
    Public Sub SavePhraseOrWord(ByVal phraseOrWord As String)
        If String.IsNullOrEmpty(phraseOrWord) Then Exit Sub
        Dim txt As String = phraseOrWord
        Dim lb As ListBox
        If txt.Trim.IndexOf(" "c) < 0 Then
            txt = txt.Trim()
            Common.DB.SaveWordCloudRule(txt, FireBirdDatabase.WordType.Word)
            lb = lbExcludedWords
        Else
            ' Phrases keep their original untrimmed text, as in the Add button.
            txt = phraseOrWord
            Common.DB.SaveWordCloudRule(txt, FireBirdDatabase.WordType.Phrase)
            lb = lbExcludePhrases
        End If
        If lb.Items.IndexOf(txt) < 0 Then lb.Items.Add(txt)
    End Sub

End Class
End Namespace
