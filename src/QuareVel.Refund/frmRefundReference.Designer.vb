<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRefundReference
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents tsRefundReference As System.Windows.Forms.ToolStrip
    Friend WithEvents statStripRefundReference As System.Windows.Forms.StatusStrip

    'Required by the Windows Form Designer. The date range and search bar above the list of In
    'Payment permits, the navigator with its Add New Refund button, the column chooser panel and
    'the status bar.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.tsRefundReference = New System.Windows.Forms.ToolStrip
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.tspFind = New System.Windows.Forms.ToolStripTextBox
        Me.btnSearch = New System.Windows.Forms.ToolStripButton
        Me.btnFindNext = New System.Windows.Forms.ToolStripButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.dtpDateFrom = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.Label2 = New System.Windows.Forms.Label
        Me.dtpDateTo = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblTotalMatch = New System.Windows.Forms.Label
        Me.lblSearchResultInfo = New System.Windows.Forms.Label
        Me.dgvRefundPermitList = New System.Windows.Forms.DataGridView
        Me.bnRefundPermitList = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.BindingNavigatorAddNewRefund = New System.Windows.Forms.ToolStripButton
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
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem
        Me.CmnuColumns = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsbSortAsc = New System.Windows.Forms.ToolStripMenuItem
        Me.tsbSortDesc = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbSelectColumns = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.RetoreDefaultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.pnlColumns = New System.Windows.Forms.Panel
        Me.PnlDecColumns1 = New QuareVel.Refund.pnlDecColumns
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnReset = New System.Windows.Forms.Button
        Me.cmdSelectAll = New System.Windows.Forms.Button
        Me.btnHide = New System.Windows.Forms.Button
        Me.statStripRefundReference = New System.Windows.Forms.StatusStrip
        Me.tsStatusCRNumber = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusUserID = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusMailboxID = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusDateFormat = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.dgvRefundPermitList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bnRefundPermitList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tsRefundReference
        '
        Me.tsRefundReference.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.tspFind, Me.btnSearch, Me.btnFindNext})
        Me.tsRefundReference.Name = "tsRefundReference"
        Me.ToolStripLabel1.Text = "Find :"
        Me.tspFind.Name = "tspFind"
        Me.tspFind.Size = New System.Drawing.Size(150, 25)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Text = "Search"
        Me.btnFindNext.Name = "btnFindNext"
        Me.btnFindNext.Text = "Find Next"
        '
        'Date range
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(8, 32)
        Me.Label5.Size = New System.Drawing.Size(450, 20)
        Me.Label5.Text = "IPTPMT / IPTUPT - In Payment Permits for Refund"
        Me.Label1.Location = New System.Drawing.Point(8, 60)
        Me.Label1.Size = New System.Drawing.Size(70, 20)
        Me.Label1.Text = "Date From"
        Me.dtpDateFrom.Location = New System.Drawing.Point(80, 58)
        Me.dtpDateFrom.Name = "dtpDateFrom"
        Me.dtpDateFrom.Size = New System.Drawing.Size(110, 20)
        Me.Label2.Location = New System.Drawing.Point(200, 60)
        Me.Label2.Size = New System.Drawing.Size(60, 20)
        Me.Label2.Text = "Date To"
        Me.dtpDateTo.Location = New System.Drawing.Point(262, 58)
        Me.dtpDateTo.Name = "dtpDateTo"
        Me.dtpDateTo.Size = New System.Drawing.Size(110, 20)
        Me.Label3.Location = New System.Drawing.Point(380, 60)
        Me.Label3.Size = New System.Drawing.Size(10, 20)
        Me.Label4.Location = New System.Drawing.Point(660, 60)
        Me.Label4.Size = New System.Drawing.Size(10, 20)
        Me.lblTotalMatch.Location = New System.Drawing.Point(400, 60)
        Me.lblTotalMatch.Name = "lblTotalMatch"
        Me.lblTotalMatch.Size = New System.Drawing.Size(250, 20)
        Me.lblSearchResultInfo.Location = New System.Drawing.Point(8, 120)
        Me.lblSearchResultInfo.Name = "lblSearchResultInfo"
        Me.lblSearchResultInfo.Size = New System.Drawing.Size(300, 20)
        Me.lblSearchResultInfo.Text = "No record found."
        Me.lblSearchResultInfo.Visible = False
        '
        'dgvRefundPermitList
        '
        Me.dgvRefundPermitList.AllowUserToAddRows = False
        Me.dgvRefundPermitList.AllowUserToDeleteRows = False
        Me.dgvRefundPermitList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvRefundPermitList.Location = New System.Drawing.Point(0, 112)
        Me.dgvRefundPermitList.MultiSelect = False
        Me.dgvRefundPermitList.Name = "dgvRefundPermitList"
        Me.dgvRefundPermitList.ReadOnly = True
        Me.dgvRefundPermitList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvRefundPermitList.Size = New System.Drawing.Size(900, 420)
        '
        'bnRefundPermitList
        '
        Me.bnRefundPermitList.AddNewItem = Nothing
        Me.bnRefundPermitList.CountItem = Me.BindingNavigatorCountItem
        Me.bnRefundPermitList.DeleteItem = Nothing
        Me.bnRefundPermitList.Dock = System.Windows.Forms.DockStyle.None
        Me.bnRefundPermitList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveFirstItem, Me.BindingNavigatorMovePreviousItem, Me.BindingNavigatorSeparator, Me.BindingNavigatorPositionItem, Me.BindingNavigatorCountItem, Me.BindingNavigatorSeparator1, Me.BindingNavigatorMoveNextItem, Me.BindingNavigatorMoveLastItem, Me.BindingNavigatorSeparator2, Me.BindingNavigatorAddNewRefund, Me.BindingNavigatorDeleteItem})
        Me.bnRefundPermitList.Location = New System.Drawing.Point(0, 84)
        Me.bnRefundPermitList.MoveFirstItem = Me.BindingNavigatorMoveFirstItem
        Me.bnRefundPermitList.MoveLastItem = Me.BindingNavigatorMoveLastItem
        Me.bnRefundPermitList.MoveNextItem = Me.BindingNavigatorMoveNextItem
        Me.bnRefundPermitList.MovePreviousItem = Me.BindingNavigatorMovePreviousItem
        Me.bnRefundPermitList.Name = "bnRefundPermitList"
        Me.bnRefundPermitList.PositionItem = Me.BindingNavigatorPositionItem
        Me.BindingNavigatorCountItem.Text = "of {0}"
        Me.BindingNavigatorMoveFirstItem.Text = "|<"
        Me.BindingNavigatorMovePreviousItem.Text = "<"
        Me.BindingNavigatorPositionItem.Size = New System.Drawing.Size(50, 23)
        Me.BindingNavigatorMoveNextItem.Text = ">"
        Me.BindingNavigatorMoveLastItem.Text = ">|"
        Me.BindingNavigatorAddNewRefund.Name = "BindingNavigatorAddNewRefund"
        Me.BindingNavigatorAddNewRefund.Text = "Add New Refund"
        Me.BindingNavigatorDeleteItem.Name = "BindingNavigatorDeleteItem"
        Me.BindingNavigatorDeleteItem.Visible = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditToolStripMenuItem1, Me.ToolStripSeparator9, Me.ToolStripMenuItem2, Me.mnuClose})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.EditToolStripMenuItem1.Name = "EditToolStripMenuItem1"
        Me.EditToolStripMenuItem1.Text = "&Refund"
        Me.ToolStripSeparator9.Visible = False
        Me.mnuClose.Name = "mnuClose"
        Me.mnuClose.Text = "&Close"
        '
        'CmnuColumns
        '
        Me.CmnuColumns.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbSortAsc, Me.tsbSortDesc, Me.ToolStripMenuItem7, Me.tsbSelectColumns, Me.ToolStripMenuItem1, Me.RetoreDefaultsToolStripMenuItem})
        Me.CmnuColumns.Name = "CmnuColumns"
        Me.tsbSortAsc.CheckOnClick = True
        Me.tsbSortAsc.Name = "tsbSortAsc"
        Me.tsbSortAsc.Text = "Sort Ascending"
        Me.tsbSortDesc.CheckOnClick = True
        Me.tsbSortDesc.Name = "tsbSortDesc"
        Me.tsbSortDesc.Text = "Sort Descending"
        Me.tsbSelectColumns.Name = "tsbSelectColumns"
        Me.tsbSelectColumns.Text = "Select Columns..."
        Me.RetoreDefaultsToolStripMenuItem.Name = "RetoreDefaultsToolStripMenuItem"
        Me.RetoreDefaultsToolStripMenuItem.Text = "Restore Defaults"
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
        Me.pnlColumns.Location = New System.Drawing.Point(300, 130)
        Me.pnlColumns.Name = "pnlColumns"
        Me.pnlColumns.Size = New System.Drawing.Size(300, 330)
        Me.pnlColumns.Visible = False
        Me.PnlDecColumns1.Location = New System.Drawing.Point(4, 4)
        Me.PnlDecColumns1.Name = "PnlDecColumns1"
        Me.PnlDecColumns1.Size = New System.Drawing.Size(290, 260)
        Me.btnOK.Location = New System.Drawing.Point(4, 270)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(90, 23)
        Me.btnOK.Text = "OK"
        Me.btnCancel.Location = New System.Drawing.Point(100, 270)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(90, 23)
        Me.btnCancel.Text = "Cancel"
        Me.btnReset.Location = New System.Drawing.Point(196, 270)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(90, 23)
        Me.btnReset.Text = "Reset"
        Me.cmdSelectAll.Location = New System.Drawing.Point(4, 298)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(90, 23)
        Me.cmdSelectAll.Text = "Select All"
        Me.btnHide.Location = New System.Drawing.Point(100, 298)
        Me.btnHide.Name = "btnHide"
        Me.btnHide.Size = New System.Drawing.Size(90, 23)
        Me.btnHide.Text = "Deselect All"
        '
        'statStripRefundReference
        '
        Me.statStripRefundReference.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsStatusCRNumber, Me.tsStatusUserID, Me.tsStatusMailboxID, Me.tsStatusDateFormat, Me.ToolStripStatusLabel1, Me.ToolStripProgressBar1})
        Me.statStripRefundReference.Name = "statStripRefundReference"
        Me.tsStatusCRNumber.Name = "tsStatusCRNumber"
        Me.tsStatusUserID.Name = "tsStatusUserID"
        Me.tsStatusMailboxID.Name = "tsStatusMailboxID"
        Me.tsStatusDateFormat.Name = "tsStatusDateFormat"
        Me.ToolStripProgressBar1.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 100
        '
        'frmRefundReference
        '
        Me.ClientSize = New System.Drawing.Size(900, 560)
        Me.Controls.Add(Me.pnlColumns)
        Me.Controls.Add(Me.dgvRefundPermitList)
        Me.Controls.Add(Me.lblSearchResultInfo)
        Me.Controls.Add(Me.bnRefundPermitList)
        Me.Controls.Add(Me.lblTotalMatch)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.dtpDateTo)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.dtpDateFrom)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.tsRefundReference)
        Me.Controls.Add(Me.statStripRefundReference)
        Me.Name = "frmRefundReference"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "IPTUPD - In Payment Permit Refund References"
        CType(Me.dgvRefundPermitList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bnRefundPermitList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
