Partial Public Class Party02
    Inherits Control.Base.PaneCaption

#Region "Windows Form Designer generated code"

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
        Me.txtConsigneeAddress3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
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
        Me.cmbOutCarrierShortCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fixed3D
        Me.cmbOutCarrierShortCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbOutCarrierShortCode.ColumnNum = 3
        Me.cmbOutCarrierShortCode.ColumnWidth = "80;80;250"
        Me.cmbOutCarrierShortCode.DisplayMember = "Text"
        Me.cmbOutCarrierShortCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbOutCarrierShortCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbOutCarrierShortCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbOutCarrierShortCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbOutCarrierShortCode.DropDownWidth = 430
        Me.cmbOutCarrierShortCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbOutCarrierShortCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbOutCarrierShortCode.GridLineHorizontal = True
        Me.cmbOutCarrierShortCode.GridLineVertical = True
        Me.cmbOutCarrierShortCode.IntegralHeight = False
        Me.cmbOutCarrierShortCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbOutCarrierShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.[Synchronous]
        Me.cmbOutCarrierShortCode.Location = New System.Drawing.Point(113, 22)
        Me.cmbOutCarrierShortCode.ManagingFastMouseMoving = True
        Me.cmbOutCarrierShortCode.ManagingFastMouseMovingInterval = 30
        Me.cmbOutCarrierShortCode.Mandatory = False
        Me.cmbOutCarrierShortCode.MaxLength = 10
        Me.cmbOutCarrierShortCode.Name = "cmbOutCarrierShortCode"
        Me.cmbOutCarrierShortCode.Size = New System.Drawing.Size(120, 21)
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
        Me.cmbOutCarrierCRNumber.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fixed3D
        Me.cmbOutCarrierCRNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbOutCarrierCRNumber.ColumnNum = 3
        Me.cmbOutCarrierCRNumber.ColumnWidth = "80;80;250"
        Me.cmbOutCarrierCRNumber.DisplayMember = "Text"
        Me.cmbOutCarrierCRNumber.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbOutCarrierCRNumber.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbOutCarrierCRNumber.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbOutCarrierCRNumber.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbOutCarrierCRNumber.DropDownWidth = 430
        Me.cmbOutCarrierCRNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbOutCarrierCRNumber.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbOutCarrierCRNumber.GridLineHorizontal = True
        Me.cmbOutCarrierCRNumber.GridLineVertical = True
        Me.cmbOutCarrierCRNumber.IntegralHeight = False
        Me.cmbOutCarrierCRNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbOutCarrierCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.[Synchronous]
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
        Me.cmbOutCarrierName1.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fixed3D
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
        Me.cmbOutCarrierName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.[Synchronous]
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
        Me.cmbExporterShortCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fixed3D
        Me.cmbExporterShortCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbExporterShortCode.ColumnNum = 3
        Me.cmbExporterShortCode.ColumnWidth = "80;80;250"
        Me.cmbExporterShortCode.DisplayMember = "Text"
        Me.cmbExporterShortCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbExporterShortCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbExporterShortCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbExporterShortCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbExporterShortCode.DropDownWidth = 430
        Me.cmbExporterShortCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbExporterShortCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbExporterShortCode.GridLineHorizontal = True
        Me.cmbExporterShortCode.GridLineVertical = True
        Me.cmbExporterShortCode.IntegralHeight = False
        Me.cmbExporterShortCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbExporterShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.[Synchronous]
        Me.cmbExporterShortCode.Location = New System.Drawing.Point(113, 93)
        Me.cmbExporterShortCode.ManagingFastMouseMoving = True
        Me.cmbExporterShortCode.ManagingFastMouseMovingInterval = 30
        Me.cmbExporterShortCode.Mandatory = False
        Me.cmbExporterShortCode.MaxLength = 10
        Me.cmbExporterShortCode.Name = "cmbExporterShortCode"
        Me.cmbExporterShortCode.Size = New System.Drawing.Size(120, 21)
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
        Me.cmbExporterCRNumber.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fixed3D
        Me.cmbExporterCRNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbExporterCRNumber.ColumnNum = 3
        Me.cmbExporterCRNumber.ColumnWidth = "80;80;250"
        Me.cmbExporterCRNumber.DisplayMember = "Text"
        Me.cmbExporterCRNumber.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbExporterCRNumber.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbExporterCRNumber.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbExporterCRNumber.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbExporterCRNumber.DropDownWidth = 430
        Me.cmbExporterCRNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbExporterCRNumber.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbExporterCRNumber.GridLineHorizontal = True
        Me.cmbExporterCRNumber.GridLineVertical = True
        Me.cmbExporterCRNumber.IntegralHeight = False
        Me.cmbExporterCRNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbExporterCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.[Synchronous]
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
        Me.cmbExporterName1.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fixed3D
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
        Me.cmbExporterName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.[Synchronous]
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
        Me.lblInhouseShortCode1.Location = New System.Drawing.Point(110, 148)
        Me.lblInhouseShortCode1.Name = "lblInhouseShortCode1"
        Me.lblInhouseShortCode1.Size = New System.Drawing.Size(121, 14)
        Me.lblInhouseShortCode1.TabIndex = 16
        Me.lblInhouseShortCode1.Text = "In-house/Short Code"
        '
        'lblName1
        '
        Me.lblName1.AutoSize = True
        Me.lblName1.BackColor = System.Drawing.Color.Transparent
        Me.lblName1.Location = New System.Drawing.Point(236, 148)
        Me.lblName1.Name = "lblName1"
        Me.lblName1.Size = New System.Drawing.Size(38, 14)
        Me.lblName1.TabIndex = 17
        Me.lblName1.Text = "Name"
        '
        'lblAddress
        '
        Me.lblAddress.AutoSize = True
        Me.lblAddress.BackColor = System.Drawing.Color.Transparent
        Me.lblAddress.Location = New System.Drawing.Point(501, 148)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(55, 14)
        Me.lblAddress.TabIndex = 18
        Me.lblAddress.Text = "Address"
        '
        'cmbConsigneeShortCode
        '
        Me.cmbConsigneeShortCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fixed3D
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
        Me.cmbConsigneeShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.[Synchronous]
        Me.cmbConsigneeShortCode.Location = New System.Drawing.Point(113, 165)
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
        Me.btnAdd3.Location = New System.Drawing.Point(768, 165)
        Me.btnAdd3.Name = "btnAdd3"
        Me.btnAdd3.Size = New System.Drawing.Size(39, 23)
        Me.btnAdd3.TabIndex = 24
        Me.btnAdd3.Text = "Add"
        Me.btnAdd3.UseVisualStyleBackColor = True
        '
        'cmbConsigneeName1
        '
        Me.cmbConsigneeName1.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fixed3D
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
        Me.cmbConsigneeName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.[Synchronous]
        Me.cmbConsigneeName1.Location = New System.Drawing.Point(239, 165)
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
        Me.txtConsigneeAddress1.Location = New System.Drawing.Point(505, 165)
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
        Me.txtConsigneeName2.Location = New System.Drawing.Point(239, 188)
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
        Me.txtConsigneeAddress2.Location = New System.Drawing.Point(505, 188)
        Me.txtConsigneeAddress2.Mandatory = False
        Me.txtConsigneeAddress2.MaxLength = 35
        Me.txtConsigneeAddress2.Name = "txtConsigneeAddress2"
        Me.txtConsigneeAddress2.Size = New System.Drawing.Size(260, 20)
        Me.txtConsigneeAddress2.TabIndex = 25
        '
        'txtConsigneeAddress3
        '
        Me.txtConsigneeAddress3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtConsigneeAddress3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeAddress3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeAddress3.Location = New System.Drawing.Point(505, 210)
        Me.txtConsigneeAddress3.Mandatory = False
        Me.txtConsigneeAddress3.MaxLength = 35
        Me.txtConsigneeAddress3.Name = "txtConsigneeAddress3"
        Me.txtConsigneeAddress3.Size = New System.Drawing.Size(260, 20)
        Me.txtConsigneeAddress3.TabIndex = 26
        Me.txtConsigneeAddress3.TabStop = False
        Me.txtConsigneeAddress3.Visible = False
        '
        'cmbUltimateConsigneeShortCode
        '
        Me.cmbUltimateConsigneeShortCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fixed3D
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
        Me.cmbUltimateConsigneeShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.[Synchronous]
        Me.cmbUltimateConsigneeShortCode.Location = New System.Drawing.Point(113, 237)
        Me.cmbUltimateConsigneeShortCode.ManagingFastMouseMoving = True
        Me.cmbUltimateConsigneeShortCode.ManagingFastMouseMovingInterval = 30
        Me.cmbUltimateConsigneeShortCode.Mandatory = False
        Me.cmbUltimateConsigneeShortCode.MaxLength = 10
        Me.cmbUltimateConsigneeShortCode.Name = "cmbUltimateConsigneeShortCode"
        Me.cmbUltimateConsigneeShortCode.Size = New System.Drawing.Size(118, 21)
        Me.cmbUltimateConsigneeShortCode.TabIndex = 29
        Me.cmbUltimateConsigneeShortCode.TabStop = False
        '
        'btnAdd4
        '
        Me.btnAdd4.Location = New System.Drawing.Point(768, 237)
        Me.btnAdd4.Name = "btnAdd4"
        Me.btnAdd4.Size = New System.Drawing.Size(39, 23)
        Me.btnAdd4.TabIndex = 34
        Me.btnAdd4.Text = "Add"
        Me.btnAdd4.UseVisualStyleBackColor = True
        '
        'cmbUltimateConsigneeName1
        '
        Me.cmbUltimateConsigneeName1.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fixed3D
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
        Me.cmbUltimateConsigneeName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.[Synchronous]
        Me.cmbUltimateConsigneeName1.Location = New System.Drawing.Point(239, 237)
        Me.cmbUltimateConsigneeName1.ManagingFastMouseMoving = True
        Me.cmbUltimateConsigneeName1.ManagingFastMouseMovingInterval = 30
        Me.cmbUltimateConsigneeName1.Mandatory = False
        Me.cmbUltimateConsigneeName1.MaxLength = 50
        Me.cmbUltimateConsigneeName1.Name = "cmbUltimateConsigneeName1"
        Me.cmbUltimateConsigneeName1.Size = New System.Drawing.Size(260, 21)
        Me.cmbUltimateConsigneeName1.TabIndex = 30
        Me.cmbUltimateConsigneeName1.TabStop = False
        '
        'txtUltimateConsigneeName2
        '
        Me.txtUltimateConsigneeName2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtUltimateConsigneeName2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtUltimateConsigneeName2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtUltimateConsigneeName2.Location = New System.Drawing.Point(239, 260)
        Me.txtUltimateConsigneeName2.Mandatory = False
        Me.txtUltimateConsigneeName2.MaxLength = 50
        Me.txtUltimateConsigneeName2.Name = "txtUltimateConsigneeName2"
        Me.txtUltimateConsigneeName2.Size = New System.Drawing.Size(260, 20)
        Me.txtUltimateConsigneeName2.TabIndex = 31
        '
        'txtUltimateConsigneeName3
        '
        Me.txtUltimateConsigneeName3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtUltimateConsigneeName3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtUltimateConsigneeName3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtUltimateConsigneeName3.Location = New System.Drawing.Point(239, 282)
        Me.txtUltimateConsigneeName3.Mandatory = False
        Me.txtUltimateConsigneeName3.MaxLength = 35
        Me.txtUltimateConsigneeName3.Name = "txtUltimateConsigneeName3"
        Me.txtUltimateConsigneeName3.Size = New System.Drawing.Size(260, 20)
        Me.txtUltimateConsigneeName3.TabIndex = 32
        Me.txtUltimateConsigneeName3.TabStop = False
        Me.txtUltimateConsigneeName3.Visible = False
        '
        'txtUltimateConsigneeAddress1
        '
        Me.txtUltimateConsigneeAddress1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtUltimateConsigneeAddress1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtUltimateConsigneeAddress1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtUltimateConsigneeAddress1.Location = New System.Drawing.Point(505, 237)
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
        Me.txtUltimateConsigneeAddress2.Location = New System.Drawing.Point(505, 260)
        Me.txtUltimateConsigneeAddress2.Mandatory = False
        Me.txtUltimateConsigneeAddress2.MaxLength = 35
        Me.txtUltimateConsigneeAddress2.Name = "txtUltimateConsigneeAddress2"
        Me.txtUltimateConsigneeAddress2.Size = New System.Drawing.Size(260, 20)
        Me.txtUltimateConsigneeAddress2.TabIndex = 35
        '
        'txtUltimateConsigneeAddress3
        '
        Me.txtUltimateConsigneeAddress3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtUltimateConsigneeAddress3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtUltimateConsigneeAddress3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtUltimateConsigneeAddress3.Location = New System.Drawing.Point(505, 282)
        Me.txtUltimateConsigneeAddress3.Mandatory = False
        Me.txtUltimateConsigneeAddress3.MaxLength = 35
        Me.txtUltimateConsigneeAddress3.Name = "txtUltimateConsigneeAddress3"
        Me.txtUltimateConsigneeAddress3.Size = New System.Drawing.Size(260, 20)
        Me.txtUltimateConsigneeAddress3.TabIndex = 36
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
        Me.PaneCaption2.Location = New System.Drawing.Point(0, 96)
        Me.PaneCaption2.Name = "PaneCaption2"
        Me.PaneCaption2.Size = New System.Drawing.Size(111, 18)
        Me.PaneCaption2.TabIndex = 38
        '
        'PaneCaption3
        '
        Me.PaneCaption3.Caption = "Consignee"
        Me.PaneCaption3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption3.Location = New System.Drawing.Point(0, 168)
        Me.PaneCaption3.Name = "PaneCaption3"
        Me.PaneCaption3.Size = New System.Drawing.Size(111, 18)
        Me.PaneCaption3.TabIndex = 39
        '
        'PaneCaption4
        '
        Me.PaneCaption4.Caption = "End"
        Me.PaneCaption4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption4.Location = New System.Drawing.Point(0, 240)
        Me.PaneCaption4.Name = "PaneCaption4"
        Me.PaneCaption4.Size = New System.Drawing.Size(111, 18)
        Me.PaneCaption4.TabIndex = 40
        '
        'PaneCaption5
        '
        Me.PaneCaption5.Caption = "User"
        Me.PaneCaption5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption5.Location = New System.Drawing.Point(0, 258)
        Me.PaneCaption5.Name = "PaneCaption5"
        Me.PaneCaption5.Size = New System.Drawing.Size(111, 18)
        Me.PaneCaption5.TabIndex = 41
        '
        'Party02
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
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
        Me.Controls.Add(Me.txtConsigneeAddress3)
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
        Me.Name = "Party02"
        Me.Size = New System.Drawing.Size(810, 305)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
