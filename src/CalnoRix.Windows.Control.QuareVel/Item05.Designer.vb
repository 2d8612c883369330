Partial Class Item05
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form

    'Può essere modificata in Progettazione Windows Form.  Non modificarla 
    'nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
        gbxQuantityAndPacking = New System.Windows.Forms.GroupBox
        txtItemQuantity = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        txtTotalQuantity = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        txtUnitWeightVolume = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        txtInmostPackQuantity = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        txtInnerPackQuantity = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        txtInPackQuantity = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        txtOuterPackQuantity = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        lblTotalDutiableQuantity2 = New System.Windows.Forms.Label
        lblDutiableQuantity2 = New System.Windows.Forms.Label
        cmbInmostPackQuantity = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        cmbInnerPackQuantity = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        cmbInPackQuantity = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        cmbOuterPackQuantity = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        cmbTotalQuantity = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        cmbUnitWeightVolume = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        cmbItemQuantity = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        lblInmostPackQuantity = New System.Windows.Forms.Label
        lblInnerPackQuantity = New System.Windows.Forms.Label
        lblInPackQuantity = New System.Windows.Forms.Label
        lblOuterPackQuantity = New System.Windows.Forms.Label
        lblTotalDutiableQuantity1 = New System.Windows.Forms.Label
        lblDutiableQuantity1 = New System.Windows.Forms.Label
        lblItemQuantity = New System.Windows.Forms.Label
        gbxItem = New System.Windows.Forms.GroupBox
        cbxLoadAllPermitNos = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        cmbPreviousPermitNumber = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        lblPreferentialIndHelp = New System.Windows.Forms.Label
        Label1 = New System.Windows.Forms.Label
        txtAlcoholPercent = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        btnAdd = New System.Windows.Forms.Button
        lblWarehouseFactoryPreviousLotNumber2 = New System.Windows.Forms.Label
        lblWarehouseFactoryCurrentLotNumber2 = New System.Windows.Forms.Label
        cmbPreferentialIndicator = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        lblPreferentialIndicator = New System.Windows.Forms.Label
        cbxAutoUnbranded = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        cmbAlcoholPercent = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        cmbDGIndicator = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        lblDGIndicator = New System.Windows.Forms.Label
        cmbMarking = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        lblMarking2 = New System.Windows.Forms.Label
        lblAlcoholPercent = New System.Windows.Forms.Label
        txtModelName = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        lblModelName = New System.Windows.Forms.Label
        txtBrandName = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        lblBrandName = New System.Windows.Forms.Label
        txtCurrentLotNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        txtPreviousLotNumberorg = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Label2 = New System.Windows.Forms.Label
        ToolTip2 = New System.Windows.Forms.ToolTip(components)
        gbxQuantityAndPacking.SuspendLayout()
        gbxItem.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbxQuantityAndPacking
        '
        gbxQuantityAndPacking.BackColor = System.Drawing.Color.Lavender
        gbxQuantityAndPacking.Controls.Add(txtItemQuantity)
        gbxQuantityAndPacking.Controls.Add(txtTotalQuantity)
        gbxQuantityAndPacking.Controls.Add(txtUnitWeightVolume)
        gbxQuantityAndPacking.Controls.Add(txtInmostPackQuantity)
        gbxQuantityAndPacking.Controls.Add(txtInnerPackQuantity)
        gbxQuantityAndPacking.Controls.Add(txtInPackQuantity)
        gbxQuantityAndPacking.Controls.Add(txtOuterPackQuantity)
        gbxQuantityAndPacking.Controls.Add(lblTotalDutiableQuantity2)
        gbxQuantityAndPacking.Controls.Add(lblDutiableQuantity2)
        gbxQuantityAndPacking.Controls.Add(cmbInmostPackQuantity)
        gbxQuantityAndPacking.Controls.Add(cmbInnerPackQuantity)
        gbxQuantityAndPacking.Controls.Add(cmbInPackQuantity)
        gbxQuantityAndPacking.Controls.Add(cmbOuterPackQuantity)
        gbxQuantityAndPacking.Controls.Add(cmbTotalQuantity)
        gbxQuantityAndPacking.Controls.Add(cmbUnitWeightVolume)
        gbxQuantityAndPacking.Controls.Add(cmbItemQuantity)
        gbxQuantityAndPacking.Controls.Add(lblInmostPackQuantity)
        gbxQuantityAndPacking.Controls.Add(lblInnerPackQuantity)
        gbxQuantityAndPacking.Controls.Add(lblInPackQuantity)
        gbxQuantityAndPacking.Controls.Add(lblOuterPackQuantity)
        gbxQuantityAndPacking.Controls.Add(lblTotalDutiableQuantity1)
        gbxQuantityAndPacking.Controls.Add(lblDutiableQuantity1)
        gbxQuantityAndPacking.Controls.Add(lblItemQuantity)
        gbxQuantityAndPacking.Location = New System.Drawing.Point(3, 3)
        gbxQuantityAndPacking.Name = "gbxQuantityAndPacking"
        gbxQuantityAndPacking.Size = New System.Drawing.Size(386, 195)
        gbxQuantityAndPacking.TabIndex = 0
        gbxQuantityAndPacking.TabStop = False
        gbxQuantityAndPacking.Text = "Quantity And Packing"
        '
        'txtItemQuantity
        '
        txtItemQuantity.DecimalPosition = 4
        txtItemQuantity.EnterFocusColor = System.Drawing.Color.Empty
        txtItemQuantity.LeaveFocusColor = System.Drawing.Color.Empty
        txtItemQuantity.Location = New System.Drawing.Point(151, 171)
        txtItemQuantity.Mandatory = False
        txtItemQuantity.MaxLength = 16
        txtItemQuantity.Name = "txtItemQuantity"
        txtItemQuantity.Size = New System.Drawing.Size(150, 20)
        txtItemQuantity.TabIndex = 22
        txtItemQuantity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalQuantity
        '
        txtTotalQuantity.DecimalPosition = 4
        txtTotalQuantity.EnterFocusColor = System.Drawing.Color.Empty
        txtTotalQuantity.LeaveFocusColor = System.Drawing.Color.Empty
        txtTotalQuantity.Location = New System.Drawing.Point(151, 139)
        txtTotalQuantity.Mandatory = False
        txtTotalQuantity.MaxLength = 16
        txtTotalQuantity.Name = "txtTotalQuantity"
        txtTotalQuantity.Size = New System.Drawing.Size(150, 20)
        txtTotalQuantity.TabIndex = 19
        txtTotalQuantity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtUnitWeightVolume
        '
        txtUnitWeightVolume.DecimalPosition = 4
        txtUnitWeightVolume.EnterFocusColor = System.Drawing.Color.Empty
        txtUnitWeightVolume.LeaveFocusColor = System.Drawing.Color.Empty
        txtUnitWeightVolume.Location = New System.Drawing.Point(151, 108)
        txtUnitWeightVolume.Mandatory = False
        txtUnitWeightVolume.MaxLength = 16
        txtUnitWeightVolume.Name = "txtUnitWeightVolume"
        txtUnitWeightVolume.Size = New System.Drawing.Size(150, 20)
        txtUnitWeightVolume.TabIndex = 15
        txtUnitWeightVolume.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtInmostPackQuantity
        '
        txtInmostPackQuantity.DecimalPosition = 0
        txtInmostPackQuantity.EnterFocusColor = System.Drawing.Color.Empty
        txtInmostPackQuantity.LeaveFocusColor = System.Drawing.Color.Empty
        txtInmostPackQuantity.Location = New System.Drawing.Point(151, 85)
        txtInmostPackQuantity.Mandatory = False
        txtInmostPackQuantity.MaxLength = 8
        txtInmostPackQuantity.Name = "txtInmostPackQuantity"
        txtInmostPackQuantity.Size = New System.Drawing.Size(150, 20)
        txtInmostPackQuantity.TabIndex = 11
        txtInmostPackQuantity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtInnerPackQuantity
        '
        txtInnerPackQuantity.DecimalPosition = 0
        txtInnerPackQuantity.EnterFocusColor = System.Drawing.Color.Empty
        txtInnerPackQuantity.LeaveFocusColor = System.Drawing.Color.Empty
        txtInnerPackQuantity.Location = New System.Drawing.Point(151, 62)
        txtInnerPackQuantity.Mandatory = False
        txtInnerPackQuantity.MaxLength = 8
        txtInnerPackQuantity.Name = "txtInnerPackQuantity"
        txtInnerPackQuantity.Size = New System.Drawing.Size(150, 20)
        txtInnerPackQuantity.TabIndex = 8
        txtInnerPackQuantity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtInPackQuantity
        '
        txtInPackQuantity.DecimalPosition = 0
        txtInPackQuantity.EnterFocusColor = System.Drawing.Color.Empty
        txtInPackQuantity.LeaveFocusColor = System.Drawing.Color.Empty
        txtInPackQuantity.Location = New System.Drawing.Point(151, 39)
        txtInPackQuantity.Mandatory = False
        txtInPackQuantity.MaxLength = 8
        txtInPackQuantity.Name = "txtInPackQuantity"
        txtInPackQuantity.Size = New System.Drawing.Size(150, 20)
        txtInPackQuantity.TabIndex = 5
        txtInPackQuantity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtOuterPackQuantity
        '
        txtOuterPackQuantity.DecimalPosition = 0
        txtOuterPackQuantity.EnterFocusColor = System.Drawing.Color.Empty
        txtOuterPackQuantity.LeaveFocusColor = System.Drawing.Color.Empty
        txtOuterPackQuantity.Location = New System.Drawing.Point(151, 16)
        txtOuterPackQuantity.Mandatory = False
        txtOuterPackQuantity.MaxLength = 8
        txtOuterPackQuantity.Name = "txtOuterPackQuantity"
        txtOuterPackQuantity.Size = New System.Drawing.Size(150, 20)
        txtOuterPackQuantity.TabIndex = 2
        txtOuterPackQuantity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTotalDutiableQuantity2
        '
        lblTotalDutiableQuantity2.AutoSize = True
        lblTotalDutiableQuantity2.Location = New System.Drawing.Point(6, 156)
        lblTotalDutiableQuantity2.Name = "lblTotalDutiableQuantity2"
        lblTotalDutiableQuantity2.Size = New System.Drawing.Size(95, 14)
        lblTotalDutiableQuantity2.TabIndex = 18
        lblTotalDutiableQuantity2.Text = "(Total Quantity) :"
        '
        'lblDutiableQuantity2
        '
        lblDutiableQuantity2.AutoSize = True
        lblDutiableQuantity2.Location = New System.Drawing.Point(6, 122)
        lblDutiableQuantity2.Name = "lblDutiableQuantity2"
        lblDutiableQuantity2.Size = New System.Drawing.Size(128, 14)
        lblDutiableQuantity2.TabIndex = 14
        lblDutiableQuantity2.Text = "(Unit Weight/Volume) :"
        '
        'cmbInmostPackQuantity
        '
        cmbInmostPackQuantity.BorderStyle = Base.CalnoRixComboBox.TipiBordi.FixedSingle
        cmbInmostPackQuantity.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        cmbInmostPackQuantity.ColumnNum = 2
        cmbInmostPackQuantity.ColumnWidth = "40;100"
        cmbInmostPackQuantity.DisplayMember = "Text"
        cmbInmostPackQuantity.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        cmbInmostPackQuantity.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        cmbInmostPackQuantity.DropDownForeColor = System.Drawing.Color.Black
        cmbInmostPackQuantity.DropDownStyle = Base.CalnoRixComboBox.CustomDropDownStyle.None
        cmbInmostPackQuantity.DropDownWidth = 200
        cmbInmostPackQuantity.EnterFocusColor = System.Drawing.Color.Empty
        cmbInmostPackQuantity.GridLineColor = System.Drawing.Color.LightGray
        cmbInmostPackQuantity.GridLineHorizontal = True
        cmbInmostPackQuantity.GridLineVertical = True
        cmbInmostPackQuantity.IntegralHeight = False
        cmbInmostPackQuantity.LeaveFocusColor = System.Drawing.Color.Empty
        cmbInmostPackQuantity.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        cmbInmostPackQuantity.Location = New System.Drawing.Point(302, 85)
        cmbInmostPackQuantity.ManagingFastMouseMoving = True
        cmbInmostPackQuantity.ManagingFastMouseMovingInterval = 30
        cmbInmostPackQuantity.Mandatory = False
        cmbInmostPackQuantity.MaxLength = 3
        cmbInmostPackQuantity.Name = "cmbInmostPackQuantity"
        cmbInmostPackQuantity.Size = New System.Drawing.Size(64, 21)
        cmbInmostPackQuantity.TabIndex = 12
        '
        'cmbInnerPackQuantity
        '
        cmbInnerPackQuantity.BorderStyle = Base.CalnoRixComboBox.TipiBordi.FixedSingle
        cmbInnerPackQuantity.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        cmbInnerPackQuantity.ColumnNum = 2
        cmbInnerPackQuantity.ColumnWidth = "40;100"
        cmbInnerPackQuantity.DisplayMember = "Text"
        cmbInnerPackQuantity.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        cmbInnerPackQuantity.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        cmbInnerPackQuantity.DropDownForeColor = System.Drawing.Color.Black
        cmbInnerPackQuantity.DropDownStyle = Base.CalnoRixComboBox.CustomDropDownStyle.None
        cmbInnerPackQuantity.DropDownWidth = 200
        cmbInnerPackQuantity.EnterFocusColor = System.Drawing.Color.Empty
        cmbInnerPackQuantity.GridLineColor = System.Drawing.Color.LightGray
        cmbInnerPackQuantity.GridLineHorizontal = True
        cmbInnerPackQuantity.GridLineVertical = True
        cmbInnerPackQuantity.IntegralHeight = False
        cmbInnerPackQuantity.LeaveFocusColor = System.Drawing.Color.Empty
        cmbInnerPackQuantity.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        cmbInnerPackQuantity.Location = New System.Drawing.Point(302, 62)
        cmbInnerPackQuantity.ManagingFastMouseMoving = True
        cmbInnerPackQuantity.ManagingFastMouseMovingInterval = 30
        cmbInnerPackQuantity.Mandatory = False
        cmbInnerPackQuantity.MaxLength = 3
        cmbInnerPackQuantity.Name = "cmbInnerPackQuantity"
        cmbInnerPackQuantity.Size = New System.Drawing.Size(64, 21)
        cmbInnerPackQuantity.TabIndex = 9
        '
        'cmbInPackQuantity
        '
        cmbInPackQuantity.BorderStyle = Base.CalnoRixComboBox.TipiBordi.FixedSingle
        cmbInPackQuantity.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        cmbInPackQuantity.ColumnNum = 2
        cmbInPackQuantity.ColumnWidth = "40;100"
        cmbInPackQuantity.DisplayMember = "Text"
        cmbInPackQuantity.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        cmbInPackQuantity.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        cmbInPackQuantity.DropDownForeColor = System.Drawing.Color.Black
        cmbInPackQuantity.DropDownStyle = Base.CalnoRixComboBox.CustomDropDownStyle.None
        cmbInPackQuantity.DropDownWidth = 200
        cmbInPackQuantity.EnterFocusColor = System.Drawing.Color.Empty
        cmbInPackQuantity.GridLineColor = System.Drawing.Color.LightGray
        cmbInPackQuantity.GridLineHorizontal = True
        cmbInPackQuantity.GridLineVertical = True
        cmbInPackQuantity.IntegralHeight = False
        cmbInPackQuantity.LeaveFocusColor = System.Drawing.Color.Empty
        cmbInPackQuantity.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        cmbInPackQuantity.Location = New System.Drawing.Point(302, 39)
        cmbInPackQuantity.ManagingFastMouseMoving = True
        cmbInPackQuantity.ManagingFastMouseMovingInterval = 30
        cmbInPackQuantity.Mandatory = False
        cmbInPackQuantity.MaxLength = 3
        cmbInPackQuantity.Name = "cmbInPackQuantity"
        cmbInPackQuantity.Size = New System.Drawing.Size(64, 21)
        cmbInPackQuantity.TabIndex = 6
        '
        'cmbOuterPackQuantity
        '
        cmbOuterPackQuantity.BorderStyle = Base.CalnoRixComboBox.TipiBordi.FixedSingle
        cmbOuterPackQuantity.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        cmbOuterPackQuantity.ColumnNum = 2
        cmbOuterPackQuantity.ColumnWidth = "40;100"
        cmbOuterPackQuantity.DisplayMember = "Text"
        cmbOuterPackQuantity.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        cmbOuterPackQuantity.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        cmbOuterPackQuantity.DropDownForeColor = System.Drawing.Color.Black
        cmbOuterPackQuantity.DropDownStyle = Base.CalnoRixComboBox.CustomDropDownStyle.None
        cmbOuterPackQuantity.DropDownWidth = 200
        cmbOuterPackQuantity.EnterFocusColor = System.Drawing.Color.Empty
        cmbOuterPackQuantity.GridLineColor = System.Drawing.Color.LightGray
        cmbOuterPackQuantity.GridLineHorizontal = True
        cmbOuterPackQuantity.GridLineVertical = True
        cmbOuterPackQuantity.IntegralHeight = False
        cmbOuterPackQuantity.LeaveFocusColor = System.Drawing.Color.Empty
        cmbOuterPackQuantity.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        cmbOuterPackQuantity.Location = New System.Drawing.Point(302, 16)
        cmbOuterPackQuantity.ManagingFastMouseMoving = True
        cmbOuterPackQuantity.ManagingFastMouseMovingInterval = 30
        cmbOuterPackQuantity.Mandatory = False
        cmbOuterPackQuantity.MaxLength = 3
        cmbOuterPackQuantity.Name = "cmbOuterPackQuantity"
        cmbOuterPackQuantity.Size = New System.Drawing.Size(64, 21)
        cmbOuterPackQuantity.TabIndex = 3
        '
        'cmbTotalQuantity
        '
        cmbTotalQuantity.BorderStyle = Base.CalnoRixComboBox.TipiBordi.FixedSingle
        cmbTotalQuantity.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        cmbTotalQuantity.ColumnNum = 2
        cmbTotalQuantity.ColumnWidth = "40;100"
        cmbTotalQuantity.DisplayMember = "Text"
        cmbTotalQuantity.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        cmbTotalQuantity.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        cmbTotalQuantity.DropDownForeColor = System.Drawing.Color.Black
        cmbTotalQuantity.DropDownStyle = Base.CalnoRixComboBox.CustomDropDownStyle.None
        cmbTotalQuantity.DropDownWidth = 200
        cmbTotalQuantity.EnterFocusColor = System.Drawing.Color.Empty
        cmbTotalQuantity.GridLineColor = System.Drawing.Color.LightGray
        cmbTotalQuantity.GridLineHorizontal = True
        cmbTotalQuantity.GridLineVertical = True
        cmbTotalQuantity.IntegralHeight = False
        cmbTotalQuantity.LeaveFocusColor = System.Drawing.Color.Empty
        cmbTotalQuantity.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        cmbTotalQuantity.Location = New System.Drawing.Point(302, 139)
        cmbTotalQuantity.ManagingFastMouseMoving = True
        cmbTotalQuantity.ManagingFastMouseMovingInterval = 30
        cmbTotalQuantity.Mandatory = False
        cmbTotalQuantity.MaxLength = 3
        cmbTotalQuantity.Name = "cmbTotalQuantity"
        cmbTotalQuantity.Size = New System.Drawing.Size(64, 21)
        cmbTotalQuantity.TabIndex = 20
        '
        'cmbUnitWeightVolume
        '
        cmbUnitWeightVolume.BorderStyle = Base.CalnoRixComboBox.TipiBordi.FixedSingle
        cmbUnitWeightVolume.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        cmbUnitWeightVolume.ColumnNum = 2
        cmbUnitWeightVolume.ColumnWidth = "40;100"
        cmbUnitWeightVolume.DisplayMember = "Text"
        cmbUnitWeightVolume.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        cmbUnitWeightVolume.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        cmbUnitWeightVolume.DropDownForeColor = System.Drawing.Color.Black
        cmbUnitWeightVolume.DropDownStyle = Base.CalnoRixComboBox.CustomDropDownStyle.None
        cmbUnitWeightVolume.DropDownWidth = 200
        cmbUnitWeightVolume.EnterFocusColor = System.Drawing.Color.Empty
        cmbUnitWeightVolume.GridLineColor = System.Drawing.Color.LightGray
        cmbUnitWeightVolume.GridLineHorizontal = True
        cmbUnitWeightVolume.GridLineVertical = True
        cmbUnitWeightVolume.IntegralHeight = False
        cmbUnitWeightVolume.LeaveFocusColor = System.Drawing.Color.Empty
        cmbUnitWeightVolume.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        cmbUnitWeightVolume.Location = New System.Drawing.Point(302, 108)
        cmbUnitWeightVolume.ManagingFastMouseMoving = True
        cmbUnitWeightVolume.ManagingFastMouseMovingInterval = 30
        cmbUnitWeightVolume.Mandatory = False
        cmbUnitWeightVolume.MaxLength = 3
        cmbUnitWeightVolume.Name = "cmbUnitWeightVolume"
        cmbUnitWeightVolume.Size = New System.Drawing.Size(64, 21)
        cmbUnitWeightVolume.TabIndex = 16
        '
        'cmbItemQuantity
        '
        cmbItemQuantity.BorderStyle = Base.CalnoRixComboBox.TipiBordi.FixedSingle
        cmbItemQuantity.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        cmbItemQuantity.ColumnNum = 2
        cmbItemQuantity.ColumnWidth = "40;100"
        cmbItemQuantity.DisplayMember = "Text"
        cmbItemQuantity.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        cmbItemQuantity.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        cmbItemQuantity.DropDownForeColor = System.Drawing.Color.Black
        cmbItemQuantity.DropDownStyle = Base.CalnoRixComboBox.CustomDropDownStyle.None
        cmbItemQuantity.DropDownWidth = 200
        cmbItemQuantity.EnterFocusColor = System.Drawing.Color.Empty
        cmbItemQuantity.GridLineColor = System.Drawing.Color.LightGray
        cmbItemQuantity.GridLineHorizontal = True
        cmbItemQuantity.GridLineVertical = True
        cmbItemQuantity.IntegralHeight = False
        cmbItemQuantity.LeaveFocusColor = System.Drawing.Color.Empty
        cmbItemQuantity.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        cmbItemQuantity.Location = New System.Drawing.Point(302, 171)
        cmbItemQuantity.ManagingFastMouseMoving = True
        cmbItemQuantity.ManagingFastMouseMovingInterval = 30
        cmbItemQuantity.Mandatory = False
        cmbItemQuantity.MaxLength = 3
        cmbItemQuantity.Name = "cmbItemQuantity"
        cmbItemQuantity.Size = New System.Drawing.Size(64, 21)
        cmbItemQuantity.TabIndex = 23
        '
        'lblInmostPackQuantity
        '
        lblInmostPackQuantity.AutoSize = True
        lblInmostPackQuantity.Location = New System.Drawing.Point(6, 88)
        lblInmostPackQuantity.Name = "lblInmostPackQuantity"
        lblInmostPackQuantity.Size = New System.Drawing.Size(129, 14)
        lblInmostPackQuantity.TabIndex = 10
        lblInmostPackQuantity.Text = "Inmost Pack Quantity :"
        '
        'lblInnerPackQuantity
        '
        lblInnerPackQuantity.AutoSize = True
        lblInnerPackQuantity.Location = New System.Drawing.Point(6, 65)
        lblInnerPackQuantity.Name = "lblInnerPackQuantity"
        lblInnerPackQuantity.Size = New System.Drawing.Size(119, 14)
        lblInnerPackQuantity.TabIndex = 7
        lblInnerPackQuantity.Text = "Inner Pack Quantity :"
        '
        'lblInPackQuantity
        '
        lblInPackQuantity.AutoSize = True
        lblInPackQuantity.Location = New System.Drawing.Point(6, 42)
        lblInPackQuantity.Name = "lblInPackQuantity"
        lblInPackQuantity.Size = New System.Drawing.Size(100, 14)
        lblInPackQuantity.TabIndex = 4
        lblInPackQuantity.Text = "In Pack Quantity :"
        '
        'lblOuterPackQuantity
        '
        lblOuterPackQuantity.AutoSize = True
        lblOuterPackQuantity.Location = New System.Drawing.Point(6, 19)
        lblOuterPackQuantity.Name = "lblOuterPackQuantity"
        lblOuterPackQuantity.Size = New System.Drawing.Size(121, 14)
        lblOuterPackQuantity.TabIndex = 1
        lblOuterPackQuantity.Text = "Outer Pack Quantity :"
        '
        'lblTotalDutiableQuantity1
        '
        lblTotalDutiableQuantity1.AutoSize = True
        lblTotalDutiableQuantity1.Location = New System.Drawing.Point(6, 142)
        lblTotalDutiableQuantity1.Name = "lblTotalDutiableQuantity1"
        lblTotalDutiableQuantity1.Size = New System.Drawing.Size(128, 14)
        lblTotalDutiableQuantity1.TabIndex = 17
        lblTotalDutiableQuantity1.Text = "Total Dutiable Quantity"
        '
        'lblDutiableQuantity1
        '
        lblDutiableQuantity1.AutoSize = True
        lblDutiableQuantity1.Location = New System.Drawing.Point(6, 108)
        lblDutiableQuantity1.Name = "lblDutiableQuantity1"
        lblDutiableQuantity1.Size = New System.Drawing.Size(99, 14)
        lblDutiableQuantity1.TabIndex = 13
        lblDutiableQuantity1.Text = "Dutiable Quantity"
        '
        'lblItemQuantity
        '
        lblItemQuantity.AutoSize = True
        lblItemQuantity.Location = New System.Drawing.Point(6, 174)
        lblItemQuantity.Name = "lblItemQuantity"
        lblItemQuantity.Size = New System.Drawing.Size(103, 14)
        lblItemQuantity.TabIndex = 21
        lblItemQuantity.Text = "Item HS Quantity :"
        '
        'gbxItem
        '
        gbxItem.BackColor = System.Drawing.Color.Lavender
        gbxItem.Controls.Add(cbxLoadAllPermitNos)
        gbxItem.Controls.Add(cmbPreviousPermitNumber)
        gbxItem.Controls.Add(lblPreferentialIndHelp)
        gbxItem.Controls.Add(Label1)
        gbxItem.Controls.Add(txtAlcoholPercent)
        gbxItem.Controls.Add(btnAdd)
        gbxItem.Controls.Add(lblWarehouseFactoryPreviousLotNumber2)
        gbxItem.Controls.Add(lblWarehouseFactoryCurrentLotNumber2)
        gbxItem.Controls.Add(cmbPreferentialIndicator)
        gbxItem.Controls.Add(lblPreferentialIndicator)
        gbxItem.Controls.Add(cbxAutoUnbranded)
        gbxItem.Controls.Add(cmbAlcoholPercent)
        gbxItem.Controls.Add(cmbDGIndicator)
        gbxItem.Controls.Add(lblDGIndicator)
        gbxItem.Controls.Add(cmbMarking)
        gbxItem.Controls.Add(lblMarking2)
        gbxItem.Controls.Add(lblAlcoholPercent)
        gbxItem.Controls.Add(txtModelName)
        gbxItem.Controls.Add(lblModelName)
        gbxItem.Controls.Add(txtBrandName)
        gbxItem.Controls.Add(lblBrandName)
        gbxItem.Controls.Add(txtCurrentLotNumber)
        gbxItem.Location = New System.Drawing.Point(395, 3)
        gbxItem.Name = "gbxItem"
        gbxItem.Size = New System.Drawing.Size(412, 195)
        gbxItem.TabIndex = 1
        gbxItem.TabStop = False
        '
        'cbxLoadAllPermitNos
        '
        cbxLoadAllPermitNos.AutoSize = True
        cbxLoadAllPermitNos.EnterFocusColor = System.Drawing.Color.Empty
        cbxLoadAllPermitNos.LeaveFocusColor = System.Drawing.Color.Empty
        cbxLoadAllPermitNos.Location = New System.Drawing.Point(390, 35)
        cbxLoadAllPermitNos.Mandatory = False
        cbxLoadAllPermitNos.Name = "cbxLoadAllPermitNos"
        cbxLoadAllPermitNos.Size = New System.Drawing.Size(15, 14)
        cbxLoadAllPermitNos.TabIndex = 44
        cbxLoadAllPermitNos.TabStop = False
        ToolTip2.SetToolTip(cbxLoadAllPermitNos, "Click check box to load all permit numbers")
        cbxLoadAllPermitNos.UseVisualStyleBackColor = True
        '
        'cmbPreviousPermitNumber
        '
        cmbPreviousPermitNumber.BorderStyle = Base.CalnoRixComboBox.TipiBordi.FixedSingle
        cmbPreviousPermitNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        cmbPreviousPermitNumber.ColumnNum = 3
        cmbPreviousPermitNumber.ColumnWidth = "120;130;100"
        cmbPreviousPermitNumber.DisplayMember = "Text"
        cmbPreviousPermitNumber.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        cmbPreviousPermitNumber.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        cmbPreviousPermitNumber.DropDownForeColor = System.Drawing.Color.Black
        cmbPreviousPermitNumber.DropDownStyle = Base.CalnoRixComboBox.CustomDropDownStyle.None
        cmbPreviousPermitNumber.DropDownWidth = 330
        cmbPreviousPermitNumber.EnterFocusColor = System.Drawing.Color.Empty
        cmbPreviousPermitNumber.GridLineColor = System.Drawing.Color.LightGray
        cmbPreviousPermitNumber.GridLineHorizontal = True
        cmbPreviousPermitNumber.GridLineVertical = True
        cmbPreviousPermitNumber.IntegralHeight = False
        cmbPreviousPermitNumber.LeaveFocusColor = System.Drawing.Color.Empty
        cmbPreviousPermitNumber.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        cmbPreviousPermitNumber.Location = New System.Drawing.Point(219, 32)
        cmbPreviousPermitNumber.ManagingFastMouseMoving = True
        cmbPreviousPermitNumber.ManagingFastMouseMovingInterval = 30
        cmbPreviousPermitNumber.Mandatory = False
        cmbPreviousPermitNumber.MaxLength = 30
        cmbPreviousPermitNumber.Name = "cmbPreviousPermitNumber"
        cmbPreviousPermitNumber.Size = New System.Drawing.Size(164, 21)
        cmbPreviousPermitNumber.TabIndex = 27
        ToolTip2.SetToolTip(cmbPreviousPermitNumber, "Click check box to load all permit numbers")
        '
        'lblPreferentialIndHelp
        '
        lblPreferentialIndHelp.AutoSize = True
        lblPreferentialIndHelp.Cursor = System.Windows.Forms.Cursors.Help
        lblPreferentialIndHelp.ForeColor = System.Drawing.Color.Sienna
        lblPreferentialIndHelp.Location = New System.Drawing.Point(292, 174)
        lblPreferentialIndHelp.Name = "lblPreferentialIndHelp"
        lblPreferentialIndHelp.Size = New System.Drawing.Size(31, 14)
        lblPreferentialIndHelp.TabIndex = 25
        lblPreferentialIndHelp.Text = "PRI?"
        '
        'Label1
        '
        Label1.AutoSize = True
        Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Label1.ForeColor = System.Drawing.Color.Sienna
        Label1.Location = New System.Drawing.Point(168, 13)
        Label1.Name = "Label1"
        Label1.Size = New System.Drawing.Size(46, 14)
        Label1.TabIndex = 43
        Label1.Text = "(If Any)"
        '
        'txtAlcoholPercent
        '
        txtAlcoholPercent.DecimalPosition = 3
        txtAlcoholPercent.EnterFocusColor = System.Drawing.Color.Empty
        txtAlcoholPercent.LeaveFocusColor = System.Drawing.Color.Empty
        txtAlcoholPercent.Location = New System.Drawing.Point(219, 147)
        txtAlcoholPercent.Mandatory = False
        txtAlcoholPercent.MaxLength = 7
        txtAlcoholPercent.Name = "txtAlcoholPercent"
        txtAlcoholPercent.Size = New System.Drawing.Size(122, 20)
        txtAlcoholPercent.TabIndex = 39
        txtAlcoholPercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnAdd
        '
        btnAdd.Location = New System.Drawing.Point(368, 55)
        btnAdd.Name = "btnAdd"
        btnAdd.Size = New System.Drawing.Size(39, 21)
        btnAdd.TabIndex = 31
        btnAdd.Text = "Add"
        btnAdd.UseVisualStyleBackColor = True
        '
        'lblWarehouseFactoryPreviousLotNumber2
        '
        lblWarehouseFactoryPreviousLotNumber2.AutoSize = True
        lblWarehouseFactoryPreviousLotNumber2.Location = New System.Drawing.Point(6, 36)
        lblWarehouseFactoryPreviousLotNumber2.Name = "lblWarehouseFactoryPreviousLotNumber2"
        lblWarehouseFactoryPreviousLotNumber2.Size = New System.Drawing.Size(157, 14)
        lblWarehouseFactoryPreviousLotNumber2.TabIndex = 26
        lblWarehouseFactoryPreviousLotNumber2.Text = "Previous Lot No./Permit No:"
        '
        'lblWarehouseFactoryCurrentLotNumber2
        '
        lblWarehouseFactoryCurrentLotNumber2.AutoSize = True
        lblWarehouseFactoryCurrentLotNumber2.Location = New System.Drawing.Point(6, 13)
        lblWarehouseFactoryCurrentLotNumber2.Name = "lblWarehouseFactoryCurrentLotNumber2"
        lblWarehouseFactoryCurrentLotNumber2.Size = New System.Drawing.Size(165, 14)
        lblWarehouseFactoryCurrentLotNumber2.TabIndex = 24
        lblWarehouseFactoryCurrentLotNumber2.Text = "Current Lot No (WH/Factory) :"
        '
        'cmbPreferentialIndicator
        '
        cmbPreferentialIndicator.BorderStyle = Base.CalnoRixComboBox.TipiBordi.FixedSingle
        cmbPreferentialIndicator.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        cmbPreferentialIndicator.ColumnNum = 2
        cmbPreferentialIndicator.ColumnWidth = "30;250"
        cmbPreferentialIndicator.DisplayMember = "Text"
        cmbPreferentialIndicator.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        cmbPreferentialIndicator.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        cmbPreferentialIndicator.DropDownForeColor = System.Drawing.Color.Black
        cmbPreferentialIndicator.DropDownStyle = Base.CalnoRixComboBox.CustomDropDownStyle.None
        cmbPreferentialIndicator.DropDownWidth = 300
        cmbPreferentialIndicator.EnterFocusColor = System.Drawing.Color.Empty
        cmbPreferentialIndicator.GridLineColor = System.Drawing.Color.LightGray
        cmbPreferentialIndicator.GridLineHorizontal = True
        cmbPreferentialIndicator.GridLineVertical = True
        cmbPreferentialIndicator.IntegralHeight = False
        cmbPreferentialIndicator.LeaveFocusColor = System.Drawing.Color.Empty
        cmbPreferentialIndicator.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        cmbPreferentialIndicator.Location = New System.Drawing.Point(219, 170)
        cmbPreferentialIndicator.ManagingFastMouseMoving = True
        cmbPreferentialIndicator.ManagingFastMouseMovingInterval = 30
        cmbPreferentialIndicator.Mandatory = False
        cmbPreferentialIndicator.MaxLength = 3
        cmbPreferentialIndicator.Name = "cmbPreferentialIndicator"
        cmbPreferentialIndicator.Size = New System.Drawing.Size(55, 21)
        cmbPreferentialIndicator.TabIndex = 42
        '
        'lblPreferentialIndicator
        '
        lblPreferentialIndicator.AutoSize = True
        lblPreferentialIndicator.Location = New System.Drawing.Point(6, 174)
        lblPreferentialIndicator.Name = "lblPreferentialIndicator"
        lblPreferentialIndicator.Size = New System.Drawing.Size(129, 14)
        lblPreferentialIndicator.TabIndex = 41
        lblPreferentialIndicator.Text = "Preferential Indicator :"
        '
        'cbxAutoUnbranded
        '
        cbxAutoUnbranded.AutoSize = True
        cbxAutoUnbranded.EnterFocusColor = System.Drawing.Color.Empty
        cbxAutoUnbranded.LeaveFocusColor = System.Drawing.Color.Empty
        cbxAutoUnbranded.Location = New System.Drawing.Point(351, 59)
        cbxAutoUnbranded.Mandatory = False
        cbxAutoUnbranded.Name = "cbxAutoUnbranded"
        cbxAutoUnbranded.Size = New System.Drawing.Size(15, 14)
        cbxAutoUnbranded.TabIndex = 30
        cbxAutoUnbranded.TabStop = False
        cbxAutoUnbranded.UseVisualStyleBackColor = True
        '
        'cmbAlcoholPercent
        '
        cmbAlcoholPercent.BorderStyle = Base.CalnoRixComboBox.TipiBordi.FixedSingle
        cmbAlcoholPercent.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        cmbAlcoholPercent.ColumnNum = 2
        cmbAlcoholPercent.ColumnWidth = "40;100"
        cmbAlcoholPercent.DisplayMember = "Text"
        cmbAlcoholPercent.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        cmbAlcoholPercent.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        cmbAlcoholPercent.DropDownForeColor = System.Drawing.Color.Black
        cmbAlcoholPercent.DropDownStyle = Base.CalnoRixComboBox.CustomDropDownStyle.None
        cmbAlcoholPercent.DropDownWidth = 200
        cmbAlcoholPercent.EnterFocusColor = System.Drawing.Color.Empty
        cmbAlcoholPercent.GridLineColor = System.Drawing.Color.LightGray
        cmbAlcoholPercent.GridLineHorizontal = True
        cmbAlcoholPercent.GridLineVertical = True
        cmbAlcoholPercent.IntegralHeight = False
        cmbAlcoholPercent.LeaveFocusColor = System.Drawing.Color.Empty
        cmbAlcoholPercent.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        cmbAlcoholPercent.Location = New System.Drawing.Point(343, 147)
        cmbAlcoholPercent.ManagingFastMouseMoving = True
        cmbAlcoholPercent.ManagingFastMouseMovingInterval = 30
        cmbAlcoholPercent.Mandatory = False
        cmbAlcoholPercent.MaxLength = 3
        cmbAlcoholPercent.Name = "cmbAlcoholPercent"
        cmbAlcoholPercent.Size = New System.Drawing.Size(62, 21)
        cmbAlcoholPercent.TabIndex = 40
        cmbAlcoholPercent.Visible = False
        '
        'cmbDGIndicator
        '
        cmbDGIndicator.BorderStyle = Base.CalnoRixComboBox.TipiBordi.FixedSingle
        cmbDGIndicator.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        cmbDGIndicator.ColumnNum = 2
        cmbDGIndicator.ColumnWidth = "30;250"
        cmbDGIndicator.DisplayMember = "Text"
        cmbDGIndicator.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        cmbDGIndicator.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        cmbDGIndicator.DropDownForeColor = System.Drawing.Color.Black
        cmbDGIndicator.DropDownStyle = Base.CalnoRixComboBox.CustomDropDownStyle.None
        cmbDGIndicator.DropDownWidth = 300
        cmbDGIndicator.EnterFocusColor = System.Drawing.Color.Empty
        cmbDGIndicator.GridLineColor = System.Drawing.Color.LightGray
        cmbDGIndicator.GridLineHorizontal = True
        cmbDGIndicator.GridLineVertical = True
        cmbDGIndicator.IntegralHeight = False
        cmbDGIndicator.LeaveFocusColor = System.Drawing.Color.Empty
        cmbDGIndicator.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        cmbDGIndicator.Location = New System.Drawing.Point(219, 124)
        cmbDGIndicator.ManagingFastMouseMoving = True
        cmbDGIndicator.ManagingFastMouseMovingInterval = 30
        cmbDGIndicator.Mandatory = False
        cmbDGIndicator.MaxLength = 1
        cmbDGIndicator.Name = "cmbDGIndicator"
        cmbDGIndicator.Size = New System.Drawing.Size(55, 21)
        cmbDGIndicator.TabIndex = 37
        '
        'lblDGIndicator
        '
        lblDGIndicator.AutoSize = True
        lblDGIndicator.Location = New System.Drawing.Point(6, 131)
        lblDGIndicator.Name = "lblDGIndicator"
        lblDGIndicator.Size = New System.Drawing.Size(202, 14)
        lblDGIndicator.TabIndex = 36
        lblDGIndicator.Text = "Dangerous Goods Indicator (IMDG) :"
        '
        'cmbMarking
        '
        cmbMarking.BorderStyle = Base.CalnoRixComboBox.TipiBordi.FixedSingle
        cmbMarking.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        cmbMarking.ColumnNum = 2
        cmbMarking.ColumnWidth = "30;150"
        cmbMarking.DisplayMember = "Text"
        cmbMarking.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        cmbMarking.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        cmbMarking.DropDownForeColor = System.Drawing.Color.Black
        cmbMarking.DropDownStyle = Base.CalnoRixComboBox.CustomDropDownStyle.None
        cmbMarking.DropDownWidth = 200
        cmbMarking.EnterFocusColor = System.Drawing.Color.Empty
        cmbMarking.GridLineColor = System.Drawing.Color.LightGray
        cmbMarking.GridLineHorizontal = True
        cmbMarking.GridLineVertical = True
        cmbMarking.IntegralHeight = False
        cmbMarking.LeaveFocusColor = System.Drawing.Color.Empty
        cmbMarking.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        cmbMarking.Location = New System.Drawing.Point(219, 101)
        cmbMarking.ManagingFastMouseMoving = True
        cmbMarking.ManagingFastMouseMovingInterval = 30
        cmbMarking.Mandatory = False
        cmbMarking.MaxLength = 2
        cmbMarking.Name = "cmbMarking"
        cmbMarking.Size = New System.Drawing.Size(186, 21)
        cmbMarking.TabIndex = 35
        '
        'lblMarking2
        '
        lblMarking2.AutoSize = True
        lblMarking2.Location = New System.Drawing.Point(6, 108)
        lblMarking2.Name = "lblMarking2"
        lblMarking2.Size = New System.Drawing.Size(199, 14)
        lblMarking2.TabIndex = 34
        lblMarking2.Text = "Dutiable Product Marking (E/SDNP) :"
        '
        'lblAlcoholPercent
        '
        lblAlcoholPercent.AutoSize = True
        lblAlcoholPercent.Location = New System.Drawing.Point(6, 153)
        lblAlcoholPercent.Name = "lblAlcoholPercent"
        lblAlcoholPercent.Size = New System.Drawing.Size(134, 14)
        lblAlcoholPercent.TabIndex = 38
        lblAlcoholPercent.Text = "Alcoholic Strength (%) :"
        '
        'txtModelName
        '
        txtModelName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        txtModelName.EnterFocusColor = System.Drawing.Color.Empty
        txtModelName.LeaveFocusColor = System.Drawing.Color.Empty
        txtModelName.Location = New System.Drawing.Point(219, 79)
        txtModelName.Mandatory = False
        txtModelName.MaxLength = 35
        txtModelName.Name = "txtModelName"
        txtModelName.Size = New System.Drawing.Size(186, 20)
        txtModelName.TabIndex = 33
        '
        'lblModelName
        '
        lblModelName.AutoSize = True
        lblModelName.Location = New System.Drawing.Point(6, 85)
        lblModelName.Name = "lblModelName"
        lblModelName.Size = New System.Drawing.Size(81, 14)
        lblModelName.TabIndex = 32
        lblModelName.Text = "Model Name :"
        '
        'txtBrandName
        '
        txtBrandName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        txtBrandName.EnterFocusColor = System.Drawing.Color.Empty
        txtBrandName.LeaveFocusColor = System.Drawing.Color.Empty
        txtBrandName.Location = New System.Drawing.Point(219, 56)
        txtBrandName.Mandatory = False
        txtBrandName.MaxLength = 35
        txtBrandName.Name = "txtBrandName"
        txtBrandName.Size = New System.Drawing.Size(128, 20)
        txtBrandName.TabIndex = 29
        '
        'lblBrandName
        '
        lblBrandName.AutoSize = True
        lblBrandName.Location = New System.Drawing.Point(6, 59)
        lblBrandName.Name = "lblBrandName"
        lblBrandName.Size = New System.Drawing.Size(79, 14)
        lblBrandName.TabIndex = 28
        lblBrandName.Text = "Brand Name :"
        '
        'txtCurrentLotNumber
        '
        txtCurrentLotNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        txtCurrentLotNumber.EnterFocusColor = System.Drawing.Color.Empty
        txtCurrentLotNumber.ForeColor = System.Drawing.Color.Black
        txtCurrentLotNumber.LeaveFocusColor = System.Drawing.Color.Empty
        txtCurrentLotNumber.Location = New System.Drawing.Point(219, 10)
        txtCurrentLotNumber.Mandatory = False
        txtCurrentLotNumber.MaxLength = 30
        txtCurrentLotNumber.Name = "txtCurrentLotNumber"
        txtCurrentLotNumber.Size = New System.Drawing.Size(186, 20)
        txtCurrentLotNumber.TabIndex = 25
        txtCurrentLotNumber.Tag = ""
        '
        'txtPreviousLotNumberorg
        '
        txtPreviousLotNumberorg.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        txtPreviousLotNumberorg.EnterFocusColor = System.Drawing.Color.Empty
        txtPreviousLotNumberorg.ForeColor = System.Drawing.Color.Black
        txtPreviousLotNumberorg.LeaveFocusColor = System.Drawing.Color.Empty
        txtPreviousLotNumberorg.Location = New System.Drawing.Point(614, 216)
        txtPreviousLotNumberorg.Mandatory = False
        txtPreviousLotNumberorg.MaxLength = 30
        txtPreviousLotNumberorg.Name = "txtPreviousLotNumberorg"
        txtPreviousLotNumberorg.Size = New System.Drawing.Size(186, 20)
        txtPreviousLotNumberorg.TabIndex = 27
        '
        'ToolTip1
        '
        ToolTip1.AutomaticDelay = 0
        ToolTip1.AutoPopDelay = 60000
        ToolTip1.InitialDelay = 0
        ToolTip1.IsBalloon = True
        ToolTip1.ReshowDelay = 0
        ToolTip1.ShowAlways = True
        ToolTip1.StripAmpersands = True
        ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        ToolTip1.ToolTipTitle = "Preferential Indicator"
        '
        'Label2
        '
        Label2.AutoSize = True
        Label2.Location = New System.Drawing.Point(401, 219)
        Label2.Name = "Label2"
        Label2.Size = New System.Drawing.Size(201, 14)
        Label2.TabIndex = 28
        Label2.Text = "Previous Lot Number (WH/Factory) :"
        '
        'ToolTip2
        '
        ToolTip2.AutomaticDelay = 0
        ToolTip2.AutoPopDelay = 60000
        ToolTip2.InitialDelay = 0
        ToolTip2.IsBalloon = True
        ToolTip2.ReshowDelay = 0
        ToolTip2.ShowAlways = True
        ToolTip2.StripAmpersands = True
        ToolTip2.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        ToolTip2.ToolTipTitle = "Previous Lot No./Permit No:"
        '
        'CLActiveGradientHighColor
        '
        ActiveGradientHighColor = System.Drawing.Color.Lavender
        '
        'CLActiveGradientLowColor
        '
        ActiveGradientLowColor = System.Drawing.Color.Lavender
        '
        'Item05
        '
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Label2)
        Me.Controls.Add(gbxItem)
        Me.Controls.Add(gbxQuantityAndPacking)
        Me.Controls.Add(txtPreviousLotNumberorg)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        '
        'CLInactiveGradientHighColor
        '
        InactiveGradientHighColor = System.Drawing.Color.Lavender
        '
        'CLInactiveGradientLowColor
        '
        InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Item05"
        Me.Size = New System.Drawing.Size(810, 201)
        gbxQuantityAndPacking.ResumeLayout(False)
        gbxQuantityAndPacking.PerformLayout()
        gbxItem.ResumeLayout(False)
        gbxItem.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
