Partial Class frmInTrayExplorer
    Inherits System.Windows.Forms.Form

    Friend WithEvents dgvInTrayList As System.Windows.Forms.DataGridView
    Friend WithEvents bnInTrayList As System.Windows.Forms.BindingNavigator
    Friend WithEvents BindingNavigatorCountItem As System.Windows.Forms.ToolStripLabel
    Friend WithEvents BindingNavigatorDeleteItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveFirstItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMovePreviousItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorPositionItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents BindingNavigatorSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorMoveNextItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveLastItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsStatusUserID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusMailboxID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusDateFormat As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PrintDlg As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents dgvContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MnuPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuPrintPreview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dtpDateTo As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents dtpDateFrom As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents lbltViewSelected As System.Windows.Forms.Label
    Friend WithEvents PnlInTraySearch1 As QuareVel.Shortcut.pnlInTraySearch
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents CmbDateParam As System.Windows.Forms.ComboBox
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents tsmDeletePermit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmExportPermit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tviewInTray As System.Windows.Forms.TreeView
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitContainer = New System.Windows.Forms.SplitContainer()
        Me.tviewInTray = New System.Windows.Forms.TreeView()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.CmbDateParam = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dtpDateFrom = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dtpDateTo = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PnlInTraySearch1 = New QuareVel.Shortcut.pnlInTraySearch()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.btnClearSearch = New System.Windows.Forms.Button()
        Me.bnInTrayList = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.BindingNavigatorMoveFirstItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMovePreviousItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorPositionItem = New System.Windows.Forms.ToolStripTextBox()
        Me.BindingNavigatorCountItem = New System.Windows.Forms.ToolStripLabel()
        Me.BindingNavigatorSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorMoveNextItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMoveLastItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorDeleteItem = New System.Windows.Forms.ToolStripButton()
        Me.lbltViewSelected = New System.Windows.Forms.Label()
        Me.dgvInTrayList = New System.Windows.Forms.DataGridView()
        Me.lblSearchResultInfo = New System.Windows.Forms.Label()
        Me.statStripInTray = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatusCRNumber = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatusUserID = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatusMailboxID = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatusDateFormat = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.dgvContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MnuPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuPrintPreview = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmExportPermit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDuplicate = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MarkAsPrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MarkAsUnPrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmDeletePermit = New System.Windows.Forms.ToolStripMenuItem()
        Me.RetoreDefaultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.PrintDlg = New System.Windows.Forms.PrintDialog()
        Me.fbdExport = New System.Windows.Forms.FolderBrowserDialog()
        CType(Me.SplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer.Panel1.SuspendLayout()
        Me.SplitContainer.Panel2.SuspendLayout()
        Me.SplitContainer.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.bnInTrayList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.bnInTrayList.SuspendLayout()
        CType(Me.dgvInTrayList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip.SuspendLayout()
        Me.statStripInTray.SuspendLayout()
        Me.dgvContextMenuStrip.SuspendLayout()
        Me.SuspendLayout()
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ViewToolStripMenuItem})
        Me.MenuStrip.Name = "MenuStrip"
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintToolStripMenuItem, Me.PrintPreviewToolStripMenuItem, Me.ToolStripSeparator3, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Text = "&File"
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.Text = "&Print"
        Me.PrintPreviewToolStripMenuItem.Name = "PrintPreviewToolStripMenuItem"
        Me.PrintPreviewToolStripMenuItem.Text = "Print Pre&view"
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Text = "E&xit"
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Text = "&View"
        Me.SplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer.Name = "SplitContainer"
        Me.SplitContainer.Panel1.Controls.Add(Me.tviewInTray)
        Me.SplitContainer.Panel2.Controls.Add(Me.SplitContainer1)
        Me.SplitContainer.Size = New System.Drawing.Size(1100, 610)
        Me.SplitContainer.SplitterDistance = 260
        Me.tviewInTray.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tviewInTray.HideSelection = False
        Me.tviewInTray.Name = "tviewInTray"
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Panel1.Controls.Add(Me.CmbDateParam)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpDateFrom)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpDateTo)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label5)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PnlInTraySearch1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnSearch)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnClearSearch)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblSearchResultInfo)
        Me.SplitContainer1.Panel2.Controls.Add(Me.dgvInTrayList)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbltViewSelected)
        Me.SplitContainer1.Panel2.Controls.Add(Me.bnInTrayList)
        Me.SplitContainer1.Size = New System.Drawing.Size(836, 610)
        Me.SplitContainer1.SplitterDistance = 285
        Me.CmbDateParam.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbDateParam.Items.AddRange(New Object() {"Permit Received From", "Permit Approval Date From"})
        Me.CmbDateParam.Location = New System.Drawing.Point(6, 6)
        Me.CmbDateParam.Size = New System.Drawing.Size(200, 21)
        Me.CmbDateParam.Name = "CmbDateParam"
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 38)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "From"
        Me.dtpDateFrom.CustomFormat = "dd/MM/yyyy"
        Me.dtpDateFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDateFrom.Location = New System.Drawing.Point(50, 34)
        Me.dtpDateFrom.Size = New System.Drawing.Size(110, 20)
        Me.dtpDateFrom.Name = "dtpDateFrom"
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 64)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "To"
        Me.dtpDateTo.CustomFormat = "dd/MM/yyyy"
        Me.dtpDateTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDateTo.Location = New System.Drawing.Point(50, 60)
        Me.dtpDateTo.Size = New System.Drawing.Size(110, 20)
        Me.dtpDateTo.Name = "dtpDateTo"
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(166, 38)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "(dd/MM/yyyy)"
        Me.PnlInTraySearch1.Location = New System.Drawing.Point(6, 88)
        Me.PnlInTraySearch1.Size = New System.Drawing.Size(269, 339)
        Me.PnlInTraySearch1.Name = "PnlInTraySearch1"
        Me.btnSearch.Location = New System.Drawing.Point(6, 432)
        Me.btnSearch.Size = New System.Drawing.Size(80, 26)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Text = "Search"
        Me.btnClearSearch.Location = New System.Drawing.Point(92, 432)
        Me.btnClearSearch.Size = New System.Drawing.Size(80, 26)
        Me.btnClearSearch.Name = "btnClearSearch"
        Me.btnClearSearch.Text = "Clear"
        Me.bnInTrayList.AddNewItem = Nothing
        Me.bnInTrayList.CountItem = Me.BindingNavigatorCountItem
        Me.bnInTrayList.DeleteItem = Nothing
        Me.bnInTrayList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveFirstItem, Me.BindingNavigatorMovePreviousItem, Me.BindingNavigatorSeparator, Me.BindingNavigatorPositionItem, Me.BindingNavigatorCountItem, Me.BindingNavigatorSeparator1, Me.BindingNavigatorMoveNextItem, Me.BindingNavigatorMoveLastItem, Me.BindingNavigatorSeparator2, Me.BindingNavigatorDeleteItem})
        Me.bnInTrayList.MoveFirstItem = Me.BindingNavigatorMoveFirstItem
        Me.bnInTrayList.MoveLastItem = Me.BindingNavigatorMoveLastItem
        Me.bnInTrayList.MoveNextItem = Me.BindingNavigatorMoveNextItem
        Me.bnInTrayList.MovePreviousItem = Me.BindingNavigatorMovePreviousItem
        Me.bnInTrayList.PositionItem = Me.BindingNavigatorPositionItem
        Me.bnInTrayList.Name = "bnInTrayList"
        Me.BindingNavigatorMoveFirstItem.Name = "BindingNavigatorMoveFirstItem"
        Me.BindingNavigatorMoveFirstItem.Text = "|<"
        Me.BindingNavigatorMovePreviousItem.Name = "BindingNavigatorMovePreviousItem"
        Me.BindingNavigatorMovePreviousItem.Text = "<"
        Me.BindingNavigatorMoveNextItem.Name = "BindingNavigatorMoveNextItem"
        Me.BindingNavigatorMoveNextItem.Text = ">"
        Me.BindingNavigatorMoveLastItem.Name = "BindingNavigatorMoveLastItem"
        Me.BindingNavigatorMoveLastItem.Text = ">|"
        Me.BindingNavigatorCountItem.Name = "BindingNavigatorCountItem"
        Me.BindingNavigatorCountItem.Text = "of {0}"
        Me.BindingNavigatorDeleteItem.Name = "BindingNavigatorDeleteItem"
        Me.BindingNavigatorDeleteItem.Text = "Delete"
        Me.BindingNavigatorPositionItem.Name = "BindingNavigatorPositionItem"
        Me.BindingNavigatorPositionItem.Size = New System.Drawing.Size(50, 23)
        Me.lbltViewSelected.AutoSize = True
        Me.lbltViewSelected.Location = New System.Drawing.Point(6, 32)
        Me.lbltViewSelected.Name = "lbltViewSelected"
        Me.dgvInTrayList.AllowUserToAddRows = False
        Me.dgvInTrayList.AllowUserToDeleteRows = False
        Me.dgvInTrayList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvInTrayList.Location = New System.Drawing.Point(0, 52)
        Me.dgvInTrayList.Size = New System.Drawing.Size(547, 558)
        Me.dgvInTrayList.Name = "dgvInTrayList"
        Me.dgvInTrayList.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dgvInTrayList.ReadOnly = True
        Me.dgvInTrayList.RowHeadersWidth = 60
        Me.dgvInTrayList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.lblSearchResultInfo.AutoSize = True
        Me.lblSearchResultInfo.Location = New System.Drawing.Point(200, 200)
        Me.lblSearchResultInfo.Name = "lblSearchResultInfo"
        Me.lblSearchResultInfo.Text = "No record(s) found."
        Me.lblSearchResultInfo.Visible = False
        Me.statStripInTray.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.tsStatusCRNumber, Me.tsStatusUserID, Me.tsStatusMailboxID, Me.tsStatusDateFormat, Me.ToolStripProgressBar1})
        Me.statStripInTray.Name = "statStripInTray"
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Spring = True
        Me.tsStatusCRNumber.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.tsStatusCRNumber.Name = "tsStatusCRNumber"
        Me.tsStatusUserID.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.tsStatusUserID.Name = "tsStatusUserID"
        Me.tsStatusMailboxID.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.tsStatusMailboxID.Name = "tsStatusMailboxID"
        Me.tsStatusDateFormat.Name = "tsStatusDateFormat"
        Me.tsStatusDateFormat.Text = "dd/MM/yyyy"
        Me.tsStatusDateFormat.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.dgvContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuPrint, Me.MnuPrintPreview, Me.ToolStripMenuItem2, Me.tsmExportPermit, Me.tsmDuplicate, Me.ToolStripMenuItem3, Me.MarkAsPrintToolStripMenuItem, Me.MarkAsUnPrintToolStripMenuItem, Me.ToolStripMenuItem4, Me.tsmDeletePermit, Me.RetoreDefaultsToolStripMenuItem, Me.ToolStripMenuItem5, Me.mnuClose})
        Me.dgvContextMenuStrip.Name = "dgvContextMenuStrip"
        Me.MnuPrint.Name = "MnuPrint"
        Me.MnuPrint.Text = "&Print"
        Me.MnuPrintPreview.Name = "MnuPrintPreview"
        Me.MnuPrintPreview.Text = "Print Pre&view"
        Me.tsmExportPermit.Name = "tsmExportPermit"
        Me.tsmExportPermit.Text = "&Export Permit"
        Me.tsmDuplicate.Name = "tsmDuplicate"
        Me.tsmDuplicate.Text = "&Duplicate"
        Me.MarkAsPrintToolStripMenuItem.Name = "MarkAsPrintToolStripMenuItem"
        Me.MarkAsPrintToolStripMenuItem.Text = "Mark as Printed"
        Me.MarkAsUnPrintToolStripMenuItem.Name = "MarkAsUnPrintToolStripMenuItem"
        Me.MarkAsUnPrintToolStripMenuItem.Text = "Mark as Unprinted"
        Me.tsmDeletePermit.Name = "tsmDeletePermit"
        Me.tsmDeletePermit.Text = "De&lete Permit"
        Me.RetoreDefaultsToolStripMenuItem.Name = "RetoreDefaultsToolStripMenuItem"
        Me.RetoreDefaultsToolStripMenuItem.Text = "Restore Defaults"
        Me.mnuClose.Name = "mnuClose"
        Me.mnuClose.Text = "&Close"
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1100, 680)
        Me.Controls.Add(Me.SplitContainer)
        Me.Controls.Add(Me.statStripInTray)
        Me.Controls.Add(Me.MenuStrip)
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "frmInTrayExplorer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "In-Tray Explorer"
        Me.MenuStrip.ResumeLayout(False)
        Me.statStripInTray.ResumeLayout(False)
        Me.dgvContextMenuStrip.ResumeLayout(False)
        CType(Me.dgvInTrayList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bnInTrayList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.bnInTrayList.ResumeLayout(False)
        Me.bnInTrayList.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer.Panel1.ResumeLayout(False)
        Me.SplitContainer.Panel1.PerformLayout()
        Me.SplitContainer.Panel2.ResumeLayout(False)
        Me.SplitContainer.Panel2.PerformLayout()
        CType(Me.SplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
