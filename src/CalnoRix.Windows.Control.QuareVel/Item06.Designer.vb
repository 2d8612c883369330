Partial Class Item06
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.gbxCharges = New System.Windows.Forms.GroupBox
        Me.lblTradeFacilitation = New System.Windows.Forms.Label
        Me.lblNote = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblOR = New System.Windows.Forms.Label
        Me.txtOptionalItemChargeExchangeRate = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtOptionalItemChargeAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtCIFFOB = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtLSPValue = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtUnitPriceExchangeRate = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtUnitPriceAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.cmbInvoiceNumber = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblOptionalItemCharges1 = New System.Windows.Forms.Label
        Me.cmbOptionalItemChargeCurrency = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblOptionalItemCharge2 = New System.Windows.Forms.Label
        Me.lblOptionalItemCharge1 = New System.Windows.Forms.Label
        Me.btnCIFFOBCalculator = New System.Windows.Forms.Button
        Me.btnLSPCalculator = New System.Windows.Forms.Button
        Me.lblCIFFOBValue = New System.Windows.Forms.Label
        Me.lblLSPValue = New System.Windows.Forms.Label
        Me.cmbUnitPriceCurrency = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblUnitPrice = New System.Windows.Forms.Label
        Me.lblInvoiceNumber = New System.Windows.Forms.Label
        Me.gbxTariffCharge = New System.Windows.Forms.GroupBox
        Me.cmbOtherTaxRateCurrency = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.txtOtherTaxAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtOtherTaxRate = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtGSTRateModified = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.lblGSTRateModified = New System.Windows.Forms.Label
        Me.txtCustomsDutyAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtCustomsDutyRate = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtExciseDutyAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtExciseDutyRate = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtGSTAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.lblCustomsDutyAmount = New System.Windows.Forms.Label
        Me.cmbCustomsDutyRateCurrency = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblCustomsDutyRate = New System.Windows.Forms.Label
        Me.lblExciseDutyAmount = New System.Windows.Forms.Label
        Me.cmbExciseDutyRateCurrency = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblExciseDutyRate = New System.Windows.Forms.Label
        Me.lblGSTAmount = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.gbxCharges.SuspendLayout()
        Me.gbxTariffCharge.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbxCharges
        '
        Me.gbxCharges.BackColor = System.Drawing.Color.Lavender
        Me.gbxCharges.Controls.Add(Me.lblTradeFacilitation)
        Me.gbxCharges.Controls.Add(Me.lblNote)
        Me.gbxCharges.Controls.Add(Me.Label4)
        Me.gbxCharges.Controls.Add(Me.Label1)
        Me.gbxCharges.Controls.Add(Me.lblOR)
        Me.gbxCharges.Controls.Add(Me.txtOptionalItemChargeExchangeRate)
        Me.gbxCharges.Controls.Add(Me.txtOptionalItemChargeAmount)
        Me.gbxCharges.Controls.Add(Me.txtCIFFOB)
        Me.gbxCharges.Controls.Add(Me.txtLSPValue)
        Me.gbxCharges.Controls.Add(Me.txtUnitPriceExchangeRate)
        Me.gbxCharges.Controls.Add(Me.txtUnitPriceAmount)
        Me.gbxCharges.Controls.Add(Me.cmbInvoiceNumber)
        Me.gbxCharges.Controls.Add(Me.lblOptionalItemCharges1)
        Me.gbxCharges.Controls.Add(Me.cmbOptionalItemChargeCurrency)
        Me.gbxCharges.Controls.Add(Me.lblOptionalItemCharge2)
        Me.gbxCharges.Controls.Add(Me.lblOptionalItemCharge1)
        Me.gbxCharges.Controls.Add(Me.btnCIFFOBCalculator)
        Me.gbxCharges.Controls.Add(Me.btnLSPCalculator)
        Me.gbxCharges.Controls.Add(Me.lblCIFFOBValue)
        Me.gbxCharges.Controls.Add(Me.lblLSPValue)
        Me.gbxCharges.Controls.Add(Me.cmbUnitPriceCurrency)
        Me.gbxCharges.Controls.Add(Me.lblUnitPrice)
        Me.gbxCharges.Controls.Add(Me.lblInvoiceNumber)
        Me.gbxCharges.Location = New System.Drawing.Point(3, 1)
        Me.gbxCharges.Name = "gbxCharges"
        Me.gbxCharges.Size = New System.Drawing.Size(419, 175)
        Me.gbxCharges.TabIndex = 0
        Me.gbxCharges.TabStop = False
        Me.gbxCharges.Text = "Charges"
        '
        'lblTradeFacilitation
        '
        Me.lblTradeFacilitation.AutoSize = True
        Me.lblTradeFacilitation.Cursor = System.Windows.Forms.Cursors.Help
        Me.lblTradeFacilitation.ForeColor = System.Drawing.Color.Sienna
        Me.lblTradeFacilitation.Location = New System.Drawing.Point(311, 66)
        Me.lblTradeFacilitation.Name = "lblTradeFacilitation"
        Me.lblTradeFacilitation.Size = New System.Drawing.Size(107, 14)
        Me.lblTradeFacilitation.TabIndex = 24
        Me.lblTradeFacilitation.Text = "Trade Facilitation?"
        Me.ToolTip1.SetToolTip(Me.lblTradeFacilitation, "Note : Optional Items Charge is part of the Unit Price.")
        '
        'lblNote
        '
        Me.lblNote.AutoSize = True
        Me.lblNote.Cursor = System.Windows.Forms.Cursors.Help
        Me.lblNote.ForeColor = System.Drawing.Color.Sienna
        Me.lblNote.Location = New System.Drawing.Point(248, 118)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(39, 14)
        Me.lblNote.TabIndex = 23
        Me.lblNote.Text = "Note?"
        Me.ToolTip1.SetToolTip(Me.lblNote, "Note : Optional Items Charge is part of the Unit Price.")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(224, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(166, 14)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "(enter if more than 1 invoice)"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 124)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(240, 14)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "not included in unit price of motor vehicle)"
        '
        'lblOR
        '
        Me.lblOR.AutoSize = True
        Me.lblOR.Location = New System.Drawing.Point(6, 78)
        Me.lblOR.Name = "lblOR"
        Me.lblOR.Size = New System.Drawing.Size(22, 14)
        Me.lblOR.TabIndex = 10
        Me.lblOR.Text = "OR"
        '
        'txtOptionalItemChargeExchangeRate
        '
        Me.txtOptionalItemChargeExchangeRate.BackColor = System.Drawing.SystemColors.Window
        Me.txtOptionalItemChargeExchangeRate.DecimalPosition = 6
        Me.txtOptionalItemChargeExchangeRate.Enabled = False
        Me.txtOptionalItemChargeExchangeRate.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOptionalItemChargeExchangeRate.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOptionalItemChargeExchangeRate.Location = New System.Drawing.Point(290, 141)
        Me.txtOptionalItemChargeExchangeRate.Mandatory = False
        Me.txtOptionalItemChargeExchangeRate.MaxLength = 11
        Me.txtOptionalItemChargeExchangeRate.Name = "txtOptionalItemChargeExchangeRate"
        Me.txtOptionalItemChargeExchangeRate.ReadOnly = True
        Me.txtOptionalItemChargeExchangeRate.Size = New System.Drawing.Size(100, 20)
        Me.txtOptionalItemChargeExchangeRate.TabIndex = 21
        Me.txtOptionalItemChargeExchangeRate.TabStop = False
        Me.txtOptionalItemChargeExchangeRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtOptionalItemChargeAmount
        '
        Me.txtOptionalItemChargeAmount.DecimalPosition = 2
        Me.txtOptionalItemChargeAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOptionalItemChargeAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOptionalItemChargeAmount.Location = New System.Drawing.Point(111, 141)
        Me.txtOptionalItemChargeAmount.Mandatory = False
        Me.txtOptionalItemChargeAmount.MaxLength = 16
        Me.txtOptionalItemChargeAmount.Name = "txtOptionalItemChargeAmount"
        Me.txtOptionalItemChargeAmount.Size = New System.Drawing.Size(113, 20)
        Me.txtOptionalItemChargeAmount.TabIndex = 19
        Me.txtOptionalItemChargeAmount.TabStop = False
        Me.txtOptionalItemChargeAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtOptionalItemChargeAmount, "Note : Optional Items Charge is part of the Unit Price.")
        '
        'txtCIFFOB
        '
        Me.txtCIFFOB.DecimalPosition = 2
        Me.txtCIFFOB.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCIFFOB.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCIFFOB.Location = New System.Drawing.Point(111, 59)
        Me.txtCIFFOB.Mandatory = False
        Me.txtCIFFOB.MaxLength = 16
        Me.txtCIFFOB.Name = "txtCIFFOB"
        Me.txtCIFFOB.Size = New System.Drawing.Size(113, 20)
        Me.txtCIFFOB.TabIndex = 8
        Me.txtCIFFOB.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtLSPValue
        '
        Me.txtLSPValue.DecimalPosition = 2
        Me.txtLSPValue.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtLSPValue.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtLSPValue.Location = New System.Drawing.Point(111, 89)
        Me.txtLSPValue.Mandatory = False
        Me.txtLSPValue.MaxLength = 16
        Me.txtLSPValue.Name = "txtLSPValue"
        Me.txtLSPValue.Size = New System.Drawing.Size(113, 20)
        Me.txtLSPValue.TabIndex = 12
        Me.txtLSPValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtUnitPriceExchangeRate
        '
        Me.txtUnitPriceExchangeRate.BackColor = System.Drawing.SystemColors.Window
        Me.txtUnitPriceExchangeRate.DecimalPosition = 0
        Me.txtUnitPriceExchangeRate.Enabled = False
        Me.txtUnitPriceExchangeRate.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtUnitPriceExchangeRate.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtUnitPriceExchangeRate.Location = New System.Drawing.Point(290, 36)
        Me.txtUnitPriceExchangeRate.Mandatory = False
        Me.txtUnitPriceExchangeRate.Name = "txtUnitPriceExchangeRate"
        Me.txtUnitPriceExchangeRate.ReadOnly = True
        Me.txtUnitPriceExchangeRate.Size = New System.Drawing.Size(100, 20)
        Me.txtUnitPriceExchangeRate.TabIndex = 6
        Me.txtUnitPriceExchangeRate.TabStop = False
        Me.txtUnitPriceExchangeRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtUnitPriceAmount
        '
        Me.txtUnitPriceAmount.DecimalPosition = 4
        Me.txtUnitPriceAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtUnitPriceAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtUnitPriceAmount.Location = New System.Drawing.Point(111, 36)
        Me.txtUnitPriceAmount.Mandatory = False
        Me.txtUnitPriceAmount.MaxLength = 16
        Me.txtUnitPriceAmount.Name = "txtUnitPriceAmount"
        Me.txtUnitPriceAmount.Size = New System.Drawing.Size(113, 20)
        Me.txtUnitPriceAmount.TabIndex = 4
        Me.txtUnitPriceAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmbInvoiceNumber
        '
        Me.cmbInvoiceNumber.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Normali
        Me.cmbInvoiceNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbInvoiceNumber.ColumnNum = 1
        Me.cmbInvoiceNumber.ColumnWidth = "60"
        Me.cmbInvoiceNumber.DisplayMember = "Text"
        Me.cmbInvoiceNumber.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbInvoiceNumber.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbInvoiceNumber.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbInvoiceNumber.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.solo_lista
        Me.cmbInvoiceNumber.DropDownWidth = 200
        Me.cmbInvoiceNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbInvoiceNumber.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbInvoiceNumber.GridLineHorizontal = True
        Me.cmbInvoiceNumber.GridLineVertical = True
        Me.cmbInvoiceNumber.IntegralHeight = False
        Me.cmbInvoiceNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbInvoiceNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbInvoiceNumber.Location = New System.Drawing.Point(111, 12)
        Me.cmbInvoiceNumber.ManagingFastMouseMoving = True
        Me.cmbInvoiceNumber.ManagingFastMouseMovingInterval = 30
        Me.cmbInvoiceNumber.Mandatory = False
        Me.cmbInvoiceNumber.MaxLength = 17
        Me.cmbInvoiceNumber.Name = "cmbInvoiceNumber"
        Me.cmbInvoiceNumber.Size = New System.Drawing.Size(113, 21)
        Me.cmbInvoiceNumber.TabIndex = 3
        Me.cmbInvoiceNumber.TabStop = False
        '
        'lblOptionalItemCharges1
        '
        Me.lblOptionalItemCharges1.AutoSize = True
        Me.lblOptionalItemCharges1.Location = New System.Drawing.Point(5, 110)
        Me.lblOptionalItemCharges1.Name = "lblOptionalItemCharges1"
        Me.lblOptionalItemCharges1.Size = New System.Drawing.Size(234, 14)
        Me.lblOptionalItemCharges1.TabIndex = 14
        Me.lblOptionalItemCharges1.Text = "Motor Vehicles (e.g Accessories Charge "
        '
        'cmbOptionalItemChargeCurrency
        '
        Me.cmbOptionalItemChargeCurrency.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Normali
        Me.cmbOptionalItemChargeCurrency.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbOptionalItemChargeCurrency.ColumnNum = 2
        Me.cmbOptionalItemChargeCurrency.ColumnWidth = "40;100"
        Me.cmbOptionalItemChargeCurrency.DisplayMember = "Text"
        Me.cmbOptionalItemChargeCurrency.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbOptionalItemChargeCurrency.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbOptionalItemChargeCurrency.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbOptionalItemChargeCurrency.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.drop_testo_lista
        Me.cmbOptionalItemChargeCurrency.DropDownWidth = 200
        Me.cmbOptionalItemChargeCurrency.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbOptionalItemChargeCurrency.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbOptionalItemChargeCurrency.GridLineHorizontal = True
        Me.cmbOptionalItemChargeCurrency.GridLineVertical = True
        Me.cmbOptionalItemChargeCurrency.IntegralHeight = False
        Me.cmbOptionalItemChargeCurrency.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbOptionalItemChargeCurrency.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbOptionalItemChargeCurrency.Location = New System.Drawing.Point(227, 141)
        Me.cmbOptionalItemChargeCurrency.ManagingFastMouseMoving = True
        Me.cmbOptionalItemChargeCurrency.ManagingFastMouseMovingInterval = 30
        Me.cmbOptionalItemChargeCurrency.Mandatory = False
        Me.cmbOptionalItemChargeCurrency.MaxLength = 3
        Me.cmbOptionalItemChargeCurrency.Name = "cmbOptionalItemChargeCurrency"
        Me.cmbOptionalItemChargeCurrency.Size = New System.Drawing.Size(60, 21)
        Me.cmbOptionalItemChargeCurrency.TabIndex = 20
        Me.cmbOptionalItemChargeCurrency.TabStop = False
        '
        'lblOptionalItemCharge2
        '
        Me.lblOptionalItemCharge2.AutoSize = True
        Me.lblOptionalItemCharge2.Location = New System.Drawing.Point(6, 153)
        Me.lblOptionalItemCharge2.Name = "lblOptionalItemCharge2"
        Me.lblOptionalItemCharge2.Size = New System.Drawing.Size(53, 14)
        Me.lblOptionalItemCharge2.TabIndex = 18
        Me.lblOptionalItemCharge2.Text = "Charge :"
        '
        'lblOptionalItemCharge1
        '
        Me.lblOptionalItemCharge1.AutoSize = True
        Me.lblOptionalItemCharge1.Location = New System.Drawing.Point(6, 139)
        Me.lblOptionalItemCharge1.Name = "lblOptionalItemCharge1"
        Me.lblOptionalItemCharge1.Size = New System.Drawing.Size(80, 14)
        Me.lblOptionalItemCharge1.TabIndex = 17
        Me.lblOptionalItemCharge1.Text = "Optional Item"
        '
        'btnCIFFOBCalculator
        '
        Me.btnCIFFOBCalculator.Location = New System.Drawing.Point(227, 59)
        Me.btnCIFFOBCalculator.Name = "btnCIFFOBCalculator"
        Me.btnCIFFOBCalculator.Size = New System.Drawing.Size(81, 20)
        Me.btnCIFFOBCalculator.TabIndex = 9
        Me.btnCIFFOBCalculator.Text = "Calculator..."
        Me.btnCIFFOBCalculator.UseVisualStyleBackColor = True
        '
        'btnLSPCalculator
        '
        Me.btnLSPCalculator.Location = New System.Drawing.Point(227, 89)
        Me.btnLSPCalculator.Name = "btnLSPCalculator"
        Me.btnLSPCalculator.Size = New System.Drawing.Size(81, 20)
        Me.btnLSPCalculator.TabIndex = 13
        Me.btnLSPCalculator.Text = "Calculator..."
        Me.btnLSPCalculator.UseVisualStyleBackColor = True
        '
        'lblCIFFOBValue
        '
        Me.lblCIFFOBValue.AutoSize = True
        Me.lblCIFFOBValue.Location = New System.Drawing.Point(6, 62)
        Me.lblCIFFOBValue.Name = "lblCIFFOBValue"
        Me.lblCIFFOBValue.Size = New System.Drawing.Size(78, 14)
        Me.lblCIFFOBValue.TabIndex = 7
        Me.lblCIFFOBValue.Text = "CIF/FOB (S$) :"
        '
        'lblLSPValue
        '
        Me.lblLSPValue.AutoSize = True
        Me.lblLSPValue.Location = New System.Drawing.Point(6, 92)
        Me.lblLSPValue.Name = "lblLSPValue"
        Me.lblLSPValue.Size = New System.Drawing.Size(58, 14)
        Me.lblLSPValue.TabIndex = 11
        Me.lblLSPValue.Text = "LSP (S$) :"
        '
        'cmbUnitPriceCurrency
        '
        Me.cmbUnitPriceCurrency.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Normali
        Me.cmbUnitPriceCurrency.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbUnitPriceCurrency.ColumnNum = 2
        Me.cmbUnitPriceCurrency.ColumnWidth = "40;100"
        Me.cmbUnitPriceCurrency.DisplayMember = "Text"
        Me.cmbUnitPriceCurrency.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbUnitPriceCurrency.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbUnitPriceCurrency.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbUnitPriceCurrency.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.solo_lista
        Me.cmbUnitPriceCurrency.DropDownWidth = 200
        Me.cmbUnitPriceCurrency.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbUnitPriceCurrency.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbUnitPriceCurrency.GridLineHorizontal = True
        Me.cmbUnitPriceCurrency.GridLineVertical = True
        Me.cmbUnitPriceCurrency.IntegralHeight = False
        Me.cmbUnitPriceCurrency.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbUnitPriceCurrency.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbUnitPriceCurrency.Location = New System.Drawing.Point(227, 36)
        Me.cmbUnitPriceCurrency.ManagingFastMouseMoving = True
        Me.cmbUnitPriceCurrency.ManagingFastMouseMovingInterval = 30
        Me.cmbUnitPriceCurrency.Mandatory = False
        Me.cmbUnitPriceCurrency.MaxLength = 3
        Me.cmbUnitPriceCurrency.Name = "cmbUnitPriceCurrency"
        Me.cmbUnitPriceCurrency.Size = New System.Drawing.Size(60, 21)
        Me.cmbUnitPriceCurrency.TabIndex = 5
        '
        'lblUnitPrice
        '
        Me.lblUnitPrice.AutoSize = True
        Me.lblUnitPrice.Location = New System.Drawing.Point(6, 39)
        Me.lblUnitPrice.Name = "lblUnitPrice"
        Me.lblUnitPrice.Size = New System.Drawing.Size(107, 14)
        Me.lblUnitPrice.TabIndex = 3
        Me.lblUnitPrice.Text = "Invoice Unit Price :"
        '
        'lblInvoiceNumber
        '
        Me.lblInvoiceNumber.AutoSize = True
        Me.lblInvoiceNumber.Location = New System.Drawing.Point(6, 16)
        Me.lblInvoiceNumber.Name = "lblInvoiceNumber"
        Me.lblInvoiceNumber.Size = New System.Drawing.Size(99, 14)
        Me.lblInvoiceNumber.TabIndex = 1
        Me.lblInvoiceNumber.Text = "Invoice Number :"
        '
        'gbxTariffCharge
        '
        Me.gbxTariffCharge.BackColor = System.Drawing.Color.Lavender
        Me.gbxTariffCharge.Controls.Add(Me.cmbOtherTaxRateCurrency)
        Me.gbxTariffCharge.Controls.Add(Me.txtOtherTaxAmount)
        Me.gbxTariffCharge.Controls.Add(Me.Label6)
        Me.gbxTariffCharge.Controls.Add(Me.txtOtherTaxRate)
        Me.gbxTariffCharge.Controls.Add(Me.Label5)
        Me.gbxTariffCharge.Controls.Add(Me.txtGSTRateModified)
        Me.gbxTariffCharge.Controls.Add(Me.lblGSTRateModified)
        Me.gbxTariffCharge.Controls.Add(Me.txtCustomsDutyAmount)
        Me.gbxTariffCharge.Controls.Add(Me.txtCustomsDutyRate)
        Me.gbxTariffCharge.Controls.Add(Me.txtExciseDutyAmount)
        Me.gbxTariffCharge.Controls.Add(Me.txtExciseDutyRate)
        Me.gbxTariffCharge.Controls.Add(Me.txtGSTAmount)
        Me.gbxTariffCharge.Controls.Add(Me.lblCustomsDutyAmount)
        Me.gbxTariffCharge.Controls.Add(Me.cmbCustomsDutyRateCurrency)
        Me.gbxTariffCharge.Controls.Add(Me.lblCustomsDutyRate)
        Me.gbxTariffCharge.Controls.Add(Me.lblExciseDutyAmount)
        Me.gbxTariffCharge.Controls.Add(Me.cmbExciseDutyRateCurrency)
        Me.gbxTariffCharge.Controls.Add(Me.lblExciseDutyRate)
        Me.gbxTariffCharge.Controls.Add(Me.lblGSTAmount)
        Me.gbxTariffCharge.Location = New System.Drawing.Point(426, 1)
        Me.gbxTariffCharge.Name = "gbxTariffCharge"
        Me.gbxTariffCharge.Size = New System.Drawing.Size(377, 177)
        Me.gbxTariffCharge.TabIndex = 1
        Me.gbxTariffCharge.TabStop = False
        Me.gbxTariffCharge.Text = "Tariff Charges"
        '
        'cmbOtherTaxRateCurrency
        '
        Me.cmbOtherTaxRateCurrency.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Normali
        Me.cmbOtherTaxRateCurrency.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbOtherTaxRateCurrency.ColumnNum = 2
        Me.cmbOtherTaxRateCurrency.ColumnWidth = "40;100"
        Me.cmbOtherTaxRateCurrency.DisplayMember = "Text"
        Me.cmbOtherTaxRateCurrency.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbOtherTaxRateCurrency.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbOtherTaxRateCurrency.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbOtherTaxRateCurrency.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.solo_lista
        Me.cmbOtherTaxRateCurrency.DropDownWidth = 200
        Me.cmbOtherTaxRateCurrency.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbOtherTaxRateCurrency.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbOtherTaxRateCurrency.GridLineHorizontal = True
        Me.cmbOtherTaxRateCurrency.GridLineVertical = True
        Me.cmbOtherTaxRateCurrency.IntegralHeight = False
        Me.cmbOtherTaxRateCurrency.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbOtherTaxRateCurrency.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbOtherTaxRateCurrency.Location = New System.Drawing.Point(288, 129)
        Me.cmbOtherTaxRateCurrency.ManagingFastMouseMoving = True
        Me.cmbOtherTaxRateCurrency.ManagingFastMouseMovingInterval = 30
        Me.cmbOtherTaxRateCurrency.Mandatory = False
        Me.cmbOtherTaxRateCurrency.MaxLength = 3
        Me.cmbOtherTaxRateCurrency.Name = "cmbOtherTaxRateCurrency"
        Me.cmbOtherTaxRateCurrency.Size = New System.Drawing.Size(56, 21)
        Me.cmbOtherTaxRateCurrency.TabIndex = 36
        '
        'txtOtherTaxAmount
        '
        Me.txtOtherTaxAmount.DecimalPosition = 2
        Me.txtOtherTaxAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOtherTaxAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOtherTaxAmount.Location = New System.Drawing.Point(171, 153)
        Me.txtOtherTaxAmount.Mandatory = False
        Me.txtOtherTaxAmount.MaxLength = 16
        Me.txtOtherTaxAmount.Name = "txtOtherTaxAmount"
        Me.txtOtherTaxAmount.Size = New System.Drawing.Size(113, 20)
        Me.txtOtherTaxAmount.TabIndex = 37
        Me.txtOtherTaxAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 157)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(131, 14)
        Me.Label6.TabIndex = 41
        Me.Label6.Text = "OtherTax Amount (S$):"
        '
        'txtOtherTaxRate
        '
        Me.txtOtherTaxRate.DecimalPosition = 2
        Me.txtOtherTaxRate.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOtherTaxRate.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOtherTaxRate.Location = New System.Drawing.Point(171, 129)
        Me.txtOtherTaxRate.Mandatory = False
        Me.txtOtherTaxRate.MaxLength = 8
        Me.txtOtherTaxRate.Name = "txtOtherTaxRate"
        Me.txtOtherTaxRate.Size = New System.Drawing.Size(113, 20)
        Me.txtOtherTaxRate.TabIndex = 35
        Me.txtOtherTaxRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 135)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(114, 14)
        Me.Label5.TabIndex = 39
        Me.Label5.Text = "Other Tax Rate (S$):"
        '
        'txtGSTRateModified
        '
        Me.txtGSTRateModified.DecimalPosition = 2
        Me.txtGSTRateModified.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtGSTRateModified.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtGSTRateModified.Location = New System.Drawing.Point(306, 12)
        Me.txtGSTRateModified.Mandatory = False
        Me.txtGSTRateModified.MaxLength = 16
        Me.txtGSTRateModified.Name = "txtGSTRateModified"
        Me.txtGSTRateModified.Size = New System.Drawing.Size(64, 20)
        Me.txtGSTRateModified.TabIndex = 37
        Me.txtGSTRateModified.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblGSTRateModified
        '
        Me.lblGSTRateModified.AutoSize = True
        Me.lblGSTRateModified.Location = New System.Drawing.Point(239, 15)
        Me.lblGSTRateModified.Name = "lblGSTRateModified"
        Me.lblGSTRateModified.Size = New System.Drawing.Size(62, 14)
        Me.lblGSTRateModified.TabIndex = 37
        Me.lblGSTRateModified.Text = "GST Rate :"
        '
        'txtCustomsDutyAmount
        '
        Me.txtCustomsDutyAmount.DecimalPosition = 2
        Me.txtCustomsDutyAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCustomsDutyAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCustomsDutyAmount.Location = New System.Drawing.Point(171, 105)
        Me.txtCustomsDutyAmount.Mandatory = False
        Me.txtCustomsDutyAmount.MaxLength = 16
        Me.txtCustomsDutyAmount.Name = "txtCustomsDutyAmount"
        Me.txtCustomsDutyAmount.Size = New System.Drawing.Size(113, 20)
        Me.txtCustomsDutyAmount.TabIndex = 34
        Me.txtCustomsDutyAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCustomsDutyRate
        '
        Me.txtCustomsDutyRate.DecimalPosition = 4
        Me.txtCustomsDutyRate.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCustomsDutyRate.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCustomsDutyRate.Location = New System.Drawing.Point(171, 82)
        Me.txtCustomsDutyRate.Mandatory = False
        Me.txtCustomsDutyRate.MaxLength = 8
        Me.txtCustomsDutyRate.Name = "txtCustomsDutyRate"
        Me.txtCustomsDutyRate.Size = New System.Drawing.Size(113, 20)
        Me.txtCustomsDutyRate.TabIndex = 31
        Me.txtCustomsDutyRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtExciseDutyAmount
        '
        Me.txtExciseDutyAmount.DecimalPosition = 2
        Me.txtExciseDutyAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtExciseDutyAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtExciseDutyAmount.Location = New System.Drawing.Point(171, 58)
        Me.txtExciseDutyAmount.Mandatory = False
        Me.txtExciseDutyAmount.MaxLength = 16
        Me.txtExciseDutyAmount.Name = "txtExciseDutyAmount"
        Me.txtExciseDutyAmount.Size = New System.Drawing.Size(113, 20)
        Me.txtExciseDutyAmount.TabIndex = 29
        Me.txtExciseDutyAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtExciseDutyRate
        '
        Me.txtExciseDutyRate.DecimalPosition = 4
        Me.txtExciseDutyRate.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtExciseDutyRate.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtExciseDutyRate.Location = New System.Drawing.Point(171, 35)
        Me.txtExciseDutyRate.Mandatory = False
        Me.txtExciseDutyRate.MaxLength = 8
        Me.txtExciseDutyRate.Name = "txtExciseDutyRate"
        Me.txtExciseDutyRate.Size = New System.Drawing.Size(113, 20)
        Me.txtExciseDutyRate.TabIndex = 26
        Me.txtExciseDutyRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtGSTAmount
        '
        Me.txtGSTAmount.BackColor = System.Drawing.SystemColors.Window
        Me.txtGSTAmount.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtGSTAmount.DecimalPosition = 2
        Me.txtGSTAmount.Enabled = False
        Me.txtGSTAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtGSTAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtGSTAmount.Location = New System.Drawing.Point(122, 12)
        Me.txtGSTAmount.Mandatory = False
        Me.txtGSTAmount.MaxLength = 16
        Me.txtGSTAmount.Name = "txtGSTAmount"
        Me.txtGSTAmount.Size = New System.Drawing.Size(113, 20)
        Me.txtGSTAmount.TabIndex = 24
        Me.txtGSTAmount.TabStop = False
        Me.txtGSTAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCustomsDutyAmount
        '
        Me.lblCustomsDutyAmount.AutoSize = True
        Me.lblCustomsDutyAmount.Location = New System.Drawing.Point(6, 113)
        Me.lblCustomsDutyAmount.Name = "lblCustomsDutyAmount"
        Me.lblCustomsDutyAmount.Size = New System.Drawing.Size(162, 14)
        Me.lblCustomsDutyAmount.TabIndex = 33
        Me.lblCustomsDutyAmount.Text = "Customs Duty Amount (S$) :"
        '
        'cmbCustomsDutyRateCurrency
        '
        Me.cmbCustomsDutyRateCurrency.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Normali
        Me.cmbCustomsDutyRateCurrency.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbCustomsDutyRateCurrency.ColumnNum = 2
        Me.cmbCustomsDutyRateCurrency.ColumnWidth = "40;100"
        Me.cmbCustomsDutyRateCurrency.DisplayMember = "Text"
        Me.cmbCustomsDutyRateCurrency.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbCustomsDutyRateCurrency.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbCustomsDutyRateCurrency.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbCustomsDutyRateCurrency.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.solo_lista
        Me.cmbCustomsDutyRateCurrency.DropDownWidth = 200
        Me.cmbCustomsDutyRateCurrency.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbCustomsDutyRateCurrency.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbCustomsDutyRateCurrency.GridLineHorizontal = True
        Me.cmbCustomsDutyRateCurrency.GridLineVertical = True
        Me.cmbCustomsDutyRateCurrency.IntegralHeight = False
        Me.cmbCustomsDutyRateCurrency.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbCustomsDutyRateCurrency.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbCustomsDutyRateCurrency.Location = New System.Drawing.Point(288, 81)
        Me.cmbCustomsDutyRateCurrency.ManagingFastMouseMoving = True
        Me.cmbCustomsDutyRateCurrency.ManagingFastMouseMovingInterval = 30
        Me.cmbCustomsDutyRateCurrency.Mandatory = False
        Me.cmbCustomsDutyRateCurrency.MaxLength = 3
        Me.cmbCustomsDutyRateCurrency.Name = "cmbCustomsDutyRateCurrency"
        Me.cmbCustomsDutyRateCurrency.Size = New System.Drawing.Size(56, 21)
        Me.cmbCustomsDutyRateCurrency.TabIndex = 32
        '
        'lblCustomsDutyRate
        '
        Me.lblCustomsDutyRate.AutoSize = True
        Me.lblCustomsDutyRate.Location = New System.Drawing.Point(6, 87)
        Me.lblCustomsDutyRate.Name = "lblCustomsDutyRate"
        Me.lblCustomsDutyRate.Size = New System.Drawing.Size(142, 14)
        Me.lblCustomsDutyRate.TabIndex = 30
        Me.lblCustomsDutyRate.Text = "Customs Duty Rate (S$) :"
        '
        'lblExciseDutyAmount
        '
        Me.lblExciseDutyAmount.AutoSize = True
        Me.lblExciseDutyAmount.Location = New System.Drawing.Point(6, 62)
        Me.lblExciseDutyAmount.Name = "lblExciseDutyAmount"
        Me.lblExciseDutyAmount.Size = New System.Drawing.Size(146, 14)
        Me.lblExciseDutyAmount.TabIndex = 28
        Me.lblExciseDutyAmount.Text = "Excise Duty Amount (S$) :"
        '
        'cmbExciseDutyRateCurrency
        '
        Me.cmbExciseDutyRateCurrency.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Normali
        Me.cmbExciseDutyRateCurrency.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbExciseDutyRateCurrency.ColumnNum = 2
        Me.cmbExciseDutyRateCurrency.ColumnWidth = "40;100"
        Me.cmbExciseDutyRateCurrency.DisplayMember = "Text"
        Me.cmbExciseDutyRateCurrency.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbExciseDutyRateCurrency.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbExciseDutyRateCurrency.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbExciseDutyRateCurrency.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.solo_lista
        Me.cmbExciseDutyRateCurrency.DropDownWidth = 200
        Me.cmbExciseDutyRateCurrency.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbExciseDutyRateCurrency.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbExciseDutyRateCurrency.GridLineHorizontal = True
        Me.cmbExciseDutyRateCurrency.GridLineVertical = True
        Me.cmbExciseDutyRateCurrency.IntegralHeight = False
        Me.cmbExciseDutyRateCurrency.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbExciseDutyRateCurrency.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbExciseDutyRateCurrency.Location = New System.Drawing.Point(287, 35)
        Me.cmbExciseDutyRateCurrency.ManagingFastMouseMoving = True
        Me.cmbExciseDutyRateCurrency.ManagingFastMouseMovingInterval = 30
        Me.cmbExciseDutyRateCurrency.Mandatory = False
        Me.cmbExciseDutyRateCurrency.MaxLength = 3
        Me.cmbExciseDutyRateCurrency.Name = "cmbExciseDutyRateCurrency"
        Me.cmbExciseDutyRateCurrency.Size = New System.Drawing.Size(56, 21)
        Me.cmbExciseDutyRateCurrency.TabIndex = 27
        '
        'lblExciseDutyRate
        '
        Me.lblExciseDutyRate.AutoSize = True
        Me.lblExciseDutyRate.Location = New System.Drawing.Point(6, 39)
        Me.lblExciseDutyRate.Name = "lblExciseDutyRate"
        Me.lblExciseDutyRate.Size = New System.Drawing.Size(126, 14)
        Me.lblExciseDutyRate.TabIndex = 25
        Me.lblExciseDutyRate.Text = "Excise Duty Rate (S$) :"
        '
        'lblGSTAmount
        '
        Me.lblGSTAmount.AutoSize = True
        Me.lblGSTAmount.Location = New System.Drawing.Point(6, 16)
        Me.lblGSTAmount.Name = "lblGSTAmount"
        Me.lblGSTAmount.Size = New System.Drawing.Size(106, 14)
        Me.lblGSTAmount.TabIndex = 23
        Me.lblGSTAmount.Text = "GST Amount (S$) :"
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 0
        Me.ToolTip1.AutoPopDelay = 0
        Me.ToolTip1.InitialDelay = 0
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ReshowDelay = 0
        Me.ToolTip1.ShowAlways = True
        Me.ToolTip1.StripAmpersands = True
        Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTip1.ToolTipTitle = "CIF Computation"
        '
        'Item06
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.gbxTariffCharge)
        Me.Controls.Add(Me.gbxCharges)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Item06"
        Me.Size = New System.Drawing.Size(808, 179)
        Me.gbxCharges.ResumeLayout(False)
        Me.gbxCharges.PerformLayout()
        Me.gbxTariffCharge.ResumeLayout(False)
        Me.gbxTariffCharge.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
