<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReplyStatus
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.dgvReplyStatusList = New System.Windows.Forms.DataGridView()
        Me.statStripReport = New System.Windows.Forms.StatusStrip()
        Me.tsStatusCRNumber = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatusUserID = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatusDateFormat = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.lblSearchResultInfo = New System.Windows.Forms.Label()
        Me.lblTotalRecord = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.optSortAsc = New System.Windows.Forms.RadioButton()
        Me.optSortDsc = New System.Windows.Forms.RadioButton()
        Me.PnlReplyStatus1 = New pnlReplyStatus()
        CType(Me.dgvReplyStatusList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.statStripReport.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(814, 163)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(87, 21)
        Me.btnSearch.TabIndex = 1
        Me.btnSearch.Text = "&Search"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(907, 163)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(87, 21)
        Me.btnPrint.TabIndex = 2
        Me.btnPrint.Text = "&Print"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'dgvReplyStatusList
        '
        Me.dgvReplyStatusList.AllowUserToAddRows = False
        Me.dgvReplyStatusList.AllowUserToDeleteRows = False
        Me.dgvReplyStatusList.AllowUserToOrderColumns = True
        Me.dgvReplyStatusList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvReplyStatusList.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvReplyStatusList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvReplyStatusList.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvReplyStatusList.ReadOnly = True
        Me.dgvReplyStatusList.Location = New System.Drawing.Point(6, 194)
        Me.dgvReplyStatusList.Name = "dgvReplyStatusList"
        Me.dgvReplyStatusList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvReplyStatusList.Size = New System.Drawing.Size(988, 346)
        Me.dgvReplyStatusList.TabIndex = 3
        '
        'statStripReport
        '
        Me.statStripReport.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsStatusCRNumber, Me.tsStatusUserID, Me.tsStatusDateFormat, Me.ToolStripProgressBar1})
        Me.statStripReport.Location = New System.Drawing.Point(0, 549)
        Me.statStripReport.Name = "statStripReport"
        Me.statStripReport.Size = New System.Drawing.Size(1001, 22)
        Me.statStripReport.SizingGrip = False
        Me.statStripReport.Text = "StatusStrip"
        Me.tsStatusCRNumber.AutoSize = False
        Me.tsStatusCRNumber.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.tsStatusCRNumber.Name = "tsStatusCRNumber"
        Me.tsStatusCRNumber.Size = New System.Drawing.Size(130, 17)
        Me.tsStatusUserID.AutoSize = False
        Me.tsStatusUserID.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.tsStatusUserID.Name = "tsStatusUserID"
        Me.tsStatusUserID.Size = New System.Drawing.Size(130, 17)
        Me.tsStatusDateFormat.AutoSize = False
        Me.tsStatusDateFormat.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.tsStatusDateFormat.Name = "tsStatusDateFormat"
        Me.tsStatusDateFormat.Size = New System.Drawing.Size(130, 17)
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(200, 16)
        '
        'lblSearchResultInfo
        '
        Me.lblSearchResultInfo.AutoSize = True
        Me.lblSearchResultInfo.BackColor = System.Drawing.Color.White
        Me.lblSearchResultInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSearchResultInfo.ForeColor = System.Drawing.Color.DimGray
        Me.lblSearchResultInfo.Location = New System.Drawing.Point(405, 363)
        Me.lblSearchResultInfo.Name = "lblSearchResultInfo"
        Me.lblSearchResultInfo.Text = "No records found."
        Me.lblSearchResultInfo.Visible = False
        '
        'lblTotalRecord
        '
        Me.lblTotalRecord.AutoSize = True
        Me.lblTotalRecord.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalRecord.Location = New System.Drawing.Point(14, 169)
        Me.lblTotalRecord.Name = "lblTotalRecord"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.optSortDsc)
        Me.GroupBox1.Controls.Add(Me.optSortAsc)
        Me.GroupBox1.Location = New System.Drawing.Point(564, 155)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(236, 35)
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Print Report Sort by Job Number"
        Me.optSortAsc.AutoSize = True
        Me.optSortAsc.Location = New System.Drawing.Point(20, 14)
        Me.optSortAsc.Name = "optSortAsc"
        Me.optSortAsc.Text = "&Ascending"
        Me.optSortAsc.UseVisualStyleBackColor = True
        Me.optSortDsc.AutoSize = True
        Me.optSortDsc.Location = New System.Drawing.Point(141, 14)
        Me.optSortDsc.Name = "optSortDsc"
        Me.optSortDsc.Text = "&Descending"
        Me.optSortDsc.UseVisualStyleBackColor = True
        '
        'PnlReplyStatus1
        '
        Me.PnlReplyStatus1.Location = New System.Drawing.Point(7, 5)
        Me.PnlReplyStatus1.MyReportSearch = Nothing
        Me.PnlReplyStatus1.Name = "PnlReplyStatus1"
        Me.PnlReplyStatus1.Size = New System.Drawing.Size(989, 154)
        Me.PnlReplyStatus1.TabIndex = 0
        '
        'frmReplyStatus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1001, 571)
        Me.Controls.Add(Me.lblTotalRecord)
        Me.Controls.Add(Me.lblSearchResultInfo)
        Me.Controls.Add(Me.statStripReport)
        Me.Controls.Add(Me.PnlReplyStatus1)
        Me.Controls.Add(Me.dgvReplyStatusList)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.btnPrint)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmReplyStatus"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "No Reply / Status Report"
        CType(Me.dgvReplyStatusList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.statStripReport.ResumeLayout(False)
        Me.statStripReport.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents PnlReplyStatus1 As pnlReplyStatus
    Friend WithEvents dgvReplyStatusList As System.Windows.Forms.DataGridView
    Friend WithEvents statStripReport As System.Windows.Forms.StatusStrip
    Friend WithEvents tsStatusCRNumber As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusUserID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusDateFormat As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents lblSearchResultInfo As System.Windows.Forms.Label
    Friend WithEvents lblTotalRecord As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents optSortAsc As System.Windows.Forms.RadioButton
    Friend WithEvents optSortDsc As System.Windows.Forms.RadioButton
End Class
