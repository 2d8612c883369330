<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInPaymentUpdateExplorer
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents btnSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnFindNext As System.Windows.Forms.ToolStripButton
    Friend WithEvents statStripInPaymentUpdate As System.Windows.Forms.StatusStrip
    Friend WithEvents tsStatusCRNumber As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusUserID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusMailboxID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents lblDateFrom As System.Windows.Forms.Label
    Friend WithEvents lblDateTo As System.Windows.Forms.Label
    Friend WithEvents lblSearchResultInfo As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
    Friend WithEvents btnHide As System.Windows.Forms.Button
    Friend WithEvents BindingNavigatorAddNewItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorCountItem As System.Windows.Forms.ToolStripLabel
    Friend WithEvents BindingNavigatorMoveFirstItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMovePreviousItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorPositionItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents BindingNavigatorMoveNextItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveLastItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuDuplicate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuPrintPreview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbSelectColumns As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RetoreDefaultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    'Required by the Windows Form Designer. The layout of the update explorer: the search bar,
    'the folder tree beside the date range and the list, the column chooser panel over the list,
    'and the status bar.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolStrip = New System.Windows.Forms.ToolStrip
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.tspFind = New System.Windows.Forms.ToolStripTextBox
        Me.btnSearch = New System.Windows.Forms.ToolStripButton
        Me.btnFindNext = New System.Windows.Forms.ToolStripButton
        Me.statStripInPaymentUpdate = New System.Windows.Forms.StatusStrip
        Me.tsStatusCRNumber = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusUserID = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusMailboxID = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.SplitContainer = New System.Windows.Forms.SplitContainer
        Me.tviewInPaymentUpdate = New System.Windows.Forms.TreeView
        Me.lblDateFrom = New System.Windows.Forms.Label
        Me.dtpDateFrom = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.lblDateTo = New System.Windows.Forms.Label
        Me.dtpDateTo = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.lblTotalMatch = New System.Windows.Forms.Label
        Me.lblSearchResultInfo = New System.Windows.Forms.Label
        Me.pnlColumns = New System.Windows.Forms.Panel
        Me.PnlDecColumns1 = New pnlDecColumns
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnReset = New System.Windows.Forms.Button
        Me.cmdSelectAll = New System.Windows.Forms.Button
        Me.btnHide = New System.Windows.Forms.Button
        Me.dgvInPaymentUpdateList = New System.Windows.Forms.DataGridView
        Me.bnInPaymentUpdateList = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.BindingNavigatorAddNewItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorCountItem = New System.Windows.Forms.ToolStripLabel
        Me.BindingNavigatorDeleteItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorMoveFirstItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorMovePreviousItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorPositionItem = New System.Windows.Forms.ToolStripTextBox
        Me.BindingNavigatorMoveNextItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorMoveLastItem = New System.Windows.Forms.ToolStripButton
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuDuplicate = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuPrintPreview = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem
        Me.CmnuColumns = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsbSelectColumns = New System.Windows.Forms.ToolStripMenuItem
        Me.RetoreDefaultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.dgvInPaymentUpdateList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bnInPaymentUpdateList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip
        '
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.tspFind, Me.btnSearch, Me.btnFindNext})
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStripLabel1.Text = "Search:"
        Me.tspFind.Name = "tspFind"
        Me.tspFind.Size = New System.Drawing.Size(150, 25)
        Me.btnSearch.Image = My.Resources.Resources.find_16
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Text = "Search"
        Me.btnFindNext.Name = "btnFindNext"
        Me.btnFindNext.Text = "Find Next"
        '
        'statStripInPaymentUpdate
        '
        Me.statStripInPaymentUpdate.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsStatusCRNumber, Me.tsStatusUserID, Me.tsStatusMailboxID, Me.ToolStripStatusLabel1, Me.ToolStripProgressBar1})
        Me.statStripInPaymentUpdate.Name = "statStripInPaymentUpdate"
        Me.tsStatusCRNumber.Name = "tsStatusCRNumber"
        Me.tsStatusUserID.Name = "tsStatusUserID"
        Me.tsStatusMailboxID.Name = "tsStatusMailboxID"
        Me.ToolStripStatusLabel1.Spring = True
        Me.ToolStripProgressBar1.Visible = False
        '
        'SplitContainer
        '
        Me.SplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer.Name = "SplitContainer"
        Me.SplitContainer.Size = New System.Drawing.Size(1000, 590)
        Me.SplitContainer.SplitterDistance = 200
        Me.SplitContainer.Panel1.Controls.Add(Me.tviewInPaymentUpdate)
        Me.SplitContainer.Panel2.Controls.Add(Me.pnlColumns)
        Me.SplitContainer.Panel2.Controls.Add(Me.dgvInPaymentUpdateList)
        Me.SplitContainer.Panel2.Controls.Add(Me.lblSearchResultInfo)
        Me.SplitContainer.Panel2.Controls.Add(Me.lblTotalMatch)
        Me.SplitContainer.Panel2.Controls.Add(Me.dtpDateTo)
        Me.SplitContainer.Panel2.Controls.Add(Me.lblDateTo)
        Me.SplitContainer.Panel2.Controls.Add(Me.dtpDateFrom)
        Me.SplitContainer.Panel2.Controls.Add(Me.lblDateFrom)
        Me.SplitContainer.Panel2.Controls.Add(Me.bnInPaymentUpdateList)
        Me.tviewInPaymentUpdate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tviewInPaymentUpdate.HideSelection = False
        Me.tviewInPaymentUpdate.Name = "tviewInPaymentUpdate"
        '
        'Date range
        '
        Me.lblDateFrom.Location = New System.Drawing.Point(8, 32)
        Me.lblDateFrom.Size = New System.Drawing.Size(70, 20)
        Me.lblDateFrom.Text = "Date From"
        Me.dtpDateFrom.Location = New System.Drawing.Point(80, 30)
        Me.dtpDateFrom.Name = "dtpDateFrom"
        Me.dtpDateFrom.Size = New System.Drawing.Size(110, 20)
        Me.lblDateTo.Location = New System.Drawing.Point(200, 32)
        Me.lblDateTo.Size = New System.Drawing.Size(60, 20)
        Me.lblDateTo.Text = "Date To"
        Me.dtpDateTo.Location = New System.Drawing.Point(262, 30)
        Me.dtpDateTo.Name = "dtpDateTo"
        Me.dtpDateTo.Size = New System.Drawing.Size(110, 20)
        Me.lblTotalMatch.Location = New System.Drawing.Point(390, 32)
        Me.lblTotalMatch.Name = "lblTotalMatch"
        Me.lblTotalMatch.Size = New System.Drawing.Size(250, 20)
        Me.lblSearchResultInfo.Location = New System.Drawing.Point(8, 80)
        Me.lblSearchResultInfo.Name = "lblSearchResultInfo"
        Me.lblSearchResultInfo.Size = New System.Drawing.Size(300, 20)
        Me.lblSearchResultInfo.Text = "No record found."
        Me.lblSearchResultInfo.Visible = False
        '
        'dgvInPaymentUpdateList
        '
        Me.dgvInPaymentUpdateList.AllowUserToAddRows = False
        Me.dgvInPaymentUpdateList.AllowUserToDeleteRows = False
        Me.dgvInPaymentUpdateList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvInPaymentUpdateList.ContextMenuStrip = Me.ContextMenuStrip1
        Me.dgvInPaymentUpdateList.Location = New System.Drawing.Point(0, 56)
        Me.dgvInPaymentUpdateList.Name = "dgvInPaymentUpdateList"
        Me.dgvInPaymentUpdateList.ReadOnly = True
        Me.dgvInPaymentUpdateList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvInPaymentUpdateList.Size = New System.Drawing.Size(790, 530)
        '
        'pnlColumns
        '
        Me.pnlColumns.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlColumns.Controls.Add(Me.PnlDecColumns1)
        Me.pnlColumns.Controls.Add(Me.btnOK)
        Me.pnlColumns.Controls.Add(Me.btnCancel)
        Me.pnlColumns.Controls.Add(Me.btnReset)
        Me.pnlColumns.Controls.Add(Me.cmdSelectAll)
        Me.pnlColumns.Controls.Add(Me.btnHide)
        Me.pnlColumns.Location = New System.Drawing.Point(200, 60)
        Me.pnlColumns.Name = "pnlColumns"
        Me.pnlColumns.Size = New System.Drawing.Size(300, 400)
        Me.pnlColumns.Visible = False
        Me.PnlDecColumns1.Location = New System.Drawing.Point(3, 3)
        Me.PnlDecColumns1.Name = "PnlDecColumns1"
        Me.PnlDecColumns1.Size = New System.Drawing.Size(292, 330)
        Me.btnOK.Location = New System.Drawing.Point(3, 340)
        Me.btnOK.Size = New System.Drawing.Size(55, 23)
        Me.btnOK.Text = "OK"
        Me.btnCancel.Location = New System.Drawing.Point(61, 340)
        Me.btnCancel.Size = New System.Drawing.Size(55, 23)
        Me.btnCancel.Text = "Cancel"
        Me.btnReset.Location = New System.Drawing.Point(119, 340)
        Me.btnReset.Size = New System.Drawing.Size(55, 23)
        Me.btnReset.Text = "Reset"
        Me.cmdSelectAll.Location = New System.Drawing.Point(177, 340)
        Me.cmdSelectAll.Size = New System.Drawing.Size(55, 23)
        Me.cmdSelectAll.Text = "All"
        Me.btnHide.Location = New System.Drawing.Point(235, 340)
        Me.btnHide.Size = New System.Drawing.Size(55, 23)
        Me.btnHide.Text = "None"
        '
        'bnInPaymentUpdateList
        '
        Me.bnInPaymentUpdateList.AddNewItem = Me.BindingNavigatorAddNewItem
        Me.bnInPaymentUpdateList.CountItem = Me.BindingNavigatorCountItem
        Me.bnInPaymentUpdateList.DeleteItem = Nothing
        Me.bnInPaymentUpdateList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveFirstItem, Me.BindingNavigatorMovePreviousItem, Me.BindingNavigatorPositionItem, Me.BindingNavigatorCountItem, Me.BindingNavigatorMoveNextItem, Me.BindingNavigatorMoveLastItem, Me.BindingNavigatorAddNewItem, Me.BindingNavigatorDeleteItem})
        Me.bnInPaymentUpdateList.MoveFirstItem = Me.BindingNavigatorMoveFirstItem
        Me.bnInPaymentUpdateList.MoveLastItem = Me.BindingNavigatorMoveLastItem
        Me.bnInPaymentUpdateList.MoveNextItem = Me.BindingNavigatorMoveNextItem
        Me.bnInPaymentUpdateList.MovePreviousItem = Me.BindingNavigatorMovePreviousItem
        Me.bnInPaymentUpdateList.Name = "bnInPaymentUpdateList"
        Me.bnInPaymentUpdateList.PositionItem = Me.BindingNavigatorPositionItem
        Me.BindingNavigatorAddNewItem.Text = "Add new"
        Me.BindingNavigatorCountItem.Text = "of {0}"
        Me.BindingNavigatorDeleteItem.Name = "BindingNavigatorDeleteItem"
        Me.BindingNavigatorDeleteItem.Text = "Delete"
        Me.BindingNavigatorMoveFirstItem.Text = "|<"
        Me.BindingNavigatorMovePreviousItem.Text = "<"
        Me.BindingNavigatorPositionItem.Size = New System.Drawing.Size(50, 23)
        Me.BindingNavigatorMoveNextItem.Text = ">"
        Me.BindingNavigatorMoveLastItem.Text = ">|"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDuplicate, Me.DeleteToolStripMenuItem, Me.MnuPrintPreview, Me.mnuClose})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.mnuDuplicate.Name = "mnuDuplicate"
        Me.mnuDuplicate.Text = "Duplicate"
        Me.DeleteToolStripMenuItem.Text = "&Delete"
        Me.MnuPrintPreview.Name = "MnuPrintPreview"
        Me.MnuPrintPreview.Text = "&Print Preview"
        Me.mnuClose.Name = "mnuClose"
        Me.mnuClose.Text = "&Close"
        '
        'CmnuColumns
        '
        Me.CmnuColumns.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbSelectColumns, Me.RetoreDefaultsToolStripMenuItem})
        Me.CmnuColumns.Name = "CmnuColumns"
        Me.tsbSelectColumns.Name = "tsbSelectColumns"
        Me.tsbSelectColumns.Text = "Select Columns..."
        Me.RetoreDefaultsToolStripMenuItem.Text = "Restore Defaults"
        '
        'Timer1
        '
        Me.Timer1.Interval = 100
        '
        'frmInPaymentUpdateExplorer
        '
        Me.ClientSize = New System.Drawing.Size(1000, 640)
        Me.Controls.Add(Me.SplitContainer)
        Me.Controls.Add(Me.statStripInPaymentUpdate)
        Me.Controls.Add(Me.ToolStrip)
        Me.Name = "frmInPaymentUpdateExplorer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "IPTUPD - In Payment Update Declaration Explorer"
        CType(Me.dgvInPaymentUpdateList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bnInPaymentUpdateList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
