Partial Class frmTranshipmentMovementExplorer
    Inherits System.Windows.Forms.Form

    Friend WithEvents dgvTranshipmentMovementList As System.Windows.Forms.DataGridView
    Friend WithEvents bnTranshipmentMovementList As System.Windows.Forms.BindingNavigator
    Friend WithEvents BindingNavigatorAddNewItem As System.Windows.Forms.ToolStripButton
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
    Friend WithEvents statStripTranshipment As System.Windows.Forms.StatusStrip
    Friend WithEvents tsStatusCRNumber As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusUserID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusMailboxID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusDateFormat As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents DuplicateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents dtpDateTo As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents dtpDateFrom As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tspFind As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents btnSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnFindNext As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblTotalMatch As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDuplicate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MnuPrintPreview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RetoreDefaultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblSearchResultInfo As System.Windows.Forms.Label
    Friend WithEvents CmnuColumns As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsbSortAsc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbSortDesc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSelectColumns As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlColumns As System.Windows.Forms.Panel
    Friend WithEvents btnHide As System.Windows.Forms.Button
    Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
    Friend WithEvents SplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents FoldersToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ListViewToolStripButton As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents DetailsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LargeIconsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SmallIconsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FoldersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The explorer's layout: the folder tree on the left; on the right the date range, the list
    ''' with its navigator and search box, and the column chooser shown over the list.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.SplitContainer = New System.Windows.Forms.SplitContainer
        Me.tviewTranshipment = New System.Windows.Forms.TreeView
        Me.Label1 = New System.Windows.Forms.Label
        Me.dtpDateFrom = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.Label2 = New System.Windows.Forms.Label
        Me.dtpDateTo = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblTotalMatch = New System.Windows.Forms.Label
        Me.lblSearchResultInfo = New System.Windows.Forms.Label
        Me.dgvTranshipmentMovementList = New System.Windows.Forms.DataGridView
        Me.bnTranshipmentMovementList = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.BindingNavigatorAddNewItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorCountItem = New System.Windows.Forms.ToolStripLabel
        Me.BindingNavigatorDeleteItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorMoveFirstItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorMovePreviousItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.BindingNavigatorPositionItem = New System.Windows.Forms.ToolStripTextBox
        Me.BindingNavigatorSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.BindingNavigatorMoveNextItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorMoveLastItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.tspFind = New System.Windows.Forms.ToolStripTextBox
        Me.btnSearch = New System.Windows.Forms.ToolStripButton
        Me.btnFindNext = New System.Windows.Forms.ToolStripButton
        Me.pnlColumns = New System.Windows.Forms.Panel
        Me.PnlDecColumns1 = New QuareVel.TranshipmentMovement.pnlDecColumns
        Me.cmdSelectAll = New System.Windows.Forms.Button
        Me.btnHide = New System.Windows.Forms.Button
        Me.btnReset = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.ToolStrip = New System.Windows.Forms.ToolStrip
        Me.DuplicateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FoldersToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ListViewToolStripButton = New System.Windows.Forms.ToolStripDropDownButton
        Me.DetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LargeIconsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SmallIconsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StatusBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FoldersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.statStripTranshipment = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusCRNumber = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusUserID = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusMailboxID = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusDateFormat = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDuplicate = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.MnuPrintPreview = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.RetoreDefaultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem
        Me.CmnuColumns = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsbSortAsc = New System.Windows.Forms.ToolStripMenuItem
        Me.tsbSortDesc = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbSelectColumns = New System.Windows.Forms.ToolStripMenuItem
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SplitContainer.Panel1.SuspendLayout()
        Me.SplitContainer.Panel2.SuspendLayout()
        Me.SplitContainer.SuspendLayout()
        CType(Me.dgvTranshipmentMovementList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bnTranshipmentMovementList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.bnTranshipmentMovementList.SuspendLayout()
        Me.pnlColumns.SuspendLayout()
        Me.statStripTranshipment.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer
        '
        Me.SplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer.Name = "SplitContainer"
        Me.SplitContainer.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer.Size = New System.Drawing.Size(1000, 600)
        Me.SplitContainer.SplitterDistance = 180
        Me.SplitContainer.Panel1.Controls.Add(Me.tviewTranshipment)
        Me.SplitContainer.Panel2.Controls.Add(Me.pnlColumns)
        Me.SplitContainer.Panel2.Controls.Add(Me.lblSearchResultInfo)
        Me.SplitContainer.Panel2.Controls.Add(Me.dgvTranshipmentMovementList)
        Me.SplitContainer.Panel2.Controls.Add(Me.bnTranshipmentMovementList)
        Me.SplitContainer.Panel2.Controls.Add(Me.lblTotalMatch)
        Me.SplitContainer.Panel2.Controls.Add(Me.Label5)
        Me.SplitContainer.Panel2.Controls.Add(Me.dtpDateTo)
        Me.SplitContainer.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer.Panel2.Controls.Add(Me.dtpDateFrom)
        Me.SplitContainer.Panel2.Controls.Add(Me.Label1)
        '
        'tviewTranshipment
        '
        Me.tviewTranshipment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tviewTranshipment.HideSelection = False
        Me.tviewTranshipment.Name = "tviewTranshipment"
        '
        'Label1, dtpDateFrom, Label2, dtpDateTo, Label5, lblTotalMatch
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Date From"
        Me.dtpDateFrom.Location = New System.Drawing.Point(75, 8)
        Me.dtpDateFrom.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpDateFrom.Name = "dtpDateFrom"
        Me.dtpDateFrom.Size = New System.Drawing.Size(110, 20)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(200, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Date To"
        Me.dtpDateTo.Location = New System.Drawing.Point(255, 8)
        Me.dtpDateTo.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpDateTo.Name = "dtpDateTo"
        Me.dtpDateTo.Size = New System.Drawing.Size(110, 20)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(380, 12)
        Me.Label5.Name = "Label5"
        Me.lblTotalMatch.AutoSize = True
        Me.lblTotalMatch.Location = New System.Drawing.Point(500, 12)
        Me.lblTotalMatch.Name = "lblTotalMatch"
        '
        'bnTranshipmentMovementList
        '
        Me.bnTranshipmentMovementList.AddNewItem = Me.BindingNavigatorAddNewItem
        Me.bnTranshipmentMovementList.CountItem = Me.BindingNavigatorCountItem
        Me.bnTranshipmentMovementList.DeleteItem = Nothing
        Me.bnTranshipmentMovementList.Dock = System.Windows.Forms.DockStyle.None
        Me.bnTranshipmentMovementList.Location = New System.Drawing.Point(4, 36)
        Me.bnTranshipmentMovementList.MoveFirstItem = Me.BindingNavigatorMoveFirstItem
        Me.bnTranshipmentMovementList.MoveLastItem = Me.BindingNavigatorMoveLastItem
        Me.bnTranshipmentMovementList.MoveNextItem = Me.BindingNavigatorMoveNextItem
        Me.bnTranshipmentMovementList.MovePreviousItem = Me.BindingNavigatorMovePreviousItem
        Me.bnTranshipmentMovementList.Name = "bnTranshipmentMovementList"
        Me.bnTranshipmentMovementList.PositionItem = Me.BindingNavigatorPositionItem
        Me.bnTranshipmentMovementList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveFirstItem, Me.BindingNavigatorMovePreviousItem, Me.BindingNavigatorSeparator, Me.BindingNavigatorPositionItem, Me.BindingNavigatorCountItem, Me.BindingNavigatorSeparator1, Me.BindingNavigatorMoveNextItem, Me.BindingNavigatorMoveLastItem, Me.BindingNavigatorSeparator2, Me.BindingNavigatorAddNewItem, Me.BindingNavigatorDeleteItem, Me.ToolStripLabel1, Me.tspFind, Me.btnSearch, Me.btnFindNext})
        Me.BindingNavigatorMoveFirstItem.Name = "BindingNavigatorMoveFirstItem"
        Me.BindingNavigatorMoveFirstItem.Text = "|<"
        Me.BindingNavigatorMovePreviousItem.Name = "BindingNavigatorMovePreviousItem"
        Me.BindingNavigatorMovePreviousItem.Text = "<"
        Me.BindingNavigatorSeparator.Name = "BindingNavigatorSeparator"
        Me.BindingNavigatorPositionItem.Name = "BindingNavigatorPositionItem"
        Me.BindingNavigatorPositionItem.Size = New System.Drawing.Size(40, 21)
        Me.BindingNavigatorCountItem.Name = "BindingNavigatorCountItem"
        Me.BindingNavigatorCountItem.Text = "of {0}"
        Me.BindingNavigatorSeparator1.Name = "BindingNavigatorSeparator1"
        Me.BindingNavigatorMoveNextItem.Name = "BindingNavigatorMoveNextItem"
        Me.BindingNavigatorMoveNextItem.Text = ">"
        Me.BindingNavigatorMoveLastItem.Name = "BindingNavigatorMoveLastItem"
        Me.BindingNavigatorMoveLastItem.Text = ">|"
        Me.BindingNavigatorSeparator2.Name = "BindingNavigatorSeparator2"
        Me.BindingNavigatorAddNewItem.Name = "BindingNavigatorAddNewItem"
        Me.BindingNavigatorAddNewItem.Text = "Add new"
        Me.BindingNavigatorDeleteItem.Name = "BindingNavigatorDeleteItem"
        Me.BindingNavigatorDeleteItem.Text = "Delete"
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Text = "Find:"
        Me.tspFind.Name = "tspFind"
        Me.tspFind.Size = New System.Drawing.Size(100, 25)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Text = "Search"
        Me.btnFindNext.Name = "btnFindNext"
        Me.btnFindNext.Text = "Find Next"
        '
        'dgvTranshipmentMovementList
        '
        Me.dgvTranshipmentMovementList.AllowUserToAddRows = False
        Me.dgvTranshipmentMovementList.AllowUserToDeleteRows = False
        Me.dgvTranshipmentMovementList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvTranshipmentMovementList.Location = New System.Drawing.Point(4, 64)
        Me.dgvTranshipmentMovementList.Name = "dgvTranshipmentMovementList"
        Me.dgvTranshipmentMovementList.ReadOnly = True
        Me.dgvTranshipmentMovementList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTranshipmentMovementList.Size = New System.Drawing.Size(790, 530)
        '
        'lblSearchResultInfo
        '
        Me.lblSearchResultInfo.AutoSize = True
        Me.lblSearchResultInfo.Location = New System.Drawing.Point(20, 100)
        Me.lblSearchResultInfo.Name = "lblSearchResultInfo"
        Me.lblSearchResultInfo.Text = "No records found."
        Me.lblSearchResultInfo.Visible = False
        '
        'pnlColumns
        '
        Me.pnlColumns.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlColumns.Controls.Add(Me.PnlDecColumns1)
        Me.pnlColumns.Controls.Add(Me.cmdSelectAll)
        Me.pnlColumns.Controls.Add(Me.btnHide)
        Me.pnlColumns.Controls.Add(Me.btnReset)
        Me.pnlColumns.Controls.Add(Me.btnOK)
        Me.pnlColumns.Controls.Add(Me.btnCancel)
        Me.pnlColumns.Location = New System.Drawing.Point(40, 80)
        Me.pnlColumns.Name = "pnlColumns"
        Me.pnlColumns.Size = New System.Drawing.Size(400, 290)
        Me.pnlColumns.Visible = False
        Me.PnlDecColumns1.Location = New System.Drawing.Point(3, 3)
        Me.PnlDecColumns1.Name = "PnlDecColumns1"
        Me.PnlDecColumns1.Size = New System.Drawing.Size(293, 245)
        Me.cmdSelectAll.Location = New System.Drawing.Point(305, 45)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(85, 23)
        Me.cmdSelectAll.Text = "Select All"
        Me.btnHide.Location = New System.Drawing.Point(305, 75)
        Me.btnHide.Name = "btnHide"
        Me.btnHide.Size = New System.Drawing.Size(85, 23)
        Me.btnHide.Text = "Deselect All"
        Me.btnReset.Location = New System.Drawing.Point(305, 105)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(85, 23)
        Me.btnReset.Text = "Reset"
        Me.btnOK.Location = New System.Drawing.Point(130, 255)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.Text = "OK"
        Me.btnCancel.Location = New System.Drawing.Point(215, 255)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.Text = "Cancel"
        '
        'ToolStrip holds Duplicate. The view and folder items of the explorer template are made
        'for the handlers that name them, but no handler is joined to them, so none is shown.
        '
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DuplicateToolStripMenuItem})
        Me.ToolStrip.Name = "ToolStrip"
        Me.DuplicateToolStripMenuItem.Name = "DuplicateToolStripMenuItem"
        Me.DuplicateToolStripMenuItem.Text = "&Duplicate"
        Me.FoldersToolStripButton.Name = "FoldersToolStripButton"
        Me.ListViewToolStripButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DetailsToolStripMenuItem, Me.LargeIconsToolStripMenuItem, Me.ListToolStripMenuItem, Me.SmallIconsToolStripMenuItem, Me.TileToolStripMenuItem})
        Me.ListViewToolStripButton.Name = "ListViewToolStripButton"
        Me.DetailsToolStripMenuItem.Name = "DetailsToolStripMenuItem"
        Me.LargeIconsToolStripMenuItem.Name = "LargeIconsToolStripMenuItem"
        Me.ListToolStripMenuItem.Name = "ListToolStripMenuItem"
        Me.SmallIconsToolStripMenuItem.Name = "SmallIconsToolStripMenuItem"
        Me.TileToolStripMenuItem.Name = "TileToolStripMenuItem"
        Me.ToolBarToolStripMenuItem.Name = "ToolBarToolStripMenuItem"
        Me.StatusBarToolStripMenuItem.Name = "StatusBarToolStripMenuItem"
        Me.FoldersToolStripMenuItem.Name = "FoldersToolStripMenuItem"
        '
        'statStripTranshipment
        '
        Me.statStripTranshipment.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.tsStatusCRNumber, Me.tsStatusUserID, Me.tsStatusMailboxID, Me.tsStatusDateFormat, Me.ToolStripProgressBar1})
        Me.statStripTranshipment.Name = "statStripTranshipment"
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Spring = True
        Me.tsStatusCRNumber.Name = "tsStatusCRNumber"
        Me.tsStatusUserID.Name = "tsStatusUserID"
        Me.tsStatusMailboxID.Name = "tsStatusMailboxID"
        Me.tsStatusDateFormat.Name = "tsStatusDateFormat"
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditToolStripMenuItem1, Me.mnuDuplicate, Me.ToolStripSeparator9, Me.MnuPrintPreview, Me.ToolStripMenuItem2, Me.DeleteToolStripMenuItem, Me.ToolStripSeparator10, Me.RetoreDefaultsToolStripMenuItem, Me.ToolStripMenuItem1, Me.mnuClose})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.EditToolStripMenuItem1.Name = "EditToolStripMenuItem1"
        Me.EditToolStripMenuItem1.Text = "Edit"
        Me.mnuDuplicate.Name = "mnuDuplicate"
        Me.mnuDuplicate.Text = "Duplicate"
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.MnuPrintPreview.Name = "MnuPrintPreview"
        Me.MnuPrintPreview.Text = "Print Preview"
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Text = "Delete"
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.RetoreDefaultsToolStripMenuItem.Name = "RetoreDefaultsToolStripMenuItem"
        Me.RetoreDefaultsToolStripMenuItem.Text = "Restore Defaults"
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.mnuClose.Name = "mnuClose"
        Me.mnuClose.Text = "Close"
        '
        'CmnuColumns
        '
        Me.CmnuColumns.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbSortAsc, Me.tsbSortDesc, Me.ToolStripMenuItem7, Me.tsbSelectColumns})
        Me.CmnuColumns.Name = "CmnuColumns"
        Me.tsbSortAsc.CheckOnClick = True
        Me.tsbSortAsc.Name = "tsbSortAsc"
        Me.tsbSortAsc.Text = "Sort Ascending"
        Me.tsbSortDesc.CheckOnClick = True
        Me.tsbSortDesc.Name = "tsbSortDesc"
        Me.tsbSortDesc.Text = "Sort Descending"
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.tsbSelectColumns.Name = "tsbSelectColumns"
        Me.tsbSelectColumns.Text = "Select Columns..."
        '
        'Timer1
        '
        Me.Timer1.Interval = 100
        '
        'Form
        '
        Me.ClientSize = New System.Drawing.Size(1000, 650)
        Me.Controls.Add(Me.SplitContainer)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.statStripTranshipment)
        Me.Name = "frmTranshipmentMovementExplorer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TNPDEC - Transhipment/Movement Declaration Explorer"
        Me.SplitContainer.Panel1.ResumeLayout(False)
        Me.SplitContainer.Panel2.ResumeLayout(False)
        Me.SplitContainer.Panel2.PerformLayout()
        Me.SplitContainer.ResumeLayout(False)
        CType(Me.dgvTranshipmentMovementList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bnTranshipmentMovementList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.bnTranshipmentMovementList.ResumeLayout(False)
        Me.bnTranshipmentMovementList.PerformLayout()
        Me.pnlColumns.ResumeLayout(False)
        Me.statStripTranshipment.ResumeLayout(False)
        Me.statStripTranshipment.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
