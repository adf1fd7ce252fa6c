' Modal lookup dialog that shows a DataTable in a grid and returns the row the user picks. The
' caller sets DataSource, shows the form and reads SelectedRow once the result is OK. The Select
' button or a grid double-click records the current row, while Cancel or Escape close without
' setting it. Window layout is restored on load and saved on closing.
Namespace TimeSnapper
Friend Class frmLookup
    Inherits TimeSnapper.Controls.BaseForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.Icon = MyResources.TimeSnapperIcon
    End Sub

    Public Property DataSource() As Object
        Get
            Return grd.DataSource
        End Get
        Set(ByVal Value As Object)
            ' Wrapping the table in a DataView makes each bound item a DataRowView, which
            ' SelectCurrentAndClose casts back to its DataRow; a Value that is not a DataTable
            ' fails this cast.
            Dim dv As New DataView(CType(Value, DataTable))
            grd.SetDataBinding(dv, "")
            If CType(Value, DataTable).Rows.Count = 0 Then
                btnSelect.Enabled = False
            End If
        End Set
    End Property

    Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect.Click, grd.DoubleClick
        ' Select is disabled when there are no rows, so a double-click then selects nothing.
        If Not btnSelect.Enabled Then Exit Sub
        SelectCurrentAndClose()
    End Sub

    Private Sub SelectCurrentAndClose()
        ' The binding manager for the bound view tracks the grid's position, so Current is the
        ' highlighted row.
        Dim mgr As BindingManagerBase = BindingContext(Me.DataSource)
        Dim vRow As Object = mgr.Current
        m_selectedRow = CType(vRow, DataRowView).Row
        ' Setting DialogResult closes the modal form and makes ShowDialog return OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private m_selectedRow As DataRow

    Friend ReadOnly Property SelectedRow() As DataRow
        Get
            Return m_selectedRow
        End Get
    End Property

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub frmLookup_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End Select
    End Sub

    Private Sub grd_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles grd.KeyDown
    End Sub

    Private Sub frmLookup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Common.MySettings().RestoreWindowLayout(Me)
    End Sub

    Private Sub frmLookup_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Common.MySettings().SaveWindowLayout(Me)
    End Sub
End Class
End Namespace
