<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MHXResetStatus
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
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnReset = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbIPTUPD = New System.Windows.Forms.RadioButton
        Me.rbCOODEC = New System.Windows.Forms.RadioButton
        Me.rbTNPUPD = New System.Windows.Forms.RadioButton
        Me.rbTNPDEC = New System.Windows.Forms.RadioButton
        Me.rbINPDEC = New System.Windows.Forms.RadioButton
        Me.rbOUTUPD = New System.Windows.Forms.RadioButton
        Me.rbOUTDEC = New System.Windows.Forms.RadioButton
        Me.rbINPUPD = New System.Windows.Forms.RadioButton
        Me.rbIPTDEC = New System.Windows.Forms.RadioButton
        Me.rbALL = New System.Windows.Forms.RadioButton
        Me.dgvSent = New System.Windows.Forms.DataGridView
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgvSent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnReset
        '
        Me.btnReset.Location = New System.Drawing.Point(387, 258)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(56, 23)
        Me.btnReset.TabIndex = 10
        Me.btnReset.Text = "&Reset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(450, 258)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(56, 23)
        Me.btnClose.TabIndex = 11
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(594, 25)
        Me.ToolStrip1.TabIndex = 14
        Me.ToolStrip1.Text = "ToolStrip1"
        Me.ToolStrip1.Visible = False
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 22)
        Me.ToolStripProgressBar1.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbIPTUPD)
        Me.GroupBox1.Controls.Add(Me.rbCOODEC)
        Me.GroupBox1.Controls.Add(Me.rbTNPUPD)
        Me.GroupBox1.Controls.Add(Me.rbTNPDEC)
        Me.GroupBox1.Controls.Add(Me.rbINPDEC)
        Me.GroupBox1.Controls.Add(Me.rbOUTUPD)
        Me.GroupBox1.Controls.Add(Me.rbOUTDEC)
        Me.GroupBox1.Controls.Add(Me.rbINPUPD)
        Me.GroupBox1.Controls.Add(Me.rbIPTDEC)
        Me.GroupBox1.Controls.Add(Me.rbALL)
        Me.GroupBox1.Location = New System.Drawing.Point(7, 179)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(499, 73)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "MessageType"
        '
        'rbIPTUPD
        '
        Me.rbIPTUPD.AutoSize = True
        Me.rbIPTUPD.Location = New System.Drawing.Point(194, 21)
        Me.rbIPTUPD.Name = "rbIPTUPD"
        Me.rbIPTUPD.Size = New System.Drawing.Size(65, 17)
        Me.rbIPTUPD.TabIndex = 2
        Me.rbIPTUPD.TabStop = True
        Me.rbIPTUPD.Text = "&IPTUPD"
        Me.rbIPTUPD.UseVisualStyleBackColor = True
        '
        'rbCOODEC
        '
        Me.rbCOODEC.AutoSize = True
        Me.rbCOODEC.Location = New System.Drawing.Point(350, 44)
        Me.rbCOODEC.Name = "rbCOODEC"
        Me.rbCOODEC.Size = New System.Drawing.Size(70, 17)
        Me.rbCOODEC.TabIndex = 9
        Me.rbCOODEC.TabStop = True
        Me.rbCOODEC.Text = "&COODEC"
        Me.rbCOODEC.UseVisualStyleBackColor = True
        '
        'rbTNPUPD
        '
        Me.rbTNPUPD.AutoSize = True
        Me.rbTNPUPD.Location = New System.Drawing.Point(274, 44)
        Me.rbTNPUPD.Name = "rbTNPUPD"
        Me.rbTNPUPD.Size = New System.Drawing.Size(70, 17)
        Me.rbTNPUPD.TabIndex = 8
        Me.rbTNPUPD.TabStop = True
        Me.rbTNPUPD.Text = "&TNPUPD"
        Me.rbTNPUPD.UseVisualStyleBackColor = True
        '
        'rbTNPDEC
        '
        Me.rbTNPDEC.AutoSize = True
        Me.rbTNPDEC.Location = New System.Drawing.Point(194, 44)
        Me.rbTNPDEC.Name = "rbTNPDEC"
        Me.rbTNPDEC.Size = New System.Drawing.Size(69, 17)
        Me.rbTNPDEC.TabIndex = 7
        Me.rbTNPDEC.TabStop = True
        Me.rbTNPDEC.Text = "&TNPDEC"
        Me.rbTNPDEC.UseVisualStyleBackColor = True
        '
        'rbINPDEC
        '
        Me.rbINPDEC.AutoSize = True
        Me.rbINPDEC.Location = New System.Drawing.Point(274, 21)
        Me.rbINPDEC.Name = "rbINPDEC"
        Me.rbINPDEC.Size = New System.Drawing.Size(65, 17)
        Me.rbINPDEC.TabIndex = 3
        Me.rbINPDEC.TabStop = True
        Me.rbINPDEC.Text = "I&NPDEC"
        Me.rbINPDEC.UseVisualStyleBackColor = True
        '
        'rbOUTUPD
        '
        Me.rbOUTUPD.AutoSize = True
        Me.rbOUTUPD.Location = New System.Drawing.Point(117, 44)
        Me.rbOUTUPD.Name = "rbOUTUPD"
        Me.rbOUTUPD.Size = New System.Drawing.Size(71, 17)
        Me.rbOUTUPD.TabIndex = 6
        Me.rbOUTUPD.TabStop = True
        Me.rbOUTUPD.Text = "&OUTUPD"
        Me.rbOUTUPD.UseVisualStyleBackColor = True
        '
        'rbOUTDEC
        '
        Me.rbOUTDEC.AutoSize = True
        Me.rbOUTDEC.Location = New System.Drawing.Point(41, 44)
        Me.rbOUTDEC.Name = "rbOUTDEC"
        Me.rbOUTDEC.Size = New System.Drawing.Size(70, 17)
        Me.rbOUTDEC.TabIndex = 5
        Me.rbOUTDEC.TabStop = True
        Me.rbOUTDEC.Text = "&OUTDEC"
        Me.rbOUTDEC.UseVisualStyleBackColor = True
        '
        'rbINPUPD
        '
        Me.rbINPUPD.AutoSize = True
        Me.rbINPUPD.Location = New System.Drawing.Point(350, 21)
        Me.rbINPUPD.Name = "rbINPUPD"
        Me.rbINPUPD.Size = New System.Drawing.Size(66, 17)
        Me.rbINPUPD.TabIndex = 4
        Me.rbINPUPD.TabStop = True
        Me.rbINPUPD.Text = "I&NPUPD"
        Me.rbINPUPD.UseVisualStyleBackColor = True
        '
        'rbIPTDEC
        '
        Me.rbIPTDEC.AutoSize = True
        Me.rbIPTDEC.Location = New System.Drawing.Point(117, 21)
        Me.rbIPTDEC.Name = "rbIPTDEC"
        Me.rbIPTDEC.Size = New System.Drawing.Size(64, 17)
        Me.rbIPTDEC.TabIndex = 1
        Me.rbIPTDEC.TabStop = True
        Me.rbIPTDEC.Text = "&IPTDEC"
        Me.rbIPTDEC.UseVisualStyleBackColor = True
        '
        'rbALL
        '
        Me.rbALL.AutoSize = True
        Me.rbALL.Location = New System.Drawing.Point(41, 21)
        Me.rbALL.Name = "rbALL"
        Me.rbALL.Size = New System.Drawing.Size(44, 17)
        Me.rbALL.TabIndex = 0
        Me.rbALL.TabStop = True
        Me.rbALL.Text = "&ALL"
        Me.rbALL.UseVisualStyleBackColor = True
        '
        'dgvSent
        '
        Me.dgvSent.AllowUserToAddRows = False
        Me.dgvSent.AllowUserToDeleteRows = False
        Me.dgvSent.AllowUserToOrderColumns = True
        Me.dgvSent.BackgroundColor = System.Drawing.Color.White
        Me.dgvSent.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dgvSent.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSent.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvSent.Location = New System.Drawing.Point(5, 5)
        Me.dgvSent.Name = "dgvSent"
        Me.dgvSent.ReadOnly = True
        Me.dgvSent.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dgvSent.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvSent.ShowCellErrors = False
        Me.dgvSent.ShowEditingIcon = False
        Me.dgvSent.ShowRowErrors = False
        Me.dgvSent.Size = New System.Drawing.Size(505, 172)
        Me.dgvSent.TabIndex = 16
        '
        'MHXResetStatus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(515, 285)
        Me.Controls.Add(Me.dgvSent)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "MHXResetStatus"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Reset Status"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dgvSent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbIPTUPD As System.Windows.Forms.RadioButton
    Friend WithEvents rbCOODEC As System.Windows.Forms.RadioButton
    Friend WithEvents rbTNPUPD As System.Windows.Forms.RadioButton
    Friend WithEvents rbTNPDEC As System.Windows.Forms.RadioButton
    Friend WithEvents rbINPDEC As System.Windows.Forms.RadioButton
    Friend WithEvents rbOUTUPD As System.Windows.Forms.RadioButton
    Friend WithEvents rbOUTDEC As System.Windows.Forms.RadioButton
    Friend WithEvents rbINPUPD As System.Windows.Forms.RadioButton
    Friend WithEvents rbIPTDEC As System.Windows.Forms.RadioButton
    Friend WithEvents rbALL As System.Windows.Forms.RadioButton
    Friend WithEvents dgvSent As System.Windows.Forms.DataGridView

End Class
