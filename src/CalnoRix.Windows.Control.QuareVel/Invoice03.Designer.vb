Partial Class Invoice03
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Invoice03))
        Me.lblOceanFreight = New System.Windows.Forms.Label
        Me.lblPercent = New System.Windows.Forms.Label
        Me.lblCurrency = New System.Windows.Forms.Label
        Me.lblExchangeRate = New System.Windows.Forms.Label
        Me.lblChargeAmount = New System.Windows.Forms.Label
        Me.cmbFreightChargeCurrencyCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.cmbInsuranceChargeCurrencyCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblOtherTaxable = New System.Windows.Forms.Label
        Me.lblOtherTaxableCommision = New System.Windows.Forms.Label
        Me.cmbOtherTaxableCommissionChargeCurrencyCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblOtherTaxableDiscount = New System.Windows.Forms.Label
        Me.cmbOtherTaxableDiscountChargeCurrencyCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblSeparator1 = New System.Windows.Forms.Label
        Me.lblOtherTaxableOthers = New System.Windows.Forms.Label
        Me.cmbOtherTaxableOthersChargeCurrencyCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblInsurance = New System.Windows.Forms.Label
        Me.lblSeparator2 = New System.Windows.Forms.Label
        Me.lblSeparator3 = New System.Windows.Forms.Label
        Me.lblTotalInvoiceAmount = New System.Windows.Forms.Label
        Me.cmbTotalInvoiceCurrencyCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblSeparator0 = New System.Windows.Forms.Label
        Me.cmbTotalOtherTaxableCurrencyCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.cbxEnterCommissionEtc = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        Me.txtOtherTaxableCommissionChargePercent = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtOtherTaxableDiscountChargePercent = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtOtherTaxableOthersChargePercent = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtTotalOtherTaxablePercent = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtFreightChargePercent = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtInsuranceChargePercent = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtTotalInvoiceExchangeRate = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtOtherTaxableCommissionChargeExchangeRate = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtOtherTaxableDiscountChargeExchangeRate = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtOtherTaxableOthersChargeExchangeRate = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtTotalOtherTaxableExchangeRate = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtFreightChargeExchangeRate = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtInsuranceChargeExchangeRate = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtTotalInvoiceAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtOtherTaxableCommissionChargeAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtOtherTaxableDiscountChargeAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtOtherTaxableOthersChargeAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtTotalOtherTaxableChargeAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtFreightChargeAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtCandFAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtInsuranceChargeAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtCIFAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.lblOptionalItemCharge = New System.Windows.Forms.Label
        Me.lblOptionalItemCharge1 = New System.Windows.Forms.Label
        Me.txtUnitPriceTermType = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.cmbUnitPriceTermType = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblUnitPriceTermType = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbOptionalItemChargeCurrencyCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.txtOptionalItemChargeExchangeRate = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtOptionalItemChargeAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtFOBAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.PaneCaption2 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.PaneCaption3 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.PaneCaption4 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.rbtnPlusDiscount = New System.Windows.Forms.RadioButton
        Me.rbtnMinusDiscount = New System.Windows.Forms.RadioButton
        Me.SuspendLayout()
        '
        'lblOceanFreight
        '
        Me.lblOceanFreight.AutoSize = True
        Me.lblOceanFreight.BackColor = System.Drawing.Color.Transparent
        Me.lblOceanFreight.Location = New System.Drawing.Point(28, 299)
        Me.lblOceanFreight.Name = "lblOceanFreight"
        Me.lblOceanFreight.Size = New System.Drawing.Size(98, 14)
        Me.lblOceanFreight.TabIndex = 46
        Me.lblOceanFreight.Text = "+ Ocean Freight :"
        '
        'lblPercent
        '
        Me.lblPercent.AutoSize = True
        Me.lblPercent.BackColor = System.Drawing.Color.Transparent
        Me.lblPercent.Location = New System.Drawing.Point(188, 50)
        Me.lblPercent.Name = "lblPercent"
        Me.lblPercent.Size = New System.Drawing.Size(93, 14)
        Me.lblPercent.TabIndex = 1
        Me.lblPercent.Text = "Flat Rates In (%)"
        '
        'lblCurrency
        '
        Me.lblCurrency.AutoSize = True
        Me.lblCurrency.BackColor = System.Drawing.Color.Transparent
        Me.lblCurrency.Location = New System.Drawing.Point(470, 52)
        Me.lblCurrency.Name = "lblCurrency"
        Me.lblCurrency.Size = New System.Drawing.Size(58, 14)
        Me.lblCurrency.TabIndex = 2
        Me.lblCurrency.Text = "Currency"
        '
        'lblExchangeRate
        '
        Me.lblExchangeRate.AutoSize = True
        Me.lblExchangeRate.BackColor = System.Drawing.Color.Transparent
        Me.lblExchangeRate.Location = New System.Drawing.Point(534, 52)
        Me.lblExchangeRate.Name = "lblExchangeRate"
        Me.lblExchangeRate.Size = New System.Drawing.Size(86, 14)
        Me.lblExchangeRate.TabIndex = 3
        Me.lblExchangeRate.Text = "Exchange Rate"
        '
        'lblChargeAmount
        '
        Me.lblChargeAmount.AutoSize = True
        Me.lblChargeAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblChargeAmount.Location = New System.Drawing.Point(625, 52)
        Me.lblChargeAmount.Name = "lblChargeAmount"
        Me.lblChargeAmount.Size = New System.Drawing.Size(94, 14)
        Me.lblChargeAmount.TabIndex = 4
        Me.lblChargeAmount.Text = "Charge Amount"
        '
        'cmbFreightChargeCurrencyCode
        '
        Me.cmbFreightChargeCurrencyCode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbFreightChargeCurrencyCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Nessuno
        Me.cmbFreightChargeCurrencyCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbFreightChargeCurrencyCode.ColumnNum = 4
        Me.cmbFreightChargeCurrencyCode.ColumnWidth = "60; 120; 80; 80"
        Me.cmbFreightChargeCurrencyCode.DisplayMember = "Text"
        Me.cmbFreightChargeCurrencyCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbFreightChargeCurrencyCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbFreightChargeCurrencyCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbFreightChargeCurrencyCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownList
        Me.cmbFreightChargeCurrencyCode.DropDownWidth = 360
        Me.cmbFreightChargeCurrencyCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbFreightChargeCurrencyCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbFreightChargeCurrencyCode.GridLineHorizontal = True
        Me.cmbFreightChargeCurrencyCode.GridLineVertical = True
        Me.cmbFreightChargeCurrencyCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbFreightChargeCurrencyCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbFreightChargeCurrencyCode.Location = New System.Drawing.Point(470, 296)
        Me.cmbFreightChargeCurrencyCode.ManagingFastMouseMoving = True
        Me.cmbFreightChargeCurrencyCode.ManagingFastMouseMovingInterval = 30
        Me.cmbFreightChargeCurrencyCode.Mandatory = False
        Me.cmbFreightChargeCurrencyCode.MaxLength = 3
        Me.cmbFreightChargeCurrencyCode.Name = "cmbFreightChargeCurrencyCode"
        Me.cmbFreightChargeCurrencyCode.Size = New System.Drawing.Size(55, 21)
        Me.cmbFreightChargeCurrencyCode.TabIndex = 48
        '
        'cmbInsuranceChargeCurrencyCode
        '
        Me.cmbInsuranceChargeCurrencyCode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbInsuranceChargeCurrencyCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Nessuno
        Me.cmbInsuranceChargeCurrencyCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbInsuranceChargeCurrencyCode.ColumnNum = 4
        Me.cmbInsuranceChargeCurrencyCode.ColumnWidth = "60; 120; 80; 80"
        Me.cmbInsuranceChargeCurrencyCode.DisplayMember = "Text"
        Me.cmbInsuranceChargeCurrencyCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbInsuranceChargeCurrencyCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbInsuranceChargeCurrencyCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbInsuranceChargeCurrencyCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownList
        Me.cmbInsuranceChargeCurrencyCode.DropDownWidth = 360
        Me.cmbInsuranceChargeCurrencyCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbInsuranceChargeCurrencyCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbInsuranceChargeCurrencyCode.GridLineHorizontal = True
        Me.cmbInsuranceChargeCurrencyCode.GridLineVertical = True
        Me.cmbInsuranceChargeCurrencyCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbInsuranceChargeCurrencyCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbInsuranceChargeCurrencyCode.Location = New System.Drawing.Point(470, 352)
        Me.cmbInsuranceChargeCurrencyCode.ManagingFastMouseMoving = True
        Me.cmbInsuranceChargeCurrencyCode.ManagingFastMouseMovingInterval = 30
        Me.cmbInsuranceChargeCurrencyCode.Mandatory = False
        Me.cmbInsuranceChargeCurrencyCode.MaxLength = 3
        Me.cmbInsuranceChargeCurrencyCode.Name = "cmbInsuranceChargeCurrencyCode"
        Me.cmbInsuranceChargeCurrencyCode.Size = New System.Drawing.Size(55, 21)
        Me.cmbInsuranceChargeCurrencyCode.TabIndex = 56
        '
        'lblOtherTaxable
        '
        Me.lblOtherTaxable.AutoSize = True
        Me.lblOtherTaxable.BackColor = System.Drawing.Color.Transparent
        Me.lblOtherTaxable.Location = New System.Drawing.Point(29, 158)
        Me.lblOtherTaxable.Name = "lblOtherTaxable"
        Me.lblOtherTaxable.Size = New System.Drawing.Size(89, 14)
        Me.lblOtherTaxable.TabIndex = 19
        Me.lblOtherTaxable.Text = "Other Taxable :"
        '
        'lblOtherTaxableCommision
        '
        Me.lblOtherTaxableCommision.AutoSize = True
        Me.lblOtherTaxableCommision.BackColor = System.Drawing.Color.Transparent
        Me.lblOtherTaxableCommision.Location = New System.Drawing.Point(103, 175)
        Me.lblOtherTaxableCommision.Name = "lblOtherTaxableCommision"
        Me.lblOtherTaxableCommision.Size = New System.Drawing.Size(78, 14)
        Me.lblOtherTaxableCommision.TabIndex = 21
        Me.lblOtherTaxableCommision.Text = "Commission"
        '
        'cmbOtherTaxableCommissionChargeCurrencyCode
        '
        Me.cmbOtherTaxableCommissionChargeCurrencyCode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbOtherTaxableCommissionChargeCurrencyCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Nessuno
        Me.cmbOtherTaxableCommissionChargeCurrencyCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbOtherTaxableCommissionChargeCurrencyCode.ColumnNum = 4
        Me.cmbOtherTaxableCommissionChargeCurrencyCode.ColumnWidth = "60; 120; 80; 80"
        Me.cmbOtherTaxableCommissionChargeCurrencyCode.DisplayMember = "Text"
        Me.cmbOtherTaxableCommissionChargeCurrencyCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbOtherTaxableCommissionChargeCurrencyCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbOtherTaxableCommissionChargeCurrencyCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbOtherTaxableCommissionChargeCurrencyCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownList
        Me.cmbOtherTaxableCommissionChargeCurrencyCode.DropDownWidth = 360
        Me.cmbOtherTaxableCommissionChargeCurrencyCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbOtherTaxableCommissionChargeCurrencyCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbOtherTaxableCommissionChargeCurrencyCode.GridLineHorizontal = True
        Me.cmbOtherTaxableCommissionChargeCurrencyCode.GridLineVertical = True
        Me.cmbOtherTaxableCommissionChargeCurrencyCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbOtherTaxableCommissionChargeCurrencyCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbOtherTaxableCommissionChargeCurrencyCode.Location = New System.Drawing.Point(470, 172)
        Me.cmbOtherTaxableCommissionChargeCurrencyCode.ManagingFastMouseMoving = True
        Me.cmbOtherTaxableCommissionChargeCurrencyCode.ManagingFastMouseMovingInterval = 30
        Me.cmbOtherTaxableCommissionChargeCurrencyCode.Mandatory = False
        Me.cmbOtherTaxableCommissionChargeCurrencyCode.MaxLength = 3
        Me.cmbOtherTaxableCommissionChargeCurrencyCode.Name = "cmbOtherTaxableCommissionChargeCurrencyCode"
        Me.cmbOtherTaxableCommissionChargeCurrencyCode.Size = New System.Drawing.Size(55, 21)
        Me.cmbOtherTaxableCommissionChargeCurrencyCode.TabIndex = 23
        '
        'lblOtherTaxableDiscount
        '
        Me.lblOtherTaxableDiscount.AutoSize = True
        Me.lblOtherTaxableDiscount.BackColor = System.Drawing.Color.Transparent
        Me.lblOtherTaxableDiscount.Location = New System.Drawing.Point(103, 197)
        Me.lblOtherTaxableDiscount.Name = "lblOtherTaxableDiscount"
        Me.lblOtherTaxableDiscount.Size = New System.Drawing.Size(55, 14)
        Me.lblOtherTaxableDiscount.TabIndex = 28
        Me.lblOtherTaxableDiscount.Text = "Discount"
        '
        'cmbOtherTaxableDiscountChargeCurrencyCode
        '
        Me.cmbOtherTaxableDiscountChargeCurrencyCode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbOtherTaxableDiscountChargeCurrencyCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Nessuno
        Me.cmbOtherTaxableDiscountChargeCurrencyCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbOtherTaxableDiscountChargeCurrencyCode.ColumnNum = 4
        Me.cmbOtherTaxableDiscountChargeCurrencyCode.ColumnWidth = "60; 120; 80; 80"
        Me.cmbOtherTaxableDiscountChargeCurrencyCode.DisplayMember = "Text"
        Me.cmbOtherTaxableDiscountChargeCurrencyCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbOtherTaxableDiscountChargeCurrencyCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbOtherTaxableDiscountChargeCurrencyCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbOtherTaxableDiscountChargeCurrencyCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownList
        Me.cmbOtherTaxableDiscountChargeCurrencyCode.DropDownWidth = 360
        Me.cmbOtherTaxableDiscountChargeCurrencyCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbOtherTaxableDiscountChargeCurrencyCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbOtherTaxableDiscountChargeCurrencyCode.GridLineHorizontal = True
        Me.cmbOtherTaxableDiscountChargeCurrencyCode.GridLineVertical = True
        Me.cmbOtherTaxableDiscountChargeCurrencyCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbOtherTaxableDiscountChargeCurrencyCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbOtherTaxableDiscountChargeCurrencyCode.Location = New System.Drawing.Point(470, 194)
        Me.cmbOtherTaxableDiscountChargeCurrencyCode.ManagingFastMouseMoving = True
        Me.cmbOtherTaxableDiscountChargeCurrencyCode.ManagingFastMouseMovingInterval = 30
        Me.cmbOtherTaxableDiscountChargeCurrencyCode.Mandatory = False
        Me.cmbOtherTaxableDiscountChargeCurrencyCode.MaxLength = 3
        Me.cmbOtherTaxableDiscountChargeCurrencyCode.Name = "cmbOtherTaxableDiscountChargeCurrencyCode"
        Me.cmbOtherTaxableDiscountChargeCurrencyCode.Size = New System.Drawing.Size(55, 21)
        Me.cmbOtherTaxableDiscountChargeCurrencyCode.TabIndex = 30
        '
        'lblSeparator1
        '
        Me.lblSeparator1.BackColor = System.Drawing.Color.Transparent
        Me.lblSeparator1.Location = New System.Drawing.Point(5, 240)
        Me.lblSeparator1.Name = "lblSeparator1"
        Me.lblSeparator1.Size = New System.Drawing.Size(799, 9)
        Me.lblSeparator1.TabIndex = 38
        Me.lblSeparator1.Text = resources.GetString("lblSeparator1.Text")
        '
        'lblOtherTaxableOthers
        '
        Me.lblOtherTaxableOthers.AutoSize = True
        Me.lblOtherTaxableOthers.BackColor = System.Drawing.Color.Transparent
        Me.lblOtherTaxableOthers.Location = New System.Drawing.Point(103, 219)
        Me.lblOtherTaxableOthers.Name = "lblOtherTaxableOthers"
        Me.lblOtherTaxableOthers.Size = New System.Drawing.Size(45, 14)
        Me.lblOtherTaxableOthers.TabIndex = 33
        Me.lblOtherTaxableOthers.Text = "Others"
        '
        'cmbOtherTaxableOthersChargeCurrencyCode
        '
        Me.cmbOtherTaxableOthersChargeCurrencyCode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbOtherTaxableOthersChargeCurrencyCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Nessuno
        Me.cmbOtherTaxableOthersChargeCurrencyCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbOtherTaxableOthersChargeCurrencyCode.ColumnNum = 4
        Me.cmbOtherTaxableOthersChargeCurrencyCode.ColumnWidth = "60; 120; 80; 80"
        Me.cmbOtherTaxableOthersChargeCurrencyCode.DisplayMember = "Text"
        Me.cmbOtherTaxableOthersChargeCurrencyCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbOtherTaxableOthersChargeCurrencyCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbOtherTaxableOthersChargeCurrencyCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbOtherTaxableOthersChargeCurrencyCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownList
        Me.cmbOtherTaxableOthersChargeCurrencyCode.DropDownWidth = 360
        Me.cmbOtherTaxableOthersChargeCurrencyCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbOtherTaxableOthersChargeCurrencyCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbOtherTaxableOthersChargeCurrencyCode.GridLineHorizontal = True
        Me.cmbOtherTaxableOthersChargeCurrencyCode.GridLineVertical = True
        Me.cmbOtherTaxableOthersChargeCurrencyCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbOtherTaxableOthersChargeCurrencyCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbOtherTaxableOthersChargeCurrencyCode.Location = New System.Drawing.Point(470, 216)
        Me.cmbOtherTaxableOthersChargeCurrencyCode.ManagingFastMouseMoving = True
        Me.cmbOtherTaxableOthersChargeCurrencyCode.ManagingFastMouseMovingInterval = 30
        Me.cmbOtherTaxableOthersChargeCurrencyCode.Mandatory = False
        Me.cmbOtherTaxableOthersChargeCurrencyCode.MaxLength = 3
        Me.cmbOtherTaxableOthersChargeCurrencyCode.Name = "cmbOtherTaxableOthersChargeCurrencyCode"
        Me.cmbOtherTaxableOthersChargeCurrencyCode.Size = New System.Drawing.Size(55, 21)
        Me.cmbOtherTaxableOthersChargeCurrencyCode.TabIndex = 35
        '
        'lblInsurance
        '
        Me.lblInsurance.AutoSize = True
        Me.lblInsurance.BackColor = System.Drawing.Color.Transparent
        Me.lblInsurance.Location = New System.Drawing.Point(29, 355)
        Me.lblInsurance.Name = "lblInsurance"
        Me.lblInsurance.Size = New System.Drawing.Size(77, 14)
        Me.lblInsurance.TabIndex = 54
        Me.lblInsurance.Text = "+ Insurance :"
        '
        'lblSeparator2
        '
        Me.lblSeparator2.BackColor = System.Drawing.Color.Transparent
        Me.lblSeparator2.Location = New System.Drawing.Point(3, 318)
        Me.lblSeparator2.Name = "lblSeparator2"
        Me.lblSeparator2.Size = New System.Drawing.Size(799, 9)
        Me.lblSeparator2.TabIndex = 51
        Me.lblSeparator2.Text = resources.GetString("lblSeparator2.Text")
        '
        'lblSeparator3
        '
        Me.lblSeparator3.BackColor = System.Drawing.Color.Transparent
        Me.lblSeparator3.Location = New System.Drawing.Point(5, 375)
        Me.lblSeparator3.Name = "lblSeparator3"
        Me.lblSeparator3.Size = New System.Drawing.Size(799, 9)
        Me.lblSeparator3.TabIndex = 59
        Me.lblSeparator3.Text = "===================================================================================================================================="
        '
        'lblTotalInvoiceAmount
        '
        Me.lblTotalInvoiceAmount.AutoSize = True
        Me.lblTotalInvoiceAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalInvoiceAmount.Location = New System.Drawing.Point(5, 71)
        Me.lblTotalInvoiceAmount.Name = "lblTotalInvoiceAmount"
        Me.lblTotalInvoiceAmount.Size = New System.Drawing.Size(129, 14)
        Me.lblTotalInvoiceAmount.TabIndex = 8
        Me.lblTotalInvoiceAmount.Text = "Total Invoice Amount :"
        '
        'cmbTotalInvoiceCurrencyCode
        '
        Me.cmbTotalInvoiceCurrencyCode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbTotalInvoiceCurrencyCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Nessuno
        Me.cmbTotalInvoiceCurrencyCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbTotalInvoiceCurrencyCode.ColumnNum = 4
        Me.cmbTotalInvoiceCurrencyCode.ColumnWidth = "60; 120; 80; 80"
        Me.cmbTotalInvoiceCurrencyCode.DisplayMember = "Text"
        Me.cmbTotalInvoiceCurrencyCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbTotalInvoiceCurrencyCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbTotalInvoiceCurrencyCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbTotalInvoiceCurrencyCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownList
        Me.cmbTotalInvoiceCurrencyCode.DropDownWidth = 360
        Me.cmbTotalInvoiceCurrencyCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbTotalInvoiceCurrencyCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbTotalInvoiceCurrencyCode.GridLineHorizontal = True
        Me.cmbTotalInvoiceCurrencyCode.GridLineVertical = True
        Me.cmbTotalInvoiceCurrencyCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbTotalInvoiceCurrencyCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbTotalInvoiceCurrencyCode.Location = New System.Drawing.Point(473, 68)
        Me.cmbTotalInvoiceCurrencyCode.ManagingFastMouseMoving = True
        Me.cmbTotalInvoiceCurrencyCode.ManagingFastMouseMovingInterval = 30
        Me.cmbTotalInvoiceCurrencyCode.Mandatory = False
        Me.cmbTotalInvoiceCurrencyCode.MaxLength = 3
        Me.cmbTotalInvoiceCurrencyCode.Name = "cmbTotalInvoiceCurrencyCode"
        Me.cmbTotalInvoiceCurrencyCode.Size = New System.Drawing.Size(55, 21)
        Me.cmbTotalInvoiceCurrencyCode.TabIndex = 9
        '
        'lblSeparator0
        '
        Me.lblSeparator0.BackColor = System.Drawing.Color.Transparent
        Me.lblSeparator0.Location = New System.Drawing.Point(6, 143)
        Me.lblSeparator0.Name = "lblSeparator0"
        Me.lblSeparator0.Size = New System.Drawing.Size(799, 9)
        Me.lblSeparator0.TabIndex = 18
        Me.lblSeparator0.Text = resources.GetString("lblSeparator0.Text")
        '
        'cmbTotalOtherTaxableCurrencyCode
        '
        Me.cmbTotalOtherTaxableCurrencyCode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbTotalOtherTaxableCurrencyCode.BackColor = System.Drawing.SystemColors.Window
        Me.cmbTotalOtherTaxableCurrencyCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Nessuno
        Me.cmbTotalOtherTaxableCurrencyCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cmbTotalOtherTaxableCurrencyCode.ColumnNum = 4
        Me.cmbTotalOtherTaxableCurrencyCode.ColumnWidth = "60; 120; 80; 80"
        Me.cmbTotalOtherTaxableCurrencyCode.DisplayMember = "Text"
        Me.cmbTotalOtherTaxableCurrencyCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbTotalOtherTaxableCurrencyCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbTotalOtherTaxableCurrencyCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbTotalOtherTaxableCurrencyCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownList
        Me.cmbTotalOtherTaxableCurrencyCode.DropDownWidth = 360
        Me.cmbTotalOtherTaxableCurrencyCode.Enabled = False
        Me.cmbTotalOtherTaxableCurrencyCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbTotalOtherTaxableCurrencyCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbTotalOtherTaxableCurrencyCode.GridLineHorizontal = False
        Me.cmbTotalOtherTaxableCurrencyCode.GridLineVertical = False
        Me.cmbTotalOtherTaxableCurrencyCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbTotalOtherTaxableCurrencyCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbTotalOtherTaxableCurrencyCode.Location = New System.Drawing.Point(470, 252)
        Me.cmbTotalOtherTaxableCurrencyCode.ManagingFastMouseMoving = True
        Me.cmbTotalOtherTaxableCurrencyCode.ManagingFastMouseMovingInterval = 30
        Me.cmbTotalOtherTaxableCurrencyCode.Mandatory = False
        Me.cmbTotalOtherTaxableCurrencyCode.Name = "cmbTotalOtherTaxableCurrencyCode"
        Me.cmbTotalOtherTaxableCurrencyCode.Size = New System.Drawing.Size(55, 21)
        Me.cmbTotalOtherTaxableCurrencyCode.TabIndex = 41
        '
        'cbxEnterCommissionEtc
        '
        Me.cbxEnterCommissionEtc.AutoSize = True
        Me.cbxEnterCommissionEtc.BackColor = System.Drawing.Color.Transparent
        Me.cbxEnterCommissionEtc.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxEnterCommissionEtc.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxEnterCommissionEtc.Location = New System.Drawing.Point(12, 255)
        Me.cbxEnterCommissionEtc.Mandatory = False
        Me.cbxEnterCommissionEtc.Name = "cbxEnterCommissionEtc"
        Me.cbxEnterCommissionEtc.Size = New System.Drawing.Size(147, 18)
        Me.cbxEnterCommissionEtc.TabIndex = 39
        Me.cbxEnterCommissionEtc.Text = "+ Total Other Taxable :"
        Me.cbxEnterCommissionEtc.UseVisualStyleBackColor = False
        '
        'txtOtherTaxableCommissionChargePercent
        '
        Me.txtOtherTaxableCommissionChargePercent.DecimalPosition = 3
        Me.txtOtherTaxableCommissionChargePercent.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOtherTaxableCommissionChargePercent.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOtherTaxableCommissionChargePercent.Location = New System.Drawing.Point(188, 170)
        Me.txtOtherTaxableCommissionChargePercent.Mandatory = False
        Me.txtOtherTaxableCommissionChargePercent.MaxLength = 7
        Me.txtOtherTaxableCommissionChargePercent.Name = "txtOtherTaxableCommissionChargePercent"
        Me.txtOtherTaxableCommissionChargePercent.Size = New System.Drawing.Size(100, 20)
        Me.txtOtherTaxableCommissionChargePercent.TabIndex = 22
        Me.txtOtherTaxableCommissionChargePercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtOtherTaxableDiscountChargePercent
        '
        Me.txtOtherTaxableDiscountChargePercent.DecimalPosition = 3
        Me.txtOtherTaxableDiscountChargePercent.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOtherTaxableDiscountChargePercent.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOtherTaxableDiscountChargePercent.Location = New System.Drawing.Point(188, 192)
        Me.txtOtherTaxableDiscountChargePercent.Mandatory = False
        Me.txtOtherTaxableDiscountChargePercent.MaxLength = 7
        Me.txtOtherTaxableDiscountChargePercent.Name = "txtOtherTaxableDiscountChargePercent"
        Me.txtOtherTaxableDiscountChargePercent.Size = New System.Drawing.Size(100, 20)
        Me.txtOtherTaxableDiscountChargePercent.TabIndex = 29
        Me.txtOtherTaxableDiscountChargePercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtOtherTaxableOthersChargePercent
        '
        Me.txtOtherTaxableOthersChargePercent.DecimalPosition = 3
        Me.txtOtherTaxableOthersChargePercent.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOtherTaxableOthersChargePercent.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOtherTaxableOthersChargePercent.Location = New System.Drawing.Point(188, 214)
        Me.txtOtherTaxableOthersChargePercent.Mandatory = False
        Me.txtOtherTaxableOthersChargePercent.MaxLength = 7
        Me.txtOtherTaxableOthersChargePercent.Name = "txtOtherTaxableOthersChargePercent"
        Me.txtOtherTaxableOthersChargePercent.Size = New System.Drawing.Size(100, 20)
        Me.txtOtherTaxableOthersChargePercent.TabIndex = 34
        Me.txtOtherTaxableOthersChargePercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalOtherTaxablePercent
        '
        Me.txtTotalOtherTaxablePercent.DecimalPosition = 3
        Me.txtTotalOtherTaxablePercent.Enabled = False
        Me.txtTotalOtherTaxablePercent.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtTotalOtherTaxablePercent.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtTotalOtherTaxablePercent.Location = New System.Drawing.Point(188, 252)
        Me.txtTotalOtherTaxablePercent.Mandatory = False
        Me.txtTotalOtherTaxablePercent.MaxLength = 7
        Me.txtTotalOtherTaxablePercent.Name = "txtTotalOtherTaxablePercent"
        Me.txtTotalOtherTaxablePercent.Size = New System.Drawing.Size(100, 20)
        Me.txtTotalOtherTaxablePercent.TabIndex = 40
        Me.txtTotalOtherTaxablePercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtFreightChargePercent
        '
        Me.txtFreightChargePercent.DecimalPosition = 3
        Me.txtFreightChargePercent.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtFreightChargePercent.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtFreightChargePercent.Location = New System.Drawing.Point(188, 294)
        Me.txtFreightChargePercent.Mandatory = False
        Me.txtFreightChargePercent.MaxLength = 7
        Me.txtFreightChargePercent.Name = "txtFreightChargePercent"
        Me.txtFreightChargePercent.Size = New System.Drawing.Size(100, 20)
        Me.txtFreightChargePercent.TabIndex = 47
        Me.txtFreightChargePercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtInsuranceChargePercent
        '
        Me.txtInsuranceChargePercent.DecimalPosition = 3
        Me.txtInsuranceChargePercent.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtInsuranceChargePercent.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtInsuranceChargePercent.Location = New System.Drawing.Point(188, 350)
        Me.txtInsuranceChargePercent.Mandatory = False
        Me.txtInsuranceChargePercent.MaxLength = 7
        Me.txtInsuranceChargePercent.Name = "txtInsuranceChargePercent"
        Me.txtInsuranceChargePercent.Size = New System.Drawing.Size(100, 20)
        Me.txtInsuranceChargePercent.TabIndex = 55
        Me.txtInsuranceChargePercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalInvoiceExchangeRate
        '
        Me.txtTotalInvoiceExchangeRate.BackColor = System.Drawing.SystemColors.Window
        Me.txtTotalInvoiceExchangeRate.DecimalPosition = 6
        Me.txtTotalInvoiceExchangeRate.Enabled = False
        Me.txtTotalInvoiceExchangeRate.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtTotalInvoiceExchangeRate.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtTotalInvoiceExchangeRate.Location = New System.Drawing.Point(537, 68)
        Me.txtTotalInvoiceExchangeRate.Mandatory = False
        Me.txtTotalInvoiceExchangeRate.MaxLength = 11
        Me.txtTotalInvoiceExchangeRate.Name = "txtTotalInvoiceExchangeRate"
        Me.txtTotalInvoiceExchangeRate.ReadOnly = True
        Me.txtTotalInvoiceExchangeRate.Size = New System.Drawing.Size(85, 20)
        Me.txtTotalInvoiceExchangeRate.TabIndex = 10
        Me.txtTotalInvoiceExchangeRate.TabStop = False
        Me.txtTotalInvoiceExchangeRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtOtherTaxableCommissionChargeExchangeRate
        '
        Me.txtOtherTaxableCommissionChargeExchangeRate.BackColor = System.Drawing.SystemColors.Window
        Me.txtOtherTaxableCommissionChargeExchangeRate.DecimalPosition = 6
        Me.txtOtherTaxableCommissionChargeExchangeRate.Enabled = False
        Me.txtOtherTaxableCommissionChargeExchangeRate.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOtherTaxableCommissionChargeExchangeRate.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOtherTaxableCommissionChargeExchangeRate.Location = New System.Drawing.Point(536, 172)
        Me.txtOtherTaxableCommissionChargeExchangeRate.Mandatory = False
        Me.txtOtherTaxableCommissionChargeExchangeRate.MaxLength = 11
        Me.txtOtherTaxableCommissionChargeExchangeRate.Name = "txtOtherTaxableCommissionChargeExchangeRate"
        Me.txtOtherTaxableCommissionChargeExchangeRate.ReadOnly = True
        Me.txtOtherTaxableCommissionChargeExchangeRate.Size = New System.Drawing.Size(85, 20)
        Me.txtOtherTaxableCommissionChargeExchangeRate.TabIndex = 24
        Me.txtOtherTaxableCommissionChargeExchangeRate.TabStop = False
        Me.txtOtherTaxableCommissionChargeExchangeRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtOtherTaxableDiscountChargeExchangeRate
        '
        Me.txtOtherTaxableDiscountChargeExchangeRate.BackColor = System.Drawing.SystemColors.Window
        Me.txtOtherTaxableDiscountChargeExchangeRate.DecimalPosition = 6
        Me.txtOtherTaxableDiscountChargeExchangeRate.Enabled = False
        Me.txtOtherTaxableDiscountChargeExchangeRate.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOtherTaxableDiscountChargeExchangeRate.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOtherTaxableDiscountChargeExchangeRate.Location = New System.Drawing.Point(536, 194)
        Me.txtOtherTaxableDiscountChargeExchangeRate.Mandatory = False
        Me.txtOtherTaxableDiscountChargeExchangeRate.MaxLength = 11
        Me.txtOtherTaxableDiscountChargeExchangeRate.Name = "txtOtherTaxableDiscountChargeExchangeRate"
        Me.txtOtherTaxableDiscountChargeExchangeRate.ReadOnly = True
        Me.txtOtherTaxableDiscountChargeExchangeRate.Size = New System.Drawing.Size(85, 20)
        Me.txtOtherTaxableDiscountChargeExchangeRate.TabIndex = 31
        Me.txtOtherTaxableDiscountChargeExchangeRate.TabStop = False
        Me.txtOtherTaxableDiscountChargeExchangeRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtOtherTaxableOthersChargeExchangeRate
        '
        Me.txtOtherTaxableOthersChargeExchangeRate.BackColor = System.Drawing.SystemColors.Window
        Me.txtOtherTaxableOthersChargeExchangeRate.DecimalPosition = 6
        Me.txtOtherTaxableOthersChargeExchangeRate.Enabled = False
        Me.txtOtherTaxableOthersChargeExchangeRate.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOtherTaxableOthersChargeExchangeRate.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOtherTaxableOthersChargeExchangeRate.Location = New System.Drawing.Point(536, 216)
        Me.txtOtherTaxableOthersChargeExchangeRate.Mandatory = False
        Me.txtOtherTaxableOthersChargeExchangeRate.MaxLength = 11
        Me.txtOtherTaxableOthersChargeExchangeRate.Name = "txtOtherTaxableOthersChargeExchangeRate"
        Me.txtOtherTaxableOthersChargeExchangeRate.ReadOnly = True
        Me.txtOtherTaxableOthersChargeExchangeRate.Size = New System.Drawing.Size(85, 20)
        Me.txtOtherTaxableOthersChargeExchangeRate.TabIndex = 36
        Me.txtOtherTaxableOthersChargeExchangeRate.TabStop = False
        Me.txtOtherTaxableOthersChargeExchangeRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalOtherTaxableExchangeRate
        '
        Me.txtTotalOtherTaxableExchangeRate.BackColor = System.Drawing.SystemColors.Window
        Me.txtTotalOtherTaxableExchangeRate.DecimalPosition = 6
        Me.txtTotalOtherTaxableExchangeRate.Enabled = False
        Me.txtTotalOtherTaxableExchangeRate.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtTotalOtherTaxableExchangeRate.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtTotalOtherTaxableExchangeRate.Location = New System.Drawing.Point(536, 252)
        Me.txtTotalOtherTaxableExchangeRate.Mandatory = False
        Me.txtTotalOtherTaxableExchangeRate.MaxLength = 11
        Me.txtTotalOtherTaxableExchangeRate.Name = "txtTotalOtherTaxableExchangeRate"
        Me.txtTotalOtherTaxableExchangeRate.ReadOnly = True
        Me.txtTotalOtherTaxableExchangeRate.Size = New System.Drawing.Size(85, 20)
        Me.txtTotalOtherTaxableExchangeRate.TabIndex = 42
        Me.txtTotalOtherTaxableExchangeRate.TabStop = False
        Me.txtTotalOtherTaxableExchangeRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtFreightChargeExchangeRate
        '
        Me.txtFreightChargeExchangeRate.BackColor = System.Drawing.SystemColors.Window
        Me.txtFreightChargeExchangeRate.DecimalPosition = 6
        Me.txtFreightChargeExchangeRate.Enabled = False
        Me.txtFreightChargeExchangeRate.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtFreightChargeExchangeRate.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtFreightChargeExchangeRate.Location = New System.Drawing.Point(536, 296)
        Me.txtFreightChargeExchangeRate.Mandatory = False
        Me.txtFreightChargeExchangeRate.MaxLength = 11
        Me.txtFreightChargeExchangeRate.Name = "txtFreightChargeExchangeRate"
        Me.txtFreightChargeExchangeRate.ReadOnly = True
        Me.txtFreightChargeExchangeRate.Size = New System.Drawing.Size(85, 20)
        Me.txtFreightChargeExchangeRate.TabIndex = 49
        Me.txtFreightChargeExchangeRate.TabStop = False
        Me.txtFreightChargeExchangeRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtInsuranceChargeExchangeRate
        '
        Me.txtInsuranceChargeExchangeRate.BackColor = System.Drawing.SystemColors.Window
        Me.txtInsuranceChargeExchangeRate.DecimalPosition = 6
        Me.txtInsuranceChargeExchangeRate.Enabled = False
        Me.txtInsuranceChargeExchangeRate.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtInsuranceChargeExchangeRate.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtInsuranceChargeExchangeRate.Location = New System.Drawing.Point(536, 352)
        Me.txtInsuranceChargeExchangeRate.Mandatory = False
        Me.txtInsuranceChargeExchangeRate.MaxLength = 11
        Me.txtInsuranceChargeExchangeRate.Name = "txtInsuranceChargeExchangeRate"
        Me.txtInsuranceChargeExchangeRate.ReadOnly = True
        Me.txtInsuranceChargeExchangeRate.Size = New System.Drawing.Size(85, 20)
        Me.txtInsuranceChargeExchangeRate.TabIndex = 57
        Me.txtInsuranceChargeExchangeRate.TabStop = False
        Me.txtInsuranceChargeExchangeRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalInvoiceAmount
        '
        Me.txtTotalInvoiceAmount.DecimalPosition = 2
        Me.txtTotalInvoiceAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtTotalInvoiceAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtTotalInvoiceAmount.Location = New System.Drawing.Point(628, 68)
        Me.txtTotalInvoiceAmount.Mandatory = False
        Me.txtTotalInvoiceAmount.MaxLength = 16
        Me.txtTotalInvoiceAmount.Name = "txtTotalInvoiceAmount"
        Me.txtTotalInvoiceAmount.Size = New System.Drawing.Size(177, 20)
        Me.txtTotalInvoiceAmount.TabIndex = 11
        Me.txtTotalInvoiceAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtOtherTaxableCommissionChargeAmount
        '
        Me.txtOtherTaxableCommissionChargeAmount.DecimalPosition = 2
        Me.txtOtherTaxableCommissionChargeAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOtherTaxableCommissionChargeAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOtherTaxableCommissionChargeAmount.Location = New System.Drawing.Point(627, 172)
        Me.txtOtherTaxableCommissionChargeAmount.Mandatory = False
        Me.txtOtherTaxableCommissionChargeAmount.MaxLength = 16
        Me.txtOtherTaxableCommissionChargeAmount.Name = "txtOtherTaxableCommissionChargeAmount"
        Me.txtOtherTaxableCommissionChargeAmount.Size = New System.Drawing.Size(177, 20)
        Me.txtOtherTaxableCommissionChargeAmount.TabIndex = 25
        Me.txtOtherTaxableCommissionChargeAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtOtherTaxableDiscountChargeAmount
        '
        Me.txtOtherTaxableDiscountChargeAmount.DecimalPosition = 2
        Me.txtOtherTaxableDiscountChargeAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOtherTaxableDiscountChargeAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOtherTaxableDiscountChargeAmount.Location = New System.Drawing.Point(627, 194)
        Me.txtOtherTaxableDiscountChargeAmount.Mandatory = False
        Me.txtOtherTaxableDiscountChargeAmount.MaxLength = 16
        Me.txtOtherTaxableDiscountChargeAmount.Name = "txtOtherTaxableDiscountChargeAmount"
        Me.txtOtherTaxableDiscountChargeAmount.Size = New System.Drawing.Size(177, 20)
        Me.txtOtherTaxableDiscountChargeAmount.TabIndex = 32
        Me.txtOtherTaxableDiscountChargeAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtOtherTaxableOthersChargeAmount
        '
        Me.txtOtherTaxableOthersChargeAmount.DecimalPosition = 2
        Me.txtOtherTaxableOthersChargeAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOtherTaxableOthersChargeAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOtherTaxableOthersChargeAmount.Location = New System.Drawing.Point(627, 216)
        Me.txtOtherTaxableOthersChargeAmount.Mandatory = False
        Me.txtOtherTaxableOthersChargeAmount.MaxLength = 16
        Me.txtOtherTaxableOthersChargeAmount.Name = "txtOtherTaxableOthersChargeAmount"
        Me.txtOtherTaxableOthersChargeAmount.Size = New System.Drawing.Size(177, 20)
        Me.txtOtherTaxableOthersChargeAmount.TabIndex = 37
        Me.txtOtherTaxableOthersChargeAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalOtherTaxableChargeAmount
        '
        Me.txtTotalOtherTaxableChargeAmount.DecimalPosition = 2
        Me.txtTotalOtherTaxableChargeAmount.Enabled = False
        Me.txtTotalOtherTaxableChargeAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtTotalOtherTaxableChargeAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtTotalOtherTaxableChargeAmount.Location = New System.Drawing.Point(627, 252)
        Me.txtTotalOtherTaxableChargeAmount.Mandatory = False
        Me.txtTotalOtherTaxableChargeAmount.MaxLength = 16
        Me.txtTotalOtherTaxableChargeAmount.Name = "txtTotalOtherTaxableChargeAmount"
        Me.txtTotalOtherTaxableChargeAmount.Size = New System.Drawing.Size(177, 20)
        Me.txtTotalOtherTaxableChargeAmount.TabIndex = 43
        Me.txtTotalOtherTaxableChargeAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtFreightChargeAmount
        '
        Me.txtFreightChargeAmount.DecimalPosition = 2
        Me.txtFreightChargeAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtFreightChargeAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtFreightChargeAmount.Location = New System.Drawing.Point(627, 296)
        Me.txtFreightChargeAmount.Mandatory = False
        Me.txtFreightChargeAmount.MaxLength = 16
        Me.txtFreightChargeAmount.Name = "txtFreightChargeAmount"
        Me.txtFreightChargeAmount.Size = New System.Drawing.Size(177, 20)
        Me.txtFreightChargeAmount.TabIndex = 50
        Me.txtFreightChargeAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCandFAmount
        '
        Me.txtCandFAmount.BackColor = System.Drawing.SystemColors.Window
        Me.txtCandFAmount.DecimalPosition = 2
        Me.txtCandFAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCandFAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCandFAmount.Location = New System.Drawing.Point(627, 330)
        Me.txtCandFAmount.Mandatory = False
        Me.txtCandFAmount.MaxLength = 16
        Me.txtCandFAmount.Name = "txtCandFAmount"
        Me.txtCandFAmount.ReadOnly = True
        Me.txtCandFAmount.Size = New System.Drawing.Size(177, 20)
        Me.txtCandFAmount.TabIndex = 53
        Me.txtCandFAmount.TabStop = False
        Me.txtCandFAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtInsuranceChargeAmount
        '
        Me.txtInsuranceChargeAmount.DecimalPosition = 2
        Me.txtInsuranceChargeAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtInsuranceChargeAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtInsuranceChargeAmount.Location = New System.Drawing.Point(627, 352)
        Me.txtInsuranceChargeAmount.Mandatory = False
        Me.txtInsuranceChargeAmount.MaxLength = 16
        Me.txtInsuranceChargeAmount.Name = "txtInsuranceChargeAmount"
        Me.txtInsuranceChargeAmount.Size = New System.Drawing.Size(177, 20)
        Me.txtInsuranceChargeAmount.TabIndex = 58
        Me.txtInsuranceChargeAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCIFAmount
        '
        Me.txtCIFAmount.BackColor = System.Drawing.SystemColors.Window
        Me.txtCIFAmount.DecimalPosition = 2
        Me.txtCIFAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCIFAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCIFAmount.Location = New System.Drawing.Point(627, 387)
        Me.txtCIFAmount.Mandatory = False
        Me.txtCIFAmount.MaxLength = 16
        Me.txtCIFAmount.Name = "txtCIFAmount"
        Me.txtCIFAmount.ReadOnly = True
        Me.txtCIFAmount.Size = New System.Drawing.Size(177, 20)
        Me.txtCIFAmount.TabIndex = 61
        Me.txtCIFAmount.TabStop = False
        Me.txtCIFAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Invoice Details"
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 29)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(810, 18)
        Me.PaneCaption1.TabIndex = 0
        '
        'lblOptionalItemCharge
        '
        Me.lblOptionalItemCharge.AutoSize = True
        Me.lblOptionalItemCharge.BackColor = System.Drawing.Color.Transparent
        Me.lblOptionalItemCharge.Location = New System.Drawing.Point(9, 104)
        Me.lblOptionalItemCharge.Name = "lblOptionalItemCharge"
        Me.lblOptionalItemCharge.Size = New System.Drawing.Size(678, 14)
        Me.lblOptionalItemCharge.TabIndex = 13
        Me.lblOptionalItemCharge.Text = "Optional Item Charge (Accessories Charge + Shipping and Handling Charge + Paint C" & _
            "harge + Inland Transportation Charge)"
        '
        'lblOptionalItemCharge1
        '
        Me.lblOptionalItemCharge1.AutoSize = True
        Me.lblOptionalItemCharge1.BackColor = System.Drawing.Color.Transparent
        Me.lblOptionalItemCharge1.Location = New System.Drawing.Point(29, 124)
        Me.lblOptionalItemCharge1.Name = "lblOptionalItemCharge1"
        Me.lblOptionalItemCharge1.Size = New System.Drawing.Size(38, 14)
        Me.lblOptionalItemCharge1.TabIndex = 14
        Me.lblOptionalItemCharge1.Text = "Value"
        '
        'txtUnitPriceTermType
        '
        Me.txtUnitPriceTermType.BackColor = System.Drawing.SystemColors.Window
        Me.txtUnitPriceTermType.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtUnitPriceTermType.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtUnitPriceTermType.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtUnitPriceTermType.Location = New System.Drawing.Point(235, 3)
        Me.txtUnitPriceTermType.Mandatory = False
        Me.txtUnitPriceTermType.Name = "txtUnitPriceTermType"
        Me.txtUnitPriceTermType.ReadOnly = True
        Me.txtUnitPriceTermType.Size = New System.Drawing.Size(254, 20)
        Me.txtUnitPriceTermType.TabIndex = 7
        Me.txtUnitPriceTermType.TabStop = False
        '
        'cmbUnitPriceTermType
        '
        Me.cmbUnitPriceTermType.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Nessuno
        Me.cmbUnitPriceTermType.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbUnitPriceTermType.ColumnNum = 2
        Me.cmbUnitPriceTermType.ColumnWidth = "30;250"
        Me.cmbUnitPriceTermType.DisplayMember = "Text"
        Me.cmbUnitPriceTermType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbUnitPriceTermType.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbUnitPriceTermType.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbUnitPriceTermType.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownList
        Me.cmbUnitPriceTermType.DropDownWidth = 300
        Me.cmbUnitPriceTermType.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbUnitPriceTermType.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbUnitPriceTermType.GridLineHorizontal = True
        Me.cmbUnitPriceTermType.GridLineVertical = True
        Me.cmbUnitPriceTermType.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbUnitPriceTermType.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbUnitPriceTermType.Location = New System.Drawing.Point(166, 3)
        Me.cmbUnitPriceTermType.ManagingFastMouseMoving = True
        Me.cmbUnitPriceTermType.ManagingFastMouseMovingInterval = 30
        Me.cmbUnitPriceTermType.Mandatory = False
        Me.cmbUnitPriceTermType.MaxLength = 3
        Me.cmbUnitPriceTermType.Name = "cmbUnitPriceTermType"
        Me.cmbUnitPriceTermType.Size = New System.Drawing.Size(63, 21)
        Me.cmbUnitPriceTermType.TabIndex = 6
        '
        'lblUnitPriceTermType
        '
        Me.lblUnitPriceTermType.AutoSize = True
        Me.lblUnitPriceTermType.BackColor = System.Drawing.Color.Transparent
        Me.lblUnitPriceTermType.Location = New System.Drawing.Point(5, 6)
        Me.lblUnitPriceTermType.Name = "lblUnitPriceTermType"
        Me.lblUnitPriceTermType.Size = New System.Drawing.Size(100, 14)
        Me.lblUnitPriceTermType.TabIndex = 5
        Me.lblUnitPriceTermType.Text = "Incoterms Type :"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(5, 91)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(799, 9)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'cmbOptionalItemChargeCurrencyCode
        '
        Me.cmbOptionalItemChargeCurrencyCode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbOptionalItemChargeCurrencyCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Nessuno
        Me.cmbOptionalItemChargeCurrencyCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbOptionalItemChargeCurrencyCode.ColumnNum = 4
        Me.cmbOptionalItemChargeCurrencyCode.ColumnWidth = "60; 120; 80; 80"
        Me.cmbOptionalItemChargeCurrencyCode.DisplayMember = "Text"
        Me.cmbOptionalItemChargeCurrencyCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbOptionalItemChargeCurrencyCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbOptionalItemChargeCurrencyCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbOptionalItemChargeCurrencyCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownList
        Me.cmbOptionalItemChargeCurrencyCode.DropDownWidth = 360
        Me.cmbOptionalItemChargeCurrencyCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbOptionalItemChargeCurrencyCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbOptionalItemChargeCurrencyCode.GridLineHorizontal = True
        Me.cmbOptionalItemChargeCurrencyCode.GridLineVertical = True
        Me.cmbOptionalItemChargeCurrencyCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbOptionalItemChargeCurrencyCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbOptionalItemChargeCurrencyCode.Location = New System.Drawing.Point(473, 121)
        Me.cmbOptionalItemChargeCurrencyCode.ManagingFastMouseMoving = True
        Me.cmbOptionalItemChargeCurrencyCode.ManagingFastMouseMovingInterval = 30
        Me.cmbOptionalItemChargeCurrencyCode.Mandatory = False
        Me.cmbOptionalItemChargeCurrencyCode.MaxLength = 3
        Me.cmbOptionalItemChargeCurrencyCode.Name = "cmbOptionalItemChargeCurrencyCode"
        Me.cmbOptionalItemChargeCurrencyCode.Size = New System.Drawing.Size(55, 21)
        Me.cmbOptionalItemChargeCurrencyCode.TabIndex = 15
        Me.cmbOptionalItemChargeCurrencyCode.Visible = False
        '
        'txtOptionalItemChargeExchangeRate
        '
        Me.txtOptionalItemChargeExchangeRate.BackColor = System.Drawing.SystemColors.Window
        Me.txtOptionalItemChargeExchangeRate.DecimalPosition = 6
        Me.txtOptionalItemChargeExchangeRate.Enabled = False
        Me.txtOptionalItemChargeExchangeRate.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOptionalItemChargeExchangeRate.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOptionalItemChargeExchangeRate.Location = New System.Drawing.Point(537, 121)
        Me.txtOptionalItemChargeExchangeRate.Mandatory = False
        Me.txtOptionalItemChargeExchangeRate.MaxLength = 11
        Me.txtOptionalItemChargeExchangeRate.Name = "txtOptionalItemChargeExchangeRate"
        Me.txtOptionalItemChargeExchangeRate.ReadOnly = True
        Me.txtOptionalItemChargeExchangeRate.Size = New System.Drawing.Size(85, 20)
        Me.txtOptionalItemChargeExchangeRate.TabIndex = 16
        Me.txtOptionalItemChargeExchangeRate.TabStop = False
        Me.txtOptionalItemChargeExchangeRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtOptionalItemChargeExchangeRate.Visible = False
        '
        'txtOptionalItemChargeAmount
        '
        Me.txtOptionalItemChargeAmount.DecimalPosition = 2
        Me.txtOptionalItemChargeAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOptionalItemChargeAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOptionalItemChargeAmount.Location = New System.Drawing.Point(628, 121)
        Me.txtOptionalItemChargeAmount.Mandatory = False
        Me.txtOptionalItemChargeAmount.MaxLength = 16
        Me.txtOptionalItemChargeAmount.Name = "txtOptionalItemChargeAmount"
        Me.txtOptionalItemChargeAmount.Size = New System.Drawing.Size(177, 20)
        Me.txtOptionalItemChargeAmount.TabIndex = 17
        Me.txtOptionalItemChargeAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtOptionalItemChargeAmount.Visible = False
        '
        'txtFOBAmount
        '
        Me.txtFOBAmount.BackColor = System.Drawing.SystemColors.Window
        Me.txtFOBAmount.DecimalPosition = 2
        Me.txtFOBAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtFOBAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtFOBAmount.Location = New System.Drawing.Point(627, 274)
        Me.txtFOBAmount.Mandatory = False
        Me.txtFOBAmount.MaxLength = 16
        Me.txtFOBAmount.Name = "txtFOBAmount"
        Me.txtFOBAmount.ReadOnly = True
        Me.txtFOBAmount.Size = New System.Drawing.Size(177, 20)
        Me.txtFOBAmount.TabIndex = 45
        Me.txtFOBAmount.TabStop = False
        Me.txtFOBAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PaneCaption2
        '
        Me.PaneCaption2.Caption = "FOB (S$) :"
        Me.PaneCaption2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption2.Location = New System.Drawing.Point(536, 274)
        Me.PaneCaption2.Name = "PaneCaption2"
        Me.PaneCaption2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PaneCaption2.Size = New System.Drawing.Size(92, 20)
        Me.PaneCaption2.TabIndex = 44
        '
        'PaneCaption3
        '
        Me.PaneCaption3.Caption = "C & F (S$) :"
        Me.PaneCaption3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption3.Location = New System.Drawing.Point(537, 330)
        Me.PaneCaption3.Name = "PaneCaption3"
        Me.PaneCaption3.Size = New System.Drawing.Size(91, 20)
        Me.PaneCaption3.TabIndex = 52
        '
        'PaneCaption4
        '
        Me.PaneCaption4.Caption = "CIF (S$) : "
        Me.PaneCaption4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption4.Location = New System.Drawing.Point(537, 387)
        Me.PaneCaption4.Name = "PaneCaption4"
        Me.PaneCaption4.Size = New System.Drawing.Size(91, 20)
        Me.PaneCaption4.TabIndex = 60
        '
        'rbtnPlusDiscount
        '
        Me.rbtnPlusDiscount.AutoSize = True
        Me.rbtnPlusDiscount.BackColor = System.Drawing.Color.Transparent
        Me.rbtnPlusDiscount.Checked = True
        Me.rbtnPlusDiscount.Location = New System.Drawing.Point(31, 195)
        Me.rbtnPlusDiscount.Name = "rbtnPlusDiscount"
        Me.rbtnPlusDiscount.Size = New System.Drawing.Size(31, 18)
        Me.rbtnPlusDiscount.TabIndex = 26
        Me.rbtnPlusDiscount.TabStop = True
        Me.rbtnPlusDiscount.Text = "+"
        Me.rbtnPlusDiscount.UseVisualStyleBackColor = False
        '
        'rbtnMinusDiscount
        '
        Me.rbtnMinusDiscount.AutoSize = True
        Me.rbtnMinusDiscount.BackColor = System.Drawing.Color.Transparent
        Me.rbtnMinusDiscount.Location = New System.Drawing.Point(68, 195)
        Me.rbtnMinusDiscount.Name = "rbtnMinusDiscount"
        Me.rbtnMinusDiscount.Size = New System.Drawing.Size(29, 18)
        Me.rbtnMinusDiscount.TabIndex = 27
        Me.rbtnMinusDiscount.Text = "-"
        Me.rbtnMinusDiscount.UseVisualStyleBackColor = False
        '
        'Invoice03
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.rbtnMinusDiscount)
        Me.Controls.Add(Me.rbtnPlusDiscount)
        Me.Controls.Add(Me.PaneCaption4)
        Me.Controls.Add(Me.PaneCaption3)
        Me.Controls.Add(Me.PaneCaption2)
        Me.Controls.Add(Me.txtFOBAmount)
        Me.Controls.Add(Me.txtOptionalItemChargeAmount)
        Me.Controls.Add(Me.txtOptionalItemChargeExchangeRate)
        Me.Controls.Add(Me.cmbOptionalItemChargeCurrencyCode)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtUnitPriceTermType)
        Me.Controls.Add(Me.cmbUnitPriceTermType)
        Me.Controls.Add(Me.lblUnitPriceTermType)
        Me.Controls.Add(Me.lblOptionalItemCharge1)
        Me.Controls.Add(Me.lblOptionalItemCharge)
        Me.Controls.Add(Me.lblSeparator2)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtCIFAmount)
        Me.Controls.Add(Me.txtInsuranceChargeAmount)
        Me.Controls.Add(Me.txtCandFAmount)
        Me.Controls.Add(Me.txtFreightChargeAmount)
        Me.Controls.Add(Me.txtTotalOtherTaxableChargeAmount)
        Me.Controls.Add(Me.txtOtherTaxableOthersChargeAmount)
        Me.Controls.Add(Me.txtOtherTaxableDiscountChargeAmount)
        Me.Controls.Add(Me.txtOtherTaxableCommissionChargeAmount)
        Me.Controls.Add(Me.txtTotalInvoiceAmount)
        Me.Controls.Add(Me.txtInsuranceChargeExchangeRate)
        Me.Controls.Add(Me.txtFreightChargeExchangeRate)
        Me.Controls.Add(Me.txtTotalOtherTaxableExchangeRate)
        Me.Controls.Add(Me.txtOtherTaxableOthersChargeExchangeRate)
        Me.Controls.Add(Me.txtOtherTaxableDiscountChargeExchangeRate)
        Me.Controls.Add(Me.txtOtherTaxableCommissionChargeExchangeRate)
        Me.Controls.Add(Me.txtTotalInvoiceExchangeRate)
        Me.Controls.Add(Me.txtInsuranceChargePercent)
        Me.Controls.Add(Me.txtFreightChargePercent)
        Me.Controls.Add(Me.txtTotalOtherTaxablePercent)
        Me.Controls.Add(Me.txtOtherTaxableOthersChargePercent)
        Me.Controls.Add(Me.txtOtherTaxableDiscountChargePercent)
        Me.Controls.Add(Me.txtOtherTaxableCommissionChargePercent)
        Me.Controls.Add(Me.cbxEnterCommissionEtc)
        Me.Controls.Add(Me.cmbTotalOtherTaxableCurrencyCode)
        Me.Controls.Add(Me.lblSeparator0)
        Me.Controls.Add(Me.cmbTotalInvoiceCurrencyCode)
        Me.Controls.Add(Me.lblTotalInvoiceAmount)
        Me.Controls.Add(Me.lblSeparator3)
        Me.Controls.Add(Me.lblInsurance)
        Me.Controls.Add(Me.cmbOtherTaxableOthersChargeCurrencyCode)
        Me.Controls.Add(Me.lblOtherTaxableOthers)
        Me.Controls.Add(Me.lblSeparator1)
        Me.Controls.Add(Me.cmbOtherTaxableDiscountChargeCurrencyCode)
        Me.Controls.Add(Me.lblOtherTaxableDiscount)
        Me.Controls.Add(Me.cmbOtherTaxableCommissionChargeCurrencyCode)
        Me.Controls.Add(Me.lblOtherTaxableCommision)
        Me.Controls.Add(Me.lblOtherTaxable)
        Me.Controls.Add(Me.cmbInsuranceChargeCurrencyCode)
        Me.Controls.Add(Me.cmbFreightChargeCurrencyCode)
        Me.Controls.Add(Me.lblChargeAmount)
        Me.Controls.Add(Me.lblExchangeRate)
        Me.Controls.Add(Me.lblCurrency)
        Me.Controls.Add(Me.lblPercent)
        Me.Controls.Add(Me.lblOceanFreight)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Invoice03"
        Me.Size = New System.Drawing.Size(810, 409)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
