<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MHXRecv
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpRecv = New System.Windows.Forms.GroupBox
        Me.dgvRecv = New System.Windows.Forms.DataGridView
        Me.colMessageType = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colJobNumber = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colDateReceived = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colFileName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.btnReceive = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.statStripReport = New System.Windows.Forms.StatusStrip
        Me.tsStatusCRNumber = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusUserID = New System.Windows.Forms.ToolStripStatusLabel
        Me.grpRecv.SuspendLayout()
        CType(Me.dgvRecv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.statStripReport.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpRecv
        '
        Me.grpRecv.Controls.Add(Me.dgvRecv)
        Me.grpRecv.Location = New System.Drawing.Point(5, 5)
        Me.grpRecv.Name = "grpRecv"
        Me.grpRecv.Size = New System.Drawing.Size(610, 250)
        Me.grpRecv.TabIndex = 0
        Me.grpRecv.TabStop = False
        Me.grpRecv.Text = "Received (0)"
        '
        'dgvRecv
        '
        Me.dgvRecv.AllowUserToAddRows = False
        Me.dgvRecv.AllowUserToDeleteRows = False
        Me.dgvRecv.BackgroundColor = System.Drawing.Color.White
        Me.dgvRecv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRecv.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colMessageType, Me.colJobNumber, Me.colDateReceived, Me.colFileName})
        Me.dgvRecv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvRecv.Name = "dgvRecv"
        Me.dgvRecv.ReadOnly = True
        Me.dgvRecv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvRecv.TabIndex = 0
        '
        'colMessageType
        '
        Me.colMessageType.HeaderText = "Message Type"
        Me.colMessageType.Name = "MessageType"
        '
        'colJobNumber
        '
        Me.colJobNumber.HeaderText = "Job Number"
        Me.colJobNumber.Name = "JobNumber"
        '
        'colDateReceived
        '
        Me.colDateReceived.HeaderText = "Date Received"
        Me.colDateReceived.Name = "DateReceived"
        '
        'colFileName
        '
        Me.colFileName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colFileName.HeaderText = "File"
        Me.colFileName.Name = "FileName"
        '
        'btnReceive
        '
        Me.btnReceive.Location = New System.Drawing.Point(478, 262)
        Me.btnReceive.Name = "btnReceive"
        Me.btnReceive.Size = New System.Drawing.Size(66, 23)
        Me.btnReceive.TabIndex = 1
        Me.btnReceive.Text = "&Receive"
        Me.btnReceive.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(549, 262)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(66, 23)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'statStripReport
        '
        Me.statStripReport.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsStatusCRNumber, Me.tsStatusUserID})
        Me.statStripReport.Name = "statStripReport"
        Me.statStripReport.TabIndex = 3
        '
        'tsStatusCRNumber
        '
        Me.tsStatusCRNumber.Name = "tsStatusCRNumber"
        '
        'tsStatusUserID
        '
        Me.tsStatusUserID.Name = "tsStatusUserID"
        '
        'MHXRecv
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(620, 315)
        Me.Controls.Add(Me.grpRecv)
        Me.Controls.Add(Me.btnReceive)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.statStripReport)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "MHXRecv"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Receive Document"
        Me.grpRecv.ResumeLayout(False)
        CType(Me.dgvRecv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.statStripReport.ResumeLayout(False)
        Me.statStripReport.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpRecv As System.Windows.Forms.GroupBox
    Friend WithEvents dgvRecv As System.Windows.Forms.DataGridView
    Friend WithEvents colMessageType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colJobNumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDateReceived As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colFileName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnReceive As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents statStripReport As System.Windows.Forms.StatusStrip
    Friend WithEvents tsStatusCRNumber As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusUserID As System.Windows.Forms.ToolStripStatusLabel
End Class
