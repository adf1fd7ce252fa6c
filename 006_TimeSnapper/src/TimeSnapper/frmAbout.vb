Option Explicit On
Option Strict On

Imports System.Reflection

Namespace TimeSnapper

    Partial Friend Class frmAbout
        Private m_icon As Icon = MyResources.TimeSnapperIcon
        Public Sub New()
            MyBase.New()
            'This call is required by the Windows Form Designer.
            InitializeComponent()
            Me.Icon = MyResources.TimeSnapperIcon
        End Sub

        Private Sub linkWebsite_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkWebsite.LinkClicked
            Common.StartDefaultWebBrowser("http://www.app-home.example/")
        End Sub
        Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Dim copyright As String
            ' Takes element 0 of the attribute array, so the assembly must carry an
            ' AssemblyCopyrightAttribute; with none, the indexing throws before any label is set.
            copyright = CType(Assembly.GetExecutingAssembly().GetCustomAttributes( _
                GetType(AssemblyCopyrightAttribute), False)(0),  _
                AssemblyCopyrightAttribute). _
                Copyright.ToString

            ' The labels are appended to rather than assigned, so the designer caption stays as a
            ' prefix.
            lblCopyright.Text &= copyright
            lblVersion.Text &= MySettings.Version & " (check for update)"
            ' The 16 is the length of "check for update", so the link covers exactly that phrase.
            ' IndexOf finds where it starts once the version text has been appended.
            lblVersion.Links.Add(lblVersion.Text.IndexOf("check for "), 16)
        End Sub

        Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
            Me.Close()
        End Sub

        Private Sub picIcon_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picIcon.Paint
            ' Draws at the picture box's top-left corner, at the icon's own size.
            e.Graphics.DrawIcon(m_icon, 0, 0)
        End Sub

        Private Sub lblVersion_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblVersion.LinkClicked
            Dim vc As New VersionChecker
            vc.CheckNow(True)
        End Sub

        Private Sub miFixDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFixDB.Click
            DB.ValidateDBAndFix()
            MsgBox("All validation checks and fixes have been run." + _
                 "  Please review the log for errors.")
        End Sub

        Private Sub miRunCommand_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miRunCommand.Click
            Dim sp As New frmSQLPad
            sp.Show()
        End Sub
    End Class

End Namespace
