<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlSubmittedDeclarationSearch
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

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
        Me.lblDeclarationType = New System.Windows.Forms.Label
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.lblMessageType = New System.Windows.Forms.Label
        Me.lblImporter = New System.Windows.Forms.Label
        Me.cmbImporterName = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.cmbDeclarationType = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.txtMessageType = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.cmbMessageType = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblPermitApprovedDate = New System.Windows.Forms.Label
        Me.lblPermitApprovedDate1 = New System.Windows.Forms.Label
        Me.lblFrom = New System.Windows.Forms.Label
        Me.lblTo = New System.Windows.Forms.Label
        Me.lblPermitApprovedDate2 = New System.Windows.Forms.Label
        Me.txtDeclarationType = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.cmbInCarrierAgent = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblInCarrier = New System.Windows.Forms.Label
        Me.cmbOutCarrierAgent = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblOutCarrier = New System.Windows.Forms.Label
        Me.cmbExporterName = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblExporter = New System.Windows.Forms.Label
        Me.cmbUserID = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblUserID = New System.Windows.Forms.Label
        Me.lblInVesselName = New System.Windows.Forms.Label
        Me.txtInVesselName = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblOutVesselName = New System.Windows.Forms.Label
        Me.txtOutVesselName = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblInFlightNumber = New System.Windows.Forms.Label
        Me.txtInFlightNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblOutFlightNumber = New System.Windows.Forms.Label
        Me.txtOutFlightNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.dtpToPermitApprovedDate = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.dtpFromPermitApprovedDate = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.SuspendLayout()
        '
        'lblDeclarationType
        '
        Me.lblDeclarationType.AutoSize = True
        Me.lblDeclarationType.BackColor = System.Drawing.Color.Transparent
        Me.lblDeclarationType.Location = New System.Drawing.Point(504, 61)
        Me.lblDeclarationType.Name = "lblDeclarationType"
        Me.lblDeclarationType.Size = New System.Drawing.Size(104, 14)
        Me.lblDeclarationType.TabIndex = 5
        Me.lblDeclarationType.Text = "Declaration Type :"
        Me.lblDeclarationType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Search"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(966, 18)
        Me.PaneCaption1.TabIndex = 8
        '
        'lblMessageType
        '
        Me.lblMessageType.AutoSize = True
        Me.lblMessageType.BackColor = System.Drawing.Color.Transparent
        Me.lblMessageType.Location = New System.Drawing.Point(15, 61)
        Me.lblMessageType.Name = "lblMessageType"
        Me.lblMessageType.Size = New System.Drawing.Size(91, 14)
        Me.lblMessageType.TabIndex = 2
        Me.lblMessageType.Text = "MessageType :"
        Me.lblMessageType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblImporter
        '
        Me.lblImporter.AutoSize = True
        Me.lblImporter.BackColor = System.Drawing.Color.Transparent
        Me.lblImporter.Location = New System.Drawing.Point(15, 88)
        Me.lblImporter.Name = "lblImporter"
        Me.lblImporter.Size = New System.Drawing.Size(62, 14)
        Me.lblImporter.TabIndex = 8
        Me.lblImporter.Text = "Importer :"
        Me.lblImporter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbImporterName
        '
        Me.cmbImporterName.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.NoBordi
        Me.cmbImporterName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbImporterName.ColumnNum = 3
        Me.cmbImporterName.ColumnWidth = "250;60;80"
        Me.cmbImporterName.DisplayMember = "Text"
        Me.cmbImporterName.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbImporterName.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbImporterName.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbImporterName.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbImporterName.DropDownWidth = 430
        Me.cmbImporterName.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbImporterName.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbImporterName.GridLineHorizontal = True
        Me.cmbImporterName.GridLineVertical = True
        Me.cmbImporterName.IntegralHeight = False
        Me.cmbImporterName.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbImporterName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbImporterName.Location = New System.Drawing.Point(151, 88)
        Me.cmbImporterName.ManagingFastMouseMoving = True
        Me.cmbImporterName.ManagingFastMouseMovingInterval = 30
        Me.cmbImporterName.Mandatory = False
        Me.cmbImporterName.MaxLength = 35
        Me.cmbImporterName.Name = "cmbImporterName"
        Me.cmbImporterName.Size = New System.Drawing.Size(329, 21)
        Me.cmbImporterName.TabIndex = 3
        '
        'cmbDeclarationType
        '
        Me.cmbDeclarationType.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.NoBordi
        Me.cmbDeclarationType.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbDeclarationType.ColumnNum = 2
        Me.cmbDeclarationType.ColumnWidth = "60;150"
        Me.cmbDeclarationType.DisplayMember = "Text"
        Me.cmbDeclarationType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbDeclarationType.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbDeclarationType.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbDeclarationType.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbDeclarationType.DropDownWidth = 460
        Me.cmbDeclarationType.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbDeclarationType.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbDeclarationType.GridLineHorizontal = True
        Me.cmbDeclarationType.GridLineVertical = True
        Me.cmbDeclarationType.IntegralHeight = False
        Me.cmbDeclarationType.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbDeclarationType.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbDeclarationType.Location = New System.Drawing.Point(627, 61)
        Me.cmbDeclarationType.ManagingFastMouseMoving = True
        Me.cmbDeclarationType.ManagingFastMouseMovingInterval = 30
        Me.cmbDeclarationType.Mandatory = False
        Me.cmbDeclarationType.MaxLength = 3
        Me.cmbDeclarationType.Name = "cmbDeclarationType"
        Me.cmbDeclarationType.Size = New System.Drawing.Size(71, 21)
        Me.cmbDeclarationType.TabIndex = 7
        '
        'txtMessageType
        '
        Me.txtMessageType.BackColor = System.Drawing.SystemColors.Window
        Me.txtMessageType.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtMessageType.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtMessageType.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtMessageType.Location = New System.Drawing.Point(280, 60)
        Me.txtMessageType.Mandatory = False
        Me.txtMessageType.Name = "txtMessageType"
        Me.txtMessageType.ReadOnly = True
        Me.txtMessageType.Size = New System.Drawing.Size(200, 20)
        Me.txtMessageType.TabIndex = 4
        Me.txtMessageType.TabStop = False
        Me.txtMessageType.Visible = False
        '
        'cmbMessageType
        '
        Me.cmbMessageType.BackColor = System.Drawing.Color.Yellow
        Me.cmbMessageType.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.NoBordi
        Me.cmbMessageType.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbMessageType.ColumnNum = 2
        Me.cmbMessageType.ColumnWidth = "60;120"
        Me.cmbMessageType.DisplayMember = "Text"
        Me.cmbMessageType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbMessageType.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbMessageType.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbMessageType.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbMessageType.DropDownWidth = 460
        Me.cmbMessageType.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbMessageType.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbMessageType.GridLineHorizontal = True
        Me.cmbMessageType.GridLineVertical = True
        Me.cmbMessageType.IntegralHeight = False
        Me.cmbMessageType.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbMessageType.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbMessageType.Location = New System.Drawing.Point(151, 60)
        Me.cmbMessageType.ManagingFastMouseMoving = True
        Me.cmbMessageType.ManagingFastMouseMovingInterval = 30
        Me.cmbMessageType.Mandatory = True
        Me.cmbMessageType.MaxLength = 6
        Me.cmbMessageType.Name = "cmbMessageType"
        Me.cmbMessageType.Size = New System.Drawing.Size(123, 21)
        Me.cmbMessageType.TabIndex = 2
        '
        'lblPermitApprovedDate
        '
        Me.lblPermitApprovedDate.AutoSize = True
        Me.lblPermitApprovedDate.BackColor = System.Drawing.Color.Transparent
        Me.lblPermitApprovedDate.Location = New System.Drawing.Point(15, 196)
        Me.lblPermitApprovedDate.Name = "lblPermitApprovedDate"
        Me.lblPermitApprovedDate.Size = New System.Drawing.Size(134, 14)
        Me.lblPermitApprovedDate.TabIndex = 28
        Me.lblPermitApprovedDate.Text = "Permit Approved Date :"
        Me.lblPermitApprovedDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPermitApprovedDate1
        '
        Me.lblPermitApprovedDate1.AutoSize = True
        Me.lblPermitApprovedDate1.BackColor = System.Drawing.Color.Transparent
        Me.lblPermitApprovedDate1.Location = New System.Drawing.Point(317, 203)
        Me.lblPermitApprovedDate1.Name = "lblPermitApprovedDate1"
        Me.lblPermitApprovedDate1.Size = New System.Drawing.Size(77, 14)
        Me.lblPermitApprovedDate1.TabIndex = 31
        Me.lblPermitApprovedDate1.Text = "(YYYYMMDD)"
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.BackColor = System.Drawing.Color.Transparent
        Me.lblFrom.Location = New System.Drawing.Point(154, 199)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(36, 14)
        Me.lblFrom.TabIndex = 29
        Me.lblFrom.Text = "From"
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.BackColor = System.Drawing.Color.Transparent
        Me.lblTo.Location = New System.Drawing.Point(154, 227)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(21, 14)
        Me.lblTo.TabIndex = 32
        Me.lblTo.Text = "To"
        '
        'lblPermitApprovedDate2
        '
        Me.lblPermitApprovedDate2.AutoSize = True
        Me.lblPermitApprovedDate2.BackColor = System.Drawing.Color.Transparent
        Me.lblPermitApprovedDate2.Location = New System.Drawing.Point(317, 230)
        Me.lblPermitApprovedDate2.Name = "lblPermitApprovedDate2"
        Me.lblPermitApprovedDate2.Size = New System.Drawing.Size(77, 14)
        Me.lblPermitApprovedDate2.TabIndex = 34
        Me.lblPermitApprovedDate2.Text = "(YYYYMMDD)"
        '
        'txtDeclarationType
        '
        Me.txtDeclarationType.BackColor = System.Drawing.SystemColors.Window
        Me.txtDeclarationType.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDeclarationType.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtDeclarationType.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtDeclarationType.Location = New System.Drawing.Point(707, 61)
        Me.txtDeclarationType.Mandatory = False
        Me.txtDeclarationType.Name = "txtDeclarationType"
        Me.txtDeclarationType.ReadOnly = True
        Me.txtDeclarationType.Size = New System.Drawing.Size(249, 20)
        Me.txtDeclarationType.TabIndex = 7
        Me.txtDeclarationType.TabStop = False
        Me.txtDeclarationType.Visible = False
        '
        'cmbInCarrierAgent
        '
        Me.cmbInCarrierAgent.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.NoBordi
        Me.cmbInCarrierAgent.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbInCarrierAgent.ColumnNum = 3
        Me.cmbInCarrierAgent.ColumnWidth = "250;60;80"
        Me.cmbInCarrierAgent.DisplayMember = "Text"
        Me.cmbInCarrierAgent.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbInCarrierAgent.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbInCarrierAgent.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbInCarrierAgent.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbInCarrierAgent.DropDownWidth = 430
        Me.cmbInCarrierAgent.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbInCarrierAgent.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbInCarrierAgent.GridLineHorizontal = True
        Me.cmbInCarrierAgent.GridLineVertical = True
        Me.cmbInCarrierAgent.IntegralHeight = False
        Me.cmbInCarrierAgent.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbInCarrierAgent.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbInCarrierAgent.Location = New System.Drawing.Point(627, 88)
        Me.cmbInCarrierAgent.ManagingFastMouseMoving = True
        Me.cmbInCarrierAgent.ManagingFastMouseMovingInterval = 30
        Me.cmbInCarrierAgent.Mandatory = False
        Me.cmbInCarrierAgent.MaxLength = 35
        Me.cmbInCarrierAgent.Name = "cmbInCarrierAgent"
        Me.cmbInCarrierAgent.Size = New System.Drawing.Size(329, 21)
        Me.cmbInCarrierAgent.TabIndex = 8
        '
        'lblInCarrier
        '
        Me.lblInCarrier.AutoSize = True
        Me.lblInCarrier.BackColor = System.Drawing.Color.Transparent
        Me.lblInCarrier.Location = New System.Drawing.Point(504, 88)
        Me.lblInCarrier.Name = "lblInCarrier"
        Me.lblInCarrier.Size = New System.Drawing.Size(101, 14)
        Me.lblInCarrier.TabIndex = 14
        Me.lblInCarrier.Text = "In Carrier Agent :"
        Me.lblInCarrier.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbOutCarrierAgent
        '
        Me.cmbOutCarrierAgent.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.NoBordi
        Me.cmbOutCarrierAgent.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbOutCarrierAgent.ColumnNum = 3
        Me.cmbOutCarrierAgent.ColumnWidth = "250;60;80"
        Me.cmbOutCarrierAgent.DisplayMember = "Text"
        Me.cmbOutCarrierAgent.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbOutCarrierAgent.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbOutCarrierAgent.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbOutCarrierAgent.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbOutCarrierAgent.DropDownWidth = 430
        Me.cmbOutCarrierAgent.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbOutCarrierAgent.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbOutCarrierAgent.GridLineHorizontal = True
        Me.cmbOutCarrierAgent.GridLineVertical = True
        Me.cmbOutCarrierAgent.IntegralHeight = False
        Me.cmbOutCarrierAgent.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbOutCarrierAgent.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbOutCarrierAgent.Location = New System.Drawing.Point(627, 115)
        Me.cmbOutCarrierAgent.ManagingFastMouseMoving = True
        Me.cmbOutCarrierAgent.ManagingFastMouseMovingInterval = 30
        Me.cmbOutCarrierAgent.Mandatory = False
        Me.cmbOutCarrierAgent.MaxLength = 35
        Me.cmbOutCarrierAgent.Name = "cmbOutCarrierAgent"
        Me.cmbOutCarrierAgent.Size = New System.Drawing.Size(329, 21)
        Me.cmbOutCarrierAgent.TabIndex = 9
        '
        'lblOutCarrier
        '
        Me.lblOutCarrier.AutoSize = True
        Me.lblOutCarrier.BackColor = System.Drawing.Color.Transparent
        Me.lblOutCarrier.Location = New System.Drawing.Point(504, 115)
        Me.lblOutCarrier.Name = "lblOutCarrier"
        Me.lblOutCarrier.Size = New System.Drawing.Size(110, 14)
        Me.lblOutCarrier.TabIndex = 17
        Me.lblOutCarrier.Text = "Out Carrier Agent :"
        Me.lblOutCarrier.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbExporterName
        '
        Me.cmbExporterName.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.NoBordi
        Me.cmbExporterName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbExporterName.ColumnNum = 3
        Me.cmbExporterName.ColumnWidth = "250;60;80"
        Me.cmbExporterName.DisplayMember = "Text"
        Me.cmbExporterName.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbExporterName.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbExporterName.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbExporterName.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbExporterName.DropDownWidth = 430
        Me.cmbExporterName.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbExporterName.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbExporterName.GridLineHorizontal = True
        Me.cmbExporterName.GridLineVertical = True
        Me.cmbExporterName.IntegralHeight = False
        Me.cmbExporterName.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbExporterName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbExporterName.Location = New System.Drawing.Point(151, 115)
        Me.cmbExporterName.ManagingFastMouseMoving = True
        Me.cmbExporterName.ManagingFastMouseMovingInterval = 30
        Me.cmbExporterName.Mandatory = False
        Me.cmbExporterName.MaxLength = 35
        Me.cmbExporterName.Name = "cmbExporterName"
        Me.cmbExporterName.Size = New System.Drawing.Size(329, 21)
        Me.cmbExporterName.TabIndex = 4
        '
        'lblExporter
        '
        Me.lblExporter.AutoSize = True
        Me.lblExporter.BackColor = System.Drawing.Color.Transparent
        Me.lblExporter.Location = New System.Drawing.Point(15, 115)
        Me.lblExporter.Name = "lblExporter"
        Me.lblExporter.Size = New System.Drawing.Size(60, 14)
        Me.lblExporter.TabIndex = 11
        Me.lblExporter.Text = "Exporter :"
        Me.lblExporter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbUserID
        '
        Me.cmbUserID.BackColor = System.Drawing.Color.Yellow
        Me.cmbUserID.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.NoBordi
        Me.cmbUserID.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbUserID.ColumnNum = 2
        Me.cmbUserID.ColumnWidth = "60;100"
        Me.cmbUserID.DisplayMember = "Text"
        Me.cmbUserID.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbUserID.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbUserID.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbUserID.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbUserID.DropDownWidth = 400
        Me.cmbUserID.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbUserID.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbUserID.GridLineHorizontal = True
        Me.cmbUserID.GridLineVertical = True
        Me.cmbUserID.IntegralHeight = False
        Me.cmbUserID.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbUserID.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbUserID.Location = New System.Drawing.Point(151, 33)
        Me.cmbUserID.ManagingFastMouseMoving = True
        Me.cmbUserID.ManagingFastMouseMovingInterval = 30
        Me.cmbUserID.Mandatory = True
        Me.cmbUserID.MaxLength = 20
        Me.cmbUserID.Name = "cmbUserID"
        Me.cmbUserID.Size = New System.Drawing.Size(123, 21)
        Me.cmbUserID.TabIndex = 1
        '
        'lblUserID
        '
        Me.lblUserID.AutoSize = True
        Me.lblUserID.BackColor = System.Drawing.Color.Transparent
        Me.lblUserID.Location = New System.Drawing.Point(15, 34)
        Me.lblUserID.Name = "lblUserID"
        Me.lblUserID.Size = New System.Drawing.Size(52, 14)
        Me.lblUserID.TabIndex = 0
        Me.lblUserID.Text = "User ID :"
        Me.lblUserID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInVesselName
        '
        Me.lblInVesselName.AutoSize = True
        Me.lblInVesselName.BackColor = System.Drawing.Color.Transparent
        Me.lblInVesselName.Location = New System.Drawing.Point(15, 142)
        Me.lblInVesselName.Name = "lblInVesselName"
        Me.lblInVesselName.Size = New System.Drawing.Size(99, 14)
        Me.lblInVesselName.TabIndex = 20
        Me.lblInVesselName.Text = "In Vessel Name :"
        Me.lblInVesselName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtInVesselName
        '
        Me.txtInVesselName.BackColor = System.Drawing.SystemColors.Window
        Me.txtInVesselName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtInVesselName.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtInVesselName.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtInVesselName.Location = New System.Drawing.Point(151, 142)
        Me.txtInVesselName.Mandatory = False
        Me.txtInVesselName.Name = "txtInVesselName"
        Me.txtInVesselName.Size = New System.Drawing.Size(250, 20)
        Me.txtInVesselName.TabIndex = 5
        '
        'lblOutVesselName
        '
        Me.lblOutVesselName.AutoSize = True
        Me.lblOutVesselName.BackColor = System.Drawing.Color.Transparent
        Me.lblOutVesselName.Location = New System.Drawing.Point(504, 142)
        Me.lblOutVesselName.Name = "lblOutVesselName"
        Me.lblOutVesselName.Size = New System.Drawing.Size(108, 14)
        Me.lblOutVesselName.TabIndex = 22
        Me.lblOutVesselName.Text = "Out Vessel Name :"
        Me.lblOutVesselName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtOutVesselName
        '
        Me.txtOutVesselName.BackColor = System.Drawing.SystemColors.Window
        Me.txtOutVesselName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtOutVesselName.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOutVesselName.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOutVesselName.Location = New System.Drawing.Point(627, 142)
        Me.txtOutVesselName.Mandatory = False
        Me.txtOutVesselName.Name = "txtOutVesselName"
        Me.txtOutVesselName.Size = New System.Drawing.Size(250, 20)
        Me.txtOutVesselName.TabIndex = 10
        '
        'lblInFlightNumber
        '
        Me.lblInFlightNumber.AutoSize = True
        Me.lblInFlightNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblInFlightNumber.Location = New System.Drawing.Point(15, 169)
        Me.lblInFlightNumber.Name = "lblInFlightNumber"
        Me.lblInFlightNumber.Size = New System.Drawing.Size(103, 14)
        Me.lblInFlightNumber.TabIndex = 24
        Me.lblInFlightNumber.Text = "In Flight Number :"
        Me.lblInFlightNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtInFlightNumber
        '
        Me.txtInFlightNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtInFlightNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtInFlightNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtInFlightNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtInFlightNumber.Location = New System.Drawing.Point(151, 169)
        Me.txtInFlightNumber.Mandatory = False
        Me.txtInFlightNumber.Name = "txtInFlightNumber"
        Me.txtInFlightNumber.Size = New System.Drawing.Size(250, 20)
        Me.txtInFlightNumber.TabIndex = 6
        '
        'lblOutFlightNumber
        '
        Me.lblOutFlightNumber.AutoSize = True
        Me.lblOutFlightNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblOutFlightNumber.Location = New System.Drawing.Point(504, 169)
        Me.lblOutFlightNumber.Name = "lblOutFlightNumber"
        Me.lblOutFlightNumber.Size = New System.Drawing.Size(112, 14)
        Me.lblOutFlightNumber.TabIndex = 26
        Me.lblOutFlightNumber.Text = "Out Flight Number :"
        Me.lblOutFlightNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtOutFlightNumber
        '
        Me.txtOutFlightNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtOutFlightNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtOutFlightNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOutFlightNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOutFlightNumber.Location = New System.Drawing.Point(627, 169)
        Me.txtOutFlightNumber.Mandatory = False
        Me.txtOutFlightNumber.Name = "txtOutFlightNumber"
        Me.txtOutFlightNumber.Size = New System.Drawing.Size(250, 20)
        Me.txtOutFlightNumber.TabIndex = 11
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.Sienna
        Me.Label1.Location = New System.Drawing.Point(426, 213)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(531, 14)
        Me.Label1.TabIndex = 35
        Me.Label1.Text = "Note :  ( For Cancellation /Refund /Amendment Refund /Message please refer to Upd" & _
            "ate Report )"
        '
        'dtpToPermitApprovedDate
        '
        Me.dtpToPermitApprovedDate.CustomFormat = "yyyyMMdd"
        Me.dtpToPermitApprovedDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpToPermitApprovedDate.Location = New System.Drawing.Point(214, 226)
        Me.dtpToPermitApprovedDate.Mandatory = True
        Me.dtpToPermitApprovedDate.MinDate = New Date(1901, 1, 1, 0, 0, 0, 0)
        Me.dtpToPermitApprovedDate.Name = "dtpToPermitApprovedDate"
        Me.dtpToPermitApprovedDate.Size = New System.Drawing.Size(100, 20)
        Me.dtpToPermitApprovedDate.TabIndex = 13
        Me.dtpToPermitApprovedDate.Value = New Date(2007, 3, 14, 14, 13, 4, 265)
        '
        'dtpFromPermitApprovedDate
        '
        Me.dtpFromPermitApprovedDate.CustomFormat = "yyyyMMdd"
        Me.dtpFromPermitApprovedDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFromPermitApprovedDate.Location = New System.Drawing.Point(214, 198)
        Me.dtpFromPermitApprovedDate.Mandatory = True
        Me.dtpFromPermitApprovedDate.MinDate = New Date(1901, 1, 1, 0, 0, 0, 0)
        Me.dtpFromPermitApprovedDate.Name = "dtpFromPermitApprovedDate"
        Me.dtpFromPermitApprovedDate.Size = New System.Drawing.Size(100, 20)
        Me.dtpFromPermitApprovedDate.TabIndex = 12
        Me.dtpFromPermitApprovedDate.Value = New Date(2007, 3, 14, 14, 13, 4, 265)
        '
        'pnlSubmittedDeclarationSearch
        '
        Me.Controls.Add(Me.dtpToPermitApprovedDate)
        Me.Controls.Add(Me.dtpFromPermitApprovedDate)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtOutFlightNumber)
        Me.Controls.Add(Me.lblOutFlightNumber)
        Me.Controls.Add(Me.txtInFlightNumber)
        Me.Controls.Add(Me.lblInFlightNumber)
        Me.Controls.Add(Me.txtOutVesselName)
        Me.Controls.Add(Me.lblOutVesselName)
        Me.Controls.Add(Me.txtInVesselName)
        Me.Controls.Add(Me.lblInVesselName)
        Me.Controls.Add(Me.cmbUserID)
        Me.Controls.Add(Me.lblUserID)
        Me.Controls.Add(Me.cmbOutCarrierAgent)
        Me.Controls.Add(Me.lblOutCarrier)
        Me.Controls.Add(Me.cmbExporterName)
        Me.Controls.Add(Me.lblExporter)
        Me.Controls.Add(Me.cmbInCarrierAgent)
        Me.Controls.Add(Me.lblInCarrier)
        Me.Controls.Add(Me.txtDeclarationType)
        Me.Controls.Add(Me.lblTo)
        Me.Controls.Add(Me.lblPermitApprovedDate2)
        Me.Controls.Add(Me.lblFrom)
        Me.Controls.Add(Me.lblPermitApprovedDate1)
        Me.Controls.Add(Me.lblPermitApprovedDate)
        Me.Controls.Add(Me.txtMessageType)
        Me.Controls.Add(Me.cmbMessageType)
        Me.Controls.Add(Me.cmbDeclarationType)
        Me.Controls.Add(Me.cmbImporterName)
        Me.Controls.Add(Me.lblImporter)
        Me.Controls.Add(Me.lblMessageType)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.lblDeclarationType)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "pnlSubmittedDeclarationSearch"
        Me.Size = New System.Drawing.Size(966, 252)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDeclarationType As System.Windows.Forms.Label
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents lblMessageType As System.Windows.Forms.Label
    Friend WithEvents lblImporter As System.Windows.Forms.Label
    Friend WithEvents cmbImporterName As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbDeclarationType As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtMessageType As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents cmbMessageType As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblPermitApprovedDate As System.Windows.Forms.Label
    Friend WithEvents lblPermitApprovedDate1 As System.Windows.Forms.Label
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents lblPermitApprovedDate2 As System.Windows.Forms.Label
    Friend WithEvents txtDeclarationType As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents cmbInCarrierAgent As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblInCarrier As System.Windows.Forms.Label
    Friend WithEvents cmbOutCarrierAgent As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblOutCarrier As System.Windows.Forms.Label
    Friend WithEvents cmbExporterName As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblExporter As System.Windows.Forms.Label
    Friend WithEvents cmbUserID As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblUserID As System.Windows.Forms.Label
    Friend WithEvents lblInVesselName As System.Windows.Forms.Label
    Friend WithEvents txtInVesselName As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblOutVesselName As System.Windows.Forms.Label
    Friend WithEvents txtOutVesselName As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblInFlightNumber As System.Windows.Forms.Label
    Friend WithEvents txtInFlightNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblOutFlightNumber As System.Windows.Forms.Label
    Friend WithEvents txtOutFlightNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dtpToPermitApprovedDate As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents dtpFromPermitApprovedDate As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker

End Class
