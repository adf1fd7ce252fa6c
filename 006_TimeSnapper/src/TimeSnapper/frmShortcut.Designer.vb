Namespace TimeSnapper
Partial Friend Class frmShortcut
    Inherits Controls.BaseForm

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lbShortcuts As System.Windows.Forms.ListBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents picClose As Controls.HoverButton
    Friend WithEvents lblHeading As System.Windows.Forms.Label
    Friend WithEvents pnlBlend As Controls.BlendPanel
    Friend WithEvents pnlLowerBlend As Controls.BlendPanel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmShortcut))
        Me.lbShortcuts = New System.Windows.Forms.ListBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.picClose = New TimeSnapper.Controls.HoverButton()
        Me.pnlBlend = New TimeSnapper.Controls.BlendPanel()
        Me.lblHeading = New System.Windows.Forms.Label()
        Me.pnlLowerBlend = New TimeSnapper.Controls.BlendPanel()
        CType(Me.picClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBlend.SuspendLayout()
        Me.pnlLowerBlend.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbShortcuts
        '
        Me.lbShortcuts.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lbShortcuts.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbShortcuts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbShortcuts.Font = New System.Drawing.Font("Lucida Console", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbShortcuts.IntegralHeight = False
        Me.lbShortcuts.ItemHeight = 16
        Me.lbShortcuts.Items.AddRange(New Object() {"Action:", "  S: Start snapping", "  B: Browse day", "  R: Reports", "  F: Find", "  T: TimeSnapper Main", "  O: Options", "  M: Manual snapshot", "", "Flag:", "  1: Task", "  2: Break", "  3: Note", "  4: End of day"})
        Me.lbShortcuts.Location = New System.Drawing.Point(6, 6)
        Me.lbShortcuts.Name = "lbShortcuts"
        Me.lbShortcuts.Size = New System.Drawing.Size(288, 233)
        Me.lbShortcuts.TabIndex = 0
        '
        'picClose
        '
        Me.picClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picClose.Image = CType(resources.GetObject("picClose.Image"), System.Drawing.Image)
        Me.picClose.Location = New System.Drawing.Point(278, 9)
        Me.picClose.Name = "picClose"
        Me.picClose.OffImage = CType(resources.GetObject("picClose.OffImage"), System.Drawing.Image)
        Me.picClose.OnImage = CType(resources.GetObject("picClose.OnImage"), System.Drawing.Image)
        Me.picClose.Size = New System.Drawing.Size(16, 16)
        Me.picClose.TabIndex = 15
        Me.picClose.TabStop = False
        '
        'pnlBlend
        '
        Me.pnlBlend.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pnlBlend.Controls.Add(Me.lblHeading)
        Me.pnlBlend.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBlend.Location = New System.Drawing.Point(0, 0)
        Me.pnlBlend.Name = "pnlBlend"
        Me.pnlBlend.SecondColor = System.Drawing.SystemColors.ControlLight
        Me.pnlBlend.Size = New System.Drawing.Size(300, 69)
        Me.pnlBlend.TabIndex = 16
        '
        'lblHeading
        '
        Me.lblHeading.BackColor = System.Drawing.Color.Transparent
        Me.lblHeading.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHeading.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeading.Location = New System.Drawing.Point(0, 0)
        Me.lblHeading.Name = "lblHeading"
        Me.lblHeading.Size = New System.Drawing.Size(300, 69)
        Me.lblHeading.TabIndex = 2
        Me.lblHeading.Text = "TimeSnapper Shortcuts"
        Me.lblHeading.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlLowerBlend
        '
        Me.pnlLowerBlend.BackColor = System.Drawing.SystemColors.ControlLight
        Me.pnlLowerBlend.Controls.Add(Me.lbShortcuts)
        Me.pnlLowerBlend.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLowerBlend.Location = New System.Drawing.Point(0, 69)
        Me.pnlLowerBlend.Name = "pnlLowerBlend"
        Me.pnlLowerBlend.Padding = New System.Windows.Forms.Padding(6)
        Me.pnlLowerBlend.SecondColor = System.Drawing.SystemColors.ControlDark
        Me.pnlLowerBlend.Size = New System.Drawing.Size(300, 245)
        Me.pnlLowerBlend.TabIndex = 17
        '
        'frmShortcut
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(300, 314)
        Me.Controls.Add(Me.pnlLowerBlend)
        Me.Controls.Add(Me.picClose)
        Me.Controls.Add(Me.pnlBlend)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmShortcut"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TimeSnapper Shortcuts"
        CType(Me.picClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBlend.ResumeLayout(False)
        Me.pnlLowerBlend.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
