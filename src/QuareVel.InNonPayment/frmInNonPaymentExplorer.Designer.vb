' Designer part: the layout of the list form, built the way the other explorers of the
' program lay theirs out (dates on top, folders left, list right, status bar below).

Partial Class frmInNonPaymentExplorer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents dgvInNonPaymentList As System.Windows.Forms.DataGridView
    Friend WithEvents bnInNonPaymentList As System.Windows.Forms.BindingNavigator
    Friend WithEvents tviewInNonPayment As System.Windows.Forms.TreeView
    Friend WithEvents statStripInNonPayment As System.Windows.Forms.StatusStrip
    Friend WithEvents SplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblTotalMatch As System.Windows.Forms.Label
    Friend WithEvents lblSearchResultInfo As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents BindingNavigatorMoveFirstItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMovePreviousItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveNextItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveLastItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorAddNewItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorDeleteItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorPositionItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents BindingNavigatorCountItem As System.Windows.Forms.ToolStripLabel
    Friend WithEvents DuplicateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuPrintPreview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusCRNumber As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusUserID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusMailboxID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusDateFormat As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents dtpDateFrom As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents dtpDateTo As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.dgvInNonPaymentList = New System.Windows.Forms.DataGridView
        Me.bnInNonPaymentList = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.tviewInNonPayment = New System.Windows.Forms.TreeView
        Me.statStripInNonPayment = New System.Windows.Forms.StatusStrip
        Me.SplitContainer = New System.Windows.Forms.SplitContainer
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblTotalMatch = New System.Windows.Forms.Label
        Me.lblSearchResultInfo = New System.Windows.Forms.Label
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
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
        Me.EditToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.DuplicateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.MnuPrintPreview = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem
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
        Me.EditToolStripMenuItem1.Name = "EditToolStripMenuItem1"
        Me.DuplicateToolStripMenuItem.Name = "DuplicateToolStripMenuItem"
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.MnuPrintPreview.Name = "MnuPrintPreview"
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.mnuClose.Name = "mnuClose"
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.tsStatusCRNumber.Name = "tsStatusCRNumber"
        Me.tsStatusUserID.Name = "tsStatusUserID"
        Me.tsStatusMailboxID.Name = "tsStatusMailboxID"
        Me.tsStatusDateFormat.Name = "tsStatusDateFormat"
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        CType(Me.dgvInNonPaymentList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bnInNonPaymentList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.bnInNonPaymentList.SuspendLayout()
        Me.SplitContainer.Panel1.SuspendLayout()
        Me.SplitContainer.Panel2.SuspendLayout()
        Me.SplitContainer.SuspendLayout()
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
        'SplitContainer: the tree on the left, the list on the right
        '
        Me.SplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer.Panel1.Controls.Add(Me.tviewInNonPayment)
        Me.SplitContainer.Panel2.Controls.Add(Me.lblSearchResultInfo)
        Me.SplitContainer.Panel2.Controls.Add(Me.dgvInNonPaymentList)
        Me.SplitContainer.Panel2.Controls.Add(Me.bnInNonPaymentList)
        Me.tviewInNonPayment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tviewInNonPayment.HideSelection = False
        Me.tviewInNonPayment.Name = "tviewInNonPayment"
        '
        'bnInNonPaymentList
        '
        Me.bnInNonPaymentList.AddNewItem = Me.BindingNavigatorAddNewItem
        Me.bnInNonPaymentList.CountItem = Me.BindingNavigatorCountItem
        Me.bnInNonPaymentList.DeleteItem = Nothing
        Me.bnInNonPaymentList.MoveFirstItem = Me.BindingNavigatorMoveFirstItem
        Me.bnInNonPaymentList.MoveLastItem = Me.BindingNavigatorMoveLastItem
        Me.bnInNonPaymentList.MoveNextItem = Me.BindingNavigatorMoveNextItem
        Me.bnInNonPaymentList.MovePreviousItem = Me.BindingNavigatorMovePreviousItem
        Me.bnInNonPaymentList.PositionItem = Me.BindingNavigatorPositionItem
        Me.bnInNonPaymentList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveFirstItem, Me.BindingNavigatorMovePreviousItem, Me.BindingNavigatorSeparator, Me.BindingNavigatorPositionItem, Me.BindingNavigatorCountItem, Me.BindingNavigatorSeparator1, Me.BindingNavigatorMoveNextItem, Me.BindingNavigatorMoveLastItem, Me.BindingNavigatorSeparator2, Me.BindingNavigatorAddNewItem, Me.BindingNavigatorDeleteItem})
        Me.bnInNonPaymentList.Name = "bnInNonPaymentList"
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
        Me.BindingNavigatorPositionItem.Size = New System.Drawing.Size(40, 23)
        '
        'dgvInNonPaymentList
        '
        Me.dgvInNonPaymentList.AllowUserToAddRows = False
        Me.dgvInNonPaymentList.AllowUserToDeleteRows = False
        Me.dgvInNonPaymentList.AutoGenerateColumns = False
        Me.dgvInNonPaymentList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvInNonPaymentList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvInNonPaymentList.Name = "dgvInNonPaymentList"
        Me.dgvInNonPaymentList.ReadOnly = True
        Me.dgvInNonPaymentList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'lblSearchResultInfo
        '
        Me.lblSearchResultInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSearchResultInfo.Text = "No record was found for the selected folder and dates."
        Me.lblSearchResultInfo.Visible = False
        '
        'ContextMenuStrip1, CmnuColumns
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditToolStripMenuItem1, Me.DuplicateToolStripMenuItem, Me.ToolStripSeparator9, Me.MnuPrintPreview, Me.ToolStripMenuItem2, Me.DeleteToolStripMenuItem, Me.ToolStripMenuItem1, Me.mnuClose})
        Me.EditToolStripMenuItem1.Text = "Edit"
        Me.DuplicateToolStripMenuItem.Text = "Duplicate"
        Me.MnuPrintPreview.Text = "Print Preview"
        Me.DeleteToolStripMenuItem.Text = "Delete"
        Me.mnuClose.Text = "Close"
        '
        'statStripInNonPayment
        '
        Me.statStripInNonPayment.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.tsStatusCRNumber, Me.tsStatusUserID, Me.tsStatusMailboxID, Me.tsStatusDateFormat, Me.ToolStripProgressBar1})
        Me.ToolStripStatusLabel1.Text = "Ready"
        Me.ToolStripStatusLabel1.Spring = True
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Timer1.Interval = 100
        Me.BindingNavigatorAddNewItem.Visible = False
        '
        'frmInNonPaymentExplorer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 600)
        Me.Controls.Add(Me.SplitContainer)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.statStripInNonPayment)
        Me.SplitContainer.SplitterDistance = 200
        Me.Name = "frmInNonPaymentExplorer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "In Non-Payment Declaration - Explorer"
        CType(Me.dgvInNonPaymentList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bnInNonPaymentList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.bnInNonPaymentList.ResumeLayout(False)
        Me.bnInNonPaymentList.PerformLayout()
        Me.SplitContainer.Panel1.ResumeLayout(False)
        Me.SplitContainer.Panel2.ResumeLayout(False)
        Me.SplitContainer.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
