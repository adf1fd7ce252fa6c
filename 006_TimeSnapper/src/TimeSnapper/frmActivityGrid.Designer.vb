Namespace TimeSnapper
Partial Class frmActivityGrid
    Inherits TimeSnapper.Controls.BaseForm

    Friend WithEvents pnlSearch As TimeSnapper.Controls.BlendPanel
    Friend WithEvents btnSearch As System.Windows.Forms.Button
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtCaption As System.Windows.Forms.TextBox
    Friend WithEvents grdActivity As System.Windows.Forms.DataGridView
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents objPreview As System.Windows.Forms.PrintPreviewDialog
	Friend WithEvents objPrintDialog As System.Windows.Forms.PrintDialog
	Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
	Friend WithEvents TimeFrom As TimeSnapper.Controls.TimePicker
	Friend WithEvents TimeTo As TimeSnapper.Controls.TimePicker
	Friend WithEvents chkTo As System.Windows.Forms.CheckBox
	Friend WithEvents chkFrom As System.Windows.Forms.CheckBox
	Friend WithEvents dteTo As System.Windows.Forms.DateTimePicker
	Friend WithEvents dteFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents cboQuickFilter As System.Windows.Forms.ComboBox
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents mnuGrid As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents miPinImages As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miUnpinImages As System.Windows.Forms.ToolStripMenuItem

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmActivityGrid))
		Me.pnlSearch = New TimeSnapper.Controls.BlendPanel
		Me.btnCancel = New System.Windows.Forms.Button
		Me.cboQuickFilter = New System.Windows.Forms.ComboBox
		Me.chkTo = New System.Windows.Forms.CheckBox
		Me.chkFrom = New System.Windows.Forms.CheckBox
		Me.dteTo = New System.Windows.Forms.DateTimePicker
		Me.dteFrom = New System.Windows.Forms.DateTimePicker
		Me.TimeTo = New TimeSnapper.Controls.TimePicker
		Me.TimeFrom = New TimeSnapper.Controls.TimePicker
		Me.txtCaption = New System.Windows.Forms.TextBox
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.btnSearch = New System.Windows.Forms.Button
		Me.grdActivity = New System.Windows.Forms.DataGridView
		Me.mnuGrid = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.miPinImages = New System.Windows.Forms.ToolStripMenuItem
		Me.miUnpinImages = New System.Windows.Forms.ToolStripMenuItem
		Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
		Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
		Me.objPreview = New System.Windows.Forms.PrintPreviewDialog
		Me.objPrintDialog = New System.Windows.Forms.PrintDialog
		Me.lblStatus = New System.Windows.Forms.Label
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.pnlSearch.SuspendLayout()
		CType(Me.grdActivity, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.mnuGrid.SuspendLayout()
		Me.SuspendLayout()
		'
		'pnlSearch
		'
		Me.pnlSearch.Controls.Add(Me.btnCancel)
		Me.pnlSearch.Controls.Add(Me.cboQuickFilter)
		Me.pnlSearch.Controls.Add(Me.chkTo)
		Me.pnlSearch.Controls.Add(Me.chkFrom)
		Me.pnlSearch.Controls.Add(Me.dteTo)
		Me.pnlSearch.Controls.Add(Me.dteFrom)
		Me.pnlSearch.Controls.Add(Me.TimeTo)
		Me.pnlSearch.Controls.Add(Me.TimeFrom)
		Me.pnlSearch.Controls.Add(Me.txtCaption)
		Me.pnlSearch.Controls.Add(Me.Label3)
		Me.pnlSearch.Controls.Add(Me.Label2)
		Me.pnlSearch.Controls.Add(Me.Label1)
		Me.pnlSearch.Controls.Add(Me.btnSearch)
		Me.pnlSearch.Dock = System.Windows.Forms.DockStyle.Top
		Me.pnlSearch.Location = New System.Drawing.Point(0, 0)
		Me.pnlSearch.Name = "pnlSearch"
		Me.pnlSearch.SecondColor = System.Drawing.SystemColors.ControlLightLight
		Me.pnlSearch.Size = New System.Drawing.Size(781, 143)
		Me.pnlSearch.TabIndex = 0
		'
		'btnCancel
		'
		Me.btnCancel.Enabled = False
		Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnCancel.Location = New System.Drawing.Point(469, 43)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(96, 24)
		Me.btnCancel.TabIndex = 12
		Me.btnCancel.Text = "&Cancel"
		'
		'cboQuickFilter
		'
		Me.cboQuickFilter.Location = New System.Drawing.Point(154, 15)
		Me.cboQuickFilter.Name = "cboQuickFilter"
		Me.cboQuickFilter.Size = New System.Drawing.Size(306, 23)
		Me.cboQuickFilter.TabIndex = 1
		Me.ToolTip1.SetToolTip(Me.cboQuickFilter, "Filters the list of programs that are shown in the browser")
		'
		'chkTo
		'
		Me.chkTo.BackColor = System.Drawing.Color.Transparent
		Me.chkTo.Checked = True
		Me.chkTo.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkTo.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkTo.Location = New System.Drawing.Point(154, 103)
		Me.chkTo.Name = "chkTo"
		Me.chkTo.Size = New System.Drawing.Size(75, 26)
		Me.chkTo.TabIndex = 8
		Me.chkTo.Text = "&To"
		Me.chkTo.UseVisualStyleBackColor = False
		'
		'chkFrom
		'
		Me.chkFrom.BackColor = System.Drawing.Color.Transparent
		Me.chkFrom.Checked = True
		Me.chkFrom.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkFrom.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkFrom.Location = New System.Drawing.Point(154, 75)
		Me.chkFrom.Name = "chkFrom"
		Me.chkFrom.Size = New System.Drawing.Size(75, 28)
		Me.chkFrom.TabIndex = 5
		Me.chkFrom.Text = "&From"
		Me.chkFrom.UseVisualStyleBackColor = False
		'
		'dteTo
		'
		Me.dteTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
		Me.dteTo.Location = New System.Drawing.Point(239, 103)
		Me.dteTo.Name = "dteTo"
		Me.dteTo.Size = New System.Drawing.Size(116, 23)
		Me.dteTo.TabIndex = 9
		'
		'dteFrom
		'
		Me.dteFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
		Me.dteFrom.Location = New System.Drawing.Point(239, 75)
		Me.dteFrom.Name = "dteFrom"
		Me.dteFrom.Size = New System.Drawing.Size(116, 23)
		Me.dteFrom.TabIndex = 6
		'
		'TimeTo
		'
		Me.TimeTo.Location = New System.Drawing.Point(364, 103)
		Me.TimeTo.Name = "TimeTo"
		Me.TimeTo.Size = New System.Drawing.Size(96, 23)
		Me.TimeTo.TabIndex = 10
		'
		'TimeFrom
		'
		Me.TimeFrom.Location = New System.Drawing.Point(364, 75)
		Me.TimeFrom.Name = "TimeFrom"
		Me.TimeFrom.Size = New System.Drawing.Size(96, 23)
		Me.TimeFrom.TabIndex = 7
		'
		'txtCaption
		'
		Me.txtCaption.Location = New System.Drawing.Point(154, 43)
		Me.txtCaption.Name = "txtCaption"
		Me.txtCaption.Size = New System.Drawing.Size(306, 23)
		Me.txtCaption.TabIndex = 3
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.BackColor = System.Drawing.Color.Transparent
		Me.Label3.Location = New System.Drawing.Point(10, 75)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(70, 15)
		Me.Label3.TabIndex = 4
		Me.Label3.Text = "Date Range "
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.BackColor = System.Drawing.Color.Transparent
		Me.Label2.Location = New System.Drawing.Point(10, 43)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(49, 15)
		Me.Label2.TabIndex = 2
		Me.Label2.Text = "&Caption"
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.BackColor = System.Drawing.Color.Transparent
		Me.Label1.Location = New System.Drawing.Point(10, 15)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(92, 15)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "&Program (or url)"
		'
		'btnSearch
		'
		Me.btnSearch.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnSearch.Location = New System.Drawing.Point(469, 15)
		Me.btnSearch.Name = "btnSearch"
		Me.btnSearch.Size = New System.Drawing.Size(96, 23)
		Me.btnSearch.TabIndex = 11
		Me.btnSearch.Text = "&Search"
		'
		'grdActivity
		'
		Me.grdActivity.AccessibleDescription = "Activity Grid"
		Me.grdActivity.AccessibleName = "ActivityGrid"
		Me.grdActivity.ColumnHeadersHeight = 34
		Me.grdActivity.ContextMenuStrip = Me.mnuGrid
		Me.grdActivity.Dock = System.Windows.Forms.DockStyle.Fill
		Me.grdActivity.Location = New System.Drawing.Point(0, 143)
		Me.grdActivity.Name = "grdActivity"
		Me.grdActivity.RowHeadersWidth = 62
		Me.grdActivity.Size = New System.Drawing.Size(781, 300)
		Me.grdActivity.TabIndex = 1
		'
		'mnuGrid
		'
		Me.mnuGrid.ImageScalingSize = New System.Drawing.Size(24, 24)
		Me.mnuGrid.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miPinImages, Me.miUnpinImages})
		Me.mnuGrid.Name = "ContextMenuStrip1"
		Me.mnuGrid.Size = New System.Drawing.Size(156, 48)
		'
		'miPinImages
		'
		Me.miPinImages.Name = "miPinImages"
		Me.miPinImages.Size = New System.Drawing.Size(155, 22)
		Me.miPinImages.Text = "Pin Image(s)"
		'
		'miUnpinImages
		'
		Me.miUnpinImages.Name = "miUnpinImages"
		Me.miUnpinImages.Size = New System.Drawing.Size(155, 22)
		Me.miUnpinImages.Text = "Unpin Image(s)"
		'
		'ImageList1
		'
		Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
		Me.ImageList1.Images.SetKeyName(0, "")
		Me.ImageList1.Images.SetKeyName(1, "")
		Me.ImageList1.Images.SetKeyName(2, "")
		Me.ImageList1.Images.SetKeyName(3, "")
		Me.ImageList1.Images.SetKeyName(4, "")
		Me.ImageList1.Images.SetKeyName(5, "")
		Me.ImageList1.Images.SetKeyName(6, "")
		'
		'objPreview
		'
		Me.objPreview.AutoScrollMargin = New System.Drawing.Size(0, 0)
		Me.objPreview.AutoScrollMinSize = New System.Drawing.Size(0, 0)
		Me.objPreview.ClientSize = New System.Drawing.Size(400, 300)
		Me.objPreview.Enabled = True
		Me.objPreview.Icon = CType(resources.GetObject("objPreview.Icon"), System.Drawing.Icon)
		Me.objPreview.Name = "objPreview"
		Me.objPreview.Visible = False
		'
		'lblStatus
		'
		Me.lblStatus.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.lblStatus.Location = New System.Drawing.Point(0, 443)
		Me.lblStatus.Name = "lblStatus"
		Me.lblStatus.Size = New System.Drawing.Size(781, 27)
		Me.lblStatus.TabIndex = 2
		Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'frmActivityGrid
		'
		Me.AcceptButton = Me.btnSearch
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
		Me.ClientSize = New System.Drawing.Size(781, 470)
		Me.Controls.Add(Me.grdActivity)
		Me.Controls.Add(Me.lblStatus)
		Me.Controls.Add(Me.pnlSearch)
		Me.KeyPreview = True
		Me.MinimumSize = New System.Drawing.Size(586, 375)
		Me.Name = "frmActivityGrid"
		Me.Text = "Activity Overview"
		Me.pnlSearch.ResumeLayout(False)
		Me.pnlSearch.PerformLayout()
		CType(Me.grdActivity, System.ComponentModel.ISupportInitialize).EndInit()
		Me.mnuGrid.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
End Class
End Namespace
