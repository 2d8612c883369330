Partial Class Party02C
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mai nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblInhouseShortCode = New System.Windows.Forms.Label
        Me.lblCRNumber = New System.Windows.Forms.Label
        Me.lblCompanyName = New System.Windows.Forms.Label
        Me.cmbOutCarrierShortCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.btnAdd1 = New System.Windows.Forms.Button
        Me.cmbOutCarrierCRNumber = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.cmbOutCarrierName1 = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.txtOutCarrierName2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.cmbExporterShortCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.btnAdd2 = New System.Windows.Forms.Button
        Me.cmbExporterCRNumber = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.cmbExporterName1 = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.txtExporterName2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblInhouseShortCode1 = New System.Windows.Forms.Label
        Me.lblName1 = New System.Windows.Forms.Label
        Me.lblAddress = New System.Windows.Forms.Label
        Me.cmbConsigneeShortCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.btnAdd3 = New System.Windows.Forms.Button
        Me.cmbConsigneeName1 = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.txtConsigneeAddress1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtConsigneeName2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtConsigneeAddress2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.cmbUltimateConsigneeShortCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.btnAdd4 = New System.Windows.Forms.Button
        Me.cmbUltimateConsigneeName1 = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.txtUltimateConsigneeName2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtUltimateConsigneeName3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtUltimateConsigneeAddress1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtUltimateConsigneeAddress2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtUltimateConsigneeAddress3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.PaneCaption2 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.PaneCaption3 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.PaneCaption4 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.PaneCaption5 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.txtExporterAddress1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtExporterAddress2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.PaneCaption6 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtExporterSubentity = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtExporterSubentityCode = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtExporterCityName = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtExporterPostalZone = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbExporterCountryCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblExCityName = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.cmbConsigneeCountryCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtConsigneePostalZone = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtConsigneeSubentity = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtConsigneeSubentityCode = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtConsigneeCityName = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.cmbEndUserCountryCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtEndUserPostalZone = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtEndUserSubentity = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtEndUserSubentityCode = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtEndUserCityName = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblExCityInfo = New System.Windows.Forms.Label
        Me.lblCongCityInfo = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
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
        Me.cmbOutCarrierShortCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.FixedSingle
        Me.cmbOutCarrierShortCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbOutCarrierShortCode.ColumnNum = 3
        Me.cmbOutCarrierShortCode.ColumnWidth = "80;80;250"
        Me.cmbOutCarrierShortCode.DisplayMember = "Text"
        Me.cmbOutCarrierShortCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbOutCarrierShortCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbOutCarrierShortCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbOutCarrierShortCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbOutCarrierShortCode.DropDownWidth = 430
        Me.cmbOutCarrierShortCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbOutCarrierShortCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbOutCarrierShortCode.GridLineHorizontal = True
        Me.cmbOutCarrierShortCode.GridLineVertical = True
        Me.cmbOutCarrierShortCode.IntegralHeight = False
        Me.cmbOutCarrierShortCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbOutCarrierShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.solo_osservazione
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
        Me.cmbOutCarrierCRNumber.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.FixedSingle
        Me.cmbOutCarrierCRNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbOutCarrierCRNumber.ColumnNum = 3
        Me.cmbOutCarrierCRNumber.ColumnWidth = "80;80;250"
        Me.cmbOutCarrierCRNumber.DisplayMember = "Text"
        Me.cmbOutCarrierCRNumber.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbOutCarrierCRNumber.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbOutCarrierCRNumber.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbOutCarrierCRNumber.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbOutCarrierCRNumber.DropDownWidth = 440
        Me.cmbOutCarrierCRNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbOutCarrierCRNumber.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbOutCarrierCRNumber.GridLineHorizontal = True
        Me.cmbOutCarrierCRNumber.GridLineVertical = True
        Me.cmbOutCarrierCRNumber.IntegralHeight = False
        Me.cmbOutCarrierCRNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbOutCarrierCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.solo_osservazione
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
        Me.cmbOutCarrierName1.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.FixedSingle
        Me.cmbOutCarrierName1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbOutCarrierName1.ColumnNum = 3
        Me.cmbOutCarrierName1.ColumnWidth = "250;60;80"
        Me.cmbOutCarrierName1.DisplayMember = "Text"
        Me.cmbOutCarrierName1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbOutCarrierName1.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbOutCarrierName1.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbOutCarrierName1.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbOutCarrierName1.DropDownWidth = 410
        Me.cmbOutCarrierName1.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbOutCarrierName1.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbOutCarrierName1.GridLineHorizontal = True
        Me.cmbOutCarrierName1.GridLineVertical = True
        Me.cmbOutCarrierName1.IntegralHeight = False
        Me.cmbOutCarrierName1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbOutCarrierName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.solo_osservazione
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
        'cmbExporterShortCode
        '
        Me.cmbExporterShortCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.FixedSingle
        Me.cmbExporterShortCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbExporterShortCode.ColumnNum = 3
        Me.cmbExporterShortCode.ColumnWidth = "80;80;250"
        Me.cmbExporterShortCode.DisplayMember = "Text"
        Me.cmbExporterShortCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbExporterShortCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbExporterShortCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbExporterShortCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbExporterShortCode.DropDownWidth = 430
        Me.cmbExporterShortCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbExporterShortCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbExporterShortCode.GridLineHorizontal = True
        Me.cmbExporterShortCode.GridLineVertical = True
        Me.cmbExporterShortCode.IntegralHeight = False
        Me.cmbExporterShortCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbExporterShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.solo_osservazione
        Me.cmbExporterShortCode.Location = New System.Drawing.Point(113, 71)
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
        Me.btnAdd2.Location = New System.Drawing.Point(768, 71)
        Me.btnAdd2.Name = "btnAdd2"
        Me.btnAdd2.Size = New System.Drawing.Size(39, 23)
        Me.btnAdd2.TabIndex = 14
        Me.btnAdd2.Text = "Add"
        Me.btnAdd2.UseVisualStyleBackColor = True
        '
        'cmbExporterCRNumber
        '
        Me.cmbExporterCRNumber.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.FixedSingle
        Me.cmbExporterCRNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbExporterCRNumber.ColumnNum = 3
        Me.cmbExporterCRNumber.ColumnWidth = "80;80;250"
        Me.cmbExporterCRNumber.DisplayMember = "Text"
        Me.cmbExporterCRNumber.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbExporterCRNumber.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbExporterCRNumber.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbExporterCRNumber.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbExporterCRNumber.DropDownWidth = 440
        Me.cmbExporterCRNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbExporterCRNumber.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbExporterCRNumber.GridLineHorizontal = True
        Me.cmbExporterCRNumber.GridLineVertical = True
        Me.cmbExporterCRNumber.IntegralHeight = False
        Me.cmbExporterCRNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbExporterCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.solo_osservazione
        Me.cmbExporterCRNumber.Location = New System.Drawing.Point(239, 71)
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
        Me.cmbExporterName1.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.FixedSingle
        Me.cmbExporterName1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbExporterName1.ColumnNum = 3
        Me.cmbExporterName1.ColumnWidth = "250;60;80"
        Me.cmbExporterName1.DisplayMember = "Text"
        Me.cmbExporterName1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbExporterName1.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbExporterName1.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbExporterName1.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbExporterName1.DropDownWidth = 430
        Me.cmbExporterName1.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbExporterName1.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbExporterName1.GridLineHorizontal = True
        Me.cmbExporterName1.GridLineVertical = True
        Me.cmbExporterName1.IntegralHeight = False
        Me.cmbExporterName1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbExporterName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.solo_osservazione
        Me.cmbExporterName1.Location = New System.Drawing.Point(405, 71)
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
        Me.txtExporterName2.Location = New System.Drawing.Point(405, 94)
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
        Me.lblInhouseShortCode1.Location = New System.Drawing.Point(110, 236)
        Me.lblInhouseShortCode1.Name = "lblInhouseShortCode1"
        Me.lblInhouseShortCode1.Size = New System.Drawing.Size(121, 14)
        Me.lblInhouseShortCode1.TabIndex = 19
        Me.lblInhouseShortCode1.Text = "In-house/Short Code"
        '
        'lblName1
        '
        Me.lblName1.AutoSize = True
        Me.lblName1.BackColor = System.Drawing.Color.Transparent
        Me.lblName1.Location = New System.Drawing.Point(236, 236)
        Me.lblName1.Name = "lblName1"
        Me.lblName1.Size = New System.Drawing.Size(38, 14)
        Me.lblName1.TabIndex = 20
        Me.lblName1.Text = "Name"
        '
        'lblAddress
        '
        Me.lblAddress.AutoSize = True
        Me.lblAddress.BackColor = System.Drawing.Color.Transparent
        Me.lblAddress.Location = New System.Drawing.Point(501, 236)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(55, 14)
        Me.lblAddress.TabIndex = 21
        Me.lblAddress.Text = "Address"
        '
        'cmbConsigneeShortCode
        '
        Me.cmbConsigneeShortCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.FixedSingle
        Me.cmbConsigneeShortCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbConsigneeShortCode.ColumnNum = 3
        Me.cmbConsigneeShortCode.ColumnWidth = "60;250;250"
        Me.cmbConsigneeShortCode.DisplayMember = "Text"
        Me.cmbConsigneeShortCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbConsigneeShortCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbConsigneeShortCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbConsigneeShortCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbConsigneeShortCode.DropDownWidth = 580
        Me.cmbConsigneeShortCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbConsigneeShortCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbConsigneeShortCode.GridLineHorizontal = True
        Me.cmbConsigneeShortCode.GridLineVertical = True
        Me.cmbConsigneeShortCode.IntegralHeight = False
        Me.cmbConsigneeShortCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbConsigneeShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.solo_osservazione
        Me.cmbConsigneeShortCode.Location = New System.Drawing.Point(113, 250)
        Me.cmbConsigneeShortCode.ManagingFastMouseMoving = True
        Me.cmbConsigneeShortCode.ManagingFastMouseMovingInterval = 30
        Me.cmbConsigneeShortCode.Mandatory = False
        Me.cmbConsigneeShortCode.MaxLength = 10
        Me.cmbConsigneeShortCode.Name = "cmbConsigneeShortCode"
        Me.cmbConsigneeShortCode.Size = New System.Drawing.Size(118, 21)
        Me.cmbConsigneeShortCode.TabIndex = 24
        '
        'btnAdd3
        '
        Me.btnAdd3.Location = New System.Drawing.Point(768, 250)
        Me.btnAdd3.Name = "btnAdd3"
        Me.btnAdd3.Size = New System.Drawing.Size(39, 23)
        Me.btnAdd3.TabIndex = 34
        Me.btnAdd3.Text = "Add"
        Me.btnAdd3.UseVisualStyleBackColor = True
        '
        'cmbConsigneeName1
        '
        Me.cmbConsigneeName1.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.FixedSingle
        Me.cmbConsigneeName1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbConsigneeName1.ColumnNum = 3
        Me.cmbConsigneeName1.ColumnWidth = "250;60;250"
        Me.cmbConsigneeName1.DisplayMember = "Text"
        Me.cmbConsigneeName1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbConsigneeName1.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbConsigneeName1.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbConsigneeName1.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbConsigneeName1.DropDownWidth = 580
        Me.cmbConsigneeName1.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbConsigneeName1.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbConsigneeName1.GridLineHorizontal = True
        Me.cmbConsigneeName1.GridLineVertical = True
        Me.cmbConsigneeName1.IntegralHeight = False
        Me.cmbConsigneeName1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbConsigneeName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.solo_osservazione
        Me.cmbConsigneeName1.Location = New System.Drawing.Point(239, 250)
        Me.cmbConsigneeName1.ManagingFastMouseMoving = True
        Me.cmbConsigneeName1.ManagingFastMouseMovingInterval = 30
        Me.cmbConsigneeName1.Mandatory = False
        Me.cmbConsigneeName1.MaxLength = 35
        Me.cmbConsigneeName1.Name = "cmbConsigneeName1"
        Me.cmbConsigneeName1.Size = New System.Drawing.Size(260, 21)
        Me.cmbConsigneeName1.TabIndex = 25
        '
        'txtConsigneeAddress1
        '
        Me.txtConsigneeAddress1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtConsigneeAddress1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeAddress1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeAddress1.Location = New System.Drawing.Point(505, 250)
        Me.txtConsigneeAddress1.Mandatory = False
        Me.txtConsigneeAddress1.MaxLength = 35
        Me.txtConsigneeAddress1.Name = "txtConsigneeAddress1"
        Me.txtConsigneeAddress1.Size = New System.Drawing.Size(260, 20)
        Me.txtConsigneeAddress1.TabIndex = 27
        '
        'txtConsigneeName2
        '
        Me.txtConsigneeName2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtConsigneeName2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeName2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeName2.Location = New System.Drawing.Point(239, 273)
        Me.txtConsigneeName2.Mandatory = False
        Me.txtConsigneeName2.MaxLength = 35
        Me.txtConsigneeName2.Name = "txtConsigneeName2"
        Me.txtConsigneeName2.Size = New System.Drawing.Size(260, 20)
        Me.txtConsigneeName2.TabIndex = 26
        '
        'txtConsigneeAddress2
        '
        Me.txtConsigneeAddress2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtConsigneeAddress2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeAddress2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeAddress2.Location = New System.Drawing.Point(505, 272)
        Me.txtConsigneeAddress2.Mandatory = False
        Me.txtConsigneeAddress2.MaxLength = 35
        Me.txtConsigneeAddress2.Name = "txtConsigneeAddress2"
        Me.txtConsigneeAddress2.Size = New System.Drawing.Size(260, 20)
        Me.txtConsigneeAddress2.TabIndex = 28
        '
        'cmbUltimateConsigneeShortCode
        '
        Me.cmbUltimateConsigneeShortCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.FixedSingle
        Me.cmbUltimateConsigneeShortCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbUltimateConsigneeShortCode.ColumnNum = 3
        Me.cmbUltimateConsigneeShortCode.ColumnWidth = "60;250;250"
        Me.cmbUltimateConsigneeShortCode.DisplayMember = "Text"
        Me.cmbUltimateConsigneeShortCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbUltimateConsigneeShortCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbUltimateConsigneeShortCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbUltimateConsigneeShortCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbUltimateConsigneeShortCode.DropDownWidth = 580
        Me.cmbUltimateConsigneeShortCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbUltimateConsigneeShortCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbUltimateConsigneeShortCode.GridLineHorizontal = True
        Me.cmbUltimateConsigneeShortCode.GridLineVertical = True
        Me.cmbUltimateConsigneeShortCode.IntegralHeight = False
        Me.cmbUltimateConsigneeShortCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbUltimateConsigneeShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.solo_osservazione
        Me.cmbUltimateConsigneeShortCode.Location = New System.Drawing.Point(113, 407)
        Me.cmbUltimateConsigneeShortCode.ManagingFastMouseMoving = True
        Me.cmbUltimateConsigneeShortCode.ManagingFastMouseMovingInterval = 30
        Me.cmbUltimateConsigneeShortCode.Mandatory = False
        Me.cmbUltimateConsigneeShortCode.MaxLength = 10
        Me.cmbUltimateConsigneeShortCode.Name = "cmbUltimateConsigneeShortCode"
        Me.cmbUltimateConsigneeShortCode.Size = New System.Drawing.Size(118, 21)
        Me.cmbUltimateConsigneeShortCode.TabIndex = 34
        '
        'btnAdd4
        '
        Me.btnAdd4.Location = New System.Drawing.Point(768, 407)
        Me.btnAdd4.Name = "btnAdd4"
        Me.btnAdd4.Size = New System.Drawing.Size(39, 23)
        Me.btnAdd4.TabIndex = 45
        Me.btnAdd4.Text = "Add"
        Me.btnAdd4.UseVisualStyleBackColor = True
        '
        'cmbUltimateConsigneeName1
        '
        Me.cmbUltimateConsigneeName1.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.FixedSingle
        Me.cmbUltimateConsigneeName1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbUltimateConsigneeName1.ColumnNum = 3
        Me.cmbUltimateConsigneeName1.ColumnWidth = "250;60;250"
        Me.cmbUltimateConsigneeName1.DisplayMember = "Text"
        Me.cmbUltimateConsigneeName1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbUltimateConsigneeName1.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbUltimateConsigneeName1.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbUltimateConsigneeName1.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbUltimateConsigneeName1.DropDownWidth = 590
        Me.cmbUltimateConsigneeName1.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbUltimateConsigneeName1.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbUltimateConsigneeName1.GridLineHorizontal = True
        Me.cmbUltimateConsigneeName1.GridLineVertical = True
        Me.cmbUltimateConsigneeName1.IntegralHeight = False
        Me.cmbUltimateConsigneeName1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbUltimateConsigneeName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.solo_osservazione
        Me.cmbUltimateConsigneeName1.Location = New System.Drawing.Point(113, 431)
        Me.cmbUltimateConsigneeName1.ManagingFastMouseMoving = True
        Me.cmbUltimateConsigneeName1.ManagingFastMouseMovingInterval = 30
        Me.cmbUltimateConsigneeName1.Mandatory = False
        Me.cmbUltimateConsigneeName1.MaxLength = 50
        Me.cmbUltimateConsigneeName1.Name = "cmbUltimateConsigneeName1"
        Me.cmbUltimateConsigneeName1.Size = New System.Drawing.Size(386, 21)
        Me.cmbUltimateConsigneeName1.TabIndex = 35
        '
        'txtUltimateConsigneeName2
        '
        Me.txtUltimateConsigneeName2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtUltimateConsigneeName2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtUltimateConsigneeName2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtUltimateConsigneeName2.Location = New System.Drawing.Point(113, 455)
        Me.txtUltimateConsigneeName2.Mandatory = False
        Me.txtUltimateConsigneeName2.MaxLength = 50
        Me.txtUltimateConsigneeName2.Name = "txtUltimateConsigneeName2"
        Me.txtUltimateConsigneeName2.Size = New System.Drawing.Size(386, 20)
        Me.txtUltimateConsigneeName2.TabIndex = 36
        '
        'txtUltimateConsigneeName3
        '
        Me.txtUltimateConsigneeName3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtUltimateConsigneeName3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtUltimateConsigneeName3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtUltimateConsigneeName3.Location = New System.Drawing.Point(6, 337)
        Me.txtUltimateConsigneeName3.Mandatory = False
        Me.txtUltimateConsigneeName3.MaxLength = 35
        Me.txtUltimateConsigneeName3.Name = "txtUltimateConsigneeName3"
        Me.txtUltimateConsigneeName3.Size = New System.Drawing.Size(105, 20)
        Me.txtUltimateConsigneeName3.TabIndex = 39
        Me.txtUltimateConsigneeName3.TabStop = False
        Me.txtUltimateConsigneeName3.Visible = False
        '
        'txtUltimateConsigneeAddress1
        '
        Me.txtUltimateConsigneeAddress1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtUltimateConsigneeAddress1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtUltimateConsigneeAddress1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtUltimateConsigneeAddress1.Location = New System.Drawing.Point(505, 408)
        Me.txtUltimateConsigneeAddress1.Mandatory = False
        Me.txtUltimateConsigneeAddress1.MaxLength = 35
        Me.txtUltimateConsigneeAddress1.Name = "txtUltimateConsigneeAddress1"
        Me.txtUltimateConsigneeAddress1.Size = New System.Drawing.Size(260, 20)
        Me.txtUltimateConsigneeAddress1.TabIndex = 39
        '
        'txtUltimateConsigneeAddress2
        '
        Me.txtUltimateConsigneeAddress2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtUltimateConsigneeAddress2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtUltimateConsigneeAddress2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtUltimateConsigneeAddress2.Location = New System.Drawing.Point(505, 430)
        Me.txtUltimateConsigneeAddress2.Mandatory = False
        Me.txtUltimateConsigneeAddress2.MaxLength = 35
        Me.txtUltimateConsigneeAddress2.Name = "txtUltimateConsigneeAddress2"
        Me.txtUltimateConsigneeAddress2.Size = New System.Drawing.Size(260, 20)
        Me.txtUltimateConsigneeAddress2.TabIndex = 40
        '
        'txtUltimateConsigneeAddress3
        '
        Me.txtUltimateConsigneeAddress3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtUltimateConsigneeAddress3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtUltimateConsigneeAddress3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtUltimateConsigneeAddress3.Location = New System.Drawing.Point(505, 452)
        Me.txtUltimateConsigneeAddress3.Mandatory = False
        Me.txtUltimateConsigneeAddress3.MaxLength = 35
        Me.txtUltimateConsigneeAddress3.Name = "txtUltimateConsigneeAddress3"
        Me.txtUltimateConsigneeAddress3.Size = New System.Drawing.Size(260, 20)
        Me.txtUltimateConsigneeAddress3.TabIndex = 41
        Me.txtUltimateConsigneeAddress3.TabStop = False
        Me.txtUltimateConsigneeAddress3.Visible = False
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
        Me.PaneCaption2.Location = New System.Drawing.Point(0, 74)
        Me.PaneCaption2.Name = "PaneCaption2"
        Me.PaneCaption2.Size = New System.Drawing.Size(111, 18)
        Me.PaneCaption2.TabIndex = 38
        '
        'PaneCaption3
        '
        Me.PaneCaption3.Caption = "Consignee"
        Me.PaneCaption3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption3.Location = New System.Drawing.Point(0, 253)
        Me.PaneCaption3.Name = "PaneCaption3"
        Me.PaneCaption3.Size = New System.Drawing.Size(111, 18)
        Me.PaneCaption3.TabIndex = 22
        '
        'PaneCaption4
        '
        Me.PaneCaption4.Caption = "End"
        Me.PaneCaption4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption4.Location = New System.Drawing.Point(0, 407)
        Me.PaneCaption4.Name = "PaneCaption4"
        Me.PaneCaption4.Size = New System.Drawing.Size(111, 18)
        Me.PaneCaption4.TabIndex = 30
        '
        'PaneCaption5
        '
        Me.PaneCaption5.Caption = "User"
        Me.PaneCaption5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption5.Location = New System.Drawing.Point(0, 425)
        Me.PaneCaption5.Name = "PaneCaption5"
        Me.PaneCaption5.Size = New System.Drawing.Size(111, 18)
        Me.PaneCaption5.TabIndex = 31
        '
        'txtExporterAddress1
        '
        Me.txtExporterAddress1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtExporterAddress1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtExporterAddress1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtExporterAddress1.Location = New System.Drawing.Point(3, 120)
        Me.txtExporterAddress1.Mandatory = False
        Me.txtExporterAddress1.MaxLength = 35
        Me.txtExporterAddress1.Name = "txtExporterAddress1"
        Me.txtExporterAddress1.Size = New System.Drawing.Size(271, 20)
        Me.txtExporterAddress1.TabIndex = 16
        '
        'txtExporterAddress2
        '
        Me.txtExporterAddress2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtExporterAddress2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtExporterAddress2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtExporterAddress2.Location = New System.Drawing.Point(3, 142)
        Me.txtExporterAddress2.Mandatory = False
        Me.txtExporterAddress2.MaxLength = 35
        Me.txtExporterAddress2.Name = "txtExporterAddress2"
        Me.txtExporterAddress2.Size = New System.Drawing.Size(271, 20)
        Me.txtExporterAddress2.TabIndex = 17
        '
        'PaneCaption6
        '
        Me.PaneCaption6.Caption = "Strategic Goods"
        Me.PaneCaption6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption6.InactiveGradientHighColor = System.Drawing.Color.White
        Me.PaneCaption6.InactiveGradientLowColor = System.Drawing.Color.White
        Me.PaneCaption6.InactiveTextColor = System.Drawing.Color.Sienna
        Me.PaneCaption6.Location = New System.Drawing.Point(0, 443)
        Me.PaneCaption6.Name = "PaneCaption6"
        Me.PaneCaption6.Size = New System.Drawing.Size(111, 18)
        Me.PaneCaption6.TabIndex = 40
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(3, 103)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 14)
        Me.Label1.TabIndex = 41
        Me.Label1.Text = "Address"
        '
        'txtExporterSubentity
        '
        Me.txtExporterSubentity.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtExporterSubentity.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtExporterSubentity.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtExporterSubentity.Location = New System.Drawing.Point(475, 164)
        Me.txtExporterSubentity.Mandatory = False
        Me.txtExporterSubentity.MaxLength = 35
        Me.txtExporterSubentity.Name = "txtExporterSubentity"
        Me.txtExporterSubentity.Size = New System.Drawing.Size(290, 20)
        Me.txtExporterSubentity.TabIndex = 21
        '
        'txtExporterSubentityCode
        '
        Me.txtExporterSubentityCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtExporterSubentityCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtExporterSubentityCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtExporterSubentityCode.Location = New System.Drawing.Point(475, 142)
        Me.txtExporterSubentityCode.Mandatory = False
        Me.txtExporterSubentityCode.MaxLength = 9
        Me.txtExporterSubentityCode.Name = "txtExporterSubentityCode"
        Me.txtExporterSubentityCode.Size = New System.Drawing.Size(290, 20)
        Me.txtExporterSubentityCode.TabIndex = 20
        '
        'txtExporterCityName
        '
        Me.txtExporterCityName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtExporterCityName.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtExporterCityName.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtExporterCityName.Location = New System.Drawing.Point(475, 120)
        Me.txtExporterCityName.Mandatory = False
        Me.txtExporterCityName.MaxLength = 35
        Me.txtExporterCityName.Name = "txtExporterCityName"
        Me.txtExporterCityName.Size = New System.Drawing.Size(290, 20)
        Me.txtExporterCityName.TabIndex = 19
        '
        'txtExporterPostalZone
        '
        Me.txtExporterPostalZone.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtExporterPostalZone.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtExporterPostalZone.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtExporterPostalZone.Location = New System.Drawing.Point(475, 186)
        Me.txtExporterPostalZone.Mandatory = False
        Me.txtExporterPostalZone.MaxLength = 9
        Me.txtExporterPostalZone.Name = "txtExporterPostalZone"
        Me.txtExporterPostalZone.Size = New System.Drawing.Size(290, 20)
        Me.txtExporterPostalZone.TabIndex = 22
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(282, 215)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 14)
        Me.Label2.TabIndex = 47
        Me.Label2.Text = "Country Code"
        '
        'cmbExporterCountryCode
        '
        Me.cmbExporterCountryCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.FixedSingle
        Me.cmbExporterCountryCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbExporterCountryCode.ColumnNum = 2
        Me.cmbExporterCountryCode.ColumnWidth = "60;220"
        Me.cmbExporterCountryCode.DisplayMember = "Text"
        Me.cmbExporterCountryCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbExporterCountryCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbExporterCountryCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbExporterCountryCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbExporterCountryCode.DropDownWidth = 300
        Me.cmbExporterCountryCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbExporterCountryCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbExporterCountryCode.GridLineHorizontal = True
        Me.cmbExporterCountryCode.GridLineVertical = True
        Me.cmbExporterCountryCode.IntegralHeight = False
        Me.cmbExporterCountryCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbExporterCountryCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.solo_osservazione
        Me.cmbExporterCountryCode.Location = New System.Drawing.Point(475, 208)
        Me.cmbExporterCountryCode.ManagingFastMouseMoving = True
        Me.cmbExporterCountryCode.ManagingFastMouseMovingInterval = 30
        Me.cmbExporterCountryCode.Mandatory = False
        Me.cmbExporterCountryCode.MaxLength = 3
        Me.cmbExporterCountryCode.Name = "cmbExporterCountryCode"
        Me.cmbExporterCountryCode.Size = New System.Drawing.Size(63, 21)
        Me.cmbExporterCountryCode.TabIndex = 23
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(282, 192)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 14)
        Me.Label3.TabIndex = 49
        Me.Label3.Text = "Postal Zone"
        '
        'lblExCityName
        '
        Me.lblExCityName.AutoSize = True
        Me.lblExCityName.BackColor = System.Drawing.Color.Transparent
        Me.lblExCityName.Location = New System.Drawing.Point(282, 126)
        Me.lblExCityName.Name = "lblExCityName"
        Me.lblExCityName.Size = New System.Drawing.Size(62, 14)
        Me.lblExCityName.TabIndex = 50
        Me.lblExCityName.Text = "City Name"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(282, 147)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(138, 14)
        Me.Label5.TabIndex = 51
        Me.Label5.Text = "Country Subentity Code"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(282, 169)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(106, 14)
        Me.Label6.TabIndex = 52
        Me.Label6.Text = "Country Subentity"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(282, 343)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(106, 14)
        Me.Label7.TabIndex = 62
        Me.Label7.Text = "Country Subentity"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(282, 320)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(138, 14)
        Me.Label8.TabIndex = 61
        Me.Label8.Text = "Country Subentity Code"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(282, 297)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(62, 14)
        Me.Label9.TabIndex = 60
        Me.Label9.Text = "City Name"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(282, 366)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(72, 14)
        Me.Label10.TabIndex = 59
        Me.Label10.Text = "Postal Zone"
        '
        'cmbConsigneeCountryCode
        '
        Me.cmbConsigneeCountryCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.FixedSingle
        Me.cmbConsigneeCountryCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbConsigneeCountryCode.ColumnNum = 2
        Me.cmbConsigneeCountryCode.ColumnWidth = "60;220"
        Me.cmbConsigneeCountryCode.DisplayMember = "Text"
        Me.cmbConsigneeCountryCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbConsigneeCountryCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbConsigneeCountryCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbConsigneeCountryCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbConsigneeCountryCode.DropDownWidth = 300
        Me.cmbConsigneeCountryCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbConsigneeCountryCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbConsigneeCountryCode.GridLineHorizontal = True
        Me.cmbConsigneeCountryCode.GridLineVertical = True
        Me.cmbConsigneeCountryCode.IntegralHeight = False
        Me.cmbConsigneeCountryCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbConsigneeCountryCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.solo_osservazione
        Me.cmbConsigneeCountryCode.Location = New System.Drawing.Point(505, 382)
        Me.cmbConsigneeCountryCode.ManagingFastMouseMoving = True
        Me.cmbConsigneeCountryCode.ManagingFastMouseMovingInterval = 30
        Me.cmbConsigneeCountryCode.Mandatory = False
        Me.cmbConsigneeCountryCode.MaxLength = 3
        Me.cmbConsigneeCountryCode.Name = "cmbConsigneeCountryCode"
        Me.cmbConsigneeCountryCode.Size = New System.Drawing.Size(63, 21)
        Me.cmbConsigneeCountryCode.TabIndex = 33
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Location = New System.Drawing.Point(282, 389)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(83, 14)
        Me.Label11.TabIndex = 58
        Me.Label11.Text = "Country Code"
        '
        'txtConsigneePostalZone
        '
        Me.txtConsigneePostalZone.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtConsigneePostalZone.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneePostalZone.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneePostalZone.Location = New System.Drawing.Point(505, 360)
        Me.txtConsigneePostalZone.Mandatory = False
        Me.txtConsigneePostalZone.MaxLength = 9
        Me.txtConsigneePostalZone.Name = "txtConsigneePostalZone"
        Me.txtConsigneePostalZone.Size = New System.Drawing.Size(260, 20)
        Me.txtConsigneePostalZone.TabIndex = 32
        '
        'txtConsigneeSubentity
        '
        Me.txtConsigneeSubentity.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtConsigneeSubentity.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeSubentity.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeSubentity.Location = New System.Drawing.Point(505, 338)
        Me.txtConsigneeSubentity.Mandatory = False
        Me.txtConsigneeSubentity.MaxLength = 35
        Me.txtConsigneeSubentity.Name = "txtConsigneeSubentity"
        Me.txtConsigneeSubentity.Size = New System.Drawing.Size(260, 20)
        Me.txtConsigneeSubentity.TabIndex = 31
        '
        'txtConsigneeSubentityCode
        '
        Me.txtConsigneeSubentityCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtConsigneeSubentityCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeSubentityCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeSubentityCode.Location = New System.Drawing.Point(505, 316)
        Me.txtConsigneeSubentityCode.Mandatory = False
        Me.txtConsigneeSubentityCode.MaxLength = 9
        Me.txtConsigneeSubentityCode.Name = "txtConsigneeSubentityCode"
        Me.txtConsigneeSubentityCode.Size = New System.Drawing.Size(260, 20)
        Me.txtConsigneeSubentityCode.TabIndex = 30
        '
        'txtConsigneeCityName
        '
        Me.txtConsigneeCityName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtConsigneeCityName.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeCityName.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeCityName.Location = New System.Drawing.Point(505, 294)
        Me.txtConsigneeCityName.Mandatory = False
        Me.txtConsigneeCityName.MaxLength = 35
        Me.txtConsigneeCityName.Name = "txtConsigneeCityName"
        Me.txtConsigneeCityName.Size = New System.Drawing.Size(260, 20)
        Me.txtConsigneeCityName.TabIndex = 29
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Location = New System.Drawing.Point(385, 482)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(106, 14)
        Me.Label12.TabIndex = 72
        Me.Label12.Text = "Country Subentity"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Location = New System.Drawing.Point(4, 504)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(109, 28)
        Me.Label13.TabIndex = 71
        Me.Label13.Text = "Country Subentity " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Code"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Location = New System.Drawing.Point(4, 481)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(62, 14)
        Me.Label14.TabIndex = 70
        Me.Label14.Text = "City Name"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Location = New System.Drawing.Point(385, 504)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(72, 14)
        Me.Label15.TabIndex = 69
        Me.Label15.Text = "Postal Zone"
        '
        'cmbEndUserCountryCode
        '
        Me.cmbEndUserCountryCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.FixedSingle
        Me.cmbEndUserCountryCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbEndUserCountryCode.ColumnNum = 2
        Me.cmbEndUserCountryCode.ColumnWidth = "60;220"
        Me.cmbEndUserCountryCode.DisplayMember = "Text"
        Me.cmbEndUserCountryCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbEndUserCountryCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbEndUserCountryCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbEndUserCountryCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbEndUserCountryCode.DropDownWidth = 300
        Me.cmbEndUserCountryCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbEndUserCountryCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbEndUserCountryCode.GridLineHorizontal = True
        Me.cmbEndUserCountryCode.GridLineVertical = True
        Me.cmbEndUserCountryCode.IntegralHeight = False
        Me.cmbEndUserCountryCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbEndUserCountryCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.solo_osservazione
        Me.cmbEndUserCountryCode.Location = New System.Drawing.Point(505, 518)
        Me.cmbEndUserCountryCode.ManagingFastMouseMoving = True
        Me.cmbEndUserCountryCode.ManagingFastMouseMovingInterval = 30
        Me.cmbEndUserCountryCode.Mandatory = False
        Me.cmbEndUserCountryCode.MaxLength = 3
        Me.cmbEndUserCountryCode.Name = "cmbEndUserCountryCode"
        Me.cmbEndUserCountryCode.Size = New System.Drawing.Size(63, 21)
        Me.cmbEndUserCountryCode.TabIndex = 44
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(385, 527)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(83, 14)
        Me.Label16.TabIndex = 68
        Me.Label16.Text = "Country Code"
        '
        'txtEndUserPostalZone
        '
        Me.txtEndUserPostalZone.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtEndUserPostalZone.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtEndUserPostalZone.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtEndUserPostalZone.Location = New System.Drawing.Point(505, 496)
        Me.txtEndUserPostalZone.Mandatory = False
        Me.txtEndUserPostalZone.MaxLength = 9
        Me.txtEndUserPostalZone.Name = "txtEndUserPostalZone"
        Me.txtEndUserPostalZone.Size = New System.Drawing.Size(261, 20)
        Me.txtEndUserPostalZone.TabIndex = 43
        '
        'txtEndUserSubentity
        '
        Me.txtEndUserSubentity.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtEndUserSubentity.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtEndUserSubentity.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtEndUserSubentity.Location = New System.Drawing.Point(505, 474)
        Me.txtEndUserSubentity.Mandatory = False
        Me.txtEndUserSubentity.MaxLength = 35
        Me.txtEndUserSubentity.Name = "txtEndUserSubentity"
        Me.txtEndUserSubentity.Size = New System.Drawing.Size(261, 20)
        Me.txtEndUserSubentity.TabIndex = 42
        '
        'txtEndUserSubentityCode
        '
        Me.txtEndUserSubentityCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtEndUserSubentityCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtEndUserSubentityCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtEndUserSubentityCode.Location = New System.Drawing.Point(113, 501)
        Me.txtEndUserSubentityCode.Mandatory = False
        Me.txtEndUserSubentityCode.MaxLength = 9
        Me.txtEndUserSubentityCode.Name = "txtEndUserSubentityCode"
        Me.txtEndUserSubentityCode.Size = New System.Drawing.Size(261, 20)
        Me.txtEndUserSubentityCode.TabIndex = 38
        '
        'txtEndUserCityName
        '
        Me.txtEndUserCityName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtEndUserCityName.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtEndUserCityName.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtEndUserCityName.Location = New System.Drawing.Point(113, 478)
        Me.txtEndUserCityName.Mandatory = False
        Me.txtEndUserCityName.MaxLength = 35
        Me.txtEndUserCityName.Name = "txtEndUserCityName"
        Me.txtEndUserCityName.Size = New System.Drawing.Size(261, 20)
        Me.txtEndUserCityName.TabIndex = 37
        '
        'lblExCityInfo
        '
        Me.lblExCityInfo.AutoSize = True
        Me.lblExCityInfo.BackColor = System.Drawing.Color.Transparent
        Me.lblExCityInfo.ForeColor = System.Drawing.Color.Sienna
        Me.lblExCityInfo.Location = New System.Drawing.Point(344, 126)
        Me.lblExCityInfo.Name = "lblExCityInfo"
        Me.lblExCityInfo.Size = New System.Drawing.Size(126, 14)
        Me.lblExCityInfo.TabIndex = 73
        Me.lblExCityInfo.Text = "(Will be printed in CO)"
        '
        'lblCongCityInfo
        '
        Me.lblCongCityInfo.AutoSize = True
        Me.lblCongCityInfo.BackColor = System.Drawing.Color.Transparent
        Me.lblCongCityInfo.ForeColor = System.Drawing.Color.Sienna
        Me.lblCongCityInfo.Location = New System.Drawing.Point(356, 299)
        Me.lblCongCityInfo.Name = "lblCongCityInfo"
        Me.lblCongCityInfo.Size = New System.Drawing.Size(126, 14)
        Me.lblCongCityInfo.TabIndex = 74
        Me.lblCongCityInfo.Text = "(Will be printed in CO)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(110, 389)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(121, 14)
        Me.Label4.TabIndex = 75
        Me.Label4.Text = "In-house/Short Code"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.ForeColor = System.Drawing.Color.Sienna
        Me.Label17.Location = New System.Drawing.Point(4, 167)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(252, 14)
        Me.Label17.TabIndex = 76
        Me.Label17.Text = "* Address 3 will not print in Outward with CO"
        '
        'Party02C
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblCongCityInfo)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.cmbEndUserCountryCode)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.txtEndUserPostalZone)
        Me.Controls.Add(Me.txtEndUserSubentity)
        Me.Controls.Add(Me.txtEndUserSubentityCode)
        Me.Controls.Add(Me.txtEndUserCityName)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.cmbConsigneeCountryCode)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtConsigneePostalZone)
        Me.Controls.Add(Me.txtConsigneeSubentity)
        Me.Controls.Add(Me.txtConsigneeSubentityCode)
        Me.Controls.Add(Me.txtConsigneeCityName)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblExCityName)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbExporterCountryCode)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtExporterPostalZone)
        Me.Controls.Add(Me.txtExporterSubentity)
        Me.Controls.Add(Me.txtExporterSubentityCode)
        Me.Controls.Add(Me.txtExporterCityName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PaneCaption6)
        Me.Controls.Add(Me.txtExporterAddress2)
        Me.Controls.Add(Me.txtExporterAddress1)
        Me.Controls.Add(Me.PaneCaption5)
        Me.Controls.Add(Me.PaneCaption4)
        Me.Controls.Add(Me.PaneCaption3)
        Me.Controls.Add(Me.PaneCaption2)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtUltimateConsigneeAddress3)
        Me.Controls.Add(Me.txtUltimateConsigneeAddress2)
        Me.Controls.Add(Me.txtUltimateConsigneeAddress1)
        Me.Controls.Add(Me.txtUltimateConsigneeName3)
        Me.Controls.Add(Me.txtUltimateConsigneeName2)
        Me.Controls.Add(Me.cmbUltimateConsigneeName1)
        Me.Controls.Add(Me.btnAdd4)
        Me.Controls.Add(Me.cmbUltimateConsigneeShortCode)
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
        Me.Controls.Add(Me.txtOutCarrierName2)
        Me.Controls.Add(Me.cmbOutCarrierName1)
        Me.Controls.Add(Me.cmbOutCarrierCRNumber)
        Me.Controls.Add(Me.btnAdd1)
        Me.Controls.Add(Me.cmbOutCarrierShortCode)
        Me.Controls.Add(Me.lblCompanyName)
        Me.Controls.Add(Me.lblCRNumber)
        Me.Controls.Add(Me.lblInhouseShortCode)
        Me.Controls.Add(Me.lblExCityInfo)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Party02C"
        Me.Size = New System.Drawing.Size(810, 544)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
