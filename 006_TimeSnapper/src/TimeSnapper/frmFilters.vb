' Lists the filters stored in Common.DB and lets the user add, change or delete them. Add and
' Change open frmFilterProperties as a modal dialog and refill the list from the database only
' when it returns OK. m_selectedFilterName records which entry to select again after each reload
' and which entry was highlighted when Close was pressed; SelectedFilterName exposes it.
Option Compare Text

Imports TimeSnapperPluginAPI
Imports TimeSnapper.Controls

Namespace TimeSnapper
Friend Class frmFilters
   Inherits BaseForm

   ''' <summary>
   ''' Name to reselect after LoadFilters; it is set through the property, after a successful edit,
   ''' and on Close.
   ''' </summary>
   Private m_selectedFilterName As String

   Public Property SelectedFilterName() As String
      Get
         Return m_selectedFilterName
      End Get
      Set(ByVal value As String)
         m_selectedFilterName = value
      End Set
   End Property

   Public Sub New()
      InitializeComponent()
      Me.Icon = My.Resources.TimeSnapperIcon
   End Sub

   Private Sub frmFilters_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

      Me.LoadFilters()

   End Sub

   Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
      Me.NewFilter()
   End Sub

   Private Sub btnChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChange.Click, lbFilters.DoubleClick
      Me.ChangeFilter()
   End Sub

   Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
      Me.DeleteFilter()
   End Sub

   Private Sub NewFilter()

      Using frm As New frmFilterProperties(Nothing)

         If frm.ShowDialog() = DialogResult.OK Then
            Me.LoadFilters()
         End If
      End Using

      Me.UpdateButtons()
   End Sub

   Private Sub LoadFilters()
      Me.lbFilters.Items.Clear()
      Me.lbFilters.Items.AddRange(Common.DB.GetFilterArray.ToArray)
      ' Skipped when no name is recorded, so the list loads with nothing selected.
      If Me.m_selectedFilterName <> "" Then Me.lbFilters.SelectedItem = Me.m_selectedFilterName
   End Sub

   Private Sub ChangeFilter()
      ' With no selection there is nothing to edit; a double-click on the list reaches this check
      ' as well.
      If Me.lbFilters.SelectedIndex < 0 Then Exit Sub
      Using Frm As New frmFilterProperties(Me.lbFilters.SelectedItem.ToString)
         If Frm.ShowDialog = DialogResult.OK Then
            ' The name as saved, so a renamed filter is selected again after LoadFilters.
            Me.m_selectedFilterName = Frm.txtFilterName.Text.Trim()
            Me.LoadFilters()
         End If
      End Using
   End Sub

   Private Sub DeleteFilter()
      If Me.lbFilters.SelectedIndex < 0 Then Exit Sub
      Common.DB.DeleteFilter(Me.lbFilters.SelectedItem.ToString)
      ' The deleted item is removed from the list directly instead of reloading everything from
      ' the database.
      Me.lbFilters.Items.Remove(Me.lbFilters.SelectedItem)
      Me.UpdateButtons()
   End Sub

   Private Sub UpdateButtons()
      ' Both buttons depend only on whether any filter exists, not on the selection; deleting the
      ' last filter disables both.
      Me.btnDelete.Enabled = (Me.lbFilters.Items.Count > 0)
      Me.btnChange.Enabled = (Me.lbFilters.Items.Count > 0)
   End Sub

   Private Sub frmFilters_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
      ' Escape closes the form without recording the highlighted filter, unlike btnClose.
      If e.KeyCode = Keys.Escape Then Me.Close()
   End Sub

   Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
      ' Records the highlighted filter so it can be read through SelectedFilterName after the form
      ' closes.
      Me.m_selectedFilterName = CStr(Me.lbFilters.SelectedItem)
   End Sub

End Class
End Namespace
