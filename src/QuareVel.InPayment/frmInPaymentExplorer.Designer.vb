Partial Class frmInPaymentExplorer
    Inherits System.Windows.Forms.Form

    Friend WithEvents dgvInPaymentList As System.Windows.Forms.DataGridView
    Friend WithEvents bnInPaymentList As System.Windows.Forms.BindingNavigator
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
    Friend WithEvents tsStatusUserID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusMailboxID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusDateFormat As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents DuplicateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dtpDateTo As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents dtpDateFrom As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tspFind As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents btnSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnFindNext As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblTotalMatch As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuDuplicate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MnuPrintPreview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RetoreDefaultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblSearchResultInfo As System.Windows.Forms.Label
    Friend WithEvents pnlColumns As System.Windows.Forms.Panel
    Friend WithEvents btnHide As System.Windows.Forms.Button
    Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents PnlDecColumns1 As QuareVel.InPayment.pnlDecColumns
    Friend WithEvents CmnuColumns As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsbSortAsc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbSortDesc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FoldersToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DetailsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LargeIconsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FoldersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents ListViewToolStripButton As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents SmallIconsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents statStripInPayment As System.Windows.Forms.StatusStrip
    Friend WithEvents SplitContainer As System.Windows.Forms.SplitContainer
    Private components As System.ComponentModel.IContainer

    'Required by the Windows Form Designer. The layout of the explorer: menu, tool bar, the
    'folder tree with the date range beside the list, the column chooser panel over the list,
    'and the status bar.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.MenuStrip = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DuplicateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StatusBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FoldersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip = New System.Windows.Forms.ToolStrip
        Me.FoldersToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ListViewToolStripButton = New System.Windows.Forms.ToolStripDropDownButton
        Me.ListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LargeIconsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SmallIconsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.tspFind = New System.Windows.Forms.ToolStripTextBox
        Me.btnSearch = New System.Windows.Forms.ToolStripButton
        Me.btnFindNext = New System.Windows.Forms.ToolStripButton
        Me.statStripInPayment = New System.Windows.Forms.StatusStrip
        Me.tsStatusCRNumber = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusUserID = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusMailboxID = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusDateFormat = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.SplitContainer = New System.Windows.Forms.SplitContainer
        Me.tviewInPayment = New System.Windows.Forms.TreeView
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.dtpDateFrom = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.Label2 = New System.Windows.Forms.Label
        Me.dtpDateTo = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.pnlColumns = New System.Windows.Forms.Panel
        Me.PnlDecColumns1 = New QuareVel.InPayment.pnlDecColumns
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnReset = New System.Windows.Forms.Button
        Me.cmdSelectAll = New System.Windows.Forms.Button
        Me.btnHide = New System.Windows.Forms.Button
        Me.dgvInPaymentList = New System.Windows.Forms.DataGridView
        Me.lblSearchResultInfo = New System.Windows.Forms.Label
        Me.lblTotalMatch = New System.Windows.Forms.Label
        Me.bnInPaymentList = New System.Windows.Forms.BindingNavigator(Me.components)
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
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDuplicate = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.MnuPrintPreview = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuPermitPrintPreview = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem
        Me.CmnuColumns = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsbSortAsc = New System.Windows.Forms.ToolStripMenuItem
        Me.tsbSortDesc = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbSelectColumns = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator
        Me.RetoreDefaultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.dgvInPaymentList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bnInPaymentList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ViewToolStripMenuItem})
        Me.MenuStrip.Name = "MenuStrip"
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DuplicateToolStripMenuItem})
        Me.FileToolStripMenuItem.Text = "&File"
        Me.DuplicateToolStripMenuItem.Text = "&Duplicate"
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolBarToolStripMenuItem, Me.StatusBarToolStripMenuItem, Me.FoldersToolStripMenuItem})
        Me.ViewToolStripMenuItem.Text = "&View"
        Me.ToolBarToolStripMenuItem.Checked = True
        Me.ToolBarToolStripMenuItem.Text = "&Toolbar"
        Me.StatusBarToolStripMenuItem.Checked = True
        Me.StatusBarToolStripMenuItem.Text = "&Status Bar"
        Me.FoldersToolStripMenuItem.Checked = True
        Me.FoldersToolStripMenuItem.Text = "&Folders"
        '
        'ToolStrip
        '
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FoldersToolStripButton, Me.ListViewToolStripButton, Me.ToolStripLabel1, Me.tspFind, Me.btnSearch, Me.btnFindNext})
        Me.ToolStrip.Name = "ToolStrip"
        Me.FoldersToolStripButton.Checked = True
        Me.FoldersToolStripButton.Text = "Folders"
        Me.ListViewToolStripButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ListToolStripMenuItem, Me.DetailsToolStripMenuItem, Me.LargeIconsToolStripMenuItem, Me.SmallIconsToolStripMenuItem, Me.TileToolStripMenuItem})
        Me.ListViewToolStripButton.Text = "Views"
        Me.ListToolStripMenuItem.Text = "List"
        Me.DetailsToolStripMenuItem.Checked = True
        Me.DetailsToolStripMenuItem.Text = "Details"
        Me.LargeIconsToolStripMenuItem.Text = "Large Icons"
        Me.SmallIconsToolStripMenuItem.Text = "Small Icons"
        Me.TileToolStripMenuItem.Text = "Tile"
        Me.ToolStripLabel1.Text = "Search:"
        Me.tspFind.Name = "tspFind"
        Me.tspFind.Size = New System.Drawing.Size(150, 25)
        Me.btnSearch.Image = My.Resources.Resources.find_16
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Text = "Search"
        Me.btnFindNext.Name = "btnFindNext"
        Me.btnFindNext.Text = "Find Next"
        '
        'statStripInPayment
        '
        Me.statStripInPayment.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsStatusCRNumber, Me.tsStatusUserID, Me.tsStatusMailboxID, Me.tsStatusDateFormat, Me.ToolStripStatusLabel1, Me.ToolStripProgressBar1})
        Me.statStripInPayment.Name = "statStripInPayment"
        Me.tsStatusCRNumber.Name = "tsStatusCRNumber"
        Me.tsStatusUserID.Name = "tsStatusUserID"
        Me.tsStatusMailboxID.Name = "tsStatusMailboxID"
        Me.tsStatusDateFormat.Text = "dd/MM/yyyy"
        Me.ToolStripStatusLabel1.Spring = True
        Me.ToolStripProgressBar1.Visible = False
        '
        'SplitContainer
        '
        Me.SplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer.Name = "SplitContainer"
        Me.SplitContainer.Size = New System.Drawing.Size(1000, 570)
        Me.SplitContainer.SplitterDistance = 200
        Me.SplitContainer.Panel1.Controls.Add(Me.tviewInPayment)
        Me.SplitContainer.Panel1.Controls.Add(Me.Label5)
        Me.SplitContainer.Panel2.Controls.Add(Me.pnlColumns)
        Me.SplitContainer.Panel2.Controls.Add(Me.dgvInPaymentList)
        Me.SplitContainer.Panel2.Controls.Add(Me.lblSearchResultInfo)
        Me.SplitContainer.Panel2.Controls.Add(Me.lblTotalMatch)
        Me.SplitContainer.Panel2.Controls.Add(Me.Label4)
        Me.SplitContainer.Panel2.Controls.Add(Me.dtpDateTo)
        Me.SplitContainer.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer.Panel2.Controls.Add(Me.Label3)
        Me.SplitContainer.Panel2.Controls.Add(Me.dtpDateFrom)
        Me.SplitContainer.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer.Panel2.Controls.Add(Me.bnInPaymentList)
        Me.tviewInPayment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tviewInPayment.HideSelection = False
        Me.tviewInPayment.Name = "tviewInPayment"
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label5.Text = "Folders"
        '
        'Date range
        '
        Me.Label1.Location = New System.Drawing.Point(8, 32)
        Me.Label1.Size = New System.Drawing.Size(70, 20)
        Me.Label1.Text = "Date From"
        Me.dtpDateFrom.Location = New System.Drawing.Point(80, 30)
        Me.dtpDateFrom.Name = "dtpDateFrom"
        Me.dtpDateFrom.Size = New System.Drawing.Size(110, 20)
        Me.Label3.Location = New System.Drawing.Point(192, 32)
        Me.Label3.Size = New System.Drawing.Size(80, 20)
        Me.Label3.Text = "(dd/mm/yyyy)"
        Me.Label2.Location = New System.Drawing.Point(280, 32)
        Me.Label2.Size = New System.Drawing.Size(60, 20)
        Me.Label2.Text = "Date To"
        Me.dtpDateTo.Location = New System.Drawing.Point(340, 30)
        Me.dtpDateTo.Name = "dtpDateTo"
        Me.dtpDateTo.Size = New System.Drawing.Size(110, 20)
        Me.Label4.Location = New System.Drawing.Point(452, 32)
        Me.Label4.Size = New System.Drawing.Size(80, 20)
        Me.Label4.Text = "(dd/mm/yyyy)"
        Me.lblTotalMatch.Location = New System.Drawing.Point(540, 32)
        Me.lblTotalMatch.Name = "lblTotalMatch"
        Me.lblTotalMatch.Size = New System.Drawing.Size(230, 20)
        Me.lblSearchResultInfo.Location = New System.Drawing.Point(8, 80)
        Me.lblSearchResultInfo.Name = "lblSearchResultInfo"
        Me.lblSearchResultInfo.Size = New System.Drawing.Size(300, 20)
        Me.lblSearchResultInfo.Text = "No record found."
        Me.lblSearchResultInfo.Visible = False
        '
        'dgvInPaymentList
        '
        Me.dgvInPaymentList.AllowUserToAddRows = False
        Me.dgvInPaymentList.AllowUserToDeleteRows = False
        Me.dgvInPaymentList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvInPaymentList.ContextMenuStrip = Me.ContextMenuStrip1
        Me.dgvInPaymentList.Location = New System.Drawing.Point(0, 56)
        Me.dgvInPaymentList.Name = "dgvInPaymentList"
        Me.dgvInPaymentList.ReadOnly = True
        Me.dgvInPaymentList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvInPaymentList.Size = New System.Drawing.Size(780, 470)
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
        'bnInPaymentList
        '
        Me.bnInPaymentList.AddNewItem = Me.BindingNavigatorAddNewItem
        Me.bnInPaymentList.CountItem = Me.BindingNavigatorCountItem
        Me.bnInPaymentList.DeleteItem = Nothing
        Me.bnInPaymentList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveFirstItem, Me.BindingNavigatorMovePreviousItem, Me.BindingNavigatorSeparator, Me.BindingNavigatorPositionItem, Me.BindingNavigatorCountItem, Me.BindingNavigatorSeparator1, Me.BindingNavigatorMoveNextItem, Me.BindingNavigatorMoveLastItem, Me.BindingNavigatorSeparator2, Me.BindingNavigatorAddNewItem, Me.BindingNavigatorDeleteItem})
        Me.bnInPaymentList.MoveFirstItem = Me.BindingNavigatorMoveFirstItem
        Me.bnInPaymentList.MoveLastItem = Me.BindingNavigatorMoveLastItem
        Me.bnInPaymentList.MoveNextItem = Me.BindingNavigatorMoveNextItem
        Me.bnInPaymentList.MovePreviousItem = Me.BindingNavigatorMovePreviousItem
        Me.bnInPaymentList.Name = "bnInPaymentList"
        Me.bnInPaymentList.PositionItem = Me.BindingNavigatorPositionItem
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
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditToolStripMenuItem1, Me.mnuDuplicate, Me.DeleteToolStripMenuItem, Me.ToolStripSeparator9, Me.MnuPrintPreview, Me.MnuPermitPrintPreview, Me.ToolStripSeparator10, Me.ToolStripMenuItem2, Me.mnuClose})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.EditToolStripMenuItem1.Text = "&Edit"
        Me.mnuDuplicate.Name = "mnuDuplicate"
        Me.mnuDuplicate.Text = "D&uplicate"
        Me.DeleteToolStripMenuItem.Text = "&Delete"
        Me.MnuPrintPreview.Name = "MnuPrintPreview"
        Me.MnuPrintPreview.Text = "&Print Preview"
        Me.MnuPermitPrintPreview.Name = "MnuPermitPrintPreview"
        Me.MnuPermitPrintPreview.Text = "Print Preview (&Permit)"
        Me.mnuClose.Name = "mnuClose"
        Me.mnuClose.Text = "&Close"
        '
        'CmnuColumns
        '
        Me.CmnuColumns.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbSortAsc, Me.tsbSortDesc, Me.ToolStripMenuItem1, Me.tsbSelectColumns, Me.ToolStripMenuItem7, Me.RetoreDefaultsToolStripMenuItem})
        Me.CmnuColumns.Name = "CmnuColumns"
        Me.tsbSortAsc.CheckOnClick = True
        Me.tsbSortAsc.Text = "Sort Ascending"
        Me.tsbSortDesc.CheckOnClick = True
        Me.tsbSortDesc.Text = "Sort Descending"
        Me.tsbSelectColumns.Name = "tsbSelectColumns"
        Me.tsbSelectColumns.Text = "Select Columns..."
        Me.RetoreDefaultsToolStripMenuItem.Text = "Restore Defaults"
        '
        'Timer1
        '
        Me.Timer1.Interval = 100
        '
        'frmInPaymentExplorer
        '
        Me.ClientSize = New System.Drawing.Size(1000, 640)
        Me.Controls.Add(Me.SplitContainer)
        Me.Controls.Add(Me.statStripInPayment)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.MenuStrip)
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "frmInPaymentExplorer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "IPTDEC - In Payment Declaration Explorer"
        CType(Me.dgvInPaymentList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bnInPaymentList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
