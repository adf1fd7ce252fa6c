' Shows a flag's six text values beside the captions of six lookup fields, with one field's
' caption replaced by a caption under test. The parameterized constructor stores the flag, the
' caption and the field number for use in Load. The parameterless constructor leaves an empty Flag
' and field number 0.
Namespace TimeSnapper
Public Class frmLookupTestResult

    Private m_fi As New TimeSnapperPluginAPI.Flag
    Private m_captionUnderTest As String
    Private m_fieldNumber As Integer
    Public Sub New(ByVal fi As TimeSnapperPluginAPI.Flag, ByVal captionUnderTest As String, ByVal fieldNumber As Integer)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        m_fi = fi
        m_captionUnderTest = captionUnderTest
        m_fieldNumber = fieldNumber

    End Sub

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub frmLookupTestResult_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      Me.Icon = MyResources.TimeSnapperIcon
      TextBox1.Text = m_fi.Text1
      TextBox2.Text = m_fi.Text2
      TextBox3.Text = m_fi.Text3
      TextBox4.Text = m_fi.Text4
      TextBox5.Text = m_fi.Text5
      TextBox6.Text = m_fi.Text6

      Dim labels() As Label = New Label() {Me.lblLookup1, Me.lblLookup2, Me.lblLookup3, Me.lblLookup4, Me.lblLookup5, Me.lblLookup6}
      For i As Integer = 1 To 6
        ' The labels array is zero-based while field numbers run from 1 to 6, hence i - 1.
        labels(i - 1).Text = MySettings()(i)
      Next
      ' m_fieldNumber must be between 1 and 6. With the parameterless constructor it is 0, which
      ' gives index -1 and throws IndexOutOfRangeException.
      labels(m_fieldNumber - 1).Text = m_captionUnderTest
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
      Close()
    End Sub
  End Class
End Namespace
