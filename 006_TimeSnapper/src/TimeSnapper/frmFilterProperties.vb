' Shows a dialog that creates a new filter or edits an existing one. Passing Nothing to the
' constructor opens blank fields; passing a name loads that filter from Common.DB and fills the
' name, the include/exclude choice and the conditions. The name the dialog was opened with is
' kept, so OK can pass it to Common.DB.SetFilter together with the edited filter. Read-only
' filters open with their editing controls disabled.
Option Compare Text

Imports TimeSnapperPluginAPI
Imports TimeSnapper.Controls


Namespace TimeSnapper
Friend Class frmFilterProperties
   Inherits BaseForm

   ''' <summary>
   ''' Name the filter had when the dialog opened, or Nothing for a new filter; it goes to SetFilter
   ''' with the edited values even if the user changed the name.
   ''' </summary>
   Private m_oldFilterName As String

   Public Sub New()
      Me.InitializeComponent()
   End Sub

   Public Sub New(ByVal filterName As String)

      ' Chains to the parameterless constructor first so the designer controls exist before they
      ' are filled below.
      Me.New()

      Me.Icon = My.Resources.TimeSnapperIcon

      m_oldFilterName = filterName

      If filterName Is Nothing Then
         Me.txtFilterName.Text = ""
         Me.rbOnlyIncludeApps.Checked = True
         Me.rbExcludeApps.Checked = False
         Me.txtConditions.Text = ""
      Else
         Dim theFilter As New TimeSnapperPluginAPI.Filter
         theFilter = Common.DB.GetFilter(filterName)
         Me.txtFilterName.Text = theFilter.Name
         Me.rbOnlyIncludeApps.Checked = theFilter.Inclusive
         ' The radio buttons are set to opposite values, so exactly one of them shows the stored
         ' Inclusive flag.
         Me.rbExcludeApps.Checked = Not theFilter.Inclusive
         Me.txtConditions.Text = theFilter.Conditions
      End If

      ' A read-only filter can still be viewed, but every input and the help link are disabled and
      ' the title says so.
      If TimeSnapper.Filters.IsReadonlyFilter(filterName) Then
         Me.txtFilterName.Enabled = False
         Me.rbOnlyIncludeApps.Enabled = False
         Me.rbExcludeApps.Enabled = False
         Me.txtConditions.Enabled = False
         Me.lnkHelp.Enabled = False
         Me.Text &= " (Read-only filter)"
      End If

   End Sub

   Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

      Dim theFilter As New TimeSnapperPluginAPI.Filter

      ' Trimmed so that a name made only of spaces counts as empty and is rejected below.
      theFilter.Name = txtFilterName.Text.Trim()

      If theFilter.Name = String.Empty Then
         MessageBox.Show(String.Format("You must specify a filter name.{0}{0}This can be any name that you like.{0}It's only purpose is to help you {0}tell the different filters apart.", ControlChars.NewLine), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
         ' Returning without setting DialogResult keeps the modal dialog open so the user can
         ' enter a name.
         Return
      End If

      ' Only the include button is read; exclude is taken as its complement.
      theFilter.Inclusive = Me.rbOnlyIncludeApps.Checked
      theFilter.Conditions = Me.txtConditions.Text

      Common.DB.SetFilter(Me.m_oldFilterName, theFilter)

      ' Setting DialogResult closes the modal dialog, and frmFilters reloads its list only on OK.
      Me.DialogResult = DialogResult.OK
   End Sub

   Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
      Me.DialogResult = DialogResult.Cancel
   End Sub

   Private Sub lnkHelp_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkHelp.LinkClicked
      MessageBox.Show(String.Format("In the listbox below, enter the title{0}of any applications you want to exclude{0}(or include) in your screenshots.{0}{0}For example to exclude 'solitaire' type:{0}'solitaire' into the list, and click the{0}radio button that says 'exclude'.{0}{0}You can also use an asterisk as a wildcard.{0}For example, to include all applications{0}with the word 'work' in the title, add{0}'work*' to the list and click the radio{0}button that says 'include'.", ControlChars.NewLine), "Help with " & Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
   End Sub

End Class
End Namespace
