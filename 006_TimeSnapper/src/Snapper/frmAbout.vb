Imports System.Reflection

Namespace Snapper
Public Class frmAbout

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.Icon = My.Resources.TimeSnapperIcon
    End Sub

    Private Sub linkWebsite_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkWebsite.LinkClicked
        Dim psi As System.Diagnostics.ProcessStartInfo
        psi = New System.Diagnostics.ProcessStartInfo
        ' Shell execution lets the URL open in the user's default browser rather than being
        ' started as a program.
        psi.UseShellExecute = True
        psi.FileName = "http://www.daily-recorder.example/"
        System.Diagnostics.Process.Start(psi)
    End Sub

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim asm As Assembly = Assembly.GetExecutingAssembly()
        Dim ach As AssemblyCopyrightAttribute = DirectCast(asm.GetCustomAttributes(GetType(AssemblyCopyrightAttribute), False)(0), AssemblyCopyrightAttribute)
        Dim copyright As String
        copyright = ach.Copyright.ToString()
        ' Appends to the designer's label text, so that text acts as a prefix.
        lblCopyright.Text &= copyright
        lblVersion.Text &= Assembly.GetExecutingAssembly().GetName().Version.ToString
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
End Namespace
