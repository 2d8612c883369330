<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmArchive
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmArchive))
        Me.grpDoc = New System.Windows.Forms.GroupBox
        Me.dgvList = New System.Windows.Forms.DataGridView
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnChangeSel = New System.Windows.Forms.Button
        Me.cmbUserID = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblUserID = New System.Windows.Forms.Label
        Me.btnFilter = New System.Windows.Forms.Button
        Me.cmbMessageType = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.dtpDateTo = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.dtpDateFrom = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.lblDateToFormat = New System.Windows.Forms.Label
        Me.lblDateFromFormat = New System.Windows.Forms.Label
        Me.lblDateTo = New System.Windows.Forms.Label
        Me.lblDateFrom = New System.Windows.Forms.Label
        Me.lblMessageType = New System.Windows.Forms.Label
        Me.btnAR = New System.Windows.Forms.Button
        Me.btnAAR = New System.Windows.Forms.Button
        Me.btnRL = New System.Windows.Forms.Button
        Me.btnRAL = New System.Windows.Forms.Button
        Me.lblDateEnd = New System.Windows.Forms.Label
        Me.dgvSelected = New System.Windows.Forms.DataGridView
        Me.grpOut = New System.Windows.Forms.GroupBox
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.tsCRNumber = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsUserID = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsNothing = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.cbxConfirmDelete = New System.Windows.Forms.CheckBox
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnArchive = New System.Windows.Forms.Button
        Me.lblFilePath = New System.Windows.Forms.Label
        Me.txtFilePath = New System.Windows.Forms.TextBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.lblStatus = New System.Windows.Forms.Label
        Me.grpDoc.SuspendLayout()
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgvSelected, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpOut.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpDoc
        '
        Me.grpDoc.Controls.Add(Me.dgvList)
        Me.grpDoc.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.grpDoc.Location = New System.Drawing.Point(12, 152)
        Me.grpDoc.Name = "grpDoc"
        Me.grpDoc.Size = New System.Drawing.Size(451, 257)
        Me.grpDoc.TabIndex = 1
        Me.grpDoc.TabStop = False
        Me.grpDoc.Text = "Available"
        '
        'dgvList
        '
        Me.dgvList.AllowUserToAddRows = False
        Me.dgvList.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvList.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvList.BackgroundColor = System.Drawing.Color.White
        Me.dgvList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvList.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvList.GridColor = System.Drawing.Color.Black
        Me.dgvList.Location = New System.Drawing.Point(6, 19)
        Me.dgvList.Name = "dgvList"
        Me.dgvList.ReadOnly = True
        Me.dgvList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvList.Size = New System.Drawing.Size(439, 232)
        Me.dgvList.StandardTab = True
        Me.dgvList.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Lavender
        Me.GroupBox1.Controls.Add(Me.btnChangeSel)
        Me.GroupBox1.Controls.Add(Me.cmbUserID)
        Me.GroupBox1.Controls.Add(Me.lblUserID)
        Me.GroupBox1.Controls.Add(Me.btnFilter)
        Me.GroupBox1.Controls.Add(Me.cmbMessageType)
        Me.GroupBox1.Controls.Add(Me.dtpDateTo)
        Me.GroupBox1.Controls.Add(Me.dtpDateFrom)
        Me.GroupBox1.Controls.Add(Me.lblDateToFormat)
        Me.GroupBox1.Controls.Add(Me.lblDateFromFormat)
        Me.GroupBox1.Controls.Add(Me.lblDateTo)
        Me.GroupBox1.Controls.Add(Me.lblDateFrom)
        Me.GroupBox1.Controls.Add(Me.lblMessageType)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 7)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(955, 139)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Search"
        '
        'btnChangeSel
        '
        Me.btnChangeSel.Location = New System.Drawing.Point(860, 106)
        Me.btnChangeSel.Name = "btnChangeSel"
        Me.btnChangeSel.Size = New System.Drawing.Size(82, 24)
        Me.btnChangeSel.TabIndex = 6
        Me.btnChangeSel.Text = "Clear"
        Me.btnChangeSel.UseVisualStyleBackColor = True
        '
        'cmbUserID
        '
        Me.cmbUserID.BackColor = System.Drawing.Color.Yellow
        Me.cmbUserID.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Lowered
        Me.cmbUserID.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbUserID.ColumnNum = 2
        Me.cmbUserID.ColumnWidth = "60;120"
        Me.cmbUserID.DisplayMember = "Text"
        Me.cmbUserID.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbUserID.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbUserID.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbUserID.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.StandardFixedWidth
        Me.cmbUserID.DropDownWidth = 200
        Me.cmbUserID.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbUserID.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbUserID.GridLineHorizontal = True
        Me.cmbUserID.GridLineVertical = True
        Me.cmbUserID.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbUserID.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.ArrayList
        Me.cmbUserID.Location = New System.Drawing.Point(175, 14)
        Me.cmbUserID.ManagingFastMouseMoving = True
        Me.cmbUserID.ManagingFastMouseMovingInterval = 30
        Me.cmbUserID.Mandatory = True
        Me.cmbUserID.MaxLength = 6
        Me.cmbUserID.Name = "cmbUserID"
        Me.cmbUserID.Size = New System.Drawing.Size(177, 21)
        Me.cmbUserID.TabIndex = 1
        Me.cmbUserID.TabStop = False
        '
        'lblUserID
        '
        Me.lblUserID.AutoSize = True
        Me.lblUserID.Location = New System.Drawing.Point(18, 21)
        Me.lblUserID.Name = "lblUserID"
        Me.lblUserID.Size = New System.Drawing.Size(52, 14)
        Me.lblUserID.TabIndex = 0
        Me.lblUserID.Text = "User ID :"
        '
        'btnFilter
        '
        Me.btnFilter.AutoSize = True
        Me.btnFilter.FlatAppearance.BorderSize = 0
        Me.btnFilter.Location = New System.Drawing.Point(772, 106)
        Me.btnFilter.Margin = New System.Windows.Forms.Padding(0)
        Me.btnFilter.Name = "btnFilter"
        Me.btnFilter.Size = New System.Drawing.Size(82, 24)
        Me.btnFilter.TabIndex = 5
        Me.btnFilter.Text = "&Search"
        Me.btnFilter.UseVisualStyleBackColor = True
        '
        'cmbMessageType
        '
        Me.cmbMessageType.BackColor = System.Drawing.Color.Yellow
        Me.cmbMessageType.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Lowered
        Me.cmbMessageType.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbMessageType.ColumnNum = 2
        Me.cmbMessageType.ColumnWidth = "60;120"
        Me.cmbMessageType.DisplayMember = "Text"
        Me.cmbMessageType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbMessageType.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbMessageType.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbMessageType.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.StandardFixedWidth
        Me.cmbMessageType.DropDownWidth = 200
        Me.cmbMessageType.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbMessageType.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbMessageType.GridLineHorizontal = True
        Me.cmbMessageType.GridLineVertical = True
        Me.cmbMessageType.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbMessageType.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.ArrayList
        Me.cmbMessageType.Location = New System.Drawing.Point(175, 44)
        Me.cmbMessageType.ManagingFastMouseMoving = True
        Me.cmbMessageType.ManagingFastMouseMovingInterval = 30
        Me.cmbMessageType.Mandatory = True
        Me.cmbMessageType.MaxLength = 6
        Me.cmbMessageType.Name = "cmbMessageType"
        Me.cmbMessageType.Size = New System.Drawing.Size(177, 21)
        Me.cmbMessageType.TabIndex = 2
        '
        'dtpDateTo
        '
        Me.dtpDateTo.CustomFormat = "yyyyMMdd"
        Me.dtpDateTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDateTo.Location = New System.Drawing.Point(175, 108)
        Me.dtpDateTo.Mandatory = True
        Me.dtpDateTo.MinDate = New Date(1901, 1, 1, 0, 0, 0, 0)
        Me.dtpDateTo.Name = "dtpDateTo"
        Me.dtpDateTo.Size = New System.Drawing.Size(100, 20)
        Me.dtpDateTo.TabIndex = 4
        Me.dtpDateTo.Value = New Date(2007, 3, 14, 14, 13, 4, 265)
        '
        'dtpDateFrom
        '
        Me.dtpDateFrom.CustomFormat = "yyyyMMdd"
        Me.dtpDateFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDateFrom.Location = New System.Drawing.Point(175, 78)
        Me.dtpDateFrom.Mandatory = True
        Me.dtpDateFrom.MinDate = New Date(1901, 1, 1, 0, 0, 0, 0)
        Me.dtpDateFrom.Name = "dtpDateFrom"
        Me.dtpDateFrom.Size = New System.Drawing.Size(100, 20)
        Me.dtpDateFrom.TabIndex = 3
        Me.dtpDateFrom.Value = New Date(2007, 3, 14, 14, 13, 4, 265)
        '
        'lblDateToFormat
        '
        Me.lblDateToFormat.AutoSize = True
        Me.lblDateToFormat.BackColor = System.Drawing.Color.Transparent
        Me.lblDateToFormat.Location = New System.Drawing.Point(287, 114)
        Me.lblDateToFormat.Name = "lblDateToFormat"
        Me.lblDateToFormat.Size = New System.Drawing.Size(77, 14)
        Me.lblDateToFormat.TabIndex = 7
        Me.lblDateToFormat.Text = "(YYYYMMDD)"
        '
        'lblDateFromFormat
        '
        Me.lblDateFromFormat.AutoSize = True
        Me.lblDateFromFormat.BackColor = System.Drawing.Color.Transparent
        Me.lblDateFromFormat.Location = New System.Drawing.Point(287, 83)
        Me.lblDateFromFormat.Name = "lblDateFromFormat"
        Me.lblDateFromFormat.Size = New System.Drawing.Size(77, 14)
        Me.lblDateFromFormat.TabIndex = 4
        Me.lblDateFromFormat.Text = "(YYYYMMDD)"
        '
        'lblDateTo
        '
        Me.lblDateTo.AutoSize = True
        Me.lblDateTo.Location = New System.Drawing.Point(121, 113)
        Me.lblDateTo.Name = "lblDateTo"
        Me.lblDateTo.Size = New System.Drawing.Size(54, 14)
        Me.lblDateTo.TabIndex = 5
        Me.lblDateTo.Text = "Date To :"
        '
        'lblDateFrom
        '
        Me.lblDateFrom.AutoSize = True
        Me.lblDateFrom.Location = New System.Drawing.Point(18, 82)
        Me.lblDateFrom.Name = "lblDateFrom"
        Me.lblDateFrom.Size = New System.Drawing.Size(155, 14)
        Me.lblDateFrom.TabIndex = 2
        Me.lblDateFrom.Text = "Permit Receive Date From :"
        '
        'lblMessageType
        '
        Me.lblMessageType.AutoSize = True
        Me.lblMessageType.Location = New System.Drawing.Point(18, 51)
        Me.lblMessageType.Name = "lblMessageType"
        Me.lblMessageType.Size = New System.Drawing.Size(94, 14)
        Me.lblMessageType.TabIndex = 8
        Me.lblMessageType.Text = "Message Type :"
        '
        'btnAR
        '
        Me.btnAR.Location = New System.Drawing.Point(471, 171)
        Me.btnAR.Name = "btnAR"
        Me.btnAR.Size = New System.Drawing.Size(39, 23)
        Me.btnAR.TabIndex = 1
        Me.btnAR.Text = ">"
        Me.btnAR.UseCompatibleTextRendering = True
        Me.btnAR.UseVisualStyleBackColor = True
        '
        'btnAAR
        '
        Me.btnAAR.Location = New System.Drawing.Point(471, 192)
        Me.btnAAR.Name = "btnAAR"
        Me.btnAAR.Size = New System.Drawing.Size(39, 23)
        Me.btnAAR.TabIndex = 2
        Me.btnAAR.Text = ">>"
        Me.btnAAR.UseCompatibleTextRendering = True
        Me.btnAAR.UseVisualStyleBackColor = True
        '
        'btnRL
        '
        Me.btnRL.Location = New System.Drawing.Point(471, 213)
        Me.btnRL.Name = "btnRL"
        Me.btnRL.Size = New System.Drawing.Size(39, 23)
        Me.btnRL.TabIndex = 3
        Me.btnRL.Text = "<"
        Me.btnRL.UseCompatibleTextRendering = True
        Me.btnRL.UseVisualStyleBackColor = True
        '
        'btnRAL
        '
        Me.btnRAL.Location = New System.Drawing.Point(471, 234)
        Me.btnRAL.Name = "btnRAL"
        Me.btnRAL.Size = New System.Drawing.Size(39, 23)
        Me.btnRAL.TabIndex = 4
        Me.btnRAL.Text = "<<"
        Me.btnRAL.UseCompatibleTextRendering = True
        Me.btnRAL.UseVisualStyleBackColor = True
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
        Me.dgvSelected.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvSelected.GridColor = System.Drawing.Color.Black
        Me.dgvSelected.Location = New System.Drawing.Point(6, 19)
        Me.dgvSelected.Name = "dgvSelected"
        Me.dgvSelected.ReadOnly = True
        Me.dgvSelected.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvSelected.Size = New System.Drawing.Size(439, 232)
        Me.dgvSelected.StandardTab = True
        Me.dgvSelected.TabIndex = 0
        '
        'grpOut
        '
        Me.grpOut.Controls.Add(Me.dgvSelected)
        Me.grpOut.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.grpOut.Location = New System.Drawing.Point(516, 152)
        Me.grpOut.Name = "grpOut"
        Me.grpOut.Size = New System.Drawing.Size(451, 257)
        Me.grpOut.TabIndex = 2
        Me.grpOut.TabStop = False
        Me.grpOut.Text = "Selected"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsCRNumber, Me.tsUserID, Me.tsNothing, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 520)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(979, 22)
        Me.StatusStrip1.TabIndex = 25
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tsCRNumber
        '
        Me.tsCRNumber.AutoSize = False
        Me.tsCRNumber.Name = "tsCRNumber"
        Me.tsCRNumber.Size = New System.Drawing.Size(200, 17)
        Me.tsCRNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsUserID
        '
        Me.tsUserID.AutoSize = False
        Me.tsUserID.Name = "tsUserID"
        Me.tsUserID.Size = New System.Drawing.Size(200, 17)
        Me.tsUserID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsNothing
        '
        Me.tsNothing.AutoSize = False
        Me.tsNothing.Name = "tsNothing"
        Me.tsNothing.Size = New System.Drawing.Size(300, 17)
        Me.tsNothing.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(250, 16)
        Me.ToolStripProgressBar1.Visible = False
        '
        'cbxConfirmDelete
        '
        Me.cbxConfirmDelete.AutoSize = True
        Me.cbxConfirmDelete.Checked = True
        Me.cbxConfirmDelete.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxConfirmDelete.Location = New System.Drawing.Point(12, 415)
        Me.cbxConfirmDelete.Name = "cbxConfirmDelete"
        Me.cbxConfirmDelete.Size = New System.Drawing.Size(313, 17)
        Me.cbxConfirmDelete.TabIndex = 5
        Me.cbxConfirmDelete.Text = "Delete the data of selected Job Number(s) from the database"
        Me.cbxConfirmDelete.UseVisualStyleBackColor = True
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "Zip"
        Me.SaveFileDialog1.FileName = "TradeNet Archive"
        Me.SaveFileDialog1.Filter = "Zip files (*.Zip)|*.Zip|All files (*.*)|*.*)"
        Me.SaveFileDialog1.InitialDirectory = """C:\"""
        Me.SaveFileDialog1.RestoreDirectory = True
        Me.SaveFileDialog1.Title = "Save As"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(860, 17)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(82, 24)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnArchive
        '
        Me.btnArchive.Enabled = False
        Me.btnArchive.Location = New System.Drawing.Point(772, 18)
        Me.btnArchive.Name = "btnArchive"
        Me.btnArchive.Size = New System.Drawing.Size(82, 24)
        Me.btnArchive.TabIndex = 1
        Me.btnArchive.Text = "&Archive"
        Me.btnArchive.UseVisualStyleBackColor = True
        '
        'lblFilePath
        '
        Me.lblFilePath.AutoSize = True
        Me.lblFilePath.Location = New System.Drawing.Point(18, 24)
        Me.lblFilePath.Name = "lblFilePath"
        Me.lblFilePath.Size = New System.Drawing.Size(87, 13)
        Me.lblFilePath.TabIndex = 18
        Me.lblFilePath.Text = "Archive File Path"
        '
        'txtFilePath
        '
        Me.txtFilePath.BackColor = System.Drawing.SystemColors.Info
        Me.txtFilePath.Location = New System.Drawing.Point(118, 21)
        Me.txtFilePath.Name = "txtFilePath"
        Me.txtFilePath.ReadOnly = True
        Me.txtFilePath.Size = New System.Drawing.Size(489, 20)
        Me.txtFilePath.TabIndex = 19
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(613, 19)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(69, 23)
        Me.btnBrowse.TabIndex = 0
        Me.btnBrowse.Text = "Browse ..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnBrowse)
        Me.GroupBox2.Controls.Add(Me.btnCancel)
        Me.GroupBox2.Controls.Add(Me.txtFilePath)
        Me.GroupBox2.Controls.Add(Me.btnArchive)
        Me.GroupBox2.Controls.Add(Me.lblFilePath)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 438)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(955, 55)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "File Path"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(652, 523)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(294, 18)
        Me.ProgressBar1.TabIndex = 27
        Me.ProgressBar1.Visible = False
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(16, 501)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(0, 13)
        Me.lblStatus.TabIndex = 9
        '
        'frmArchive
        '
        Me.AcceptButton = Me.btnArchive
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(979, 542)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.cbxConfirmDelete)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblDateEnd)
        Me.Controls.Add(Me.btnRAL)
        Me.Controls.Add(Me.grpDoc)
        Me.Controls.Add(Me.btnRL)
        Me.Controls.Add(Me.btnAAR)
        Me.Controls.Add(Me.btnAR)
        Me.Controls.Add(Me.grpOut)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmArchive"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Archive Permit(s)"
        Me.grpDoc.ResumeLayout(False)
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dgvSelected, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpOut.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpDoc As System.Windows.Forms.GroupBox
    Friend WithEvents dgvList As System.Windows.Forms.DataGridView
    Friend WithEvents btnAR As System.Windows.Forms.Button
    Friend WithEvents btnAAR As System.Windows.Forms.Button
    Friend WithEvents btnRL As System.Windows.Forms.Button
    Friend WithEvents btnRAL As System.Windows.Forms.Button
    Friend WithEvents btnFilter As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDateEnd As System.Windows.Forms.Label
    Friend WithEvents dgvSelected As System.Windows.Forms.DataGridView
    Friend WithEvents grpOut As System.Windows.Forms.GroupBox
    Friend WithEvents lblDateTo As System.Windows.Forms.Label
    Friend WithEvents lblDateFrom As System.Windows.Forms.Label
    Friend WithEvents lblMessageType As System.Windows.Forms.Label
    Friend WithEvents lblDateToFormat As System.Windows.Forms.Label
    Friend WithEvents lblDateFromFormat As System.Windows.Forms.Label
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tsCRNumber As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsUserID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsNothing As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents cmbMessageType As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents dtpDateTo As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents dtpDateFrom As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents cbxConfirmDelete As System.Windows.Forms.CheckBox
    Friend WithEvents cmbUserID As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblUserID As System.Windows.Forms.Label
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnChangeSel As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnArchive As System.Windows.Forms.Button
    Friend WithEvents lblFilePath As System.Windows.Forms.Label
    Friend WithEvents txtFilePath As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblStatus As System.Windows.Forms.Label

End Class
