' Designer part: the layout of the list form, built the way the other explorers of the
' program lay theirs out (dates on top, folders left, list right, status bar below).

Partial Class frmInNonPaymentUpdatePermitExplorer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents dgvInNonPaymentUpdatePermitList As System.Windows.Forms.DataGridView
    Friend WithEvents bnInNonPaymentUpdatePermitList As System.Windows.Forms.BindingNavigator
    Friend WithEvents tviewInNonPaymentUpdatePermit As System.Windows.Forms.TreeView
    Friend WithEvents statStripInNonPaymentUpdatePermit As System.Windows.Forms.StatusStrip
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
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorPositionItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents BindingNavigatorCountItem As System.Windows.Forms.ToolStripLabel
    Friend WithEvents MnuPrintPreview As System.Windows.Forms.ToolStripMenuItem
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
        Me.dgvInNonPaymentUpdatePermitList = New System.Windows.Forms.DataGridView
        Me.bnInNonPaymentUpdatePermitList = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.tviewInNonPaymentUpdatePermit = New System.Windows.Forms.TreeView
        Me.statStripInNonPaymentUpdatePermit = New System.Windows.Forms.StatusStrip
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
        Me.MnuPrintPreview = New System.Windows.Forms.ToolStripMenuItem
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
        Me.MnuPrintPreview.Name = "MnuPrintPreview"
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.mnuClose.Name = "mnuClose"
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.tsStatusCRNumber.Name = "tsStatusCRNumber"
        Me.tsStatusUserID.Name = "tsStatusUserID"
        Me.tsStatusMailboxID.Name = "tsStatusMailboxID"
        Me.tsStatusDateFormat.Name = "tsStatusDateFormat"
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        CType(Me.dgvInNonPaymentUpdatePermitList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bnInNonPaymentUpdatePermitList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.bnInNonPaymentUpdatePermitList.SuspendLayout()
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
        Me.SplitContainer.Panel1.Controls.Add(Me.tviewInNonPaymentUpdatePermit)
        Me.SplitContainer.Panel2.Controls.Add(Me.lblSearchResultInfo)
        Me.SplitContainer.Panel2.Controls.Add(Me.dgvInNonPaymentUpdatePermitList)
        Me.SplitContainer.Panel2.Controls.Add(Me.bnInNonPaymentUpdatePermitList)
        Me.tviewInNonPaymentUpdatePermit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tviewInNonPaymentUpdatePermit.HideSelection = False
        Me.tviewInNonPaymentUpdatePermit.Name = "tviewInNonPaymentUpdatePermit"
        '
        'bnInNonPaymentUpdatePermitList
        '
        Me.bnInNonPaymentUpdatePermitList.AddNewItem = Me.BindingNavigatorAddNewItem
        Me.bnInNonPaymentUpdatePermitList.CountItem = Me.BindingNavigatorCountItem
        Me.bnInNonPaymentUpdatePermitList.DeleteItem = Nothing
        Me.bnInNonPaymentUpdatePermitList.MoveFirstItem = Me.BindingNavigatorMoveFirstItem
        Me.bnInNonPaymentUpdatePermitList.MoveLastItem = Me.BindingNavigatorMoveLastItem
        Me.bnInNonPaymentUpdatePermitList.MoveNextItem = Me.BindingNavigatorMoveNextItem
        Me.bnInNonPaymentUpdatePermitList.MovePreviousItem = Me.BindingNavigatorMovePreviousItem
        Me.bnInNonPaymentUpdatePermitList.PositionItem = Me.BindingNavigatorPositionItem
        Me.bnInNonPaymentUpdatePermitList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveFirstItem, Me.BindingNavigatorMovePreviousItem, Me.BindingNavigatorSeparator, Me.BindingNavigatorPositionItem, Me.BindingNavigatorCountItem, Me.BindingNavigatorSeparator1, Me.BindingNavigatorMoveNextItem, Me.BindingNavigatorMoveLastItem, Me.BindingNavigatorSeparator2, Me.BindingNavigatorAddNewItem, Me.BindingNavigatorDeleteItem})
        Me.bnInNonPaymentUpdatePermitList.Name = "bnInNonPaymentUpdatePermitList"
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
        'dgvInNonPaymentUpdatePermitList
        '
        Me.dgvInNonPaymentUpdatePermitList.AllowUserToAddRows = False
        Me.dgvInNonPaymentUpdatePermitList.AllowUserToDeleteRows = False
        Me.dgvInNonPaymentUpdatePermitList.AutoGenerateColumns = False
        Me.dgvInNonPaymentUpdatePermitList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvInNonPaymentUpdatePermitList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvInNonPaymentUpdatePermitList.Name = "dgvInNonPaymentUpdatePermitList"
        Me.dgvInNonPaymentUpdatePermitList.ReadOnly = True
        Me.dgvInNonPaymentUpdatePermitList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'lblSearchResultInfo
        '
        Me.lblSearchResultInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSearchResultInfo.Text = "No record was found for the selected folder and dates."
        Me.lblSearchResultInfo.Visible = False
        '
        'ContextMenuStrip1, CmnuColumns
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuPrintPreview, Me.ToolStripMenuItem1, Me.mnuClose})
        Me.MnuPrintPreview.Text = "Print Preview"
        Me.mnuClose.Text = "Close"
        '
        'statStripInNonPaymentUpdatePermit
        '
        Me.statStripInNonPaymentUpdatePermit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.tsStatusCRNumber, Me.tsStatusUserID, Me.tsStatusMailboxID, Me.tsStatusDateFormat, Me.ToolStripProgressBar1})
        Me.ToolStripStatusLabel1.Text = "Ready"
        Me.ToolStripStatusLabel1.Spring = True
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Timer1.Interval = 100
        Me.BindingNavigatorAddNewItem.Visible = False
        Me.BindingNavigatorDeleteItem.Visible = False
        '
        'frmInNonPaymentUpdatePermitExplorer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 600)
        Me.Controls.Add(Me.SplitContainer)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.statStripInNonPaymentUpdatePermit)
        Me.SplitContainer.SplitterDistance = 200
        Me.Name = "frmInNonPaymentUpdatePermitExplorer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "In Non-Payment Update Permit - Explorer"
        CType(Me.dgvInNonPaymentUpdatePermitList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bnInNonPaymentUpdatePermitList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.bnInNonPaymentUpdatePermitList.ResumeLayout(False)
        Me.bnInNonPaymentUpdatePermitList.PerformLayout()
        Me.SplitContainer.Panel1.ResumeLayout(False)
        Me.SplitContainer.Panel2.ResumeLayout(False)
        Me.SplitContainer.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
