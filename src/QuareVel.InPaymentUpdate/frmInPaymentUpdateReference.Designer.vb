<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInPaymentUpdateReference
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents statStripInPaymentPermit As System.Windows.Forms.StatusStrip
    Friend WithEvents tsStatusCRNumber As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusUserID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusMailboxID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusDateFormat As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents SplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents tviewInPaymentPermit As System.Windows.Forms.TreeView
    Friend WithEvents lblDateFrom As System.Windows.Forms.Label
    Friend WithEvents dtpDateFrom As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents lblDateTo As System.Windows.Forms.Label
    Friend WithEvents dtpDateTo As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents lblTotalMatch As System.Windows.Forms.Label
    Friend WithEvents lblSearchResultInfo As System.Windows.Forms.Label
    Friend WithEvents dgvInPaymentPermitList As System.Windows.Forms.DataGridView
    Friend WithEvents bnInPaymentPermitList As System.Windows.Forms.BindingNavigator
    Friend WithEvents BindingNavigatorCountItem As System.Windows.Forms.ToolStripLabel
    Friend WithEvents BindingNavigatorMoveFirstItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMovePreviousItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorPositionItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents BindingNavigatorMoveNextItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveLastItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuDuplicate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

    'Required by the Windows Form Designer. The folders (IPTPMT, IPTUPT) beside the date range
    'and the permit list, and the status bar.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.statStripInPaymentPermit = New System.Windows.Forms.StatusStrip
        Me.tsStatusCRNumber = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusUserID = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusMailboxID = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusDateFormat = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.SplitContainer = New System.Windows.Forms.SplitContainer
        Me.tviewInPaymentPermit = New System.Windows.Forms.TreeView
        Me.lblDateFrom = New System.Windows.Forms.Label
        Me.dtpDateFrom = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.lblDateTo = New System.Windows.Forms.Label
        Me.dtpDateTo = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.lblTotalMatch = New System.Windows.Forms.Label
        Me.lblSearchResultInfo = New System.Windows.Forms.Label
        Me.dgvInPaymentPermitList = New System.Windows.Forms.DataGridView
        Me.bnInPaymentPermitList = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.BindingNavigatorCountItem = New System.Windows.Forms.ToolStripLabel
        Me.BindingNavigatorMoveFirstItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorMovePreviousItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorPositionItem = New System.Windows.Forms.ToolStripTextBox
        Me.BindingNavigatorMoveNextItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorMoveLastItem = New System.Windows.Forms.ToolStripButton
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuDuplicate = New System.Windows.Forms.ToolStripMenuItem
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.dgvInPaymentPermitList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bnInPaymentPermitList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'statStripInPaymentPermit
        '
        Me.statStripInPaymentPermit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsStatusCRNumber, Me.tsStatusUserID, Me.tsStatusMailboxID, Me.tsStatusDateFormat, Me.ToolStripProgressBar1})
        Me.statStripInPaymentPermit.Name = "statStripInPaymentPermit"
        Me.tsStatusCRNumber.Name = "tsStatusCRNumber"
        Me.tsStatusUserID.Name = "tsStatusUserID"
        Me.tsStatusMailboxID.Name = "tsStatusMailboxID"
        Me.tsStatusDateFormat.Name = "tsStatusDateFormat"
        Me.ToolStripProgressBar1.Visible = False
        '
        'SplitContainer
        '
        Me.SplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer.Name = "SplitContainer"
        Me.SplitContainer.Size = New System.Drawing.Size(900, 520)
        Me.SplitContainer.SplitterDistance = 160
        Me.SplitContainer.Panel1.Controls.Add(Me.tviewInPaymentPermit)
        Me.SplitContainer.Panel2.Controls.Add(Me.dgvInPaymentPermitList)
        Me.SplitContainer.Panel2.Controls.Add(Me.lblSearchResultInfo)
        Me.SplitContainer.Panel2.Controls.Add(Me.lblTotalMatch)
        Me.SplitContainer.Panel2.Controls.Add(Me.dtpDateTo)
        Me.SplitContainer.Panel2.Controls.Add(Me.lblDateTo)
        Me.SplitContainer.Panel2.Controls.Add(Me.dtpDateFrom)
        Me.SplitContainer.Panel2.Controls.Add(Me.lblDateFrom)
        Me.SplitContainer.Panel2.Controls.Add(Me.bnInPaymentPermitList)
        Me.tviewInPaymentPermit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tviewInPaymentPermit.HideSelection = False
        Me.tviewInPaymentPermit.Name = "tviewInPaymentPermit"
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
        'dgvInPaymentPermitList
        '
        Me.dgvInPaymentPermitList.AllowUserToAddRows = False
        Me.dgvInPaymentPermitList.AllowUserToDeleteRows = False
        Me.dgvInPaymentPermitList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvInPaymentPermitList.ContextMenuStrip = Me.ContextMenuStrip1
        Me.dgvInPaymentPermitList.Location = New System.Drawing.Point(0, 56)
        Me.dgvInPaymentPermitList.MultiSelect = False
        Me.dgvInPaymentPermitList.Name = "dgvInPaymentPermitList"
        Me.dgvInPaymentPermitList.ReadOnly = True
        Me.dgvInPaymentPermitList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvInPaymentPermitList.Size = New System.Drawing.Size(730, 460)
        '
        'bnInPaymentPermitList
        '
        Me.bnInPaymentPermitList.AddNewItem = Nothing
        Me.bnInPaymentPermitList.CountItem = Me.BindingNavigatorCountItem
        Me.bnInPaymentPermitList.DeleteItem = Nothing
        Me.bnInPaymentPermitList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveFirstItem, Me.BindingNavigatorMovePreviousItem, Me.BindingNavigatorPositionItem, Me.BindingNavigatorCountItem, Me.BindingNavigatorMoveNextItem, Me.BindingNavigatorMoveLastItem})
        Me.bnInPaymentPermitList.MoveFirstItem = Me.BindingNavigatorMoveFirstItem
        Me.bnInPaymentPermitList.MoveLastItem = Me.BindingNavigatorMoveLastItem
        Me.bnInPaymentPermitList.MoveNextItem = Me.BindingNavigatorMoveNextItem
        Me.bnInPaymentPermitList.MovePreviousItem = Me.BindingNavigatorMovePreviousItem
        Me.bnInPaymentPermitList.Name = "bnInPaymentPermitList"
        Me.bnInPaymentPermitList.PositionItem = Me.BindingNavigatorPositionItem
        Me.BindingNavigatorCountItem.Text = "of {0}"
        Me.BindingNavigatorMoveFirstItem.Text = "|<"
        Me.BindingNavigatorMovePreviousItem.Text = "<"
        Me.BindingNavigatorPositionItem.Size = New System.Drawing.Size(50, 23)
        Me.BindingNavigatorMoveNextItem.Text = ">"
        Me.BindingNavigatorMoveLastItem.Text = ">|"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDuplicate})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.mnuDuplicate.Name = "mnuDuplicate"
        Me.mnuDuplicate.Text = "&Amend"
        '
        'Timer1
        '
        Me.Timer1.Interval = 100
        '
        'frmInPaymentUpdateReference
        '
        Me.ClientSize = New System.Drawing.Size(900, 560)
        Me.Controls.Add(Me.SplitContainer)
        Me.Controls.Add(Me.statStripInPaymentPermit)
        Me.Name = "frmInPaymentUpdateReference"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "IPTUPD - In Payment Permit Amendment References"
        CType(Me.dgvInPaymentPermitList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bnInPaymentPermitList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
