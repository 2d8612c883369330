<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCustomsCommonCodes
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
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
        Me.components = New System.ComponentModel.Container
        Me.dgvCustomCommonCodes = New System.Windows.Forms.DataGridView
        Me.statStripReport = New System.Windows.Forms.StatusStrip
        Me.tsStatusCRNumber = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusUserID = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusDateFormat = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.btnSearch = New System.Windows.Forms.Button
        Me.btnPrint = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.optSortDsc = New System.Windows.Forms.RadioButton
        Me.optSortAsc = New System.Windows.Forms.RadioButton
        Me.lblSearchResultInfo = New System.Windows.Forms.Label
        Me.lblTotalRecord = New System.Windows.Forms.Label
        Me.PnlCustomsCommonCodes1 = New CalnoRix.Reports.pnlCustomsCommonCodes
        Me.ContextMenuExport = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.WordToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportSelectedRowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExcelToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        CType(Me.dgvCustomCommonCodes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.statStripReport.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.ContextMenuExport.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvCustomCommonCodes
        '
        Me.dgvCustomCommonCodes.AllowUserToAddRows = False
        Me.dgvCustomCommonCodes.AllowUserToDeleteRows = False
        Me.dgvCustomCommonCodes.AllowUserToOrderColumns = True
        Me.dgvCustomCommonCodes.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvCustomCommonCodes.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvCustomCommonCodes.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvCustomCommonCodes.Location = New System.Drawing.Point(4, 191)
        Me.dgvCustomCommonCodes.Name = "dgvCustomCommonCodes"
        Me.dgvCustomCommonCodes.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCustomCommonCodes.Size = New System.Drawing.Size(990, 350)
        Me.dgvCustomCommonCodes.TabIndex = 17
        '
        'statStripReport
        '
        Me.statStripReport.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.statStripReport.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsStatusCRNumber, Me.tsStatusUserID, Me.tsStatusDateFormat, Me.ToolStripProgressBar1})
        Me.statStripReport.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.statStripReport.Location = New System.Drawing.Point(0, 547)
        Me.statStripReport.Name = "statStripReport"
        Me.statStripReport.Size = New System.Drawing.Size(999, 22)
        Me.statStripReport.TabIndex = 18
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
        Me.tsStatusDateFormat.Size = New System.Drawing.Size(430, 17)
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(200, 16)
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(815, 163)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(87, 21)
        Me.btnSearch.TabIndex = 20
        Me.btnSearch.Text = "&Search"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(908, 163)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(87, 21)
        Me.btnPrint.TabIndex = 22
        Me.btnPrint.Text = "&Print"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.optSortDsc)
        Me.GroupBox1.Controls.Add(Me.optSortAsc)
        Me.GroupBox1.Location = New System.Drawing.Point(572, 151)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(236, 35)
        Me.GroupBox1.TabIndex = 23
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Print Report Sort by Release Number"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(108, 17)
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
        Me.optSortDsc.Location = New System.Drawing.Point(141, 14)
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
        Me.optSortAsc.Location = New System.Drawing.Point(20, 14)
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
        Me.lblSearchResultInfo.Location = New System.Drawing.Point(401, 307)
        Me.lblSearchResultInfo.Name = "lblSearchResultInfo"
        Me.lblSearchResultInfo.Size = New System.Drawing.Size(200, 25)
        Me.lblSearchResultInfo.TabIndex = 52
        Me.lblSearchResultInfo.Text = "No records found."
        Me.lblSearchResultInfo.Visible = False
        '
        'lblTotalRecord
        '
        Me.lblTotalRecord.AutoSize = True
        Me.lblTotalRecord.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalRecord.Location = New System.Drawing.Point(7, 164)
        Me.lblTotalRecord.Name = "lblTotalRecord"
        Me.lblTotalRecord.Size = New System.Drawing.Size(153, 13)
        Me.lblTotalRecord.TabIndex = 23
        Me.lblTotalRecord.Text = "Total Record(s) Found : 0"
        '
        'PnlCustomsCommonCodes1
        '
        Me.PnlCustomsCommonCodes1.BackColor = System.Drawing.Color.Lavender
        Me.PnlCustomsCommonCodes1.Location = New System.Drawing.Point(6, 5)
        Me.PnlCustomsCommonCodes1.MyReportSearch = Nothing
        Me.PnlCustomsCommonCodes1.Name = "PnlCustomsCommonCodes1"
        Me.PnlCustomsCommonCodes1.Size = New System.Drawing.Size(988, 141)
        Me.PnlCustomsCommonCodes1.TabIndex = 53
        '
        'ContextMenuExport
        '
        Me.ContextMenuExport.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintToolStripMenuItem, Me.PrintPreviewToolStripMenuItem, Me.ToolStripMenuItem1, Me.ExportToolStripMenuItem, Me.ExportSelectedRowToolStripMenuItem})
        Me.ContextMenuExport.Name = "ContextMenuExport"
        Me.ContextMenuExport.Size = New System.Drawing.Size(187, 120)
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.PrintToolStripMenuItem.Text = "Print"
        '
        'PrintPreviewToolStripMenuItem
        '
        Me.PrintPreviewToolStripMenuItem.Name = "PrintPreviewToolStripMenuItem"
        Me.PrintPreviewToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.PrintPreviewToolStripMenuItem.Text = "Print Preview"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(183, 6)
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExcelToolStripMenuItem, Me.WordToolStripMenuItem})
        Me.ExportToolStripMenuItem.Enabled = False
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.ExportToolStripMenuItem.Text = "Export"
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
        Me.ExportSelectedRowToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExcelToolStripMenuItem1})
        Me.ExportSelectedRowToolStripMenuItem.Enabled = False
        Me.ExportSelectedRowToolStripMenuItem.Name = "ExportSelectedRowToolStripMenuItem"
        Me.ExportSelectedRowToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.ExportSelectedRowToolStripMenuItem.Text = "Export Selected Row..."
        '
        'ExcelToolStripMenuItem1
        '
        Me.ExcelToolStripMenuItem1.Name = "ExcelToolStripMenuItem1"
        Me.ExcelToolStripMenuItem1.Size = New System.Drawing.Size(99, 22)
        Me.ExcelToolStripMenuItem1.Text = "Excel"
        '
        'frmCustomsCommonCodes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(999, 569)
        Me.Controls.Add(Me.PnlCustomsCommonCodes1)
        Me.Controls.Add(Me.lblTotalRecord)
        Me.Controls.Add(Me.lblSearchResultInfo)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.statStripReport)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.dgvCustomCommonCodes)
        Me.MaximizeBox = False
        Me.Name = "frmCustomsCommonCodes"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Customs Common Codes Report"
        CType(Me.dgvCustomCommonCodes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.statStripReport.ResumeLayout(False)
        Me.statStripReport.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ContextMenuExport.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvCustomCommonCodes As System.Windows.Forms.DataGridView
    Friend WithEvents statStripReport As System.Windows.Forms.StatusStrip
    Friend WithEvents tsStatusCRNumber As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusUserID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusDateFormat As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents optSortDsc As System.Windows.Forms.RadioButton
    Friend WithEvents optSortAsc As System.Windows.Forms.RadioButton
    Friend WithEvents lblSearchResultInfo As System.Windows.Forms.Label
    Friend WithEvents lblTotalRecord As System.Windows.Forms.Label
    Friend WithEvents PnlCustomsCommonCodes1 As CalnoRix.Reports.pnlCustomsCommonCodes
    Friend WithEvents ContextMenuExport As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WordToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportSelectedRowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcelToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
End Class
