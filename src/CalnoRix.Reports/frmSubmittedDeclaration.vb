' Lays out the submitted declaration report window: a search panel across the top, a
' sort-direction choice and Search and Print buttons below it, a results grid the user cannot
' edit, and a status strip at the bottom. InitializeComponent creates every control, places it on
' a fixed 999 by 569 client area and adds it to the form. It also creates a print and export
' context menu but attaches it to no control. The private fields below the designer block hold
' lookup data in groups of source, DataSet, DataTable and string array. They also hold grid
' columns built at run time, and the sort and result state the form's members share.
Imports TradEConnectShared.Interfaces
Imports CalnoRix.Utilities
Imports TradEConnectUC
Imports QuareVel.UC

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSubmittedDeclaration
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent must run first, because every control field is Nothing until it does.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base Dispose run even if disposing the container throws.
        Try
            ' When disposing is False, the call comes from the finalizer, so managed components
            ' must not be touched. The Nothing check covers a form whose InitializeComponent never
            ' assigned the container.
            If disposing AndAlso components IsNot Nothing Then
                ' The container owns ContextMenuExport, which is created with it and never added
                ' to Controls, so this is the only place it is disposed.
                components.Dispose()
            End If
        Finally
            ' Base disposal also disposes every control in Controls, so the grid, the panel and
            ' the status strip are released here.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.statStripReport = New System.Windows.Forms.StatusStrip()
        Me.tsStatusCRNumber = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatusUserID = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatusDateFormat = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.dgvSubmittedDecList = New System.Windows.Forms.DataGridView()
        Me.lblTotalRecord = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.optSortDsc = New System.Windows.Forms.RadioButton()
        Me.optSortAsc = New System.Windows.Forms.RadioButton()
        Me.lblSearchResultInfo = New System.Windows.Forms.Label()
        Me.ContextMenuExport = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintSelectedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WordToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportSelectedRowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcelToolStripMenuSelItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcelWithItemInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PnlSubmittedDeclarationSearch1 = New CalnoRix.Reports.pnlSubmittedDeclarationSearch()
        Me.statStripReport.SuspendLayout()
        CType(Me.dgvSubmittedDecList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.ContextMenuExport.SuspendLayout()
        Me.SuspendLayout()
        '
        'statStripReport
        '
        Me.statStripReport.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.statStripReport.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsStatusCRNumber, Me.tsStatusUserID, Me.tsStatusDateFormat, Me.ToolStripProgressBar1})
        Me.statStripReport.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.statStripReport.Location = New System.Drawing.Point(0, 547)
        Me.statStripReport.Name = "statStripReport"
        Me.statStripReport.Size = New System.Drawing.Size(999, 22)
        Me.statStripReport.SizingGrip = False
        Me.statStripReport.TabIndex = 7
        Me.statStripReport.Text = "StatusStrip"
        '
        'tsStatusCRNumber
        '
        Me.tsStatusCRNumber.AutoSize = False
        Me.tsStatusCRNumber.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.tsStatusCRNumber.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsStatusCRNumber.Name = "tsStatusCRNumber"
        Me.tsStatusCRNumber.Size = New System.Drawing.Size(130, 17)
        '
        'tsStatusUserID
        '
        Me.tsStatusUserID.AutoSize = False
        Me.tsStatusUserID.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.tsStatusUserID.Name = "tsStatusUserID"
        Me.tsStatusUserID.Size = New System.Drawing.Size(130, 17)
        '
        'tsStatusDateFormat
        '
        Me.tsStatusDateFormat.AutoSize = False
        Me.tsStatusDateFormat.Name = "tsStatusDateFormat"
        Me.tsStatusDateFormat.Size = New System.Drawing.Size(130, 17)
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(200, 16)
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(811, 272)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(87, 21)
        Me.btnSearch.TabIndex = 2
        Me.btnSearch.Text = "&Search"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(904, 272)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(87, 21)
        Me.btnPrint.TabIndex = 3
        Me.btnPrint.Text = "&Print"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'dgvSubmittedDecList
        '
        Me.dgvSubmittedDecList.AllowUserToAddRows = False
        Me.dgvSubmittedDecList.AllowUserToDeleteRows = False
        Me.dgvSubmittedDecList.AllowUserToOrderColumns = True
        Me.dgvSubmittedDecList.AllowUserToResizeRows = False
        Me.dgvSubmittedDecList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvSubmittedDecList.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvSubmittedDecList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSubmittedDecList.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvSubmittedDecList.Location = New System.Drawing.Point(6, 299)
        Me.dgvSubmittedDecList.Name = "dgvSubmittedDecList"
        Me.dgvSubmittedDecList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvSubmittedDecList.Size = New System.Drawing.Size(987, 242)
        Me.dgvSubmittedDecList.TabIndex = 4
        '
        'lblTotalRecord
        '
        Me.lblTotalRecord.AutoSize = True
        Me.lblTotalRecord.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalRecord.Location = New System.Drawing.Point(30, 275)
        Me.lblTotalRecord.Name = "lblTotalRecord"
        Me.lblTotalRecord.Size = New System.Drawing.Size(0, 13)
        Me.lblTotalRecord.TabIndex = 20
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.optSortDsc)
        Me.GroupBox1.Controls.Add(Me.optSortAsc)
        Me.GroupBox1.Location = New System.Drawing.Point(475, 258)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(310, 37)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Print Report Sort by JobNumber And Group By PermitNumber"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(141, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(18, 13)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Or"
        '
        'optSortDsc
        '
        Me.optSortDsc.AutoSize = True
        Me.optSortDsc.BackColor = System.Drawing.Color.Yellow
        Me.optSortDsc.FlatAppearance.BorderColor = System.Drawing.Color.Red
        Me.optSortDsc.Location = New System.Drawing.Point(174, 16)
        Me.optSortDsc.Name = "optSortDsc"
        Me.optSortDsc.Size = New System.Drawing.Size(82, 17)
        Me.optSortDsc.TabIndex = 1
        Me.optSortDsc.Text = "&Descending"
        Me.optSortDsc.UseVisualStyleBackColor = False
        '
        'optSortAsc
        '
        Me.optSortAsc.AutoSize = True
        Me.optSortAsc.BackColor = System.Drawing.Color.Yellow
        Me.optSortAsc.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.optSortAsc.Location = New System.Drawing.Point(52, 15)
        Me.optSortAsc.Name = "optSortAsc"
        Me.optSortAsc.Size = New System.Drawing.Size(78, 17)
        Me.optSortAsc.TabIndex = 0
        Me.optSortAsc.Text = "&Ascending "
        Me.optSortAsc.UseVisualStyleBackColor = False
        '
        'lblSearchResultInfo
        '
        Me.lblSearchResultInfo.AutoSize = True
        Me.lblSearchResultInfo.BackColor = System.Drawing.Color.White
        Me.lblSearchResultInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSearchResultInfo.ForeColor = System.Drawing.Color.DimGray
        Me.lblSearchResultInfo.Location = New System.Drawing.Point(376, 402)
        Me.lblSearchResultInfo.Name = "lblSearchResultInfo"
        Me.lblSearchResultInfo.Size = New System.Drawing.Size(200, 25)
        Me.lblSearchResultInfo.TabIndex = 50
        Me.lblSearchResultInfo.Text = "No records found."
        Me.lblSearchResultInfo.Visible = False
        '
        'ContextMenuExport
        '
        Me.ContextMenuExport.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintPreviewToolStripMenuItem, Me.PrintToolStripMenuItem, Me.PrintSelectedToolStripMenuItem, Me.ToolStripMenuItem1, Me.ExportToolStripMenuItem, Me.ExportSelectedRowToolStripMenuItem})
        Me.ContextMenuExport.Name = "ContextMenuExport"
        Me.ContextMenuExport.Size = New System.Drawing.Size(200, 120)
        '
        'PrintPreviewToolStripMenuItem
        '
        Me.PrintPreviewToolStripMenuItem.Name = "PrintPreviewToolStripMenuItem"
        Me.PrintPreviewToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.PrintPreviewToolStripMenuItem.Text = "Print Pre&view"
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.PrintToolStripMenuItem.Text = "&Print"
        '
        'PrintSelectedToolStripMenuItem
        '
        Me.PrintSelectedToolStripMenuItem.Name = "PrintSelectedToolStripMenuItem"
        Me.PrintSelectedToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.PrintSelectedToolStripMenuItem.Text = "Print &Selected Record"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(196, 6)
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExcelToolStripMenuItem, Me.WordToolStripMenuItem})
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.ExportToolStripMenuItem.Text = "&Export"
        '
        'ExcelToolStripMenuItem
        '
        Me.ExcelToolStripMenuItem.Name = "ExcelToolStripMenuItem"
        Me.ExcelToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.ExcelToolStripMenuItem.Text = "Excel"
        '
        'WordToolStripMenuItem
        '
        Me.WordToolStripMenuItem.Name = "WordToolStripMenuItem"
        Me.WordToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.WordToolStripMenuItem.Text = "Word / RichText / PDF"
        '
        'ExportSelectedRowToolStripMenuItem
        '
        Me.ExportSelectedRowToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExcelToolStripMenuSelItem, Me.ExcelWithItemInfoToolStripMenuItem})
        Me.ExportSelectedRowToolStripMenuItem.Name = "ExportSelectedRowToolStripMenuItem"
        Me.ExportSelectedRowToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.ExportSelectedRowToolStripMenuItem.Text = "Export Selected &Record..."
        '
        'ExcelToolStripMenuSelItem
        '
        Me.ExcelToolStripMenuSelItem.Name = "ExcelToolStripMenuSelItem"
        Me.ExcelToolStripMenuSelItem.Size = New System.Drawing.Size(170, 22)
        Me.ExcelToolStripMenuSelItem.Text = "Excel"
        '
        'ExcelWithItemInfoToolStripMenuItem
        '
        Me.ExcelWithItemInfoToolStripMenuItem.Name = "ExcelWithItemInfoToolStripMenuItem"
        Me.ExcelWithItemInfoToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.ExcelWithItemInfoToolStripMenuItem.Text = "Excel with Item Info"
        '
        'PnlSubmittedDeclarationSearch1
        '
        Me.PnlSubmittedDeclarationSearch1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PnlSubmittedDeclarationSearch1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.PnlSubmittedDeclarationSearch1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.PnlSubmittedDeclarationSearch1.Location = New System.Drawing.Point(6, 4)
        Me.PnlSubmittedDeclarationSearch1.MyReportSearch = Nothing
        Me.PnlSubmittedDeclarationSearch1.Name = "PnlSubmittedDeclarationSearch1"
        Me.PnlSubmittedDeclarationSearch1.Size = New System.Drawing.Size(987, 254)
        Me.PnlSubmittedDeclarationSearch1.TabIndex = 18
        '
        'frmSubmittedDeclaration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(999, 569)
        Me.Controls.Add(Me.lblSearchResultInfo)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblTotalRecord)
        Me.Controls.Add(Me.dgvSubmittedDecList)
        Me.Controls.Add(Me.PnlSubmittedDeclarationSearch1)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.statStripReport)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmSubmittedDeclaration"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Submitted Declaration Report"
        Me.statStripReport.ResumeLayout(False)
        Me.statStripReport.PerformLayout()
        CType(Me.dgvSubmittedDecList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ContextMenuExport.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    ''' <summary>
    ''' The strip starts at y 547 and is 22 high, so it fills the bottom of the 569-high client
    ''' area.
    ''' </summary>
    Friend WithEvents statStripReport As System.Windows.Forms.StatusStrip
    ''' <summary>
    ''' The three status labels have AutoSize off at a fixed 130 pixels, so longer text is clipped.
    ''' The designer gives them no text, so they stay blank until code sets it.
    ''' </summary>
    Friend WithEvents tsStatusCRNumber As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusUserID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusDateFormat As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' Tab order runs through the sort box (1), Search (2), Print (3) and the grid (4), and only
    ''' then reaches the search panel (18), even though the panel sits above them all.
    ''' </summary>
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    ''' <summary>
    ''' The panel covers y 4 to 258, directly above the sort box and the buttons at y 258 to 295.
    ''' </summary>
    Friend WithEvents PnlSubmittedDeclarationSearch1 As CalnoRix.Reports.pnlSubmittedDeclarationSearch
    ''' <summary>
    ''' Because AllowUserToOrderColumns is on, dragging a header changes a column's DisplayIndex but
    ''' not its Index. Code that reads cells by display position can therefore get a different
    ''' column than code using Index.
    ''' </summary>
    Friend WithEvents dgvSubmittedDecList As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' The bar is right-aligned, so it stays at the far end of the strip no matter how wide the
    ''' labels are.
    ''' </summary>
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    ''' <summary>
    ''' The label starts with no text and zero width. AutoSize lets it grow once code gives it text.
    ''' </summary>
    Friend WithEvents lblTotalRecord As System.Windows.Forms.Label
    ''' <summary>
    ''' The caption ties these options to the printed report's order, not to the grid's own column
    ''' sorting.
    ''' </summary>
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Both sort options share GroupBox1, so checking one clears the other. The designer checks
    ''' neither, so no direction is chosen when the form opens.
    ''' </summary>
    Friend WithEvents optSortDsc As System.Windows.Forms.RadioButton
    Friend WithEvents optSortAsc As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' This label only shows the word "Or" between the two sort options.
    ''' </summary>
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' This label is added to Controls before the grid, so it sits above the grid in z-order. Its
    ''' position falls inside the grid's bounds, so making it visible covers the empty grid.
    ''' </summary>
    Friend WithEvents lblSearchResultInfo As System.Windows.Forms.Label
    ''' <summary>
    ''' InitializeComponent does not set any control's ContextMenuStrip to this menu, so it appears
    ''' only where code assigns or shows it.
    ''' </summary>
    Friend WithEvents ContextMenuExport As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' The menu shows its items in this order: Print Preview, Print, Print Selected Record, a
    ''' separator, then the Export and Export Selected Record submenus. That differs from the order
    ''' these fields are declared in.
    ''' </summary>
    Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Excel and Word sit in the Export submenu, not on the top level of the context menu.
    ''' </summary>
    Friend WithEvents ExcelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WordToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExportSelectedRowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Both Excel items for the selected record sit in the Export Selected Record submenu.
    ''' </summary>
    Friend WithEvents ExcelToolStripMenuSelItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintSelectedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcelWithItemInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Field initializers run when the form is constructed, before InitializeComponent, so this is
    ''' evaluated once per form instance.
    ''' </summary>
    Private mstrXMLPath As String = CalnoRixRegReader.getXMLDirectory
    ''' <summary>
    ''' InitializeComponent sets the panel's MyReportSearch to Nothing, so this object is not the
    ''' panel's until it is assigned to it.
    ''' </summary>
    Private mobjReportSearch As New SubmittedDeclarationReportSearch

    ''' <summary>
    ''' Each lookup below keeps four fields: a source object, the DataSet it yields, one DataTable
    ''' from it and a string array. All of them are Nothing until code fills them.
    ''' </summary>
    Private mobjAccount As IAccount

    Private mdsAccount As DataSet
    Private mtblAccount As DataTable
    Private mastrAccount() As String

    ''' <summary>
    ''' Both permit lookups hold a CalnoRixDataAccess object directly, whereas account and party go
    ''' through an interface.
    ''' </summary>
    Private mdaPermitMessageType As CalnoRixDataAccess
    Private mdsPermitMessageType As DataSet
    Private mtblPermitMessageType As DataTable
    Private mastrPermitMessageType() As String

    Private mdaPermitDeclarationType As CalnoRixDataAccess
    Private mdsPermitDeclarationType As DataSet
    Private mtblPermitDeclarationType As DataTable
    Private mastrPermitDeclarationType() As String

    Private mobjParty As IPartyTrader
    Private mdsParty As DataSet
    Private mtblParty As DataTable
    ''' <summary>
    ''' The party group keeps only one string array, named for the first party name.
    ''' </summary>
    Private mastrPartyName1() As String

    ''' <summary>
    ''' InitializeComponent adds no columns to the grid, so these fields stay Nothing until the
    ''' columns are created and added at run time.
    ''' </summary>
    Private mcolUserID As DataGridViewTextBoxColumn
    Private mcolJobNumber As DataGridViewTextBoxColumn
    Private mcolPermitApprovalDate As DataGridViewTextBoxColumn
    Private mcolPermitNumber As DataGridViewTextBoxColumn
    Private mcolPreviousPermitNumber As DataGridViewTextBoxColumn
    Private mcolImporterPartyName1 As DataGridViewTextBoxColumn
    Private mcolImporterPartyName2 As DataGridViewTextBoxColumn
    Private mcolImporterPartyName3 As DataGridViewTextBoxColumn
    Private mcolExporterPartyName1 As DataGridViewTextBoxColumn
    Private mcolExporterPartyName2 As DataGridViewTextBoxColumn
    Private mcolExporterPartyName3 As DataGridViewTextBoxColumn
    Private mcolInCarrierAgentName1 As DataGridViewTextBoxColumn
    Private mcolInCarrierAgentName2 As DataGridViewTextBoxColumn
    Private mcolInCarrierAgentName3 As DataGridViewTextBoxColumn
    Private mcolOutCarrierAgentName1 As DataGridViewTextBoxColumn
    Private mcolOutCarrierAgentName2 As DataGridViewTextBoxColumn
    Private mcolOutCarrierAgentName3 As DataGridViewTextBoxColumn
    Private mcolInVesselFlightNumber As DataGridViewTextBoxColumn
    Private mcolInVesselName As DataGridViewTextBoxColumn
    Private mcolCountryOfOrigin As DataGridViewTextBoxColumn
    Private mcolPortOfLoading As DataGridViewTextBoxColumn
    Private mcolInMAWBOBLNumber As DataGridViewTextBoxColumn
    Private mcolInHAWBHBLNumber As DataGridViewTextBoxColumn
    Private mcolOutVesselFlightNumber As DataGridViewTextBoxColumn
    Private mcolOutVesselName As DataGridViewTextBoxColumn
    Private mcolCountryOfDestination As DataGridViewTextBoxColumn
    Private mcolPortOfDischarge As DataGridViewTextBoxColumn
    Private mcolOutMAWBOBLNumber As DataGridViewTextBoxColumn
    Private mcolOutHAWBHBLNumber As DataGridViewTextBoxColumn
    Private mcolPlaceOfRelease As DataGridViewTextBoxColumn
    Private mcolPlaceOfReceipt As DataGridViewTextBoxColumn
    Private mcolTotalCustomsDutyAmount As DataGridViewTextBoxColumn
    Private mcolTotalExciseDutyAmount As DataGridViewTextBoxColumn
    Private mcolTotalCIFFOBAmount As DataGridViewTextBoxColumn
    Private mcolTotalGSTAmount As DataGridViewTextBoxColumn
    Private mcolTotalOtherTaxAmount As DataGridViewTextBoxColumn
    Private mcolTotalAmountPaidAmount As DataGridViewTextBoxColumn
    Private mcolNumberOfItems As DataGridViewTextBoxColumn
    Private mcolGSTRate As DataGridViewTextBoxColumn
    Private mcolCertificateNumber As DataGridViewTextBoxColumn
    Private mcolConsigneePartyName1 As DataGridViewTextBoxColumn
    Private mcolConsigneePartyName2 As DataGridViewTextBoxColumn
    Private mcolConsigneePartyName3 As DataGridViewTextBoxColumn
    Private mcolInvoiceNumber As DataGridViewTextBoxColumn
    Private mcolSummaryRemarks As DataGridViewTextBoxColumn
    ''' <summary>
    ''' The grid uses EditProgrammatically, so clicking these check boxes does not toggle them;
    ''' their value has to be set from code.
    ''' </summary>
    Private mcolSelect As DataGridViewCheckBoxColumn
    ''' <summary>
    ''' Pack and gross weight each take two columns, a value and its unit of measure, so they can be
    ''' shown and exported separately.
    ''' </summary>
    Private mcolTotalOuterPackValue As DataGridViewTextBoxColumn
    Private mcolTotalOuterPackUOM As DataGridViewTextBoxColumn
    Private mcolTotalGrossWeightValue As DataGridViewTextBoxColumn
    Private mcolTotalGrossWeightUOM As DataGridViewTextBoxColumn
    Private mcolArrivalDate As DataGridViewTextBoxColumn
    Private mcolDepartureDate As DataGridViewTextBoxColumn

    Private mstrCRNumber As String
    Private mstrUserID As String
    ''' <summary>
    ''' This direction is stored apart from the grid sort column and direction fields, so changing
    ''' one pair of values leaves the other unchanged.
    ''' </summary>
    Private mstrSortDirection As String
    Private mstrGridSortColumnName As String
    Private mstrGridSortDirection As String
    ''' <summary>
    ''' This table stays Nothing until code assigns it, so any member that reads it before then must
    ''' allow for that.
    ''' </summary>
    Private mdtSubmittedDec As DataTable

End Class
