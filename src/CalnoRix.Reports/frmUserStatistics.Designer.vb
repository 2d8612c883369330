<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUserStatistics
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
        Me.dgvUserStatList = New System.Windows.Forms.DataGridView()
        Me.statStripReport = New System.Windows.Forms.StatusStrip()
        Me.tsStatusCRNumber = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatusUserID = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatusDateFormat = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.lblSearchResultInfo = New System.Windows.Forms.Label()
        Me.lblTotalRecord = New System.Windows.Forms.Label()
        Me.lblUserID = New System.Windows.Forms.Label()
        Me.cmbUserID = New System.Windows.Forms.ComboBox()
        Me.lblDateFrom = New System.Windows.Forms.Label()
        Me.dtpDateFrom = New System.Windows.Forms.DateTimePicker()
        Me.lblDateTo = New System.Windows.Forms.Label()
        Me.dtpDateTo = New System.Windows.Forms.DateTimePicker()
        Me.lblUserID.AutoSize = True
        Me.lblUserID.Location = New System.Drawing.Point(14, 18)
        Me.lblUserID.Name = "lblUserID"
        Me.lblUserID.Text = "User ID :"
        Me.cmbUserID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUserID.Location = New System.Drawing.Point(120, 15)
        Me.cmbUserID.Name = "cmbUserID"
        Me.cmbUserID.Size = New System.Drawing.Size(160, 21)
        Me.lblDateFrom.AutoSize = True
        Me.lblDateFrom.Location = New System.Drawing.Point(14, 48)
        Me.lblDateFrom.Name = "lblDateFrom"
        Me.lblDateFrom.Text = "Date From :"
        Me.dtpDateFrom.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpDateFrom.Location = New System.Drawing.Point(120, 45)
        Me.dtpDateFrom.Name = "dtpDateFrom"
        Me.dtpDateFrom.Size = New System.Drawing.Size(110, 20)
        Me.lblDateTo.AutoSize = True
        Me.lblDateTo.Location = New System.Drawing.Point(250, 48)
        Me.lblDateTo.Name = "lblDateTo"
        Me.lblDateTo.Text = "To :"
        Me.dtpDateTo.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpDateTo.Location = New System.Drawing.Point(290, 45)
        Me.dtpDateTo.Name = "dtpDateTo"
        Me.dtpDateTo.Size = New System.Drawing.Size(110, 20)
        CType(Me.dgvUserStatList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.statStripReport.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(814, 79)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(87, 21)
        Me.btnSearch.TabIndex = 1
        Me.btnSearch.Text = "&Search"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(907, 79)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(87, 21)
        Me.btnPrint.TabIndex = 2
        Me.btnPrint.Text = "&Print"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'dgvUserStatList
        '
        Me.dgvUserStatList.AllowUserToAddRows = False
        Me.dgvUserStatList.AllowUserToDeleteRows = False
        Me.dgvUserStatList.AllowUserToOrderColumns = True
        Me.dgvUserStatList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvUserStatList.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvUserStatList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvUserStatList.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvUserStatList.ReadOnly = True
        Me.dgvUserStatList.Location = New System.Drawing.Point(6, 110)
        Me.dgvUserStatList.Name = "dgvUserStatList"
        Me.dgvUserStatList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvUserStatList.Size = New System.Drawing.Size(988, 430)
        Me.dgvUserStatList.TabIndex = 3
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
        Me.lblTotalRecord.Location = New System.Drawing.Point(14, 85)
        Me.lblTotalRecord.Name = "lblTotalRecord"
        '
        'frmUserStatistics
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1001, 571)
        Me.Controls.Add(Me.lblTotalRecord)
        Me.Controls.Add(Me.lblSearchResultInfo)
        Me.Controls.Add(Me.statStripReport)
        Me.Controls.Add(Me.lblUserID)
        Me.Controls.Add(Me.cmbUserID)
        Me.Controls.Add(Me.lblDateFrom)
        Me.Controls.Add(Me.dtpDateFrom)
        Me.Controls.Add(Me.lblDateTo)
        Me.Controls.Add(Me.dtpDateTo)
        Me.Controls.Add(Me.dgvUserStatList)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.btnPrint)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmUserStatistics"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "User Statistics Report"
        CType(Me.dgvUserStatList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.statStripReport.ResumeLayout(False)
        Me.statStripReport.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents dgvUserStatList As System.Windows.Forms.DataGridView
    Friend WithEvents statStripReport As System.Windows.Forms.StatusStrip
    Friend WithEvents tsStatusCRNumber As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusUserID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusDateFormat As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents lblSearchResultInfo As System.Windows.Forms.Label
    Friend WithEvents lblTotalRecord As System.Windows.Forms.Label
    Friend WithEvents lblUserID As System.Windows.Forms.Label
    Friend WithEvents cmbUserID As System.Windows.Forms.ComboBox
    Friend WithEvents lblDateFrom As System.Windows.Forms.Label
    Friend WithEvents dtpDateFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblDateTo As System.Windows.Forms.Label
    Friend WithEvents dtpDateTo As System.Windows.Forms.DateTimePicker
End Class
