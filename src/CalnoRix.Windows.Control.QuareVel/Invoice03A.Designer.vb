<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Invoice03A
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Invoice03A))
        Me.lblOceanFreight = New System.Windows.Forms.Label
        Me.lblPercent = New System.Windows.Forms.Label
        Me.lblCurrency = New System.Windows.Forms.Label
        Me.lblExchangeRate = New System.Windows.Forms.Label
        Me.lblChargeAmount = New System.Windows.Forms.Label
        Me.cmbFreightChargeCurrencyCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.cmbInsuranceChargeCurrencyCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblOtherTaxable3 = New System.Windows.Forms.Label
        Me.cmbOtherTaxableChargeCurrencyCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblInsurance = New System.Windows.Forms.Label
        Me.lblSeparator3 = New System.Windows.Forms.Label
        Me.lblTotalInvoiceAmount = New System.Windows.Forms.Label
        Me.cmbTotalInvoiceCurrencyCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.txtOtherTaxableChargePercent = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtFreightChargePercent = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtInsuranceChargePercent = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtTotalInvoiceExchangeRate = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtOtherTaxableChargeExchangeRate = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtFreightChargeExchangeRate = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtInsuranceChargeExchangeRate = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtTotalInvoiceAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtOtherTaxableChargeAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtFreightChargeAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtCandFAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtInsuranceChargeAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtCIFAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.lblOptionalItemCharge1 = New System.Windows.Forms.Label
        Me.lblOptionalItemCharge3 = New System.Windows.Forms.Label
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
        Me.lblOptionalItemCharge2 = New System.Windows.Forms.Label
        Me.PaneCaption4 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.lblOtherTaxable1 = New System.Windows.Forms.Label
        Me.lblOtherTaxableCharge2 = New System.Windows.Forms.Label
        Me.PaneCaption5 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.txtCustomValue = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblOceanFreight
        '
        Me.lblOceanFreight.AutoSize = True
        Me.lblOceanFreight.BackColor = System.Drawing.Color.Transparent
        Me.lblOceanFreight.Location = New System.Drawing.Point(28, 193)
        Me.lblOceanFreight.Name = "lblOceanFreight"
        Me.lblOceanFreight.Size = New System.Drawing.Size(98, 14)
        Me.lblOceanFreight.TabIndex = 21
        Me.lblOceanFreight.Text = "+ Ocean Freight :"
        '
        'lblPercent
        '
        Me.lblPercent.AutoSize = True
        Me.lblPercent.BackColor = System.Drawing.Color.Transparent
        Me.lblPercent.Location = New System.Drawing.Point(188, 50)
        Me.lblPercent.Name = "lblPercent"
        Me.lblPercent.Size = New System.Drawing.Size(93, 14)
        Me.lblPercent.TabIndex = 4
        Me.lblPercent.Text = "Flat Rates In (%)"
        '
        'lblCurrency
        '
        Me.lblCurrency.AutoSize = True
        Me.lblCurrency.BackColor = System.Drawing.Color.Transparent
        Me.lblCurrency.Location = New System.Drawing.Point(470, 52)
        Me.lblCurrency.Name = "lblCurrency"
        Me.lblCurrency.Size = New System.Drawing.Size(58, 14)
        Me.lblCurrency.TabIndex = 5
        Me.lblCurrency.Text = "Currency"
        '
        'lblExchangeRate
        '
        Me.lblExchangeRate.AutoSize = True
        Me.lblExchangeRate.BackColor = System.Drawing.Color.Transparent
        Me.lblExchangeRate.Location = New System.Drawing.Point(534, 52)
        Me.lblExchangeRate.Name = "lblExchangeRate"
        Me.lblExchangeRate.Size = New System.Drawing.Size(86, 14)
        Me.lblExchangeRate.TabIndex = 6
        Me.lblExchangeRate.Text = "Exchange Rate"
        '
        'lblChargeAmount
        '
        Me.lblChargeAmount.AutoSize = True
        Me.lblChargeAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblChargeAmount.Location = New System.Drawing.Point(625, 52)
        Me.lblChargeAmount.Name = "lblChargeAmount"
        Me.lblChargeAmount.Size = New System.Drawing.Size(94, 14)
        Me.lblChargeAmount.TabIndex = 7
        Me.lblChargeAmount.Text = "Charge Amount"
        '
        'cmbFreightChargeCurrencyCode
        '
        Me.cmbFreightChargeCurrencyCode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbFreightChargeCurrencyCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Flat
        Me.cmbFreightChargeCurrencyCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbFreightChargeCurrencyCode.ColumnNum = 4
        Me.cmbFreightChargeCurrencyCode.ColumnWidth = "60; 120; 80; 80"
        Me.cmbFreightChargeCurrencyCode.DisplayMember = "Text"
        Me.cmbFreightChargeCurrencyCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbFreightChargeCurrencyCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbFreightChargeCurrencyCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbFreightChargeCurrencyCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.STD
        Me.cmbFreightChargeCurrencyCode.DropDownWidth = 360
        Me.cmbFreightChargeCurrencyCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbFreightChargeCurrencyCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbFreightChargeCurrencyCode.GridLineHorizontal = True
        Me.cmbFreightChargeCurrencyCode.GridLineVertical = True
        Me.cmbFreightChargeCurrencyCode.IntegralHeight = False
        Me.cmbFreightChargeCurrencyCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbFreightChargeCurrencyCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DataTableTipo
        Me.cmbFreightChargeCurrencyCode.Location = New System.Drawing.Point(470, 190)
        Me.cmbFreightChargeCurrencyCode.ManagingFastMouseMoving = True
        Me.cmbFreightChargeCurrencyCode.ManagingFastMouseMovingInterval = 30
        Me.cmbFreightChargeCurrencyCode.Mandatory = False
        Me.cmbFreightChargeCurrencyCode.MaxLength = 3
        Me.cmbFreightChargeCurrencyCode.Name = "cmbFreightChargeCurrencyCode"
        Me.cmbFreightChargeCurrencyCode.Size = New System.Drawing.Size(55, 21)
        Me.cmbFreightChargeCurrencyCode.TabIndex = 23
        '
        'cmbInsuranceChargeCurrencyCode
        '
        Me.cmbInsuranceChargeCurrencyCode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbInsuranceChargeCurrencyCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Flat
        Me.cmbInsuranceChargeCurrencyCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbInsuranceChargeCurrencyCode.ColumnNum = 4
        Me.cmbInsuranceChargeCurrencyCode.ColumnWidth = "60; 120; 80; 80"
        Me.cmbInsuranceChargeCurrencyCode.DisplayMember = "Text"
        Me.cmbInsuranceChargeCurrencyCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbInsuranceChargeCurrencyCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbInsuranceChargeCurrencyCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbInsuranceChargeCurrencyCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.STD
        Me.cmbInsuranceChargeCurrencyCode.DropDownWidth = 360
        Me.cmbInsuranceChargeCurrencyCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbInsuranceChargeCurrencyCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbInsuranceChargeCurrencyCode.GridLineHorizontal = True
        Me.cmbInsuranceChargeCurrencyCode.GridLineVertical = True
        Me.cmbInsuranceChargeCurrencyCode.IntegralHeight = False
        Me.cmbInsuranceChargeCurrencyCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbInsuranceChargeCurrencyCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DataTableTipo
        Me.cmbInsuranceChargeCurrencyCode.Location = New System.Drawing.Point(470, 251)
        Me.cmbInsuranceChargeCurrencyCode.ManagingFastMouseMoving = True
        Me.cmbInsuranceChargeCurrencyCode.ManagingFastMouseMovingInterval = 30
        Me.cmbInsuranceChargeCurrencyCode.Mandatory = False
        Me.cmbInsuranceChargeCurrencyCode.MaxLength = 3
        Me.cmbInsuranceChargeCurrencyCode.Name = "cmbInsuranceChargeCurrencyCode"
        Me.cmbInsuranceChargeCurrencyCode.Size = New System.Drawing.Size(55, 21)
        Me.cmbInsuranceChargeCurrencyCode.TabIndex = 31
        '
        'lblOtherTaxable3
        '
        Me.lblOtherTaxable3.AutoSize = True
        Me.lblOtherTaxable3.BackColor = System.Drawing.Color.Transparent
        Me.lblOtherTaxable3.Location = New System.Drawing.Point(29, 314)
        Me.lblOtherTaxable3.Name = "lblOtherTaxable3"
        Me.lblOtherTaxable3.Size = New System.Drawing.Size(140, 14)
        Me.lblOtherTaxable3.TabIndex = 39
        Me.lblOtherTaxable3.Text = "+ Other Taxable Charge :"
        '
        'cmbOtherTaxableChargeCurrencyCode
        '
        Me.cmbOtherTaxableChargeCurrencyCode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbOtherTaxableChargeCurrencyCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Flat
        Me.cmbOtherTaxableChargeCurrencyCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbOtherTaxableChargeCurrencyCode.ColumnNum = 4
        Me.cmbOtherTaxableChargeCurrencyCode.ColumnWidth = "60; 120; 80; 80"
        Me.cmbOtherTaxableChargeCurrencyCode.DisplayMember = "Text"
        Me.cmbOtherTaxableChargeCurrencyCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbOtherTaxableChargeCurrencyCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbOtherTaxableChargeCurrencyCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbOtherTaxableChargeCurrencyCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.STD
        Me.cmbOtherTaxableChargeCurrencyCode.DropDownWidth = 360
        Me.cmbOtherTaxableChargeCurrencyCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbOtherTaxableChargeCurrencyCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbOtherTaxableChargeCurrencyCode.GridLineHorizontal = True
        Me.cmbOtherTaxableChargeCurrencyCode.GridLineVertical = True
        Me.cmbOtherTaxableChargeCurrencyCode.IntegralHeight = False
        Me.cmbOtherTaxableChargeCurrencyCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbOtherTaxableChargeCurrencyCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DataTableTipo
        Me.cmbOtherTaxableChargeCurrencyCode.Location = New System.Drawing.Point(470, 311)
        Me.cmbOtherTaxableChargeCurrencyCode.ManagingFastMouseMoving = True
        Me.cmbOtherTaxableChargeCurrencyCode.ManagingFastMouseMovingInterval = 30
        Me.cmbOtherTaxableChargeCurrencyCode.Mandatory = False
        Me.cmbOtherTaxableChargeCurrencyCode.MaxLength = 3
        Me.cmbOtherTaxableChargeCurrencyCode.Name = "cmbOtherTaxableChargeCurrencyCode"
        Me.cmbOtherTaxableChargeCurrencyCode.Size = New System.Drawing.Size(55, 21)
        Me.cmbOtherTaxableChargeCurrencyCode.TabIndex = 41
        '
        'lblInsurance
        '
        Me.lblInsurance.AutoSize = True
        Me.lblInsurance.BackColor = System.Drawing.Color.Transparent
        Me.lblInsurance.Location = New System.Drawing.Point(29, 254)
        Me.lblInsurance.Name = "lblInsurance"
        Me.lblInsurance.Size = New System.Drawing.Size(77, 14)
        Me.lblInsurance.TabIndex = 29
        Me.lblInsurance.Text = "+ Insurance :"
        '
        'lblSeparator3
        '
        Me.lblSeparator3.BackColor = System.Drawing.Color.Transparent
        Me.lblSeparator3.Location = New System.Drawing.Point(6, 272)
        Me.lblSeparator3.Name = "lblSeparator3"
        Me.lblSeparator3.Size = New System.Drawing.Size(799, 9)
        Me.lblSeparator3.TabIndex = 34
        Me.lblSeparator3.Text = "===================================================================================================================================="
        '
        'lblTotalInvoiceAmount
        '
        Me.lblTotalInvoiceAmount.AutoSize = True
        Me.lblTotalInvoiceAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalInvoiceAmount.Location = New System.Drawing.Point(5, 71)
        Me.lblTotalInvoiceAmount.Name = "lblTotalInvoiceAmount"
        Me.lblTotalInvoiceAmount.Size = New System.Drawing.Size(128, 14)
        Me.lblTotalInvoiceAmount.TabIndex = 8
        Me.lblTotalInvoiceAmount.Text = "Total Invoice Amount :"
        '
        'cmbTotalInvoiceCurrencyCode
        '
        Me.cmbTotalInvoiceCurrencyCode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbTotalInvoiceCurrencyCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Flat
        Me.cmbTotalInvoiceCurrencyCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbTotalInvoiceCurrencyCode.ColumnNum = 4
        Me.cmbTotalInvoiceCurrencyCode.ColumnWidth = "60; 120; 80; 80"
        Me.cmbTotalInvoiceCurrencyCode.DisplayMember = "Text"
        Me.cmbTotalInvoiceCurrencyCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbTotalInvoiceCurrencyCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbTotalInvoiceCurrencyCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbTotalInvoiceCurrencyCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.STD
        Me.cmbTotalInvoiceCurrencyCode.DropDownWidth = 360
        Me.cmbTotalInvoiceCurrencyCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbTotalInvoiceCurrencyCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbTotalInvoiceCurrencyCode.GridLineHorizontal = True
        Me.cmbTotalInvoiceCurrencyCode.GridLineVertical = True
        Me.cmbTotalInvoiceCurrencyCode.IntegralHeight = False
        Me.cmbTotalInvoiceCurrencyCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbTotalInvoiceCurrencyCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DataTableTipo
        Me.cmbTotalInvoiceCurrencyCode.Location = New System.Drawing.Point(473, 68)
        Me.cmbTotalInvoiceCurrencyCode.ManagingFastMouseMoving = True
        Me.cmbTotalInvoiceCurrencyCode.ManagingFastMouseMovingInterval = 30
        Me.cmbTotalInvoiceCurrencyCode.Mandatory = False
        Me.cmbTotalInvoiceCurrencyCode.MaxLength = 3
        Me.cmbTotalInvoiceCurrencyCode.Name = "cmbTotalInvoiceCurrencyCode"
        Me.cmbTotalInvoiceCurrencyCode.Size = New System.Drawing.Size(55, 21)
        Me.cmbTotalInvoiceCurrencyCode.TabIndex = 9
        '
        'txtOtherTaxableChargePercent
        '
        Me.txtOtherTaxableChargePercent.DecimalPosition = 3
        Me.txtOtherTaxableChargePercent.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOtherTaxableChargePercent.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOtherTaxableChargePercent.Location = New System.Drawing.Point(188, 311)
        Me.txtOtherTaxableChargePercent.Mandatory = False
        Me.txtOtherTaxableChargePercent.MaxLength = 7
        Me.txtOtherTaxableChargePercent.Name = "txtOtherTaxableChargePercent"
        Me.txtOtherTaxableChargePercent.Size = New System.Drawing.Size(100, 20)
        Me.txtOtherTaxableChargePercent.TabIndex = 40
        Me.txtOtherTaxableChargePercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtFreightChargePercent
        '
        Me.txtFreightChargePercent.DecimalPosition = 3
        Me.txtFreightChargePercent.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtFreightChargePercent.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtFreightChargePercent.Location = New System.Drawing.Point(188, 188)
        Me.txtFreightChargePercent.Mandatory = False
        Me.txtFreightChargePercent.MaxLength = 7
        Me.txtFreightChargePercent.Name = "txtFreightChargePercent"
        Me.txtFreightChargePercent.Size = New System.Drawing.Size(100, 20)
        Me.txtFreightChargePercent.TabIndex = 22
        Me.txtFreightChargePercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtInsuranceChargePercent
        '
        Me.txtInsuranceChargePercent.DecimalPosition = 3
        Me.txtInsuranceChargePercent.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtInsuranceChargePercent.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtInsuranceChargePercent.Location = New System.Drawing.Point(188, 249)
        Me.txtInsuranceChargePercent.Mandatory = False
        Me.txtInsuranceChargePercent.MaxLength = 7
        Me.txtInsuranceChargePercent.Name = "txtInsuranceChargePercent"
        Me.txtInsuranceChargePercent.Size = New System.Drawing.Size(100, 20)
        Me.txtInsuranceChargePercent.TabIndex = 30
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
        'txtOtherTaxableChargeExchangeRate
        '
        Me.txtOtherTaxableChargeExchangeRate.BackColor = System.Drawing.SystemColors.Window
        Me.txtOtherTaxableChargeExchangeRate.DecimalPosition = 6
        Me.txtOtherTaxableChargeExchangeRate.Enabled = False
        Me.txtOtherTaxableChargeExchangeRate.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOtherTaxableChargeExchangeRate.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOtherTaxableChargeExchangeRate.Location = New System.Drawing.Point(537, 311)
        Me.txtOtherTaxableChargeExchangeRate.Mandatory = False
        Me.txtOtherTaxableChargeExchangeRate.MaxLength = 11
        Me.txtOtherTaxableChargeExchangeRate.Name = "txtOtherTaxableChargeExchangeRate"
        Me.txtOtherTaxableChargeExchangeRate.ReadOnly = True
        Me.txtOtherTaxableChargeExchangeRate.Size = New System.Drawing.Size(85, 20)
        Me.txtOtherTaxableChargeExchangeRate.TabIndex = 42
        Me.txtOtherTaxableChargeExchangeRate.TabStop = False
        Me.txtOtherTaxableChargeExchangeRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtFreightChargeExchangeRate
        '
        Me.txtFreightChargeExchangeRate.BackColor = System.Drawing.SystemColors.Window
        Me.txtFreightChargeExchangeRate.DecimalPosition = 6
        Me.txtFreightChargeExchangeRate.Enabled = False
        Me.txtFreightChargeExchangeRate.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtFreightChargeExchangeRate.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtFreightChargeExchangeRate.Location = New System.Drawing.Point(536, 190)
        Me.txtFreightChargeExchangeRate.Mandatory = False
        Me.txtFreightChargeExchangeRate.MaxLength = 11
        Me.txtFreightChargeExchangeRate.Name = "txtFreightChargeExchangeRate"
        Me.txtFreightChargeExchangeRate.ReadOnly = True
        Me.txtFreightChargeExchangeRate.Size = New System.Drawing.Size(85, 20)
        Me.txtFreightChargeExchangeRate.TabIndex = 24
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
        Me.txtInsuranceChargeExchangeRate.Location = New System.Drawing.Point(536, 251)
        Me.txtInsuranceChargeExchangeRate.Mandatory = False
        Me.txtInsuranceChargeExchangeRate.MaxLength = 11
        Me.txtInsuranceChargeExchangeRate.Name = "txtInsuranceChargeExchangeRate"
        Me.txtInsuranceChargeExchangeRate.ReadOnly = True
        Me.txtInsuranceChargeExchangeRate.Size = New System.Drawing.Size(85, 20)
        Me.txtInsuranceChargeExchangeRate.TabIndex = 32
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
        'txtOtherTaxableChargeAmount
        '
        Me.txtOtherTaxableChargeAmount.DecimalPosition = 2
        Me.txtOtherTaxableChargeAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOtherTaxableChargeAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOtherTaxableChargeAmount.Location = New System.Drawing.Point(627, 311)
        Me.txtOtherTaxableChargeAmount.Mandatory = False
        Me.txtOtherTaxableChargeAmount.MaxLength = 16
        Me.txtOtherTaxableChargeAmount.Name = "txtOtherTaxableChargeAmount"
        Me.txtOtherTaxableChargeAmount.Size = New System.Drawing.Size(177, 20)
        Me.txtOtherTaxableChargeAmount.TabIndex = 43
        Me.txtOtherTaxableChargeAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtFreightChargeAmount
        '
        Me.txtFreightChargeAmount.DecimalPosition = 2
        Me.txtFreightChargeAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtFreightChargeAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtFreightChargeAmount.Location = New System.Drawing.Point(627, 190)
        Me.txtFreightChargeAmount.Mandatory = False
        Me.txtFreightChargeAmount.MaxLength = 16
        Me.txtFreightChargeAmount.Name = "txtFreightChargeAmount"
        Me.txtFreightChargeAmount.Size = New System.Drawing.Size(177, 20)
        Me.txtFreightChargeAmount.TabIndex = 25
        Me.txtFreightChargeAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCandFAmount
        '
        Me.txtCandFAmount.BackColor = System.Drawing.SystemColors.Window
        Me.txtCandFAmount.DecimalPosition = 2
        Me.txtCandFAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCandFAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCandFAmount.Location = New System.Drawing.Point(627, 225)
        Me.txtCandFAmount.Mandatory = False
        Me.txtCandFAmount.MaxLength = 16
        Me.txtCandFAmount.Name = "txtCandFAmount"
        Me.txtCandFAmount.ReadOnly = True
        Me.txtCandFAmount.Size = New System.Drawing.Size(177, 20)
        Me.txtCandFAmount.TabIndex = 28
        Me.txtCandFAmount.TabStop = False
        Me.txtCandFAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtInsuranceChargeAmount
        '
        Me.txtInsuranceChargeAmount.DecimalPosition = 2
        Me.txtInsuranceChargeAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtInsuranceChargeAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtInsuranceChargeAmount.Location = New System.Drawing.Point(627, 251)
        Me.txtInsuranceChargeAmount.Mandatory = False
        Me.txtInsuranceChargeAmount.MaxLength = 16
        Me.txtInsuranceChargeAmount.Name = "txtInsuranceChargeAmount"
        Me.txtInsuranceChargeAmount.Size = New System.Drawing.Size(177, 20)
        Me.txtInsuranceChargeAmount.TabIndex = 33
        Me.txtInsuranceChargeAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCIFAmount
        '
        Me.txtCIFAmount.BackColor = System.Drawing.SystemColors.Window
        Me.txtCIFAmount.DecimalPosition = 2
        Me.txtCIFAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCIFAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCIFAmount.Location = New System.Drawing.Point(627, 284)
        Me.txtCIFAmount.Mandatory = False
        Me.txtCIFAmount.MaxLength = 16
        Me.txtCIFAmount.Name = "txtCIFAmount"
        Me.txtCIFAmount.ReadOnly = True
        Me.txtCIFAmount.Size = New System.Drawing.Size(177, 20)
        Me.txtCIFAmount.TabIndex = 36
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
        Me.PaneCaption1.TabIndex = 3
        '
        'lblOptionalItemCharge1
        '
        Me.lblOptionalItemCharge1.AutoSize = True
        Me.lblOptionalItemCharge1.BackColor = System.Drawing.Color.Transparent
        Me.lblOptionalItemCharge1.Location = New System.Drawing.Point(9, 104)
        Me.lblOptionalItemCharge1.Name = "lblOptionalItemCharge1"
        Me.lblOptionalItemCharge1.Size = New System.Drawing.Size(782, 14)
        Me.lblOptionalItemCharge1.TabIndex = 13
        Me.lblOptionalItemCharge1.Text = "Optional Item Charge = (Inland Freight/Inland Transport Charge) (Accessories Char" & _
            "ge, Shipping and Handling Charge, Paint Charge, and Inland"
        Me.lblOptionalItemCharge1.Visible = False
        '
        'lblOptionalItemCharge3
        '
        Me.lblOptionalItemCharge3.AutoSize = True
        Me.lblOptionalItemCharge3.BackColor = System.Drawing.Color.Transparent
        Me.lblOptionalItemCharge3.Location = New System.Drawing.Point(29, 141)
        Me.lblOptionalItemCharge3.Name = "lblOptionalItemCharge3"
        Me.lblOptionalItemCharge3.Size = New System.Drawing.Size(138, 14)
        Me.lblOptionalItemCharge3.TabIndex = 15
        Me.lblOptionalItemCharge3.Text = "+ Optional Item Charge :"
        Me.lblOptionalItemCharge3.Visible = False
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
        Me.txtUnitPriceTermType.TabIndex = 2
        Me.txtUnitPriceTermType.TabStop = False
        '
        'cmbUnitPriceTermType
        '
        Me.cmbUnitPriceTermType.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Flat
        Me.cmbUnitPriceTermType.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbUnitPriceTermType.ColumnNum = 2
        Me.cmbUnitPriceTermType.ColumnWidth = "30;250"
        Me.cmbUnitPriceTermType.DisplayMember = "Text"
        Me.cmbUnitPriceTermType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbUnitPriceTermType.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbUnitPriceTermType.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbUnitPriceTermType.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.STD
        Me.cmbUnitPriceTermType.DropDownWidth = 300
        Me.cmbUnitPriceTermType.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbUnitPriceTermType.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbUnitPriceTermType.GridLineHorizontal = True
        Me.cmbUnitPriceTermType.GridLineVertical = True
        Me.cmbUnitPriceTermType.IntegralHeight = False
        Me.cmbUnitPriceTermType.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbUnitPriceTermType.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DataTableTipo
        Me.cmbUnitPriceTermType.Location = New System.Drawing.Point(166, 3)
        Me.cmbUnitPriceTermType.ManagingFastMouseMoving = True
        Me.cmbUnitPriceTermType.ManagingFastMouseMovingInterval = 30
        Me.cmbUnitPriceTermType.Mandatory = False
        Me.cmbUnitPriceTermType.MaxLength = 3
        Me.cmbUnitPriceTermType.Name = "cmbUnitPriceTermType"
        Me.cmbUnitPriceTermType.Size = New System.Drawing.Size(63, 21)
        Me.cmbUnitPriceTermType.TabIndex = 1
        '
        'lblUnitPriceTermType
        '
        Me.lblUnitPriceTermType.AutoSize = True
        Me.lblUnitPriceTermType.BackColor = System.Drawing.Color.Transparent
        Me.lblUnitPriceTermType.Location = New System.Drawing.Point(5, 6)
        Me.lblUnitPriceTermType.Name = "lblUnitPriceTermType"
        Me.lblUnitPriceTermType.Size = New System.Drawing.Size(99, 14)
        Me.lblUnitPriceTermType.TabIndex = 0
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
        Me.cmbOptionalItemChargeCurrencyCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Flat
        Me.cmbOptionalItemChargeCurrencyCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbOptionalItemChargeCurrencyCode.ColumnNum = 4
        Me.cmbOptionalItemChargeCurrencyCode.ColumnWidth = "60; 120; 80; 80"
        Me.cmbOptionalItemChargeCurrencyCode.DisplayMember = "Text"
        Me.cmbOptionalItemChargeCurrencyCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbOptionalItemChargeCurrencyCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbOptionalItemChargeCurrencyCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbOptionalItemChargeCurrencyCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.STD
        Me.cmbOptionalItemChargeCurrencyCode.DropDownWidth = 360
        Me.cmbOptionalItemChargeCurrencyCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbOptionalItemChargeCurrencyCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbOptionalItemChargeCurrencyCode.GridLineHorizontal = True
        Me.cmbOptionalItemChargeCurrencyCode.GridLineVertical = True
        Me.cmbOptionalItemChargeCurrencyCode.IntegralHeight = False
        Me.cmbOptionalItemChargeCurrencyCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbOptionalItemChargeCurrencyCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DataTableTipo
        Me.cmbOptionalItemChargeCurrencyCode.Location = New System.Drawing.Point(472, 138)
        Me.cmbOptionalItemChargeCurrencyCode.ManagingFastMouseMoving = True
        Me.cmbOptionalItemChargeCurrencyCode.ManagingFastMouseMovingInterval = 30
        Me.cmbOptionalItemChargeCurrencyCode.Mandatory = False
        Me.cmbOptionalItemChargeCurrencyCode.MaxLength = 3
        Me.cmbOptionalItemChargeCurrencyCode.Name = "cmbOptionalItemChargeCurrencyCode"
        Me.cmbOptionalItemChargeCurrencyCode.Size = New System.Drawing.Size(55, 21)
        Me.cmbOptionalItemChargeCurrencyCode.TabIndex = 16
        Me.cmbOptionalItemChargeCurrencyCode.Visible = False
        '
        'txtOptionalItemChargeExchangeRate
        '
        Me.txtOptionalItemChargeExchangeRate.BackColor = System.Drawing.SystemColors.Window
        Me.txtOptionalItemChargeExchangeRate.DecimalPosition = 6
        Me.txtOptionalItemChargeExchangeRate.Enabled = False
        Me.txtOptionalItemChargeExchangeRate.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOptionalItemChargeExchangeRate.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOptionalItemChargeExchangeRate.Location = New System.Drawing.Point(536, 138)
        Me.txtOptionalItemChargeExchangeRate.Mandatory = False
        Me.txtOptionalItemChargeExchangeRate.MaxLength = 11
        Me.txtOptionalItemChargeExchangeRate.Name = "txtOptionalItemChargeExchangeRate"
        Me.txtOptionalItemChargeExchangeRate.ReadOnly = True
        Me.txtOptionalItemChargeExchangeRate.Size = New System.Drawing.Size(85, 20)
        Me.txtOptionalItemChargeExchangeRate.TabIndex = 17
        Me.txtOptionalItemChargeExchangeRate.TabStop = False
        Me.txtOptionalItemChargeExchangeRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtOptionalItemChargeExchangeRate.Visible = False
        '
        'txtOptionalItemChargeAmount
        '
        Me.txtOptionalItemChargeAmount.DecimalPosition = 2
        Me.txtOptionalItemChargeAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOptionalItemChargeAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOptionalItemChargeAmount.Location = New System.Drawing.Point(627, 138)
        Me.txtOptionalItemChargeAmount.Mandatory = False
        Me.txtOptionalItemChargeAmount.MaxLength = 16
        Me.txtOptionalItemChargeAmount.Name = "txtOptionalItemChargeAmount"
        Me.txtOptionalItemChargeAmount.Size = New System.Drawing.Size(177, 20)
        Me.txtOptionalItemChargeAmount.TabIndex = 18
        Me.txtOptionalItemChargeAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtOptionalItemChargeAmount.Visible = False
        '
        'txtFOBAmount
        '
        Me.txtFOBAmount.BackColor = System.Drawing.SystemColors.Window
        Me.txtFOBAmount.DecimalPosition = 2
        Me.txtFOBAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtFOBAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtFOBAmount.Location = New System.Drawing.Point(627, 164)
        Me.txtFOBAmount.Mandatory = False
        Me.txtFOBAmount.MaxLength = 16
        Me.txtFOBAmount.Name = "txtFOBAmount"
        Me.txtFOBAmount.ReadOnly = True
        Me.txtFOBAmount.Size = New System.Drawing.Size(177, 20)
        Me.txtFOBAmount.TabIndex = 20
        Me.txtFOBAmount.TabStop = False
        Me.txtFOBAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PaneCaption2
        '
        Me.PaneCaption2.Caption = "FOB (S$) :"
        Me.PaneCaption2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption2.Location = New System.Drawing.Point(536, 164)
        Me.PaneCaption2.Name = "PaneCaption2"
        Me.PaneCaption2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PaneCaption2.Size = New System.Drawing.Size(92, 20)
        Me.PaneCaption2.TabIndex = 19
        '
        'PaneCaption3
        '
        Me.PaneCaption3.Caption = "C & F (S$) :"
        Me.PaneCaption3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption3.Location = New System.Drawing.Point(537, 225)
        Me.PaneCaption3.Name = "PaneCaption3"
        Me.PaneCaption3.Size = New System.Drawing.Size(91, 20)
        Me.PaneCaption3.TabIndex = 27
        '
        'lblOptionalItemCharge2
        '
        Me.lblOptionalItemCharge2.AutoSize = True
        Me.lblOptionalItemCharge2.BackColor = System.Drawing.Color.Transparent
        Me.lblOptionalItemCharge2.Location = New System.Drawing.Point(9, 118)
        Me.lblOptionalItemCharge2.Name = "lblOptionalItemCharge2"
        Me.lblOptionalItemCharge2.Size = New System.Drawing.Size(135, 14)
        Me.lblOptionalItemCharge2.TabIndex = 14
        Me.lblOptionalItemCharge2.Text = "Transportation Charge)"
        Me.lblOptionalItemCharge2.Visible = False
        '
        'PaneCaption4
        '
        Me.PaneCaption4.Caption = "CIF (S$) :"
        Me.PaneCaption4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption4.Location = New System.Drawing.Point(537, 284)
        Me.PaneCaption4.Name = "PaneCaption4"
        Me.PaneCaption4.Size = New System.Drawing.Size(91, 20)
        Me.PaneCaption4.TabIndex = 35
        '
        'lblOtherTaxable1
        '
        Me.lblOtherTaxable1.AutoSize = True
        Me.lblOtherTaxable1.BackColor = System.Drawing.Color.Transparent
        Me.lblOtherTaxable1.Location = New System.Drawing.Point(9, 381)
        Me.lblOtherTaxable1.Name = "lblOtherTaxable1"
        Me.lblOtherTaxable1.Size = New System.Drawing.Size(714, 14)
        Me.lblOtherTaxable1.TabIndex = 37
        Me.lblOtherTaxable1.Text = "Other Taxable Charge = (Discount, Commission && Brokerage, Assists, Royalties, Su" & _
            "bsequent Proceeds, License Fees, Parking && "
        Me.lblOtherTaxable1.Visible = False
        '
        'lblOtherTaxableCharge2
        '
        Me.lblOtherTaxableCharge2.AutoSize = True
        Me.lblOtherTaxableCharge2.BackColor = System.Drawing.Color.Transparent
        Me.lblOtherTaxableCharge2.Location = New System.Drawing.Point(9, 395)
        Me.lblOtherTaxableCharge2.Name = "lblOtherTaxableCharge2"
        Me.lblOtherTaxableCharge2.Size = New System.Drawing.Size(187, 14)
        Me.lblOtherTaxableCharge2.TabIndex = 38
        Me.lblOtherTaxableCharge2.Text = "Container Costs and Charge etc)"
        Me.lblOtherTaxableCharge2.Visible = False
        '
        'PaneCaption5
        '
        Me.PaneCaption5.Caption = "Custom Value (S$) :"
        Me.PaneCaption5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption5.Location = New System.Drawing.Point(470, 346)
        Me.PaneCaption5.Name = "PaneCaption5"
        Me.PaneCaption5.Size = New System.Drawing.Size(158, 20)
        Me.PaneCaption5.TabIndex = 45
        '
        'txtCustomValue
        '
        Me.txtCustomValue.BackColor = System.Drawing.SystemColors.Window
        Me.txtCustomValue.DecimalPosition = 2
        Me.txtCustomValue.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCustomValue.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCustomValue.Location = New System.Drawing.Point(627, 346)
        Me.txtCustomValue.Mandatory = False
        Me.txtCustomValue.MaxLength = 16
        Me.txtCustomValue.Name = "txtCustomValue"
        Me.txtCustomValue.ReadOnly = True
        Me.txtCustomValue.Size = New System.Drawing.Size(177, 20)
        Me.txtCustomValue.TabIndex = 46
        Me.txtCustomValue.TabStop = False
        Me.txtCustomValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(6, 334)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(799, 9)
        Me.Label2.TabIndex = 44
        Me.Label2.Text = "===================================================================================================================================="
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(6, 213)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(799, 9)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "===================================================================================================================================="
        '
        'Invoice03A
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PaneCaption5)
        Me.Controls.Add(Me.txtCustomValue)
        Me.Controls.Add(Me.lblOtherTaxableCharge2)
        Me.Controls.Add(Me.lblOtherTaxable1)
        Me.Controls.Add(Me.PaneCaption4)
        Me.Controls.Add(Me.lblOptionalItemCharge2)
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
        Me.Controls.Add(Me.lblOptionalItemCharge3)
        Me.Controls.Add(Me.lblOptionalItemCharge1)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtCIFAmount)
        Me.Controls.Add(Me.txtInsuranceChargeAmount)
        Me.Controls.Add(Me.txtCandFAmount)
        Me.Controls.Add(Me.txtFreightChargeAmount)
        Me.Controls.Add(Me.txtOtherTaxableChargeAmount)
        Me.Controls.Add(Me.txtTotalInvoiceAmount)
        Me.Controls.Add(Me.txtInsuranceChargeExchangeRate)
        Me.Controls.Add(Me.txtFreightChargeExchangeRate)
        Me.Controls.Add(Me.txtOtherTaxableChargeExchangeRate)
        Me.Controls.Add(Me.txtTotalInvoiceExchangeRate)
        Me.Controls.Add(Me.txtInsuranceChargePercent)
        Me.Controls.Add(Me.txtFreightChargePercent)
        Me.Controls.Add(Me.txtOtherTaxableChargePercent)
        Me.Controls.Add(Me.cmbTotalInvoiceCurrencyCode)
        Me.Controls.Add(Me.lblTotalInvoiceAmount)
        Me.Controls.Add(Me.lblSeparator3)
        Me.Controls.Add(Me.lblInsurance)
        Me.Controls.Add(Me.cmbOtherTaxableChargeCurrencyCode)
        Me.Controls.Add(Me.lblOtherTaxable3)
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
        Me.Name = "Invoice03A"
        Me.Size = New System.Drawing.Size(810, 409)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblOceanFreight As System.Windows.Forms.Label
    Friend WithEvents lblPercent As System.Windows.Forms.Label
    Friend WithEvents lblCurrency As System.Windows.Forms.Label
    Friend WithEvents lblExchangeRate As System.Windows.Forms.Label
    Friend WithEvents lblChargeAmount As System.Windows.Forms.Label
    Friend WithEvents cmbFreightChargeCurrencyCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbInsuranceChargeCurrencyCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblOtherTaxable3 As System.Windows.Forms.Label
    Friend WithEvents cmbOtherTaxableChargeCurrencyCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblInsurance As System.Windows.Forms.Label
    Friend WithEvents lblSeparator3 As System.Windows.Forms.Label
    Friend WithEvents lblTotalInvoiceAmount As System.Windows.Forms.Label
    Friend WithEvents cmbTotalInvoiceCurrencyCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtOtherTaxableChargePercent As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtFreightChargePercent As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtInsuranceChargePercent As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtTotalInvoiceExchangeRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtOtherTaxableChargeExchangeRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtFreightChargeExchangeRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtInsuranceChargeExchangeRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtTotalInvoiceAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtOtherTaxableChargeAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtFreightChargeAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtCandFAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtInsuranceChargeAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtCIFAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents lblOptionalItemCharge1 As System.Windows.Forms.Label
    Friend WithEvents lblOptionalItemCharge3 As System.Windows.Forms.Label
    Friend WithEvents txtUnitPriceTermType As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents cmbUnitPriceTermType As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblUnitPriceTermType As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbOptionalItemChargeCurrencyCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtOptionalItemChargeExchangeRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtOptionalItemChargeAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtFOBAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents PaneCaption2 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption3 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents lblOptionalItemCharge2 As System.Windows.Forms.Label
    Friend WithEvents PaneCaption4 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents lblOtherTaxable1 As System.Windows.Forms.Label
    Friend WithEvents lblOtherTaxableCharge2 As System.Windows.Forms.Label
    Friend WithEvents PaneCaption5 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents txtCustomValue As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label

End Class
