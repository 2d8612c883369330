Partial Class frmINP_CCPExplorer
    Inherits System.Windows.Forms.Form

    Friend WithEvents dgvCCPList As System.Windows.Forms.DataGridView
    Friend WithEvents bnCCPList As System.Windows.Forms.BindingNavigator
    Friend WithEvents BindingNavigatorCountItem As System.Windows.Forms.ToolStripLabel
    Friend WithEvents BindingNavigatorMoveFirstItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMovePreviousItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorPositionItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents BindingNavigatorSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorMoveNextItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveLastItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsStatusUserID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusDateFormat As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblPermitApprovalDateTo As System.Windows.Forms.Label
    Friend WithEvents lblDateFormat1 As System.Windows.Forms.Label
    Friend WithEvents lblPermitApprovalDateFrom As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents dtpDateTo As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents dtpDateFrom As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents ContextMenustrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MnuPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuPrintPreview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblTotalCount As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnFindNext As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents tspFind As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents lblFind As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExportPermitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RetoreDefaultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MarkAsUnPrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MarkAsPrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblSearchResultInfo As System.Windows.Forms.Label
    Friend WithEvents pnlColumns As System.Windows.Forms.Panel
    Friend WithEvents btnHide As System.Windows.Forms.Button
    Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents CmnuColumns As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsbSortAsc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbSortDesc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator

    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SendToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FoldersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents FoldersToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents statStripCCP As System.Windows.Forms.StatusStrip

    ' The view-style and file items below belong to no menu of this form; the handlers that name
    ' them stay unattached.
    Friend WithEvents ListViewToolStripButton As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DetailsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LargeIconsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SmallIconsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportPermitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SendToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FoldersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.FoldersToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer = New System.Windows.Forms.SplitContainer()
        Me.tviewCCP = New System.Windows.Forms.TreeView()
        Me.bnCCPList = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.BindingNavigatorMoveFirstItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMovePreviousItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorPositionItem = New System.Windows.Forms.ToolStripTextBox()
        Me.BindingNavigatorCountItem = New System.Windows.Forms.ToolStripLabel()
        Me.BindingNavigatorSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorMoveNextItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMoveLastItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.lblFind = New System.Windows.Forms.ToolStripLabel()
        Me.tspFind = New System.Windows.Forms.ToolStripTextBox()
        Me.btnSearch = New System.Windows.Forms.ToolStripButton()
        Me.btnFindNext = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.lblPermitApprovalDateFrom = New System.Windows.Forms.Label()
        Me.lblPermitApprovalDateTo = New System.Windows.Forms.Label()
        Me.lblDateFormat1 = New System.Windows.Forms.Label()
        Me.lblTotalCount = New System.Windows.Forms.Label()
        Me.lblSearchResultInfo = New System.Windows.Forms.Label()
        Me.dtpDateFrom = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker()
        Me.dtpDateTo = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker()
        Me.dgvCCPList = New System.Windows.Forms.DataGridView()
        Me.pnlColumns = New System.Windows.Forms.Panel()
        Me.PnlINPDecColumns1 = New QuareVel.CCP.pnlINPDecColumns()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.cmdSelectAll = New System.Windows.Forms.Button()
        Me.btnHide = New System.Windows.Forms.Button()
        Me.statStripCCP = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatusCRNumber = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatusUserID = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatusDateFormat = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ContextMenustrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MnuPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuPrintPreview = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MarkAsPrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MarkAsUnPrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.RetoreDefaultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmnuColumns = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsbSortAsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbSortDesc = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbSelectColumns = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        CType(Me.SplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer.Panel1.SuspendLayout()
        Me.SplitContainer.Panel2.SuspendLayout()
        Me.SplitContainer.SuspendLayout()
        CType(Me.bnCCPList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.bnCCPList.SuspendLayout()
        CType(Me.dgvCCPList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.statStripCCP.SuspendLayout()
        Me.ContextMenustrip1.SuspendLayout()
        Me.CmnuColumns.SuspendLayout()
        Me.pnlColumns.SuspendLayout()
        Me.SuspendLayout()
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ViewToolStripMenuItem})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Text = "&File"
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintToolStripMenuItem, Me.PrintPreviewToolStripMenuItem, Me.ToolStripMenuItem4, Me.ExportPermitToolStripMenuItem, Me.SendToolStripMenuItem, Me.ToolStripSeparator1, Me.ExitToolStripMenuItem})
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.Text = "&Print"
        Me.PrintPreviewToolStripMenuItem.Name = "PrintPreviewToolStripMenuItem"
        Me.PrintPreviewToolStripMenuItem.Text = "Print Pre&view"
        Me.ExportPermitToolStripMenuItem.Name = "ExportPermitToolStripMenuItem"
        Me.ExportPermitToolStripMenuItem.Text = "&Export Permit"
        Me.SendToolStripMenuItem.Name = "SendToolStripMenuItem"
        Me.SendToolStripMenuItem.Text = "E-&mail Permit"
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Text = "E&xit"
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Text = "&View"
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolBarToolStripMenuItem, Me.StatusBarToolStripMenuItem, Me.FoldersToolStripMenuItem})
        Me.ToolBarToolStripMenuItem.Name = "ToolBarToolStripMenuItem"
        Me.ToolBarToolStripMenuItem.Text = "&Toolbar"
        Me.ToolBarToolStripMenuItem.Checked = True
        Me.ToolBarToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.StatusBarToolStripMenuItem.Name = "StatusBarToolStripMenuItem"
        Me.StatusBarToolStripMenuItem.Text = "Status &Bar"
        Me.StatusBarToolStripMenuItem.Checked = True
        Me.StatusBarToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.FoldersToolStripMenuItem.Name = "FoldersToolStripMenuItem"
        Me.FoldersToolStripMenuItem.Text = "&Folders"
        Me.FoldersToolStripMenuItem.Checked = True
        Me.FoldersToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FoldersToolStripButton})
        Me.ToolStrip.Name = "ToolStrip"
        Me.FoldersToolStripButton.Name = "FoldersToolStripButton"
        Me.FoldersToolStripButton.Text = "Folders"
        Me.FoldersToolStripButton.Checked = True
        Me.FoldersToolStripButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer.Name = "SplitContainer"
        Me.SplitContainer.Panel1.Controls.Add(Me.tviewCCP)
        Me.SplitContainer.Panel2.Controls.Add(Me.pnlColumns)
        Me.SplitContainer.Panel2.Controls.Add(Me.lblSearchResultInfo)
        Me.SplitContainer.Panel2.Controls.Add(Me.dgvCCPList)
        Me.SplitContainer.Panel2.Controls.Add(Me.lblTotalCount)
        Me.SplitContainer.Panel2.Controls.Add(Me.lblDateFormat1)
        Me.SplitContainer.Panel2.Controls.Add(Me.dtpDateTo)
        Me.SplitContainer.Panel2.Controls.Add(Me.lblPermitApprovalDateTo)
        Me.SplitContainer.Panel2.Controls.Add(Me.dtpDateFrom)
        Me.SplitContainer.Panel2.Controls.Add(Me.lblPermitApprovalDateFrom)
        Me.SplitContainer.Panel2.Controls.Add(Me.bnCCPList)
        Me.SplitContainer.Size = New System.Drawing.Size(1000, 570)
        Me.SplitContainer.SplitterDistance = 230
        Me.tviewCCP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tviewCCP.HideSelection = False
        Me.tviewCCP.Name = "tviewCCP"
        Me.bnCCPList.AddNewItem = Nothing
        Me.bnCCPList.CountItem = Me.BindingNavigatorCountItem
        Me.bnCCPList.DeleteItem = Nothing
        Me.bnCCPList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveFirstItem, Me.BindingNavigatorMovePreviousItem, Me.BindingNavigatorSeparator, Me.BindingNavigatorPositionItem, Me.BindingNavigatorCountItem, Me.BindingNavigatorSeparator1, Me.BindingNavigatorMoveNextItem, Me.BindingNavigatorMoveLastItem, Me.BindingNavigatorSeparator2, Me.ToolStripSeparator9, Me.lblFind, Me.tspFind, Me.btnSearch, Me.btnFindNext, Me.ToolStripSeparator10})
        Me.bnCCPList.MoveFirstItem = Me.BindingNavigatorMoveFirstItem
        Me.bnCCPList.MoveLastItem = Me.BindingNavigatorMoveLastItem
        Me.bnCCPList.MoveNextItem = Me.BindingNavigatorMoveNextItem
        Me.bnCCPList.MovePreviousItem = Me.BindingNavigatorMovePreviousItem
        Me.bnCCPList.PositionItem = Me.BindingNavigatorPositionItem
        Me.bnCCPList.Name = "bnCCPList"
        Me.BindingNavigatorMoveFirstItem.Name = "BindingNavigatorMoveFirstItem"
        Me.BindingNavigatorMoveFirstItem.Text = "|<"
        Me.BindingNavigatorMovePreviousItem.Name = "BindingNavigatorMovePreviousItem"
        Me.BindingNavigatorMovePreviousItem.Text = "<"
        Me.BindingNavigatorMoveNextItem.Name = "BindingNavigatorMoveNextItem"
        Me.BindingNavigatorMoveNextItem.Text = ">"
        Me.BindingNavigatorMoveLastItem.Name = "BindingNavigatorMoveLastItem"
        Me.BindingNavigatorMoveLastItem.Text = ">|"
        Me.BindingNavigatorPositionItem.Name = "BindingNavigatorPositionItem"
        Me.BindingNavigatorPositionItem.Size = New System.Drawing.Size(50, 23)
        Me.BindingNavigatorCountItem.Name = "BindingNavigatorCountItem"
        Me.BindingNavigatorCountItem.Text = "of {0}"
        Me.lblFind.Name = "lblFind"
        Me.lblFind.Text = "Find:"
        Me.tspFind.Name = "tspFind"
        Me.tspFind.Size = New System.Drawing.Size(150, 23)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Text = "Search"
        Me.btnFindNext.Name = "btnFindNext"
        Me.btnFindNext.Text = "Find Next"
        Me.lblPermitApprovalDateFrom.AutoSize = True
        Me.lblPermitApprovalDateFrom.Location = New System.Drawing.Point(6, 34)
        Me.lblPermitApprovalDateFrom.Name = "lblPermitApprovalDateFrom"
        Me.lblPermitApprovalDateFrom.Text = "Date From"
        Me.dtpDateFrom.CustomFormat = "dd/MM/yyyy"
        Me.dtpDateFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDateFrom.Location = New System.Drawing.Point(76, 30)
        Me.dtpDateFrom.Name = "dtpDateFrom"
        Me.dtpDateFrom.Size = New System.Drawing.Size(110, 20)
        Me.lblPermitApprovalDateTo.AutoSize = True
        Me.lblPermitApprovalDateTo.Location = New System.Drawing.Point(200, 34)
        Me.lblPermitApprovalDateTo.Name = "lblPermitApprovalDateTo"
        Me.lblPermitApprovalDateTo.Text = "Date To"
        Me.dtpDateTo.CustomFormat = "dd/MM/yyyy"
        Me.dtpDateTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDateTo.Location = New System.Drawing.Point(256, 30)
        Me.dtpDateTo.Name = "dtpDateTo"
        Me.dtpDateTo.Size = New System.Drawing.Size(110, 20)
        Me.lblDateFormat1.AutoSize = True
        Me.lblDateFormat1.Location = New System.Drawing.Point(376, 34)
        Me.lblDateFormat1.Name = "lblDateFormat1"
        Me.lblDateFormat1.Text = "(dd/MM/yyyy)"
        Me.lblTotalCount.AutoSize = True
        Me.lblTotalCount.Location = New System.Drawing.Point(6, 58)
        Me.lblTotalCount.Name = "lblTotalCount"
        Me.lblTotalCount.Text = ""
        Me.dgvCCPList.AllowUserToAddRows = False
        Me.dgvCCPList.AllowUserToDeleteRows = False
        Me.dgvCCPList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvCCPList.Location = New System.Drawing.Point(0, 78)
        Me.dgvCCPList.Name = "dgvCCPList"
        Me.dgvCCPList.ReadOnly = True
        Me.dgvCCPList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCCPList.Size = New System.Drawing.Size(766, 492)
        Me.lblSearchResultInfo.AutoSize = True
        Me.lblSearchResultInfo.Location = New System.Drawing.Point(260, 200)
        Me.lblSearchResultInfo.Name = "lblSearchResultInfo"
        Me.lblSearchResultInfo.Text = "No record(s) found."
        Me.lblSearchResultInfo.Visible = False
        Me.pnlColumns.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlColumns.Controls.Add(Me.PnlINPDecColumns1)
        Me.pnlColumns.Controls.Add(Me.btnOK)
        Me.pnlColumns.Controls.Add(Me.btnCancel)
        Me.pnlColumns.Controls.Add(Me.btnReset)
        Me.pnlColumns.Controls.Add(Me.cmdSelectAll)
        Me.pnlColumns.Controls.Add(Me.btnHide)
        Me.pnlColumns.Location = New System.Drawing.Point(200, 80)
        Me.pnlColumns.Name = "pnlColumns"
        Me.pnlColumns.Size = New System.Drawing.Size(330, 420)
        Me.pnlColumns.Visible = False
        Me.PnlINPDecColumns1.AutoScroll = True
        Me.PnlINPDecColumns1.Location = New System.Drawing.Point(4, 4)
        Me.PnlINPDecColumns1.Name = "PnlINPDecColumns1"
        Me.PnlINPDecColumns1.Size = New System.Drawing.Size(320, 370)
        Me.btnOK.Location = New System.Drawing.Point(4, 382)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(60, 26)
        Me.btnOK.Text = "OK"
        Me.btnCancel.Location = New System.Drawing.Point(68, 382)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(60, 26)
        Me.btnCancel.Text = "Cancel"
        Me.btnReset.Location = New System.Drawing.Point(132, 382)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(60, 26)
        Me.btnReset.Text = "Reset"
        Me.cmdSelectAll.Location = New System.Drawing.Point(196, 382)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(60, 26)
        Me.cmdSelectAll.Text = "Select All"
        Me.btnHide.Location = New System.Drawing.Point(260, 382)
        Me.btnHide.Name = "btnHide"
        Me.btnHide.Size = New System.Drawing.Size(60, 26)
        Me.btnHide.Text = "Hide All"
        Me.statStripCCP.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.tsStatusCRNumber, Me.tsStatusUserID, Me.tsStatusDateFormat, Me.ToolStripProgressBar1})
        Me.statStripCCP.Name = "statStripCCP"
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Spring = True
        Me.tsStatusCRNumber.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.tsStatusCRNumber.Name = "tsStatusCRNumber"
        Me.tsStatusUserID.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.tsStatusUserID.Name = "tsStatusUserID"
        Me.tsStatusDateFormat.Name = "tsStatusDateFormat"
        Me.tsStatusDateFormat.Text = "dd/MM/yyyy"
        Me.tsStatusDateFormat.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Visible = False
        Me.ContextMenustrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuPrint, Me.MnuPrintPreview, Me.ToolStripMenuItem1, Me.MarkAsPrintToolStripMenuItem, Me.MarkAsUnPrintToolStripMenuItem, Me.ToolStripMenuItem2, Me.RetoreDefaultsToolStripMenuItem, Me.ToolStripMenuItem3, Me.mnuClose})
        Me.ContextMenustrip1.Name = "ContextMenustrip1"
        Me.MnuPrint.Name = "MnuPrint"
        Me.MnuPrint.Text = "&Print"
        Me.MnuPrintPreview.Name = "MnuPrintPreview"
        Me.MnuPrintPreview.Text = "Print Pre&view"
        Me.MarkAsPrintToolStripMenuItem.Name = "MarkAsPrintToolStripMenuItem"
        Me.MarkAsPrintToolStripMenuItem.Text = "Mark as Printed"
        Me.MarkAsUnPrintToolStripMenuItem.Name = "MarkAsUnPrintToolStripMenuItem"
        Me.MarkAsUnPrintToolStripMenuItem.Text = "Mark as Unprinted"
        Me.RetoreDefaultsToolStripMenuItem.Name = "RetoreDefaultsToolStripMenuItem"
        Me.RetoreDefaultsToolStripMenuItem.Text = "Restore Defaults"
        Me.mnuClose.Name = "mnuClose"
        Me.mnuClose.Text = "&Close"
        Me.CmnuColumns.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbSortAsc, Me.tsbSortDesc, Me.ToolStripMenuItem7, Me.tsbSelectColumns})
        Me.CmnuColumns.Name = "CmnuColumns"
        Me.tsbSortAsc.CheckOnClick = True
        Me.tsbSortAsc.Name = "tsbSortAsc"
        Me.tsbSortAsc.Text = "Sort Ascending"
        Me.tsbSortDesc.CheckOnClick = True
        Me.tsbSortDesc.Name = "tsbSortDesc"
        Me.tsbSortDesc.Text = "Sort Descending"
        Me.tsbSelectColumns.Name = "tsbSelectColumns"
        Me.tsbSelectColumns.Text = "Select Columns..."
        Me.SaveFileDialog1.Filter = "Rich Text Format (*.rtf)|*.rtf"
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 640)
        Me.Controls.Add(Me.SplitContainer)
        Me.Controls.Add(Me.statStripCCP)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.MenuStrip)
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "frmINP_CCPExplorer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "INPPMT/INPUPT CCP Explorer"
        Me.MenuStrip.ResumeLayout(False)
        Me.ToolStrip.ResumeLayout(False)
        Me.statStripCCP.ResumeLayout(False)
        Me.ContextMenustrip1.ResumeLayout(False)
        Me.CmnuColumns.ResumeLayout(False)
        Me.pnlColumns.ResumeLayout(False)
        CType(Me.dgvCCPList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bnCCPList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.bnCCPList.ResumeLayout(False)
        Me.bnCCPList.PerformLayout()
        Me.SplitContainer.Panel1.ResumeLayout(False)
        Me.SplitContainer.Panel2.ResumeLayout(False)
        Me.SplitContainer.Panel2.PerformLayout()
        CType(Me.SplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
