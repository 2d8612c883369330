Imports CalnoRix.Windows.Control.Base

Partial Class Party02A
    Inherits PaneCaption

    'Richiesto da Progettazione Windows Form
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblInhouseShortCode = New System.Windows.Forms.Label()
        Me.lblCRNumber = New System.Windows.Forms.Label()
        Me.lblCompanyName = New System.Windows.Forms.Label()
        Me.cmbOutCarrierShortCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.btnAdd1 = New System.Windows.Forms.Button()
        Me.cmbOutCarrierCRNumber = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.cmbOutCarrierName1 = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.txtOutCarrierName2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.txtOutCarrierName3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.cmbExporterShortCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.btnAdd2 = New System.Windows.Forms.Button()
        Me.cmbExporterCRNumber = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.cmbExporterName1 = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.txtExporterName2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.lblInhouseShortCode1 = New System.Windows.Forms.Label()
        Me.lblName1 = New System.Windows.Forms.Label()
        Me.lblAddress = New System.Windows.Forms.Label()
        Me.cmbConsigneeShortCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.btnAdd3 = New System.Windows.Forms.Button()
        Me.cmbConsigneeName1 = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.txtConsigneeAddress1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.txtConsigneeName2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.txtConsigneeAddress2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption()
        Me.PaneCaption2 = New CalnoRix.Windows.Control.Base.PaneCaption()
        Me.PaneCaption3 = New CalnoRix.Windows.Control.Base.PaneCaption()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbConsigneeCountryCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtConsigneePostalZone = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.txtConsigneeSubentity = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.txtConsigneeSubentityCode = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.txtConsigneeCityName = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.lblINPDECRex = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblInhouseShortCode
        '
        Me.lblInhouseShortCode.AutoSize = True
        Me.lblInhouseShortCode.BackColor = System.Drawing.Color.Transparent
        Me.lblInhouseShortCode.Location = New System.Drawing.Point(110, 5)
        Me.lblInhouseShortCode.Name = "lblInhouseShortCode"
        Me.lblInhouseShortCode.Size = New System.Drawing.Size(121, 14)
        Me.lblInhouseShortCode.TabIndex = 0
        Me.lblInhouseShortCode.Text = "In-house/Short Code"
        '
        'lblCRNumber
        '
        Me.lblCRNumber.AutoSize = True
        Me.lblCRNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblCRNumber.Location = New System.Drawing.Point(236, 5)
        Me.lblCRNumber.Name = "lblCRNumber"
        Me.lblCRNumber.Size = New System.Drawing.Size(27, 14)
        Me.lblCRNumber.TabIndex = 1
        Me.lblCRNumber.Text = "UEN"
        '
        'lblCompanyName
        '
        Me.lblCompanyName.AutoSize = True
        Me.lblCompanyName.BackColor = System.Drawing.Color.Transparent
        Me.lblCompanyName.Location = New System.Drawing.Point(402, 5)
        Me.lblCompanyName.Name = "lblCompanyName"
        Me.lblCompanyName.Size = New System.Drawing.Size(93, 14)
        Me.lblCompanyName.TabIndex = 2
        Me.lblCompanyName.Text = "Company Name"
        '
        'cmbOutCarrierShortCode
        '
        Me.cmbOutCarrierShortCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Tridimensionale
        Me.cmbOutCarrierShortCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbOutCarrierShortCode.ColumnNum = 3
        Me.cmbOutCarrierShortCode.ColumnWidth = "60;80;250"
        Me.cmbOutCarrierShortCode.DisplayMember = "Text"
        Me.cmbOutCarrierShortCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbOutCarrierShortCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbOutCarrierShortCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbOutCarrierShortCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbOutCarrierShortCode.DropDownWidth = 410
        Me.cmbOutCarrierShortCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbOutCarrierShortCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbOutCarrierShortCode.GridLineHorizontal = True
        Me.cmbOutCarrierShortCode.GridLineVertical = True
        Me.cmbOutCarrierShortCode.IntegralHeight = False
        Me.cmbOutCarrierShortCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbOutCarrierShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
        Me.cmbOutCarrierShortCode.Location = New System.Drawing.Point(113, 22)
        Me.cmbOutCarrierShortCode.ManagingFastMouseMoving = True
        Me.cmbOutCarrierShortCode.ManagingFastMouseMovingInterval = 30
        Me.cmbOutCarrierShortCode.Mandatory = False
        Me.cmbOutCarrierShortCode.MaxLength = 10
        Me.cmbOutCarrierShortCode.Name = "cmbOutCarrierShortCode"
        Me.cmbOutCarrierShortCode.Size = New System.Drawing.Size(118, 21)
        Me.cmbOutCarrierShortCode.TabIndex = 4
        Me.cmbOutCarrierShortCode.TabStop = False
        '
        'btnAdd1
        '
        Me.btnAdd1.Location = New System.Drawing.Point(768, 22)
        Me.btnAdd1.Name = "btnAdd1"
        Me.btnAdd1.Size = New System.Drawing.Size(39, 23)
        Me.btnAdd1.TabIndex = 7
        Me.btnAdd1.Text = "Add"
        Me.btnAdd1.UseVisualStyleBackColor = True
        '
        'cmbOutCarrierCRNumber
        '
        Me.cmbOutCarrierCRNumber.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Tridimensionale
        Me.cmbOutCarrierCRNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbOutCarrierCRNumber.ColumnNum = 3
        Me.cmbOutCarrierCRNumber.ColumnWidth = "80;80;250"
        Me.cmbOutCarrierCRNumber.DisplayMember = "Text"
        Me.cmbOutCarrierCRNumber.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbOutCarrierCRNumber.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbOutCarrierCRNumber.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbOutCarrierCRNumber.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbOutCarrierCRNumber.DropDownWidth = 440
        Me.cmbOutCarrierCRNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbOutCarrierCRNumber.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbOutCarrierCRNumber.GridLineHorizontal = True
        Me.cmbOutCarrierCRNumber.GridLineVertical = True
        Me.cmbOutCarrierCRNumber.IntegralHeight = False
        Me.cmbOutCarrierCRNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbOutCarrierCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
        Me.cmbOutCarrierCRNumber.Location = New System.Drawing.Point(239, 22)
        Me.cmbOutCarrierCRNumber.ManagingFastMouseMoving = True
        Me.cmbOutCarrierCRNumber.ManagingFastMouseMovingInterval = 30
        Me.cmbOutCarrierCRNumber.Mandatory = False
        Me.cmbOutCarrierCRNumber.MaxLength = 17
        Me.cmbOutCarrierCRNumber.Name = "cmbOutCarrierCRNumber"
        Me.cmbOutCarrierCRNumber.Size = New System.Drawing.Size(160, 21)
        Me.cmbOutCarrierCRNumber.TabIndex = 5
        Me.cmbOutCarrierCRNumber.TabStop = False
        '
        'cmbOutCarrierName1
        '
        Me.cmbOutCarrierName1.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Tridimensionale
        Me.cmbOutCarrierName1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbOutCarrierName1.ColumnNum = 3
        Me.cmbOutCarrierName1.ColumnWidth = "250;60;80"
        Me.cmbOutCarrierName1.DisplayMember = "Text"
        Me.cmbOutCarrierName1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbOutCarrierName1.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbOutCarrierName1.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbOutCarrierName1.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbOutCarrierName1.DropDownWidth = 410
        Me.cmbOutCarrierName1.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbOutCarrierName1.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbOutCarrierName1.GridLineHorizontal = True
        Me.cmbOutCarrierName1.GridLineVertical = True
        Me.cmbOutCarrierName1.IntegralHeight = False
        Me.cmbOutCarrierName1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbOutCarrierName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
        Me.cmbOutCarrierName1.Location = New System.Drawing.Point(405, 22)
        Me.cmbOutCarrierName1.ManagingFastMouseMoving = True
        Me.cmbOutCarrierName1.ManagingFastMouseMovingInterval = 30
        Me.cmbOutCarrierName1.Mandatory = False
        Me.cmbOutCarrierName1.MaxLength = 50
        Me.cmbOutCarrierName1.Name = "cmbOutCarrierName1"
        Me.cmbOutCarrierName1.Size = New System.Drawing.Size(360, 21)
        Me.cmbOutCarrierName1.TabIndex = 6
        '
        'txtOutCarrierName2
        '
        Me.txtOutCarrierName2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtOutCarrierName2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOutCarrierName2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOutCarrierName2.Location = New System.Drawing.Point(405, 45)
        Me.txtOutCarrierName2.Mandatory = False
        Me.txtOutCarrierName2.MaxLength = 50
        Me.txtOutCarrierName2.Name = "txtOutCarrierName2"
        Me.txtOutCarrierName2.Size = New System.Drawing.Size(360, 20)
        Me.txtOutCarrierName2.TabIndex = 8
        '
        'txtOutCarrierName3
        '
        Me.txtOutCarrierName3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtOutCarrierName3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOutCarrierName3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOutCarrierName3.Location = New System.Drawing.Point(405, 67)
        Me.txtOutCarrierName3.Mandatory = False
        Me.txtOutCarrierName3.MaxLength = 35
        Me.txtOutCarrierName3.Name = "txtOutCarrierName3"
        Me.txtOutCarrierName3.Size = New System.Drawing.Size(360, 20)
        Me.txtOutCarrierName3.TabIndex = 9
        Me.txtOutCarrierName3.TabStop = False
        Me.txtOutCarrierName3.Visible = False
        '
        'cmbExporterShortCode
        '
        Me.cmbExporterShortCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Tridimensionale
        Me.cmbExporterShortCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbExporterShortCode.ColumnNum = 3
        Me.cmbExporterShortCode.ColumnWidth = "60;80;250"
        Me.cmbExporterShortCode.DisplayMember = "Text"
        Me.cmbExporterShortCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbExporterShortCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbExporterShortCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbExporterShortCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbExporterShortCode.DropDownWidth = 410
        Me.cmbExporterShortCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbExporterShortCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbExporterShortCode.GridLineHorizontal = True
        Me.cmbExporterShortCode.GridLineVertical = True
        Me.cmbExporterShortCode.IntegralHeight = False
        Me.cmbExporterShortCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbExporterShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
        Me.cmbExporterShortCode.Location = New System.Drawing.Point(113, 93)
        Me.cmbExporterShortCode.ManagingFastMouseMoving = True
        Me.cmbExporterShortCode.ManagingFastMouseMovingInterval = 30
        Me.cmbExporterShortCode.Mandatory = False
        Me.cmbExporterShortCode.MaxLength = 10
        Me.cmbExporterShortCode.Name = "cmbExporterShortCode"
        Me.cmbExporterShortCode.Size = New System.Drawing.Size(118, 21)
        Me.cmbExporterShortCode.TabIndex = 11
        Me.cmbExporterShortCode.TabStop = False
        '
        'btnAdd2
        '
        Me.btnAdd2.Location = New System.Drawing.Point(768, 93)
        Me.btnAdd2.Name = "btnAdd2"
        Me.btnAdd2.Size = New System.Drawing.Size(39, 23)
        Me.btnAdd2.TabIndex = 14
        Me.btnAdd2.Text = "Add"
        Me.btnAdd2.UseVisualStyleBackColor = True
        '
        'cmbExporterCRNumber
        '
        Me.cmbExporterCRNumber.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Tridimensionale
        Me.cmbExporterCRNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbExporterCRNumber.ColumnNum = 3
        Me.cmbExporterCRNumber.ColumnWidth = "80;80;250"
        Me.cmbExporterCRNumber.DisplayMember = "Text"
        Me.cmbExporterCRNumber.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbExporterCRNumber.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbExporterCRNumber.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbExporterCRNumber.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbExporterCRNumber.DropDownWidth = 440
        Me.cmbExporterCRNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbExporterCRNumber.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbExporterCRNumber.GridLineHorizontal = True
        Me.cmbExporterCRNumber.GridLineVertical = True
        Me.cmbExporterCRNumber.IntegralHeight = False
        Me.cmbExporterCRNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbExporterCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
        Me.cmbExporterCRNumber.Location = New System.Drawing.Point(239, 93)
        Me.cmbExporterCRNumber.ManagingFastMouseMoving = True
        Me.cmbExporterCRNumber.ManagingFastMouseMovingInterval = 30
        Me.cmbExporterCRNumber.Mandatory = False
        Me.cmbExporterCRNumber.MaxLength = 17
        Me.cmbExporterCRNumber.Name = "cmbExporterCRNumber"
        Me.cmbExporterCRNumber.Size = New System.Drawing.Size(160, 21)
        Me.cmbExporterCRNumber.TabIndex = 12
        Me.cmbExporterCRNumber.TabStop = False
        '
        'cmbExporterName1
        '
        Me.cmbExporterName1.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Tridimensionale
        Me.cmbExporterName1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbExporterName1.ColumnNum = 3
        Me.cmbExporterName1.ColumnWidth = "250;60;80"
        Me.cmbExporterName1.DisplayMember = "Text"
        Me.cmbExporterName1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbExporterName1.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbExporterName1.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbExporterName1.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbExporterName1.DropDownWidth = 430
        Me.cmbExporterName1.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbExporterName1.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbExporterName1.GridLineHorizontal = True
        Me.cmbExporterName1.GridLineVertical = True
        Me.cmbExporterName1.IntegralHeight = False
        Me.cmbExporterName1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbExporterName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
        Me.cmbExporterName1.Location = New System.Drawing.Point(405, 93)
        Me.cmbExporterName1.ManagingFastMouseMoving = True
        Me.cmbExporterName1.ManagingFastMouseMovingInterval = 30
        Me.cmbExporterName1.Mandatory = False
        Me.cmbExporterName1.MaxLength = 35
        Me.cmbExporterName1.Name = "cmbExporterName1"
        Me.cmbExporterName1.Size = New System.Drawing.Size(360, 21)
        Me.cmbExporterName1.TabIndex = 13
        '
        'txtExporterName2
        '
        Me.txtExporterName2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtExporterName2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtExporterName2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtExporterName2.Location = New System.Drawing.Point(405, 116)
        Me.txtExporterName2.Mandatory = False
        Me.txtExporterName2.MaxLength = 35
        Me.txtExporterName2.Name = "txtExporterName2"
        Me.txtExporterName2.Size = New System.Drawing.Size(360, 20)
        Me.txtExporterName2.TabIndex = 15
        '
        'lblInhouseShortCode1
        '
        Me.lblInhouseShortCode1.AutoSize = True
        Me.lblInhouseShortCode1.BackColor = System.Drawing.Color.Transparent
        Me.lblInhouseShortCode1.Location = New System.Drawing.Point(110, 144)
        Me.lblInhouseShortCode1.Name = "lblInhouseShortCode1"
        Me.lblInhouseShortCode1.Size = New System.Drawing.Size(121, 14)
        Me.lblInhouseShortCode1.TabIndex = 16
        Me.lblInhouseShortCode1.Text = "In-house/Short Code"
        '
        'lblName1
        '
        Me.lblName1.AutoSize = True
        Me.lblName1.BackColor = System.Drawing.Color.Transparent
        Me.lblName1.Location = New System.Drawing.Point(236, 144)
        Me.lblName1.Name = "lblName1"
        Me.lblName1.Size = New System.Drawing.Size(38, 14)
        Me.lblName1.TabIndex = 17
        Me.lblName1.Text = "Name"
        '
        'lblAddress
        '
        Me.lblAddress.AutoSize = True
        Me.lblAddress.BackColor = System.Drawing.Color.Transparent
        Me.lblAddress.Location = New System.Drawing.Point(501, 144)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(55, 14)
        Me.lblAddress.TabIndex = 18
        Me.lblAddress.Text = "Address"
        '
        'cmbConsigneeShortCode
        '
        Me.cmbConsigneeShortCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Tridimensionale
        Me.cmbConsigneeShortCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbConsigneeShortCode.ColumnNum = 3
        Me.cmbConsigneeShortCode.ColumnWidth = "60;250;250"
        Me.cmbConsigneeShortCode.DisplayMember = "Text"
        Me.cmbConsigneeShortCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbConsigneeShortCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbConsigneeShortCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbConsigneeShortCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbConsigneeShortCode.DropDownWidth = 580
        Me.cmbConsigneeShortCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbConsigneeShortCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbConsigneeShortCode.GridLineHorizontal = True
        Me.cmbConsigneeShortCode.GridLineVertical = True
        Me.cmbConsigneeShortCode.IntegralHeight = False
        Me.cmbConsigneeShortCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbConsigneeShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
        Me.cmbConsigneeShortCode.Location = New System.Drawing.Point(113, 161)
        Me.cmbConsigneeShortCode.ManagingFastMouseMoving = True
        Me.cmbConsigneeShortCode.ManagingFastMouseMovingInterval = 30
        Me.cmbConsigneeShortCode.Mandatory = False
        Me.cmbConsigneeShortCode.MaxLength = 10
        Me.cmbConsigneeShortCode.Name = "cmbConsigneeShortCode"
        Me.cmbConsigneeShortCode.Size = New System.Drawing.Size(118, 21)
        Me.cmbConsigneeShortCode.TabIndex = 20
        Me.cmbConsigneeShortCode.TabStop = False
        '
        'btnAdd3
        '
        Me.btnAdd3.Location = New System.Drawing.Point(768, 161)
        Me.btnAdd3.Name = "btnAdd3"
        Me.btnAdd3.Size = New System.Drawing.Size(39, 23)
        Me.btnAdd3.TabIndex = 24
        Me.btnAdd3.Text = "Add"
        Me.btnAdd3.UseVisualStyleBackColor = True
        '
        'cmbConsigneeName1
        '
        Me.cmbConsigneeName1.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Tridimensionale
        Me.cmbConsigneeName1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbConsigneeName1.ColumnNum = 3
        Me.cmbConsigneeName1.ColumnWidth = "250;60;250"
        Me.cmbConsigneeName1.DisplayMember = "Text"
        Me.cmbConsigneeName1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbConsigneeName1.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbConsigneeName1.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbConsigneeName1.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbConsigneeName1.DropDownWidth = 580
        Me.cmbConsigneeName1.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbConsigneeName1.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbConsigneeName1.GridLineHorizontal = True
        Me.cmbConsigneeName1.GridLineVertical = True
        Me.cmbConsigneeName1.IntegralHeight = False
        Me.cmbConsigneeName1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbConsigneeName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
        Me.cmbConsigneeName1.Location = New System.Drawing.Point(239, 161)
        Me.cmbConsigneeName1.ManagingFastMouseMoving = True
        Me.cmbConsigneeName1.ManagingFastMouseMovingInterval = 30
        Me.cmbConsigneeName1.Mandatory = False
        Me.cmbConsigneeName1.MaxLength = 35
        Me.cmbConsigneeName1.Name = "cmbConsigneeName1"
        Me.cmbConsigneeName1.Size = New System.Drawing.Size(260, 21)
        Me.cmbConsigneeName1.TabIndex = 21
        Me.cmbConsigneeName1.TabStop = False
        '
        'txtConsigneeAddress1
        '
        Me.txtConsigneeAddress1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtConsigneeAddress1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeAddress1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeAddress1.Location = New System.Drawing.Point(505, 161)
        Me.txtConsigneeAddress1.Mandatory = False
        Me.txtConsigneeAddress1.MaxLength = 35
        Me.txtConsigneeAddress1.Name = "txtConsigneeAddress1"
        Me.txtConsigneeAddress1.Size = New System.Drawing.Size(260, 20)
        Me.txtConsigneeAddress1.TabIndex = 23
        '
        'txtConsigneeName2
        '
        Me.txtConsigneeName2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtConsigneeName2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeName2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeName2.Location = New System.Drawing.Point(239, 184)
        Me.txtConsigneeName2.Mandatory = False
        Me.txtConsigneeName2.MaxLength = 35
        Me.txtConsigneeName2.Name = "txtConsigneeName2"
        Me.txtConsigneeName2.Size = New System.Drawing.Size(260, 20)
        Me.txtConsigneeName2.TabIndex = 22
        '
        'txtConsigneeAddress2
        '
        Me.txtConsigneeAddress2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtConsigneeAddress2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeAddress2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeAddress2.Location = New System.Drawing.Point(505, 184)
        Me.txtConsigneeAddress2.Mandatory = False
        Me.txtConsigneeAddress2.MaxLength = 35
        Me.txtConsigneeAddress2.Name = "txtConsigneeAddress2"
        Me.txtConsigneeAddress2.Size = New System.Drawing.Size(260, 20)
        Me.txtConsigneeAddress2.TabIndex = 25
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Out-Carrier Agent"
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 25)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(111, 18)
        Me.PaneCaption1.TabIndex = 37
        '
        'PaneCaption2
        '
        Me.PaneCaption2.Caption = "Exporter"
        Me.PaneCaption2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption2.Location = New System.Drawing.Point(0, 96)
        Me.PaneCaption2.Name = "PaneCaption2"
        Me.PaneCaption2.Size = New System.Drawing.Size(111, 18)
        Me.PaneCaption2.TabIndex = 38
        '
        'PaneCaption3
        '
        Me.PaneCaption3.Caption = "Consignee"
        Me.PaneCaption3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption3.Location = New System.Drawing.Point(0, 164)
        Me.PaneCaption3.Name = "PaneCaption3"
        Me.PaneCaption3.Size = New System.Drawing.Size(111, 18)
        Me.PaneCaption3.TabIndex = 39
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(359, 257)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(106, 14)
        Me.Label6.TabIndex = 72
        Me.Label6.Text = "Country Subentity"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(359, 235)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(138, 14)
        Me.Label5.TabIndex = 71
        Me.Label5.Text = "Country Subentity Code"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(359, 213)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 14)
        Me.Label4.TabIndex = 70
        Me.Label4.Text = "City Name"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(359, 280)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 14)
        Me.Label3.TabIndex = 69
        Me.Label3.Text = "Postal Zone"
        '
        'cmbConsigneeCountryCode
        '
        Me.cmbConsigneeCountryCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Tridimensionale
        Me.cmbConsigneeCountryCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbConsigneeCountryCode.ColumnNum = 2
        Me.cmbConsigneeCountryCode.ColumnWidth = "60;220"
        Me.cmbConsigneeCountryCode.DisplayMember = "Text"
        Me.cmbConsigneeCountryCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbConsigneeCountryCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbConsigneeCountryCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbConsigneeCountryCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbConsigneeCountryCode.DropDownWidth = 300
        Me.cmbConsigneeCountryCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbConsigneeCountryCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbConsigneeCountryCode.GridLineHorizontal = True
        Me.cmbConsigneeCountryCode.GridLineVertical = True
        Me.cmbConsigneeCountryCode.IntegralHeight = False
        Me.cmbConsigneeCountryCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbConsigneeCountryCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
        Me.cmbConsigneeCountryCode.Location = New System.Drawing.Point(505, 295)
        Me.cmbConsigneeCountryCode.ManagingFastMouseMoving = True
        Me.cmbConsigneeCountryCode.ManagingFastMouseMovingInterval = 30
        Me.cmbConsigneeCountryCode.Mandatory = False
        Me.cmbConsigneeCountryCode.MaxLength = 3
        Me.cmbConsigneeCountryCode.Name = "cmbConsigneeCountryCode"
        Me.cmbConsigneeCountryCode.Size = New System.Drawing.Size(63, 21)
        Me.cmbConsigneeCountryCode.TabIndex = 30
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(359, 303)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 14)
        Me.Label2.TabIndex = 68
        Me.Label2.Text = "Country Code"
        '
        'txtConsigneePostalZone
        '
        Me.txtConsigneePostalZone.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtConsigneePostalZone.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneePostalZone.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneePostalZone.Location = New System.Drawing.Point(505, 273)
        Me.txtConsigneePostalZone.Mandatory = False
        Me.txtConsigneePostalZone.MaxLength = 9
        Me.txtConsigneePostalZone.Name = "txtConsigneePostalZone"
        Me.txtConsigneePostalZone.Size = New System.Drawing.Size(261, 20)
        Me.txtConsigneePostalZone.TabIndex = 29
        '
        'txtConsigneeSubentity
        '
        Me.txtConsigneeSubentity.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtConsigneeSubentity.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeSubentity.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeSubentity.Location = New System.Drawing.Point(505, 251)
        Me.txtConsigneeSubentity.Mandatory = False
        Me.txtConsigneeSubentity.MaxLength = 35
        Me.txtConsigneeSubentity.Name = "txtConsigneeSubentity"
        Me.txtConsigneeSubentity.Size = New System.Drawing.Size(261, 20)
        Me.txtConsigneeSubentity.TabIndex = 28
        '
        'txtConsigneeSubentityCode
        '
        Me.txtConsigneeSubentityCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtConsigneeSubentityCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeSubentityCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeSubentityCode.Location = New System.Drawing.Point(505, 229)
        Me.txtConsigneeSubentityCode.Mandatory = False
        Me.txtConsigneeSubentityCode.MaxLength = 9
        Me.txtConsigneeSubentityCode.Name = "txtConsigneeSubentityCode"
        Me.txtConsigneeSubentityCode.Size = New System.Drawing.Size(261, 20)
        Me.txtConsigneeSubentityCode.TabIndex = 27
        '
        'txtConsigneeCityName
        '
        Me.txtConsigneeCityName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtConsigneeCityName.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeCityName.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeCityName.Location = New System.Drawing.Point(505, 207)
        Me.txtConsigneeCityName.Mandatory = False
        Me.txtConsigneeCityName.MaxLength = 35
        Me.txtConsigneeCityName.Name = "txtConsigneeCityName"
        Me.txtConsigneeCityName.Size = New System.Drawing.Size(261, 20)
        Me.txtConsigneeCityName.TabIndex = 26
        '
        'lblINPDECRex
        '
        Me.lblINPDECRex.AutoSize = True
        Me.lblINPDECRex.BackColor = System.Drawing.Color.Transparent
        Me.lblINPDECRex.ForeColor = System.Drawing.Color.Sienna
        Me.lblINPDECRex.Location = New System.Drawing.Point(5, 186)
        Me.lblINPDECRex.Name = "lblINPDECRex"
        Me.lblINPDECRex.Size = New System.Drawing.Size(76, 14)
        Me.lblINPDECRex.TabIndex = 73
        Me.lblINPDECRex.Text = "(INPDEC/REX)"
        Me.lblINPDECRex.Visible = False
        '
        'Party02A
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.lblINPDECRex)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbConsigneeCountryCode)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtConsigneePostalZone)
        Me.Controls.Add(Me.txtConsigneeSubentity)
        Me.Controls.Add(Me.txtConsigneeSubentityCode)
        Me.Controls.Add(Me.txtConsigneeCityName)
        Me.Controls.Add(Me.PaneCaption3)
        Me.Controls.Add(Me.PaneCaption2)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtConsigneeAddress2)
        Me.Controls.Add(Me.txtConsigneeName2)
        Me.Controls.Add(Me.txtConsigneeAddress1)
        Me.Controls.Add(Me.cmbConsigneeName1)
        Me.Controls.Add(Me.btnAdd3)
        Me.Controls.Add(Me.cmbConsigneeShortCode)
        Me.Controls.Add(Me.lblAddress)
        Me.Controls.Add(Me.lblName1)
        Me.Controls.Add(Me.lblInhouseShortCode1)
        Me.Controls.Add(Me.txtExporterName2)
        Me.Controls.Add(Me.cmbExporterName1)
        Me.Controls.Add(Me.cmbExporterCRNumber)
        Me.Controls.Add(Me.btnAdd2)
        Me.Controls.Add(Me.cmbExporterShortCode)
        Me.Controls.Add(Me.txtOutCarrierName3)
        Me.Controls.Add(Me.txtOutCarrierName2)
        Me.Controls.Add(Me.cmbOutCarrierName1)
        Me.Controls.Add(Me.cmbOutCarrierCRNumber)
        Me.Controls.Add(Me.btnAdd1)
        Me.Controls.Add(Me.cmbOutCarrierShortCode)
        Me.Controls.Add(Me.lblCompanyName)
        Me.Controls.Add(Me.lblCRNumber)
        Me.Controls.Add(Me.lblInhouseShortCode)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Party02A"
        Me.Size = New System.Drawing.Size(810, 325)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
