<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCertificateOfOriginExplorer
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents mnuCertificateOfOrigin As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsCertificateOfOrigin As System.Windows.Forms.ToolStrip
    Friend WithEvents SplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents statStripCertificateOfOrigin As System.Windows.Forms.StatusStrip
    Friend WithEvents tsStatusCRNumber As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    'Required by the Windows Form Designer. The folders (COODEC and its three statuses) beside the
    'date range and the list of declarations, the File menu, the search bar, the column chooser
    'panel and the status bar.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.mnuCertificateOfOrigin = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.DuplicateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.PrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tsCertificateOfOrigin = New System.Windows.Forms.ToolStrip
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.tspFind = New System.Windows.Forms.ToolStripTextBox
        Me.btnSearch = New System.Windows.Forms.ToolStripButton
        Me.btnFindNext = New System.Windows.Forms.ToolStripButton
        Me.SplitContainer = New System.Windows.Forms.SplitContainer
        Me.tviewCertificateOfOrigin = New System.Windows.Forms.TreeView
        Me.Label1 = New System.Windows.Forms.Label
        Me.dtpDateFrom = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.Label2 = New System.Windows.Forms.Label
        Me.dtpDateTo = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblTotalMatch = New System.Windows.Forms.Label
        Me.lblSearchResultInfo = New System.Windows.Forms.Label
        Me.dgvCertificateOfOriginList = New System.Windows.Forms.DataGridView
        Me.bnCertificateOfOriginList = New System.Windows.Forms.BindingNavigator(Me.components)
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
        Me.mnuDuplicate = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.MnuPrintPreview = New System.Windows.Forms.ToolStripMenuItem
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
        Me.PnlColumns1 = New QuareVel.CertificateOfOrigin.pnlColumns
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnReset = New System.Windows.Forms.Button
        Me.cmdSelectAll = New System.Windows.Forms.Button
        Me.btnHide = New System.Windows.Forms.Button
        Me.statStripCertificateOfOrigin = New System.Windows.Forms.StatusStrip
        Me.tsStatusCRNumber = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusUserID = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusMailboxID = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusDateFormat = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        CType(Me.dgvCertificateOfOriginList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bnCertificateOfOriginList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer.Panel1.SuspendLayout()
        Me.SplitContainer.Panel2.SuspendLayout()
        Me.SplitContainer.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuCertificateOfOrigin
        '
        Me.mnuCertificateOfOrigin.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem})
        Me.mnuCertificateOfOrigin.Name = "mnuCertificateOfOrigin"
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditToolStripMenuItem1, Me.DuplicateToolStripMenuItem, Me.DeleteToolStripMenuItem, Me.ToolStripSeparator10, Me.PrintPreviewToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Text = "&File"
        Me.EditToolStripMenuItem1.Name = "EditToolStripMenuItem1"
        Me.EditToolStripMenuItem1.Text = "&Edit"
        Me.DuplicateToolStripMenuItem.Name = "DuplicateToolStripMenuItem"
        Me.DuplicateToolStripMenuItem.Text = "D&uplicate"
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Text = "&Delete"
        Me.PrintPreviewToolStripMenuItem.Name = "PrintPreviewToolStripMenuItem"
        Me.PrintPreviewToolStripMenuItem.Text = "Print Pre&view"
        '
        'tsCertificateOfOrigin
        '
        Me.tsCertificateOfOrigin.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.tspFind, Me.btnSearch, Me.btnFindNext})
        Me.tsCertificateOfOrigin.Name = "tsCertificateOfOrigin"
        Me.ToolStripLabel1.Text = "Find :"
        Me.tspFind.Name = "tspFind"
        Me.tspFind.Size = New System.Drawing.Size(150, 25)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Text = "Search"
        Me.btnFindNext.Name = "btnFindNext"
        Me.btnFindNext.Text = "Find Next"
        '
        'SplitContainer
        '
        Me.SplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer.Name = "SplitContainer"
        Me.SplitContainer.Size = New System.Drawing.Size(1000, 500)
        Me.SplitContainer.SplitterDistance = 170
        Me.SplitContainer.Panel1.Controls.Add(Me.tviewCertificateOfOrigin)
        Me.SplitContainer.Panel2.Controls.Add(Me.pnlColumns)
        Me.SplitContainer.Panel2.Controls.Add(Me.dgvCertificateOfOriginList)
        Me.SplitContainer.Panel2.Controls.Add(Me.lblSearchResultInfo)
        Me.SplitContainer.Panel2.Controls.Add(Me.bnCertificateOfOriginList)
        Me.SplitContainer.Panel2.Controls.Add(Me.lblTotalMatch)
        Me.SplitContainer.Panel2.Controls.Add(Me.Label4)
        Me.SplitContainer.Panel2.Controls.Add(Me.Label3)
        Me.SplitContainer.Panel2.Controls.Add(Me.dtpDateTo)
        Me.SplitContainer.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer.Panel2.Controls.Add(Me.dtpDateFrom)
        Me.SplitContainer.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer.Panel2.Controls.Add(Me.Label5)
        Me.tviewCertificateOfOrigin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tviewCertificateOfOrigin.HideSelection = False
        Me.tviewCertificateOfOrigin.Name = "tviewCertificateOfOrigin"
        Me.Label5.Location = New System.Drawing.Point(8, 6)
        Me.Label5.Size = New System.Drawing.Size(400, 20)
        Me.Label5.Text = "COODEC - Certificate of Origin Declarations"
        Me.Label1.Location = New System.Drawing.Point(8, 32)
        Me.Label1.Size = New System.Drawing.Size(70, 20)
        Me.Label1.Text = "Date From"
        Me.dtpDateFrom.Location = New System.Drawing.Point(80, 30)
        Me.dtpDateFrom.Name = "dtpDateFrom"
        Me.dtpDateFrom.Size = New System.Drawing.Size(110, 20)
        Me.Label2.Location = New System.Drawing.Point(200, 32)
        Me.Label2.Size = New System.Drawing.Size(60, 20)
        Me.Label2.Text = "Date To"
        Me.dtpDateTo.Location = New System.Drawing.Point(262, 30)
        Me.dtpDateTo.Name = "dtpDateTo"
        Me.dtpDateTo.Size = New System.Drawing.Size(110, 20)
        Me.Label3.Location = New System.Drawing.Point(380, 32)
        Me.Label3.Size = New System.Drawing.Size(10, 20)
        Me.Label4.Location = New System.Drawing.Point(660, 32)
        Me.Label4.Size = New System.Drawing.Size(10, 20)
        Me.lblTotalMatch.Location = New System.Drawing.Point(400, 32)
        Me.lblTotalMatch.Name = "lblTotalMatch"
        Me.lblTotalMatch.Size = New System.Drawing.Size(250, 20)
        Me.lblSearchResultInfo.Location = New System.Drawing.Point(8, 100)
        Me.lblSearchResultInfo.Name = "lblSearchResultInfo"
        Me.lblSearchResultInfo.Size = New System.Drawing.Size(300, 20)
        Me.lblSearchResultInfo.Text = "No record found."
        Me.lblSearchResultInfo.Visible = False
        '
        'dgvCertificateOfOriginList
        '
        Me.dgvCertificateOfOriginList.AllowUserToAddRows = False
        Me.dgvCertificateOfOriginList.AllowUserToDeleteRows = False
        Me.dgvCertificateOfOriginList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvCertificateOfOriginList.Location = New System.Drawing.Point(0, 84)
        Me.dgvCertificateOfOriginList.Name = "dgvCertificateOfOriginList"
        Me.dgvCertificateOfOriginList.ReadOnly = True
        Me.dgvCertificateOfOriginList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCertificateOfOriginList.Size = New System.Drawing.Size(826, 416)
        '
        'bnCertificateOfOriginList
        '
        Me.bnCertificateOfOriginList.AddNewItem = Nothing
        Me.bnCertificateOfOriginList.CountItem = Me.BindingNavigatorCountItem
        Me.bnCertificateOfOriginList.DeleteItem = Nothing
        Me.bnCertificateOfOriginList.Dock = System.Windows.Forms.DockStyle.None
        Me.bnCertificateOfOriginList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveFirstItem, Me.BindingNavigatorMovePreviousItem, Me.BindingNavigatorSeparator, Me.BindingNavigatorPositionItem, Me.BindingNavigatorCountItem, Me.BindingNavigatorSeparator1, Me.BindingNavigatorMoveNextItem, Me.BindingNavigatorMoveLastItem, Me.BindingNavigatorSeparator2, Me.BindingNavigatorAddNewItem, Me.BindingNavigatorDeleteItem})
        Me.bnCertificateOfOriginList.Location = New System.Drawing.Point(0, 56)
        Me.bnCertificateOfOriginList.MoveFirstItem = Me.BindingNavigatorMoveFirstItem
        Me.bnCertificateOfOriginList.MoveLastItem = Me.BindingNavigatorMoveLastItem
        Me.bnCertificateOfOriginList.MoveNextItem = Me.BindingNavigatorMoveNextItem
        Me.bnCertificateOfOriginList.MovePreviousItem = Me.BindingNavigatorMovePreviousItem
        Me.bnCertificateOfOriginList.Name = "bnCertificateOfOriginList"
        Me.bnCertificateOfOriginList.PositionItem = Me.BindingNavigatorPositionItem
        Me.BindingNavigatorCountItem.Text = "of {0}"
        Me.BindingNavigatorMoveFirstItem.Text = "|<"
        Me.BindingNavigatorMovePreviousItem.Text = "<"
        Me.BindingNavigatorPositionItem.Size = New System.Drawing.Size(50, 23)
        Me.BindingNavigatorMoveNextItem.Text = ">"
        Me.BindingNavigatorMoveLastItem.Text = ">|"
        Me.BindingNavigatorAddNewItem.Text = "Add New"
        Me.BindingNavigatorAddNewItem.Visible = False
        Me.BindingNavigatorDeleteItem.Name = "BindingNavigatorDeleteItem"
        Me.BindingNavigatorDeleteItem.Text = "Delete"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDuplicate, Me.ToolStripSeparator9, Me.MnuPrintPreview, Me.ToolStripMenuItem2, Me.mnuClose})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.mnuDuplicate.Name = "mnuDuplicate"
        Me.mnuDuplicate.Text = "D&uplicate"
        Me.MnuPrintPreview.Name = "MnuPrintPreview"
        Me.MnuPrintPreview.Text = "Print Pre&view"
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
        Me.pnlColumns.Controls.Add(Me.PnlColumns1)
        Me.pnlColumns.Controls.Add(Me.btnOK)
        Me.pnlColumns.Controls.Add(Me.btnCancel)
        Me.pnlColumns.Controls.Add(Me.btnReset)
        Me.pnlColumns.Controls.Add(Me.cmdSelectAll)
        Me.pnlColumns.Controls.Add(Me.btnHide)
        Me.pnlColumns.Location = New System.Drawing.Point(260, 90)
        Me.pnlColumns.Name = "pnlColumns"
        Me.pnlColumns.Size = New System.Drawing.Size(300, 330)
        Me.pnlColumns.Visible = False
        Me.PnlColumns1.Location = New System.Drawing.Point(4, 4)
        Me.PnlColumns1.Name = "PnlColumns1"
        Me.PnlColumns1.Size = New System.Drawing.Size(290, 260)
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
        'statStripCertificateOfOrigin
        '
        Me.statStripCertificateOfOrigin.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsStatusCRNumber, Me.tsStatusUserID, Me.tsStatusMailboxID, Me.tsStatusDateFormat, Me.ToolStripStatusLabel1, Me.ToolStripProgressBar1})
        Me.statStripCertificateOfOrigin.Name = "statStripCertificateOfOrigin"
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
        'frmCertificateOfOriginExplorer
        '
        Me.ClientSize = New System.Drawing.Size(1000, 600)
        Me.Controls.Add(Me.SplitContainer)
        Me.Controls.Add(Me.tsCertificateOfOrigin)
        Me.Controls.Add(Me.mnuCertificateOfOrigin)
        Me.Controls.Add(Me.statStripCertificateOfOrigin)
        Me.MainMenuStrip = Me.mnuCertificateOfOrigin
        Me.Name = "frmCertificateOfOriginExplorer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "COODEC - Certificate of Origin Explorer"
        CType(Me.dgvCertificateOfOriginList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bnCertificateOfOriginList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer.Panel1.ResumeLayout(False)
        Me.SplitContainer.Panel2.ResumeLayout(False)
        Me.SplitContainer.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
