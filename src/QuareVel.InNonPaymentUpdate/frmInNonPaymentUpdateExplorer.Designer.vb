' Designer part: the layout of the list form, built the way the other explorers of the
' program lay theirs out (dates on top, folders left, list right, status bar below).

Partial Class frmInNonPaymentUpdateExplorer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents statStripInNonPaymentUpdate As System.Windows.Forms.StatusStrip
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.dgvInNonPaymentUpdateList = New System.Windows.Forms.DataGridView
        Me.bnInNonPaymentUpdateList = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.tviewInNonPaymentUpdate = New System.Windows.Forms.TreeView
        Me.statStripInNonPaymentUpdate = New System.Windows.Forms.StatusStrip
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblTotalMatch = New System.Windows.Forms.Label
        Me.lblSearchResultInfo = New System.Windows.Forms.Label
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pnlColumns = New System.Windows.Forms.Panel
        Me.PnlDecColumns1 = New QuareVel.InNonPaymentUpdate.pnlDecColumns
        Me.CmnuColumns = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.dtpDateFrom = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.dtpDateTo = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.BindingNavigatorMoveFirstItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorMovePreviousItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.BindingNavigatorPositionItem = New System.Windows.Forms.ToolStripTextBox
        Me.BindingNavigatorCountItem = New System.Windows.Forms.ToolStripLabel
        Me.BindingNavigatorSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.BindingNavigatorMoveNextItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorMoveLastItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.BindingNavigatorAddNewItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorDeleteItem = New System.Windows.Forms.ToolStripButton
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.tspFind = New System.Windows.Forms.ToolStripTextBox
        Me.btnSearch = New System.Windows.Forms.ToolStripButton
        Me.btnFindNext = New System.Windows.Forms.ToolStripButton
        Me.mnuDuplicate = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.MnuPrintPreview = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.RetoreDefaultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbSelectColumns = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusCRNumber = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusUserID = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusMailboxID = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusDateFormat = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.BindingNavigatorMoveFirstItem.Name = "BindingNavigatorMoveFirstItem"
        Me.BindingNavigatorMovePreviousItem.Name = "BindingNavigatorMovePreviousItem"
        Me.BindingNavigatorSeparator.Name = "BindingNavigatorSeparator"
        Me.BindingNavigatorPositionItem.Name = "BindingNavigatorPositionItem"
        Me.BindingNavigatorCountItem.Name = "BindingNavigatorCountItem"
        Me.BindingNavigatorSeparator1.Name = "BindingNavigatorSeparator1"
        Me.BindingNavigatorMoveNextItem.Name = "BindingNavigatorMoveNextItem"
        Me.BindingNavigatorMoveLastItem.Name = "BindingNavigatorMoveLastItem"
        Me.BindingNavigatorSeparator2.Name = "BindingNavigatorSeparator2"
        Me.BindingNavigatorAddNewItem.Name = "BindingNavigatorAddNewItem"
        Me.BindingNavigatorDeleteItem.Name = "BindingNavigatorDeleteItem"
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.tspFind.Name = "tspFind"
        Me.btnSearch.Name = "btnSearch"
        Me.btnFindNext.Name = "btnFindNext"
        Me.mnuDuplicate.Name = "mnuDuplicate"
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.MnuPrintPreview.Name = "MnuPrintPreview"
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.RetoreDefaultsToolStripMenuItem.Name = "RetoreDefaultsToolStripMenuItem"
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.mnuClose.Name = "mnuClose"
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.tsbSelectColumns.Name = "tsbSelectColumns"
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.tsStatusCRNumber.Name = "tsStatusCRNumber"
        Me.tsStatusUserID.Name = "tsStatusUserID"
        Me.tsStatusMailboxID.Name = "tsStatusMailboxID"
        Me.tsStatusDateFormat.Name = "tsStatusDateFormat"
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnReset = New System.Windows.Forms.Button
        Me.cmdSelectAll = New System.Windows.Forms.Button
        Me.btnHide = New System.Windows.Forms.Button
        CType(Me.dgvInNonPaymentUpdateList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bnInNonPaymentUpdateList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.bnInNonPaymentUpdateList.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTop: the date range and the search result count
        '
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Height = 34
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 10)
        Me.Label1.Text = "Date From :"
        Me.dtpDateFrom.Location = New System.Drawing.Point(80, 6)
        Me.dtpDateFrom.Size = New System.Drawing.Size(130, 20)
        Me.dtpDateFrom.Name = "dtpDateFrom"
        Me.dtpDateFrom.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(225, 10)
        Me.Label2.Text = "Date To :"
        Me.dtpDateTo.Location = New System.Drawing.Point(285, 6)
        Me.dtpDateTo.Size = New System.Drawing.Size(130, 20)
        Me.dtpDateTo.Name = "dtpDateTo"
        Me.dtpDateTo.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.lblTotalMatch.AutoSize = True
        Me.lblTotalMatch.Location = New System.Drawing.Point(440, 10)
        Me.pnlTop.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.dtpDateFrom, Me.Label2, Me.dtpDateTo, Me.lblTotalMatch})
        '
        'SplitContainer1: the tree on the left, the list on the right
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Panel1.Controls.Add(Me.tviewInNonPaymentUpdate)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnlColumns)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblSearchResultInfo)
        Me.SplitContainer1.Panel2.Controls.Add(Me.dgvInNonPaymentUpdateList)
        Me.SplitContainer1.Panel2.Controls.Add(Me.bnInNonPaymentUpdateList)
        Me.tviewInNonPaymentUpdate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tviewInNonPaymentUpdate.HideSelection = False
        Me.tviewInNonPaymentUpdate.Name = "tviewInNonPaymentUpdate"
        '
        'bnInNonPaymentUpdateList
        '
        Me.bnInNonPaymentUpdateList.AddNewItem = Me.BindingNavigatorAddNewItem
        Me.bnInNonPaymentUpdateList.CountItem = Me.BindingNavigatorCountItem
        Me.bnInNonPaymentUpdateList.DeleteItem = Nothing
        Me.bnInNonPaymentUpdateList.MoveFirstItem = Me.BindingNavigatorMoveFirstItem
        Me.bnInNonPaymentUpdateList.MoveLastItem = Me.BindingNavigatorMoveLastItem
        Me.bnInNonPaymentUpdateList.MoveNextItem = Me.BindingNavigatorMoveNextItem
        Me.bnInNonPaymentUpdateList.MovePreviousItem = Me.BindingNavigatorMovePreviousItem
        Me.bnInNonPaymentUpdateList.PositionItem = Me.BindingNavigatorPositionItem
        Me.bnInNonPaymentUpdateList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveFirstItem, Me.BindingNavigatorMovePreviousItem, Me.BindingNavigatorSeparator, Me.BindingNavigatorPositionItem, Me.BindingNavigatorCountItem, Me.BindingNavigatorSeparator1, Me.BindingNavigatorMoveNextItem, Me.BindingNavigatorMoveLastItem, Me.BindingNavigatorSeparator2, Me.BindingNavigatorAddNewItem, Me.BindingNavigatorDeleteItem, Me.ToolStripLabel1, Me.tspFind, Me.btnSearch, Me.btnFindNext})
        Me.bnInNonPaymentUpdateList.Name = "bnInNonPaymentUpdateList"
        Me.BindingNavigatorMoveFirstItem.Text = "Move first"
        Me.BindingNavigatorMoveFirstItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.BindingNavigatorMovePreviousItem.Text = "Move previous"
        Me.BindingNavigatorMovePreviousItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.BindingNavigatorCountItem.Text = "of {0}"
        Me.BindingNavigatorMoveNextItem.Text = "Move next"
        Me.BindingNavigatorMoveNextItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.BindingNavigatorMoveLastItem.Text = "Move last"
        Me.BindingNavigatorMoveLastItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.BindingNavigatorAddNewItem.Text = "Add new"
        Me.BindingNavigatorAddNewItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.BindingNavigatorDeleteItem.Text = "Delete"
        Me.BindingNavigatorDeleteItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripLabel1.Text = "Find :"
        Me.btnSearch.Text = "Search"
        Me.btnFindNext.Text = "Find Next"
        Me.BindingNavigatorPositionItem.Size = New System.Drawing.Size(40, 23)
        Me.tspFind.Size = New System.Drawing.Size(150, 23)
        '
        'dgvInNonPaymentUpdateList
        '
        Me.dgvInNonPaymentUpdateList.AllowUserToAddRows = False
        Me.dgvInNonPaymentUpdateList.AllowUserToDeleteRows = False
        Me.dgvInNonPaymentUpdateList.AutoGenerateColumns = False
        Me.dgvInNonPaymentUpdateList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvInNonPaymentUpdateList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvInNonPaymentUpdateList.Name = "dgvInNonPaymentUpdateList"
        Me.dgvInNonPaymentUpdateList.ReadOnly = True
        Me.dgvInNonPaymentUpdateList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'lblSearchResultInfo
        '
        Me.lblSearchResultInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSearchResultInfo.Text = "No record was found for the selected folder and dates."
        Me.lblSearchResultInfo.Visible = False
        '
        'pnlColumns: the column picker, shown by Select Columns
        '
        Me.pnlColumns.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlColumns.Location = New System.Drawing.Point(20, 40)
        Me.pnlColumns.Size = New System.Drawing.Size(420, 330)
        Me.pnlColumns.Visible = False
        Me.PnlDecColumns1.Location = New System.Drawing.Point(4, 4)
        Me.PnlDecColumns1.Size = New System.Drawing.Size(410, 285)
        Me.PnlDecColumns1.Name = "PnlDecColumns1"
        Me.btnOK.Location = New System.Drawing.Point(8, 297)
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.Text = "OK"
        Me.btnCancel.Location = New System.Drawing.Point(89, 297)
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.Text = "Cancel"
        Me.btnReset.Location = New System.Drawing.Point(170, 297)
        Me.btnReset.Size = New System.Drawing.Size(75, 23)
        Me.btnReset.Text = "Reset"
        Me.cmdSelectAll.Location = New System.Drawing.Point(251, 297)
        Me.cmdSelectAll.Size = New System.Drawing.Size(75, 23)
        Me.cmdSelectAll.Text = "Select All"
        Me.btnHide.Location = New System.Drawing.Point(332, 297)
        Me.btnHide.Size = New System.Drawing.Size(75, 23)
        Me.btnHide.Text = "Clear All"
        Me.pnlColumns.Controls.AddRange(New System.Windows.Forms.Control() {Me.PnlDecColumns1, Me.btnOK, Me.btnCancel, Me.btnReset, Me.cmdSelectAll, Me.btnHide})
        '
        'ContextMenuStrip1, CmnuColumns
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDuplicate, Me.ToolStripSeparator9, Me.MnuPrintPreview, Me.ToolStripMenuItem2, Me.DeleteToolStripMenuItem, Me.ToolStripSeparator10, Me.RetoreDefaultsToolStripMenuItem, Me.ToolStripMenuItem1, Me.mnuClose})
        Me.mnuDuplicate.Text = "Duplicate"
        Me.MnuPrintPreview.Text = "Print Preview"
        Me.DeleteToolStripMenuItem.Text = "Delete"
        Me.RetoreDefaultsToolStripMenuItem.Text = "Restore Default Columns"
        Me.mnuClose.Text = "Close"
        Me.tsbSelectColumns.Text = "Select Columns..."
        Me.CmnuColumns.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem7, Me.tsbSelectColumns})
        '
        'statStripInNonPaymentUpdate
        '
        Me.statStripInNonPaymentUpdate.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.tsStatusCRNumber, Me.tsStatusUserID, Me.tsStatusMailboxID, Me.tsStatusDateFormat, Me.ToolStripProgressBar1})
        Me.ToolStripStatusLabel1.Text = "Ready"
        Me.ToolStripStatusLabel1.Spring = True
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Timer1.Interval = 100
        Me.BindingNavigatorAddNewItem.Visible = False
        '
        'frmInNonPaymentUpdateExplorer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 600)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.statStripInNonPaymentUpdate)
        Me.SplitContainer1.SplitterDistance = 200
        Me.Name = "frmInNonPaymentUpdateExplorer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "In Non-Payment Update - Explorer"
        CType(Me.dgvInNonPaymentUpdateList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bnInNonPaymentUpdateList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.bnInNonPaymentUpdateList.ResumeLayout(False)
        Me.bnInNonPaymentUpdateList.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
