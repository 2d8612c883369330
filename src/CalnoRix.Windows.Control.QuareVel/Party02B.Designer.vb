Partial Class Party02B
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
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
        Me.txtOutCarrierName3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblInhouseShortCode1 = New System.Windows.Forms.Label
        Me.lblName1 = New System.Windows.Forms.Label
        Me.lblAddress = New System.Windows.Forms.Label
        Me.cmbConsigneeShortCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.btnAdd3 = New System.Windows.Forms.Button
        Me.cmbConsigneeName1 = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.txtConsigneeAddress1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtConsigneeName2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtConsigneeAddress2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.PaneCaption3 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.btnAdd4 = New System.Windows.Forms.Button
        Me.cmbUltimateConsigneeName1 = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.txtUltimateConsigneeName2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtUltimateConsigneeAddress1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtUltimateConsigneeAddress2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.cmbUltimateConsigneeShortCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.PaneCaption4 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.PaneCaption5 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.PaneCaption6 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmbConsigneeCountryCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtConsigneePostalZone = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtConsigneeSubentity = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtConsigneeSubentityCode = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtConsigneeCityName = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.cmbEndUserCountryCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.txtEndUserPostalZone = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtEndUserSubentity = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtEndUserSubentityCode = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtEndUserCityName = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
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
        Me.cmbOutCarrierShortCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Standard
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
        Me.cmbOutCarrierShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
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
        Me.cmbOutCarrierCRNumber.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Standard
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
        Me.cmbOutCarrierCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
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
        Me.cmbOutCarrierName1.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Standard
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
        Me.cmbOutCarrierName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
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
        'lblInhouseShortCode1
        '
        Me.lblInhouseShortCode1.AutoSize = True
        Me.lblInhouseShortCode1.BackColor = System.Drawing.Color.Transparent
        Me.lblInhouseShortCode1.Location = New System.Drawing.Point(110, 88)
        Me.lblInhouseShortCode1.Name = "lblInhouseShortCode1"
        Me.lblInhouseShortCode1.Size = New System.Drawing.Size(121, 14)
        Me.lblInhouseShortCode1.TabIndex = 16
        Me.lblInhouseShortCode1.Text = "In-house/Short Code"
        '
        'lblName1
        '
        Me.lblName1.AutoSize = True
        Me.lblName1.BackColor = System.Drawing.Color.Transparent
        Me.lblName1.Location = New System.Drawing.Point(236, 88)
        Me.lblName1.Name = "lblName1"
        Me.lblName1.Size = New System.Drawing.Size(38, 14)
        Me.lblName1.TabIndex = 17
        Me.lblName1.Text = "Name"
        '
        'lblAddress
        '
        Me.lblAddress.AutoSize = True
        Me.lblAddress.BackColor = System.Drawing.Color.Transparent
        Me.lblAddress.Location = New System.Drawing.Point(501, 88)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(55, 14)
        Me.lblAddress.TabIndex = 18
        Me.lblAddress.Text = "Address"
        '
        'cmbConsigneeShortCode
        '
        Me.cmbConsigneeShortCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Standard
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
        Me.cmbConsigneeShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbConsigneeShortCode.Location = New System.Drawing.Point(113, 105)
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
        Me.btnAdd3.Location = New System.Drawing.Point(768, 105)
        Me.btnAdd3.Name = "btnAdd3"
        Me.btnAdd3.Size = New System.Drawing.Size(39, 23)
        Me.btnAdd3.TabIndex = 24
        Me.btnAdd3.Text = "Add"
        Me.btnAdd3.UseVisualStyleBackColor = True
        '
        'cmbConsigneeName1
        '
        Me.cmbConsigneeName1.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Standard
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
        Me.cmbConsigneeName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbConsigneeName1.Location = New System.Drawing.Point(239, 105)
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
        Me.txtConsigneeAddress1.Location = New System.Drawing.Point(505, 105)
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
        Me.txtConsigneeName2.Location = New System.Drawing.Point(239, 128)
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
        Me.txtConsigneeAddress2.Location = New System.Drawing.Point(505, 128)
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
        'PaneCaption3
        '
        Me.PaneCaption3.Caption = "Consignee"
        Me.PaneCaption3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption3.Location = New System.Drawing.Point(0, 108)
        Me.PaneCaption3.Name = "PaneCaption3"
        Me.PaneCaption3.Size = New System.Drawing.Size(111, 18)
        Me.PaneCaption3.TabIndex = 39
        '
        'btnAdd4
        '
        Me.btnAdd4.Location = New System.Drawing.Point(768, 270)
        Me.btnAdd4.Name = "btnAdd4"
        Me.btnAdd4.Size = New System.Drawing.Size(39, 23)
        Me.btnAdd4.TabIndex = 34
        Me.btnAdd4.Text = "Add"
        Me.btnAdd4.UseVisualStyleBackColor = True
        '
        'cmbUltimateConsigneeName1
        '
        Me.cmbUltimateConsigneeName1.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Standard
        Me.cmbUltimateConsigneeName1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbUltimateConsigneeName1.ColumnNum = 3
        Me.cmbUltimateConsigneeName1.ColumnWidth = "250;60;250"
        Me.cmbUltimateConsigneeName1.DisplayMember = "Text"
        Me.cmbUltimateConsigneeName1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbUltimateConsigneeName1.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbUltimateConsigneeName1.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbUltimateConsigneeName1.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbUltimateConsigneeName1.DropDownWidth = 590
        Me.cmbUltimateConsigneeName1.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbUltimateConsigneeName1.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbUltimateConsigneeName1.GridLineHorizontal = True
        Me.cmbUltimateConsigneeName1.GridLineVertical = True
        Me.cmbUltimateConsigneeName1.IntegralHeight = False
        Me.cmbUltimateConsigneeName1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbUltimateConsigneeName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbUltimateConsigneeName1.Location = New System.Drawing.Point(113, 294)
        Me.cmbUltimateConsigneeName1.ManagingFastMouseMoving = True
        Me.cmbUltimateConsigneeName1.ManagingFastMouseMovingInterval = 30
        Me.cmbUltimateConsigneeName1.Mandatory = False
        Me.cmbUltimateConsigneeName1.MaxLength = 50
        Me.cmbUltimateConsigneeName1.Name = "cmbUltimateConsigneeName1"
        Me.cmbUltimateConsigneeName1.Size = New System.Drawing.Size(385, 21)
        Me.cmbUltimateConsigneeName1.TabIndex = 30
        Me.cmbUltimateConsigneeName1.TabStop = False
        '
        'txtUltimateConsigneeName2
        '
        Me.txtUltimateConsigneeName2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtUltimateConsigneeName2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtUltimateConsigneeName2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtUltimateConsigneeName2.Location = New System.Drawing.Point(113, 318)
        Me.txtUltimateConsigneeName2.Mandatory = False
        Me.txtUltimateConsigneeName2.MaxLength = 50
        Me.txtUltimateConsigneeName2.Name = "txtUltimateConsigneeName2"
        Me.txtUltimateConsigneeName2.Size = New System.Drawing.Size(385, 20)
        Me.txtUltimateConsigneeName2.TabIndex = 31
        '
        'txtUltimateConsigneeAddress1
        '
        Me.txtUltimateConsigneeAddress1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtUltimateConsigneeAddress1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtUltimateConsigneeAddress1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtUltimateConsigneeAddress1.Location = New System.Drawing.Point(505, 270)
        Me.txtUltimateConsigneeAddress1.Mandatory = False
        Me.txtUltimateConsigneeAddress1.MaxLength = 35
        Me.txtUltimateConsigneeAddress1.Name = "txtUltimateConsigneeAddress1"
        Me.txtUltimateConsigneeAddress1.Size = New System.Drawing.Size(260, 20)
        Me.txtUltimateConsigneeAddress1.TabIndex = 33
        '
        'txtUltimateConsigneeAddress2
        '
        Me.txtUltimateConsigneeAddress2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtUltimateConsigneeAddress2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtUltimateConsigneeAddress2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtUltimateConsigneeAddress2.Location = New System.Drawing.Point(505, 293)
        Me.txtUltimateConsigneeAddress2.Mandatory = False
        Me.txtUltimateConsigneeAddress2.MaxLength = 35
        Me.txtUltimateConsigneeAddress2.Name = "txtUltimateConsigneeAddress2"
        Me.txtUltimateConsigneeAddress2.Size = New System.Drawing.Size(260, 20)
        Me.txtUltimateConsigneeAddress2.TabIndex = 35
        '
        'cmbUltimateConsigneeShortCode
        '
        Me.cmbUltimateConsigneeShortCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Standard
        Me.cmbUltimateConsigneeShortCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbUltimateConsigneeShortCode.ColumnNum = 3
        Me.cmbUltimateConsigneeShortCode.ColumnWidth = "60;250;250"
        Me.cmbUltimateConsigneeShortCode.DisplayMember = "Text"
        Me.cmbUltimateConsigneeShortCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbUltimateConsigneeShortCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbUltimateConsigneeShortCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbUltimateConsigneeShortCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbUltimateConsigneeShortCode.DropDownWidth = 580
        Me.cmbUltimateConsigneeShortCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbUltimateConsigneeShortCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbUltimateConsigneeShortCode.GridLineHorizontal = True
        Me.cmbUltimateConsigneeShortCode.GridLineVertical = True
        Me.cmbUltimateConsigneeShortCode.IntegralHeight = False
        Me.cmbUltimateConsigneeShortCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbUltimateConsigneeShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbUltimateConsigneeShortCode.Location = New System.Drawing.Point(113, 270)
        Me.cmbUltimateConsigneeShortCode.ManagingFastMouseMoving = True
        Me.cmbUltimateConsigneeShortCode.ManagingFastMouseMovingInterval = 30
        Me.cmbUltimateConsigneeShortCode.Mandatory = False
        Me.cmbUltimateConsigneeShortCode.MaxLength = 10
        Me.cmbUltimateConsigneeShortCode.Name = "cmbUltimateConsigneeShortCode"
        Me.cmbUltimateConsigneeShortCode.Size = New System.Drawing.Size(118, 21)
        Me.cmbUltimateConsigneeShortCode.TabIndex = 29
        Me.cmbUltimateConsigneeShortCode.TabStop = False
        '
        'PaneCaption4
        '
        Me.PaneCaption4.Caption = "End"
        Me.PaneCaption4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption4.Location = New System.Drawing.Point(0, 273)
        Me.PaneCaption4.Name = "PaneCaption4"
        Me.PaneCaption4.Size = New System.Drawing.Size(111, 18)
        Me.PaneCaption4.TabIndex = 40
        '
        'PaneCaption5
        '
        Me.PaneCaption5.Caption = "User"
        Me.PaneCaption5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption5.Location = New System.Drawing.Point(0, 291)
        Me.PaneCaption5.Name = "PaneCaption5"
        Me.PaneCaption5.Size = New System.Drawing.Size(111, 18)
        Me.PaneCaption5.TabIndex = 41
        '
        'PaneCaption6
        '
        Me.PaneCaption6.Caption = "Strategic Goods"
        Me.PaneCaption6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption6.InactiveGradientHighColor = System.Drawing.Color.White
        Me.PaneCaption6.InactiveGradientLowColor = System.Drawing.Color.White
        Me.PaneCaption6.InactiveTextColor = System.Drawing.Color.Sienna
        Me.PaneCaption6.Location = New System.Drawing.Point(1, 311)
        Me.PaneCaption6.Name = "PaneCaption6"
        Me.PaneCaption6.Size = New System.Drawing.Size(111, 18)
        Me.PaneCaption6.TabIndex = 42
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(361, 196)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(106, 14)
        Me.Label6.TabIndex = 72
        Me.Label6.Text = "Country Subentity"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(361, 174)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(138, 14)
        Me.Label5.TabIndex = 71
        Me.Label5.Text = "Country Subentity Code"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(361, 152)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 14)
        Me.Label4.TabIndex = 70
        Me.Label4.Text = "City Name"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(361, 219)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 14)
        Me.Label3.TabIndex = 69
        Me.Label3.Text = "Postal Zone"
        '
        'cmbConsigneeCountryCode
        '
        Me.cmbConsigneeCountryCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Standard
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
        Me.cmbConsigneeCountryCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbConsigneeCountryCode.Location = New System.Drawing.Point(504, 241)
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
        Me.Label2.Location = New System.Drawing.Point(361, 242)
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
        Me.txtConsigneePostalZone.Location = New System.Drawing.Point(504, 219)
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
        Me.txtConsigneeSubentity.Location = New System.Drawing.Point(504, 196)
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
        Me.txtConsigneeSubentityCode.Location = New System.Drawing.Point(504, 174)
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
        Me.txtConsigneeCityName.Location = New System.Drawing.Point(504, 152)
        Me.txtConsigneeCityName.Mandatory = False
        Me.txtConsigneeCityName.MaxLength = 35
        Me.txtConsigneeCityName.Name = "txtConsigneeCityName"
        Me.txtConsigneeCityName.Size = New System.Drawing.Size(261, 20)
        Me.txtConsigneeCityName.TabIndex = 26
        '
        'cmbEndUserCountryCode
        '
        Me.cmbEndUserCountryCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Standard
        Me.cmbEndUserCountryCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbEndUserCountryCode.ColumnNum = 2
        Me.cmbEndUserCountryCode.ColumnWidth = "60;220"
        Me.cmbEndUserCountryCode.DisplayMember = "Text"
        Me.cmbEndUserCountryCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbEndUserCountryCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbEndUserCountryCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbEndUserCountryCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbEndUserCountryCode.DropDownWidth = 300
        Me.cmbEndUserCountryCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbEndUserCountryCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbEndUserCountryCode.GridLineHorizontal = True
        Me.cmbEndUserCountryCode.GridLineVertical = True
        Me.cmbEndUserCountryCode.IntegralHeight = False
        Me.cmbEndUserCountryCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbEndUserCountryCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbEndUserCountryCode.Location = New System.Drawing.Point(505, 383)
        Me.cmbEndUserCountryCode.ManagingFastMouseMoving = True
        Me.cmbEndUserCountryCode.ManagingFastMouseMovingInterval = 30
        Me.cmbEndUserCountryCode.Mandatory = False
        Me.cmbEndUserCountryCode.MaxLength = 3
        Me.cmbEndUserCountryCode.Name = "cmbEndUserCountryCode"
        Me.cmbEndUserCountryCode.Size = New System.Drawing.Size(63, 21)
        Me.cmbEndUserCountryCode.TabIndex = 40
        '
        'txtEndUserPostalZone
        '
        Me.txtEndUserPostalZone.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtEndUserPostalZone.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtEndUserPostalZone.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtEndUserPostalZone.Location = New System.Drawing.Point(505, 361)
        Me.txtEndUserPostalZone.Mandatory = False
        Me.txtEndUserPostalZone.MaxLength = 9
        Me.txtEndUserPostalZone.Name = "txtEndUserPostalZone"
        Me.txtEndUserPostalZone.Size = New System.Drawing.Size(261, 20)
        Me.txtEndUserPostalZone.TabIndex = 39
        '
        'txtEndUserSubentity
        '
        Me.txtEndUserSubentity.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtEndUserSubentity.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtEndUserSubentity.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtEndUserSubentity.Location = New System.Drawing.Point(505, 339)
        Me.txtEndUserSubentity.Mandatory = False
        Me.txtEndUserSubentity.MaxLength = 35
        Me.txtEndUserSubentity.Name = "txtEndUserSubentity"
        Me.txtEndUserSubentity.Size = New System.Drawing.Size(261, 20)
        Me.txtEndUserSubentity.TabIndex = 38
        '
        'txtEndUserSubentityCode
        '
        Me.txtEndUserSubentityCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtEndUserSubentityCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtEndUserSubentityCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtEndUserSubentityCode.Location = New System.Drawing.Point(113, 364)
        Me.txtEndUserSubentityCode.Mandatory = False
        Me.txtEndUserSubentityCode.MaxLength = 9
        Me.txtEndUserSubentityCode.Name = "txtEndUserSubentityCode"
        Me.txtEndUserSubentityCode.Size = New System.Drawing.Size(261, 20)
        Me.txtEndUserSubentityCode.TabIndex = 37
        '
        'txtEndUserCityName
        '
        Me.txtEndUserCityName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtEndUserCityName.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtEndUserCityName.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtEndUserCityName.Location = New System.Drawing.Point(113, 341)
        Me.txtEndUserCityName.Mandatory = False
        Me.txtEndUserCityName.MaxLength = 35
        Me.txtEndUserCityName.Name = "txtEndUserCityName"
        Me.txtEndUserCityName.Size = New System.Drawing.Size(261, 20)
        Me.txtEndUserCityName.TabIndex = 36
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(384, 344)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(106, 14)
        Me.Label1.TabIndex = 82
        Me.Label1.Text = "Country Subentity"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(1, 371)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(107, 38)
        Me.Label7.TabIndex = 81
        Me.Label7.Text = "Country Subentity" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Code"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(1, 349)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(62, 14)
        Me.Label8.TabIndex = 80
        Me.Label8.Text = "City Name"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(384, 367)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(72, 14)
        Me.Label9.TabIndex = 79
        Me.Label9.Text = "Postal Zone"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(384, 390)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(83, 14)
        Me.Label10.TabIndex = 78
        Me.Label10.Text = "Country Code"
        '
        'Party02B
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.cmbEndUserCountryCode)
        Me.Controls.Add(Me.txtEndUserPostalZone)
        Me.Controls.Add(Me.txtEndUserSubentity)
        Me.Controls.Add(Me.txtEndUserSubentityCode)
        Me.Controls.Add(Me.txtEndUserCityName)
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
        Me.Controls.Add(Me.PaneCaption6)
        Me.Controls.Add(Me.PaneCaption5)
        Me.Controls.Add(Me.PaneCaption4)
        Me.Controls.Add(Me.PaneCaption3)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtUltimateConsigneeAddress2)
        Me.Controls.Add(Me.txtUltimateConsigneeAddress1)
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
        Me.Name = "Party02B"
        Me.Size = New System.Drawing.Size(810, 434)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
