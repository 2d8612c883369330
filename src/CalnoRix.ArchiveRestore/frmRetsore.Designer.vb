<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRetsore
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRetsore))
        Me.grpDoc = New System.Windows.Forms.GroupBox
        Me.dgvAvailable = New System.Windows.Forms.DataGridView
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnUnzip = New System.Windows.Forms.Button
        Me.txtArchiveFile = New System.Windows.Forms.TextBox
        Me.btnClear = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbUserID = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblUserID = New System.Windows.Forms.Label
        Me.btnExtractDirBrowse = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnRestore = New System.Windows.Forms.Button
        Me.lblDateEnd = New System.Windows.Forms.Label
        Me.dgvSelected = New System.Windows.Forms.DataGridView
        Me.grpOut = New System.Windows.Forms.GroupBox
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.tsCRNumber = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsUserID = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsDateTime = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.btnRAL = New System.Windows.Forms.Button
        Me.btnRL = New System.Windows.Forms.Button
        Me.btnAAR = New System.Windows.Forms.Button
        Me.btnAR = New System.Windows.Forms.Button
        Me.lblStatus = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.grpDoc.SuspendLayout()
        CType(Me.dgvAvailable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgvSelected, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpOut.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpDoc
        '
        Me.grpDoc.Controls.Add(Me.dgvAvailable)
        Me.grpDoc.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.grpDoc.Location = New System.Drawing.Point(12, 141)
        Me.grpDoc.Name = "grpDoc"
        Me.grpDoc.Size = New System.Drawing.Size(451, 315)
        Me.grpDoc.TabIndex = 1
        Me.grpDoc.TabStop = False
        Me.grpDoc.Text = "Available permits to restore"
        '
        'dgvAvailable
        '
        Me.dgvAvailable.AllowUserToAddRows = False
        Me.dgvAvailable.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvAvailable.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvAvailable.BackgroundColor = System.Drawing.Color.White
        Me.dgvAvailable.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvAvailable.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvAvailable.GridColor = System.Drawing.Color.Black
        Me.dgvAvailable.Location = New System.Drawing.Point(6, 19)
        Me.dgvAvailable.Name = "dgvAvailable"
        Me.dgvAvailable.ReadOnly = True
        Me.dgvAvailable.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvAvailable.Size = New System.Drawing.Size(439, 287)
        Me.dgvAvailable.StandardTab = True
        Me.dgvAvailable.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnUnzip)
        Me.GroupBox1.Controls.Add(Me.txtArchiveFile)
        Me.GroupBox1.Controls.Add(Me.btnClear)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cmbUserID)
        Me.GroupBox1.Controls.Add(Me.lblUserID)
        Me.GroupBox1.Controls.Add(Me.btnExtractDirBrowse)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 7)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(955, 124)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Please select archive file(s) to restore here..."
        '
        'btnUnzip
        '
        Me.btnUnzip.AutoSize = True
        Me.btnUnzip.FlatAppearance.BorderSize = 0
        Me.btnUnzip.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnUnzip.Location = New System.Drawing.Point(21, 88)
        Me.btnUnzip.Margin = New System.Windows.Forms.Padding(0)
        Me.btnUnzip.Name = "btnUnzip"
        Me.btnUnzip.Size = New System.Drawing.Size(82, 24)
        Me.btnUnzip.TabIndex = 4
        Me.btnUnzip.Text = "&Extract"
        Me.btnUnzip.UseVisualStyleBackColor = True
        '
        'txtArchiveFile
        '
        Me.txtArchiveFile.Location = New System.Drawing.Point(21, 65)
        Me.txtArchiveFile.Name = "txtArchiveFile"
        Me.txtArchiveFile.Size = New System.Drawing.Size(534, 20)
        Me.txtArchiveFile.TabIndex = 3
        '
        'btnClear
        '
        Me.btnClear.AutoSize = True
        Me.btnClear.FlatAppearance.BorderSize = 0
        Me.btnClear.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnClear.Location = New System.Drawing.Point(103, 88)
        Me.btnClear.Margin = New System.Windows.Forms.Padding(0)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(82, 24)
        Me.btnClear.TabIndex = 2
        Me.btnClear.Text = "Clea&r"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(253, 14)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "click the Browse... button to load archive file:"
        '
        'cmbUserID
        '
        Me.cmbUserID.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Nessuno
        Me.cmbUserID.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbUserID.ColumnNum = 2
        Me.cmbUserID.ColumnWidth = "60;120"
        Me.cmbUserID.DisplayMember = "Text"
        Me.cmbUserID.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbUserID.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbUserID.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbUserID.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Simple
        Me.cmbUserID.DropDownWidth = 200
        Me.cmbUserID.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbUserID.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbUserID.GridLineHorizontal = True
        Me.cmbUserID.GridLineVertical = True
        Me.cmbUserID.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbUserID.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbUserID.Location = New System.Drawing.Point(164, 19)
        Me.cmbUserID.ManagingFastMouseMoving = True
        Me.cmbUserID.ManagingFastMouseMovingInterval = 30
        Me.cmbUserID.Mandatory = False
        Me.cmbUserID.MaxLength = 6
        Me.cmbUserID.Name = "cmbUserID"
        Me.cmbUserID.Size = New System.Drawing.Size(177, 21)
        Me.cmbUserID.TabIndex = 1
        Me.cmbUserID.TabStop = False
        Me.cmbUserID.Visible = False
        '
        'lblUserID
        '
        Me.lblUserID.AutoSize = True
        Me.lblUserID.Location = New System.Drawing.Point(18, 26)
        Me.lblUserID.Name = "lblUserID"
        Me.lblUserID.Size = New System.Drawing.Size(52, 14)
        Me.lblUserID.TabIndex = 0
        Me.lblUserID.Text = "User ID :"
        Me.lblUserID.Visible = False
        '
        'btnExtractDirBrowse
        '
        Me.btnExtractDirBrowse.AutoSize = True
        Me.btnExtractDirBrowse.FlatAppearance.BorderSize = 0
        Me.btnExtractDirBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnExtractDirBrowse.Location = New System.Drawing.Point(558, 63)
        Me.btnExtractDirBrowse.Margin = New System.Windows.Forms.Padding(0)
        Me.btnExtractDirBrowse.Name = "btnExtractDirBrowse"
        Me.btnExtractDirBrowse.Size = New System.Drawing.Size(87, 24)
        Me.btnExtractDirBrowse.TabIndex = 1
        Me.btnExtractDirBrowse.Text = "&Browse..."
        Me.btnExtractDirBrowse.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(869, 463)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(82, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnRestore
        '
        Me.btnRestore.Location = New System.Drawing.Point(781, 463)
        Me.btnRestore.Name = "btnRestore"
        Me.btnRestore.Size = New System.Drawing.Size(82, 23)
        Me.btnRestore.TabIndex = 4
        Me.btnRestore.Text = "&Restore"
        Me.btnRestore.UseVisualStyleBackColor = True
        '
        'lblDateEnd
        '
        Me.lblDateEnd.AutoSize = True
        Me.lblDateEnd.ForeColor = System.Drawing.Color.Blue
        Me.lblDateEnd.Location = New System.Drawing.Point(143, 349)
        Me.lblDateEnd.Name = "lblDateEnd"
        Me.lblDateEnd.Size = New System.Drawing.Size(0, 13)
        Me.lblDateEnd.TabIndex = 21
        '
        'dgvSelected
        '
        Me.dgvSelected.AllowUserToAddRows = False
        Me.dgvSelected.AllowUserToDeleteRows = False
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvSelected.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvSelected.BackgroundColor = System.Drawing.Color.White
        Me.dgvSelected.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvSelected.GridColor = System.Drawing.Color.Black
        Me.dgvSelected.Location = New System.Drawing.Point(12, 19)
        Me.dgvSelected.Name = "dgvSelected"
        Me.dgvSelected.ReadOnly = True
        Me.dgvSelected.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvSelected.Size = New System.Drawing.Size(439, 288)
        Me.dgvSelected.StandardTab = True
        Me.dgvSelected.TabIndex = 0
        '
        'grpOut
        '
        Me.grpOut.Controls.Add(Me.dgvSelected)
        Me.grpOut.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.grpOut.Location = New System.Drawing.Point(516, 141)
        Me.grpOut.Name = "grpOut"
        Me.grpOut.Size = New System.Drawing.Size(451, 315)
        Me.grpOut.TabIndex = 2
        Me.grpOut.TabStop = False
        Me.grpOut.Text = "Selected permits to restore"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsCRNumber, Me.tsUserID, Me.tsDateTime, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 505)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(979, 22)
        Me.StatusStrip1.TabIndex = 25
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tsCRNumber
        '
        Me.tsCRNumber.AutoSize = False
        Me.tsCRNumber.Name = "tsCRNumber"
        Me.tsCRNumber.Size = New System.Drawing.Size(180, 17)
        '
        'tsUserID
        '
        Me.tsUserID.AutoSize = False
        Me.tsUserID.Name = "tsUserID"
        Me.tsUserID.Size = New System.Drawing.Size(180, 17)
        '
        'tsDateTime
        '
        Me.tsDateTime.AutoSize = False
        Me.tsDateTime.Name = "tsDateTime"
        Me.tsDateTime.Size = New System.Drawing.Size(200, 17)
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(250, 16)
        Me.ToolStripProgressBar1.Visible = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "*.ZIP"
        Me.OpenFileDialog1.Filter = "Zip files (*.zip)|*.zip"
        Me.OpenFileDialog1.InitialDirectory = """C:\"""
        Me.OpenFileDialog1.Multiselect = True
        Me.OpenFileDialog1.RestoreDirectory = True
        Me.OpenFileDialog1.Title = "Select the File(s) to Restore"
        '
        'btnRAL
        '
        Me.btnRAL.Location = New System.Drawing.Point(476, 228)
        Me.btnRAL.Name = "btnRAL"
        Me.btnRAL.Size = New System.Drawing.Size(28, 23)
        Me.btnRAL.TabIndex = 3
        Me.btnRAL.Text = "<<"
        Me.btnRAL.UseCompatibleTextRendering = True
        Me.btnRAL.UseVisualStyleBackColor = True
        '
        'btnRL
        '
        Me.btnRL.Location = New System.Drawing.Point(476, 206)
        Me.btnRL.Name = "btnRL"
        Me.btnRL.Size = New System.Drawing.Size(28, 23)
        Me.btnRL.TabIndex = 2
        Me.btnRL.Text = "<"
        Me.btnRL.UseCompatibleTextRendering = True
        Me.btnRL.UseVisualStyleBackColor = True
        '
        'btnAAR
        '
        Me.btnAAR.Enabled = False
        Me.btnAAR.Location = New System.Drawing.Point(476, 184)
        Me.btnAAR.Name = "btnAAR"
        Me.btnAAR.Size = New System.Drawing.Size(28, 23)
        Me.btnAAR.TabIndex = 1
        Me.btnAAR.Text = ">>"
        Me.btnAAR.UseCompatibleTextRendering = True
        Me.btnAAR.UseVisualStyleBackColor = True
        '
        'btnAR
        '
        Me.btnAR.Location = New System.Drawing.Point(476, 161)
        Me.btnAR.Name = "btnAR"
        Me.btnAR.Size = New System.Drawing.Size(28, 23)
        Me.btnAR.TabIndex = 0
        Me.btnAR.Text = ">"
        Me.btnAR.UseCompatibleTextRendering = True
        Me.btnAR.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(15, 472)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(0, 13)
        Me.lblStatus.TabIndex = 3
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(561, 509)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(302, 18)
        Me.ProgressBar1.TabIndex = 26
        Me.ProgressBar1.Visible = False
        '
        'frmRetsore
        '
        Me.AcceptButton = Me.btnRestore
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(979, 527)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.btnRAL)
        Me.Controls.Add(Me.btnRL)
        Me.Controls.Add(Me.btnAAR)
        Me.Controls.Add(Me.btnAR)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblDateEnd)
        Me.Controls.Add(Me.grpDoc)
        Me.Controls.Add(Me.btnRestore)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.grpOut)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmRetsore"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Restore Permit(s)"
        Me.grpDoc.ResumeLayout(False)
        CType(Me.dgvAvailable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dgvSelected, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpOut.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpDoc As System.Windows.Forms.GroupBox
    Friend WithEvents dgvAvailable As System.Windows.Forms.DataGridView
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnRestore As System.Windows.Forms.Button
    Friend WithEvents btnExtractDirBrowse As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDateEnd As System.Windows.Forms.Label
    Friend WithEvents dgvSelected As System.Windows.Forms.DataGridView
    Friend WithEvents grpOut As System.Windows.Forms.GroupBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tsCRNumber As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsUserID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsDateTime As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents cmbUserID As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblUserID As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnRAL As System.Windows.Forms.Button
    Friend WithEvents btnRL As System.Windows.Forms.Button
    Friend WithEvents btnAAR As System.Windows.Forms.Button
    Friend WithEvents btnAR As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents txtArchiveFile As System.Windows.Forms.TextBox
    Friend WithEvents btnUnzip As System.Windows.Forms.Button
End Class
