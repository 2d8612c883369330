<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MHXSend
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
        Me.grpDoc = New System.Windows.Forms.GroupBox
        Me.dgvDoc = New System.Windows.Forms.DataGridView
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnChangeSelection = New System.Windows.Forms.Button
        Me.lblDateEnd = New System.Windows.Forms.Label
        Me.lblDoc = New System.Windows.Forms.Label
        Me.lblDateStart = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.grpNotifn = New System.Windows.Forms.GroupBox
        Me.radBH = New System.Windows.Forms.RadioButton
        Me.radRO = New System.Windows.Forms.RadioButton
        Me.radDN = New System.Windows.Forms.RadioButton
        Me.radNR = New System.Windows.Forms.RadioButton
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnSend = New System.Windows.Forms.Button
        Me.btnAR = New System.Windows.Forms.Button
        Me.btnAAR = New System.Windows.Forms.Button
        Me.btnRL = New System.Windows.Forms.Button
        Me.btnRAL = New System.Windows.Forms.Button
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.dgvOut = New System.Windows.Forms.DataGridView
        Me.grpOut = New System.Windows.Forms.GroupBox
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.grpFillter = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.dtpDateTo = New CalnoRix.Windows.Control.Base.CalnoRixDateTimePicker
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.dtpDateFrom = New CalnoRix.Windows.Control.Base.CalnoRixDateTimePicker
        Me.cmbDoc = New System.Windows.Forms.ComboBox
        Me.statStripReport = New System.Windows.Forms.StatusStrip
        Me.tsStatusCRNumber = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusUserID = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusDateFormat = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripProgressBar2 = New System.Windows.Forms.ToolStripProgressBar
        Me.grpSupportingDoc = New System.Windows.Forms.GroupBox
        Me.lblTotalSupportDocSize = New System.Windows.Forms.Label
        Me.lblTotalSupportDoc = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.BWSendPermit = New System.ComponentModel.BackgroundWorker
        Me.grpDoc.SuspendLayout()
        CType(Me.dgvDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.grpNotifn.SuspendLayout()
        CType(Me.dgvOut, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpOut.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.grpFillter.SuspendLayout()
        Me.statStripReport.SuspendLayout()
        Me.grpSupportingDoc.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpDoc
        '
        Me.grpDoc.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.grpDoc.Controls.Add(Me.dgvDoc)
        Me.grpDoc.Location = New System.Drawing.Point(5, 3)
        Me.grpDoc.Name = "grpDoc"
        Me.grpDoc.Size = New System.Drawing.Size(429, 276)
        Me.grpDoc.TabIndex = 0
        Me.grpDoc.TabStop = False
        Me.grpDoc.Text = "In Tray"
        '
        'dgvDoc
        '
        Me.dgvDoc.AllowUserToAddRows = False
        Me.dgvDoc.AllowUserToDeleteRows = False
        Me.dgvDoc.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvDoc.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvDoc.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvDoc.Location = New System.Drawing.Point(7, 15)
        Me.dgvDoc.Name = "dgvDoc"
        Me.dgvDoc.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDoc.Size = New System.Drawing.Size(416, 252)
        Me.dgvDoc.StandardTab = True
        Me.dgvDoc.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnChangeSelection)
        Me.GroupBox1.Controls.Add(Me.lblDateEnd)
        Me.GroupBox1.Controls.Add(Me.lblDoc)
        Me.GroupBox1.Controls.Add(Me.lblDateStart)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Location = New System.Drawing.Point(85, 185)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(269, 82)
        Me.GroupBox1.TabIndex = 24
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Filter"
        Me.GroupBox1.Visible = False
        '
        'btnChangeSelection
        '
        Me.btnChangeSelection.AutoSize = True
        Me.btnChangeSelection.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnChangeSelection.FlatAppearance.BorderSize = 0
        Me.btnChangeSelection.Location = New System.Drawing.Point(9, 16)
        Me.btnChangeSelection.Margin = New System.Windows.Forms.Padding(0)
        Me.btnChangeSelection.Name = "btnChangeSelection"
        Me.btnChangeSelection.Size = New System.Drawing.Size(79, 23)
        Me.btnChangeSelection.TabIndex = 30
        Me.btnChangeSelection.Text = "&Change Filter"
        Me.btnChangeSelection.UseVisualStyleBackColor = False
        '
        'lblDateEnd
        '
        Me.lblDateEnd.AutoSize = True
        Me.lblDateEnd.ForeColor = System.Drawing.Color.Blue
        Me.lblDateEnd.Location = New System.Drawing.Point(142, 62)
        Me.lblDateEnd.Name = "lblDateEnd"
        Me.lblDateEnd.Size = New System.Drawing.Size(0, 13)
        Me.lblDateEnd.TabIndex = 21
        '
        'lblDoc
        '
        Me.lblDoc.AutoSize = True
        Me.lblDoc.ForeColor = System.Drawing.Color.Blue
        Me.lblDoc.Location = New System.Drawing.Point(71, 43)
        Me.lblDoc.Name = "lblDoc"
        Me.lblDoc.Size = New System.Drawing.Size(26, 13)
        Me.lblDoc.TabIndex = 29
        Me.lblDoc.Text = "ALL"
        '
        'lblDateStart
        '
        Me.lblDateStart.AutoSize = True
        Me.lblDateStart.ForeColor = System.Drawing.Color.Blue
        Me.lblDateStart.Location = New System.Drawing.Point(45, 62)
        Me.lblDateStart.Name = "lblDateStart"
        Me.lblDateStart.Size = New System.Drawing.Size(0, 13)
        Me.lblDateStart.TabIndex = 28
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(116, 62)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(20, 13)
        Me.Label8.TabIndex = 27
        Me.Label8.Text = "To"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 62)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(33, 13)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "Date:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 43)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 13)
        Me.Label5.TabIndex = 25
        Me.Label5.Text = "Document:"
        '
        'grpNotifn
        '
        Me.grpNotifn.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.grpNotifn.Controls.Add(Me.radBH)
        Me.grpNotifn.Controls.Add(Me.radRO)
        Me.grpNotifn.Controls.Add(Me.radDN)
        Me.grpNotifn.Controls.Add(Me.radNR)
        Me.grpNotifn.Location = New System.Drawing.Point(5, 381)
        Me.grpNotifn.Name = "grpNotifn"
        Me.grpNotifn.Size = New System.Drawing.Size(429, 110)
        Me.grpNotifn.TabIndex = 2
        Me.grpNotifn.TabStop = False
        Me.grpNotifn.Text = "Notification"
        '
        'radBH
        '
        Me.radBH.AutoSize = True
        Me.radBH.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radBH.Location = New System.Drawing.Point(6, 88)
        Me.radBH.Name = "radBH"
        Me.radBH.Size = New System.Drawing.Size(314, 17)
        Me.radBH.TabIndex = 3
        Me.radBH.Text = "Both Delivery and Receipt only notification request"
        Me.radBH.UseVisualStyleBackColor = True
        '
        'radRO
        '
        Me.radRO.AutoSize = True
        Me.radRO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radRO.Location = New System.Drawing.Point(6, 65)
        Me.radRO.Name = "radRO"
        Me.radRO.Size = New System.Drawing.Size(209, 17)
        Me.radRO.TabIndex = 2
        Me.radRO.Text = "Receipt only notification request"
        Me.radRO.UseVisualStyleBackColor = True
        '
        'radDN
        '
        Me.radDN.AutoSize = True
        Me.radDN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radDN.Location = New System.Drawing.Point(6, 42)
        Me.radDN.Name = "radDN"
        Me.radDN.Size = New System.Drawing.Size(184, 17)
        Me.radDN.TabIndex = 1
        Me.radDN.Text = "Delivery notification request"
        Me.radDN.UseVisualStyleBackColor = True
        '
        'radNR
        '
        Me.radNR.AutoSize = True
        Me.radNR.Checked = True
        Me.radNR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radNR.Location = New System.Drawing.Point(6, 19)
        Me.radNR.Name = "radNR"
        Me.radNR.Size = New System.Drawing.Size(87, 17)
        Me.radNR.TabIndex = 0
        Me.radNR.TabStop = True
        Me.radNR.Text = "No request"
        Me.radNR.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(577, 390)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(87, 27)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSend
        '
        Me.btnSend.Location = New System.Drawing.Point(487, 389)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(87, 27)
        Me.btnSend.TabIndex = 5
        Me.btnSend.Text = "&Send"
        Me.btnSend.UseVisualStyleBackColor = True
        '
        'btnAR
        '
        Me.btnAR.Location = New System.Drawing.Point(442, 52)
        Me.btnAR.Name = "btnAR"
        Me.btnAR.Size = New System.Drawing.Size(35, 31)
        Me.btnAR.TabIndex = 1
        Me.btnAR.Text = ">"
        Me.btnAR.UseCompatibleTextRendering = True
        Me.btnAR.UseVisualStyleBackColor = True
        '
        'btnAAR
        '
        Me.btnAAR.Enabled = False
        Me.btnAAR.Location = New System.Drawing.Point(442, 83)
        Me.btnAAR.Name = "btnAAR"
        Me.btnAAR.Size = New System.Drawing.Size(35, 31)
        Me.btnAAR.TabIndex = 2
        Me.btnAAR.Text = ">>"
        Me.btnAAR.UseCompatibleTextRendering = True
        Me.btnAAR.UseVisualStyleBackColor = True
        '
        'btnRL
        '
        Me.btnRL.Location = New System.Drawing.Point(442, 114)
        Me.btnRL.Name = "btnRL"
        Me.btnRL.Size = New System.Drawing.Size(35, 31)
        Me.btnRL.TabIndex = 3
        Me.btnRL.Text = "<"
        Me.btnRL.UseCompatibleTextRendering = True
        Me.btnRL.UseVisualStyleBackColor = True
        '
        'btnRAL
        '
        Me.btnRAL.Location = New System.Drawing.Point(442, 145)
        Me.btnRAL.Name = "btnRAL"
        Me.btnRAL.Size = New System.Drawing.Size(35, 31)
        Me.btnRAL.TabIndex = 4
        Me.btnRAL.Text = "<<"
        Me.btnRAL.UseCompatibleTextRendering = True
        Me.btnRAL.UseVisualStyleBackColor = True
        '
        'btnRefresh
        '
        Me.btnRefresh.AutoSize = True
        Me.btnRefresh.FlatAppearance.BorderSize = 0
        Me.btnRefresh.Location = New System.Drawing.Point(667, 390)
        Me.btnRefresh.Margin = New System.Windows.Forms.Padding(0)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(87, 27)
        Me.btnRefresh.TabIndex = 7
        Me.btnRefresh.Text = "&Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'dgvOut
        '
        Me.dgvOut.AllowUserToAddRows = False
        Me.dgvOut.AllowUserToDeleteRows = False
        Me.dgvOut.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvOut.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvOut.Location = New System.Drawing.Point(7, 15)
        Me.dgvOut.Name = "dgvOut"
        Me.dgvOut.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvOut.Size = New System.Drawing.Size(416, 252)
        Me.dgvOut.StandardTab = True
        Me.dgvOut.TabIndex = 0
        '
        'grpOut
        '
        Me.grpOut.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.grpOut.Controls.Add(Me.dgvOut)
        Me.grpOut.Controls.Add(Me.GroupBox1)
        Me.grpOut.Location = New System.Drawing.Point(487, 3)
        Me.grpOut.Name = "grpOut"
        Me.grpOut.Size = New System.Drawing.Size(429, 276)
        Me.grpOut.TabIndex = 3
        Me.grpOut.TabStop = False
        Me.grpOut.Text = "Out Tray"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(691, 25)
        Me.ToolStrip1.TabIndex = 25
        Me.ToolStrip1.Text = "ToolStrip1"
        Me.ToolStrip1.Visible = False
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 22)
        Me.ToolStripProgressBar1.Visible = False
        '
        'grpFillter
        '
        Me.grpFillter.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.grpFillter.Controls.Add(Me.Label3)
        Me.grpFillter.Controls.Add(Me.dtpDateTo)
        Me.grpFillter.Controls.Add(Me.Label1)
        Me.grpFillter.Controls.Add(Me.Label2)
        Me.grpFillter.Controls.Add(Me.dtpDateFrom)
        Me.grpFillter.Controls.Add(Me.cmbDoc)
        Me.grpFillter.Location = New System.Drawing.Point(5, 286)
        Me.grpFillter.Name = "grpFillter"
        Me.grpFillter.Size = New System.Drawing.Size(429, 88)
        Me.grpFillter.TabIndex = 1
        Me.grpFillter.TabStop = False
        Me.grpFillter.Text = "Filter"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(15, 26)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 13)
        Me.Label3.TabIndex = 31
        Me.Label3.Text = "Document:"
        '
        'dtpDateTo
        '
        Me.dtpDateTo.BackColor = System.Drawing.SystemColors.Window
        Me.dtpDateTo.CustomFormat = "yyyyMMdd"
        Me.dtpDateTo.EnterFocusColor = System.Drawing.Color.Empty
        Me.dtpDateTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDateTo.LeaveFocusColor = System.Drawing.Color.Empty
        Me.dtpDateTo.Location = New System.Drawing.Point(257, 55)
        Me.dtpDateTo.Mandatory = False
        Me.dtpDateTo.Name = "dtpDateTo"
        Me.dtpDateTo.ShowWeekNumbers = False
        Me.dtpDateTo.Size = New System.Drawing.Size(99, 20)
        Me.dtpDateTo.TabIndex = 3
        Me.dtpDateTo.Value = New Date(2014, 2, 18, 23, 59, 0, 0)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(188, 59)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 13)
        Me.Label1.TabIndex = 27
        Me.Label1.Text = "End Date:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(15, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 13)
        Me.Label2.TabIndex = 26
        Me.Label2.Text = "Start Date:"
        '
        'dtpDateFrom
        '
        Me.dtpDateFrom.BackColor = System.Drawing.SystemColors.Window
        Me.dtpDateFrom.CustomFormat = "yyyyMMdd"
        Me.dtpDateFrom.EnterFocusColor = System.Drawing.Color.Empty
        Me.dtpDateFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDateFrom.LeaveFocusColor = System.Drawing.Color.Empty
        Me.dtpDateFrom.Location = New System.Drawing.Point(89, 55)
        Me.dtpDateFrom.Mandatory = False
        Me.dtpDateFrom.Name = "dtpDateFrom"
        Me.dtpDateFrom.ShowWeekNumbers = False
        Me.dtpDateFrom.Size = New System.Drawing.Size(94, 20)
        Me.dtpDateFrom.TabIndex = 2
        Me.dtpDateFrom.Value = New Date(2014, 2, 18, 0, 0, 0, 0)
        '
        'cmbDoc
        '
        Me.cmbDoc.AutoCompleteCustomSource.AddRange(New String() {"ALL", "IPTDEC - InPayment Declaration", "IPTUPD - InPayment Update", "INPDEC - InNonPayment Declaration", "INPUPD - InNonPayment Update", "OUTDEC - Outward Declaration", "OUTUPD - Outward Update", "TNPDEC - TranshipmentMovement Declaration", "TNPUPD - TranshipmentMovement Update", "COODEC - Certificate of Origin Declaration"})
        Me.cmbDoc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbDoc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbDoc.FormattingEnabled = True
        Me.cmbDoc.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cmbDoc.Items.AddRange(New Object() {"ALL", "IPTDEC - InPayment Declaration", "IPTUPD - InPayment Update", "INPDEC - InNonPayment Declaration", "INPUPD - InNonPayment Update", "OUTDEC - Outward Declaration", "OUTUPD - Outward Update", "TNPDEC - TranshipmentMovement Declaration", "TNPUPD - TranshipmentMovement Update", "COODEC - Certificate of Origin Declaration"})
        Me.cmbDoc.Location = New System.Drawing.Point(89, 23)
        Me.cmbDoc.Name = "cmbDoc"
        Me.cmbDoc.Size = New System.Drawing.Size(267, 21)
        Me.cmbDoc.TabIndex = 1
        '
        'statStripReport
        '
        Me.statStripReport.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.statStripReport.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsStatusCRNumber, Me.tsStatusUserID, Me.tsStatusDateFormat, Me.ToolStripProgressBar2})
        Me.statStripReport.Location = New System.Drawing.Point(0, 498)
        Me.statStripReport.Name = "statStripReport"
        Me.statStripReport.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.statStripReport.Size = New System.Drawing.Size(921, 22)
        Me.statStripReport.SizingGrip = False
        Me.statStripReport.TabIndex = 28
        Me.statStripReport.Text = "StatusStrip1"
        '
        'tsStatusCRNumber
        '
        Me.tsStatusCRNumber.Name = "tsStatusCRNumber"
        Me.tsStatusCRNumber.Padding = New System.Windows.Forms.Padding(0, 0, 100, 0)
        Me.tsStatusCRNumber.Size = New System.Drawing.Size(221, 17)
        Me.tsStatusCRNumber.Text = "ToolStripStatusLabel1"
        '
        'tsStatusUserID
        '
        Me.tsStatusUserID.Name = "tsStatusUserID"
        Me.tsStatusUserID.Padding = New System.Windows.Forms.Padding(0, 0, 100, 0)
        Me.tsStatusUserID.Size = New System.Drawing.Size(221, 17)
        Me.tsStatusUserID.Text = "ToolStripStatusLabel2"
        '
        'tsStatusDateFormat
        '
        Me.tsStatusDateFormat.Name = "tsStatusDateFormat"
        Me.tsStatusDateFormat.Padding = New System.Windows.Forms.Padding(0, 0, 100, 0)
        Me.tsStatusDateFormat.Size = New System.Drawing.Size(221, 17)
        Me.tsStatusDateFormat.Text = "ToolStripStatusLabel3"
        '
        'ToolStripProgressBar2
        '
        Me.ToolStripProgressBar2.Name = "ToolStripProgressBar2"
        Me.ToolStripProgressBar2.Padding = New System.Windows.Forms.Padding(0, 0, 50, 0)
        Me.ToolStripProgressBar2.Size = New System.Drawing.Size(300, 16)
        Me.ToolStripProgressBar2.Visible = False
        '
        'grpSupportingDoc
        '
        Me.grpSupportingDoc.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.grpSupportingDoc.Controls.Add(Me.lblTotalSupportDocSize)
        Me.grpSupportingDoc.Controls.Add(Me.lblTotalSupportDoc)
        Me.grpSupportingDoc.Controls.Add(Me.Label7)
        Me.grpSupportingDoc.Controls.Add(Me.Label9)
        Me.grpSupportingDoc.Location = New System.Drawing.Point(487, 290)
        Me.grpSupportingDoc.Name = "grpSupportingDoc"
        Me.grpSupportingDoc.Size = New System.Drawing.Size(429, 88)
        Me.grpSupportingDoc.TabIndex = 4
        Me.grpSupportingDoc.TabStop = False
        Me.grpSupportingDoc.Text = "Supporting Documents Information (Out Tray)"
        '
        'lblTotalSupportDocSize
        '
        Me.lblTotalSupportDocSize.AutoSize = True
        Me.lblTotalSupportDocSize.Location = New System.Drawing.Point(146, 51)
        Me.lblTotalSupportDocSize.Name = "lblTotalSupportDocSize"
        Me.lblTotalSupportDocSize.Size = New System.Drawing.Size(73, 13)
        Me.lblTotalSupportDocSize.TabIndex = 34
        Me.lblTotalSupportDocSize.Text = "Total File Size"
        '
        'lblTotalSupportDoc
        '
        Me.lblTotalSupportDoc.AutoSize = True
        Me.lblTotalSupportDoc.Location = New System.Drawing.Point(146, 26)
        Me.lblTotalSupportDoc.Name = "lblTotalSupportDoc"
        Me.lblTotalSupportDoc.Size = New System.Drawing.Size(81, 13)
        Me.lblTotalSupportDoc.TabIndex = 33
        Me.lblTotalSupportDoc.Text = "Total File Count"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(13, 51)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(92, 13)
        Me.Label7.TabIndex = 32
        Me.Label7.Text = "Total File Size:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(13, 26)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(119, 13)
        Me.Label9.TabIndex = 26
        Me.Label9.Text = "Total File Attached:"
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.InactiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PaneCaption1.InactiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(921, 520)
        Me.PaneCaption1.TabIndex = 0
        '
        'BWSendPermit
        '
        Me.BWSendPermit.WorkerReportsProgress = True
        Me.BWSendPermit.WorkerSupportsCancellation = True
        '
        'MHXSend
        '
        Me.AcceptButton = Me.btnSend
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(921, 520)
        Me.Controls.Add(Me.grpSupportingDoc)
        Me.Controls.Add(Me.statStripReport)
        Me.Controls.Add(Me.grpFillter)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.btnRAL)
        Me.Controls.Add(Me.btnSend)
        Me.Controls.Add(Me.btnRL)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.grpNotifn)
        Me.Controls.Add(Me.btnAAR)
        Me.Controls.Add(Me.btnAR)
        Me.Controls.Add(Me.grpOut)
        Me.Controls.Add(Me.grpDoc)
        Me.Controls.Add(Me.PaneCaption1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "MHXSend"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Send Document"
        Me.grpDoc.ResumeLayout(False)
        CType(Me.dgvDoc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpNotifn.ResumeLayout(False)
        Me.grpNotifn.PerformLayout()
        CType(Me.dgvOut, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpOut.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.grpFillter.ResumeLayout(False)
        Me.grpFillter.PerformLayout()
        Me.statStripReport.ResumeLayout(False)
        Me.statStripReport.PerformLayout()
        Me.grpSupportingDoc.ResumeLayout(False)
        Me.grpSupportingDoc.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpDoc As System.Windows.Forms.GroupBox
    Friend WithEvents dgvDoc As System.Windows.Forms.DataGridView
    Friend WithEvents grpNotifn As System.Windows.Forms.GroupBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents btnAR As System.Windows.Forms.Button
    Friend WithEvents btnAAR As System.Windows.Forms.Button
    Friend WithEvents btnRL As System.Windows.Forms.Button
    Friend WithEvents btnRAL As System.Windows.Forms.Button
    Friend WithEvents radBH As System.Windows.Forms.RadioButton
    Friend WithEvents radRO As System.Windows.Forms.RadioButton
    Friend WithEvents radDN As System.Windows.Forms.RadioButton
    Friend WithEvents radNR As System.Windows.Forms.RadioButton
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDateEnd As System.Windows.Forms.Label
    Friend WithEvents dgvOut As System.Windows.Forms.DataGridView
    Friend WithEvents grpOut As System.Windows.Forms.GroupBox
    Friend WithEvents btnChangeSelection As System.Windows.Forms.Button
    Friend WithEvents lblDoc As System.Windows.Forms.Label
    Friend WithEvents lblDateStart As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents mbsSendDocument As System.Windows.Forms.BindingSource
    Friend WithEvents grpFillter As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dtpDateTo As CalnoRix.Windows.Control.Base.CalnoRixDateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dtpDateFrom As CalnoRix.Windows.Control.Base.CalnoRixDateTimePicker
    Friend WithEvents cmbDoc As System.Windows.Forms.ComboBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents statStripReport As System.Windows.Forms.StatusStrip
    Friend WithEvents tsStatusCRNumber As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusUserID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusDateFormat As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar2 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents grpSupportingDoc As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblTotalSupportDocSize As System.Windows.Forms.Label
    Friend WithEvents lblTotalSupportDoc As System.Windows.Forms.Label
    Friend WithEvents BWSendPermit As System.ComponentModel.BackgroundWorker
End Class
