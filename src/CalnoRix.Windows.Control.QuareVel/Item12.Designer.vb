<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Item12
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblManufacturingCostDate = New System.Windows.Forms.Label
        Me.lblTextileCategoryCode = New System.Windows.Forms.Label
        Me.lblTextileQuotaQuantity = New System.Windows.Forms.Label
        Me.cmbTextileCategoryCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.cmbTextileQuotaQuantity = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblItemInvoiceNumber = New System.Windows.Forms.Label
        Me.lblItemInvoiceDate = New System.Windows.Forms.Label
        Me.lblOriginCriterion = New System.Windows.Forms.Label
        Me.txtItemInvoiceNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtOriginCriterion1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtOriginCriterion2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtOriginCriterion3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblNumber1 = New System.Windows.Forms.Label
        Me.lblNumber2 = New System.Windows.Forms.Label
        Me.lblNumber3 = New System.Windows.Forms.Label
        Me.lblHSCode = New System.Windows.Forms.Label
        Me.lblContentPercent = New System.Windows.Forms.Label
        Me.lblManufacturingCostDateFormat = New System.Windows.Forms.Label
        Me.lblItemInvoiceDateFormat = New System.Windows.Forms.Label
        Me.txtTextileQuotaQuantity = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtContentPercent = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.dtpManufacturingCostDate = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.dtpItemInvoiceDate = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.txtCertificateHSCode = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.tbxManufacturingCostDateValidator = New System.Windows.Forms.TextBox
        Me.txtItemInvoiceDateValidator = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'lblManufacturingCostDate
        '
        Me.lblManufacturingCostDate.AutoSize = True
        Me.lblManufacturingCostDate.BackColor = System.Drawing.Color.Transparent
        Me.lblManufacturingCostDate.Location = New System.Drawing.Point(5, 28)
        Me.lblManufacturingCostDate.Name = "lblManufacturingCostDate"
        Me.lblManufacturingCostDate.Size = New System.Drawing.Size(148, 14)
        Me.lblManufacturingCostDate.TabIndex = 1
        Me.lblManufacturingCostDate.Text = "Manufacturing Cost Date :"
        '
        'lblTextileCategoryCode
        '
        Me.lblTextileCategoryCode.AutoSize = True
        Me.lblTextileCategoryCode.BackColor = System.Drawing.Color.Transparent
        Me.lblTextileCategoryCode.Location = New System.Drawing.Point(5, 54)
        Me.lblTextileCategoryCode.Name = "lblTextileCategoryCode"
        Me.lblTextileCategoryCode.Size = New System.Drawing.Size(135, 14)
        Me.lblTextileCategoryCode.TabIndex = 3
        Me.lblTextileCategoryCode.Text = "Textile Category Code :"
        '
        'lblTextileQuotaQuantity
        '
        Me.lblTextileQuotaQuantity.AutoSize = True
        Me.lblTextileQuotaQuantity.BackColor = System.Drawing.Color.Transparent
        Me.lblTextileQuotaQuantity.Location = New System.Drawing.Point(5, 77)
        Me.lblTextileQuotaQuantity.Name = "lblTextileQuotaQuantity"
        Me.lblTextileQuotaQuantity.Size = New System.Drawing.Size(133, 14)
        Me.lblTextileQuotaQuantity.TabIndex = 5
        Me.lblTextileQuotaQuantity.Text = "Textile Quota Quantity :"
        '
        'cmbTextileCategoryCode
        '
        Me.cmbTextileCategoryCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.NoBorder
        Me.cmbTextileCategoryCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbTextileCategoryCode.ColumnNum = 3
        Me.cmbTextileCategoryCode.ColumnWidth = "60;120;120"
        Me.cmbTextileCategoryCode.DisplayMember = "Text"
        Me.cmbTextileCategoryCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbTextileCategoryCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbTextileCategoryCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbTextileCategoryCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbTextileCategoryCode.DropDownWidth = 320
        Me.cmbTextileCategoryCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbTextileCategoryCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbTextileCategoryCode.GridLineHorizontal = True
        Me.cmbTextileCategoryCode.GridLineVertical = True
        Me.cmbTextileCategoryCode.IntegralHeight = False
        Me.cmbTextileCategoryCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbTextileCategoryCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.ComboMemory
        Me.cmbTextileCategoryCode.Location = New System.Drawing.Point(200, 51)
        Me.cmbTextileCategoryCode.ManagingFastMouseMoving = True
        Me.cmbTextileCategoryCode.ManagingFastMouseMovingInterval = 30
        Me.cmbTextileCategoryCode.Mandatory = False
        Me.cmbTextileCategoryCode.MaxLength = 5
        Me.cmbTextileCategoryCode.Name = "cmbTextileCategoryCode"
        Me.cmbTextileCategoryCode.Size = New System.Drawing.Size(75, 21)
        Me.cmbTextileCategoryCode.TabIndex = 4
        '
        'cmbTextileQuotaQuantity
        '
        Me.cmbTextileQuotaQuantity.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.NoBorder
        Me.cmbTextileQuotaQuantity.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbTextileQuotaQuantity.ColumnNum = 2
        Me.cmbTextileQuotaQuantity.ColumnWidth = "40;100"
        Me.cmbTextileQuotaQuantity.DisplayMember = "Text"
        Me.cmbTextileQuotaQuantity.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbTextileQuotaQuantity.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbTextileQuotaQuantity.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbTextileQuotaQuantity.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbTextileQuotaQuantity.DropDownWidth = 200
        Me.cmbTextileQuotaQuantity.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbTextileQuotaQuantity.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbTextileQuotaQuantity.GridLineHorizontal = True
        Me.cmbTextileQuotaQuantity.GridLineVertical = True
        Me.cmbTextileQuotaQuantity.IntegralHeight = False
        Me.cmbTextileQuotaQuantity.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbTextileQuotaQuantity.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.ComboMemory
        Me.cmbTextileQuotaQuantity.Location = New System.Drawing.Point(338, 74)
        Me.cmbTextileQuotaQuantity.ManagingFastMouseMoving = True
        Me.cmbTextileQuotaQuantity.ManagingFastMouseMovingInterval = 30
        Me.cmbTextileQuotaQuantity.Mandatory = False
        Me.cmbTextileQuotaQuantity.MaxLength = 3
        Me.cmbTextileQuotaQuantity.Name = "cmbTextileQuotaQuantity"
        Me.cmbTextileQuotaQuantity.Size = New System.Drawing.Size(67, 21)
        Me.cmbTextileQuotaQuantity.TabIndex = 7
        '
        'lblItemInvoiceNumber
        '
        Me.lblItemInvoiceNumber.AutoSize = True
        Me.lblItemInvoiceNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblItemInvoiceNumber.Location = New System.Drawing.Point(359, 28)
        Me.lblItemInvoiceNumber.Name = "lblItemInvoiceNumber"
        Me.lblItemInvoiceNumber.Size = New System.Drawing.Size(127, 14)
        Me.lblItemInvoiceNumber.TabIndex = 8
        Me.lblItemInvoiceNumber.Text = "Item Invoice Number :"
        '
        'lblItemInvoiceDate
        '
        Me.lblItemInvoiceDate.AutoSize = True
        Me.lblItemInvoiceDate.BackColor = System.Drawing.Color.Transparent
        Me.lblItemInvoiceDate.Location = New System.Drawing.Point(359, 51)
        Me.lblItemInvoiceDate.Name = "lblItemInvoiceDate"
        Me.lblItemInvoiceDate.Size = New System.Drawing.Size(107, 14)
        Me.lblItemInvoiceDate.TabIndex = 10
        Me.lblItemInvoiceDate.Text = "Item Invoice Date :"
        '
        'lblOriginCriterion
        '
        Me.lblOriginCriterion.AutoSize = True
        Me.lblOriginCriterion.BackColor = System.Drawing.Color.Transparent
        Me.lblOriginCriterion.Location = New System.Drawing.Point(5, 98)
        Me.lblOriginCriterion.Name = "lblOriginCriterion"
        Me.lblOriginCriterion.Size = New System.Drawing.Size(213, 14)
        Me.lblOriginCriterion.TabIndex = 16
        Me.lblOriginCriterion.Text = "Origin Criterion Rules And Condition :"
        '
        'txtItemInvoiceNumber
        '
        Me.txtItemInvoiceNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtItemInvoiceNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtItemInvoiceNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtItemInvoiceNumber.Location = New System.Drawing.Point(488, 24)
        Me.txtItemInvoiceNumber.Mandatory = False
        Me.txtItemInvoiceNumber.MaxLength = 35
        Me.txtItemInvoiceNumber.Name = "txtItemInvoiceNumber"
        Me.txtItemInvoiceNumber.Size = New System.Drawing.Size(132, 20)
        Me.txtItemInvoiceNumber.TabIndex = 9
        '
        'txtOriginCriterion1
        '
        Me.txtOriginCriterion1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtOriginCriterion1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOriginCriterion1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOriginCriterion1.Location = New System.Drawing.Point(21, 118)
        Me.txtOriginCriterion1.Mandatory = False
        Me.txtOriginCriterion1.MaxLength = 25
        Me.txtOriginCriterion1.Name = "txtOriginCriterion1"
        Me.txtOriginCriterion1.Size = New System.Drawing.Size(375, 20)
        Me.txtOriginCriterion1.TabIndex = 18
        '
        'txtOriginCriterion2
        '
        Me.txtOriginCriterion2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtOriginCriterion2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOriginCriterion2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOriginCriterion2.Location = New System.Drawing.Point(21, 140)
        Me.txtOriginCriterion2.Mandatory = False
        Me.txtOriginCriterion2.MaxLength = 25
        Me.txtOriginCriterion2.Name = "txtOriginCriterion2"
        Me.txtOriginCriterion2.Size = New System.Drawing.Size(375, 20)
        Me.txtOriginCriterion2.TabIndex = 20
        '
        'txtOriginCriterion3
        '
        Me.txtOriginCriterion3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtOriginCriterion3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOriginCriterion3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOriginCriterion3.Location = New System.Drawing.Point(428, 118)
        Me.txtOriginCriterion3.Mandatory = False
        Me.txtOriginCriterion3.MaxLength = 25
        Me.txtOriginCriterion3.Name = "txtOriginCriterion3"
        Me.txtOriginCriterion3.Size = New System.Drawing.Size(375, 20)
        Me.txtOriginCriterion3.TabIndex = 22
        '
        'lblNumber1
        '
        Me.lblNumber1.AutoSize = True
        Me.lblNumber1.BackColor = System.Drawing.Color.Transparent
        Me.lblNumber1.Location = New System.Drawing.Point(5, 121)
        Me.lblNumber1.Name = "lblNumber1"
        Me.lblNumber1.Size = New System.Drawing.Size(13, 14)
        Me.lblNumber1.TabIndex = 17
        Me.lblNumber1.Text = "1"
        '
        'lblNumber2
        '
        Me.lblNumber2.AutoSize = True
        Me.lblNumber2.BackColor = System.Drawing.Color.Transparent
        Me.lblNumber2.Location = New System.Drawing.Point(5, 143)
        Me.lblNumber2.Name = "lblNumber2"
        Me.lblNumber2.Size = New System.Drawing.Size(13, 14)
        Me.lblNumber2.TabIndex = 19
        Me.lblNumber2.Text = "2"
        '
        'lblNumber3
        '
        Me.lblNumber3.AutoSize = True
        Me.lblNumber3.BackColor = System.Drawing.Color.Transparent
        Me.lblNumber3.Location = New System.Drawing.Point(408, 121)
        Me.lblNumber3.Name = "lblNumber3"
        Me.lblNumber3.Size = New System.Drawing.Size(13, 14)
        Me.lblNumber3.TabIndex = 21
        Me.lblNumber3.Text = "3"
        '
        'lblHSCode
        '
        Me.lblHSCode.AutoSize = True
        Me.lblHSCode.BackColor = System.Drawing.Color.Transparent
        Me.lblHSCode.Location = New System.Drawing.Point(646, 28)
        Me.lblHSCode.Name = "lblHSCode"
        Me.lblHSCode.Size = New System.Drawing.Size(59, 14)
        Me.lblHSCode.TabIndex = 12
        Me.lblHSCode.Text = "HS Code :"
        '
        'lblContentPercent
        '
        Me.lblContentPercent.AutoSize = True
        Me.lblContentPercent.BackColor = System.Drawing.Color.Transparent
        Me.lblContentPercent.Location = New System.Drawing.Point(644, 51)
        Me.lblContentPercent.Name = "lblContentPercent"
        Me.lblContentPercent.Size = New System.Drawing.Size(69, 14)
        Me.lblContentPercent.TabIndex = 14
        Me.lblContentPercent.Text = "Content % :"
        '
        'lblManufacturingCostDateFormat
        '
        Me.lblManufacturingCostDateFormat.AutoSize = True
        Me.lblManufacturingCostDateFormat.BackColor = System.Drawing.Color.Transparent
        Me.lblManufacturingCostDateFormat.Location = New System.Drawing.Point(279, 28)
        Me.lblManufacturingCostDateFormat.Name = "lblManufacturingCostDateFormat"
        Me.lblManufacturingCostDateFormat.Size = New System.Drawing.Size(77, 14)
        Me.lblManufacturingCostDateFormat.TabIndex = 23
        Me.lblManufacturingCostDateFormat.Text = "(YYYYMMDD)"
        '
        'lblItemInvoiceDateFormat
        '
        Me.lblItemInvoiceDateFormat.AutoSize = True
        Me.lblItemInvoiceDateFormat.BackColor = System.Drawing.Color.Transparent
        Me.lblItemInvoiceDateFormat.Location = New System.Drawing.Point(568, 51)
        Me.lblItemInvoiceDateFormat.Name = "lblItemInvoiceDateFormat"
        Me.lblItemInvoiceDateFormat.Size = New System.Drawing.Size(77, 14)
        Me.lblItemInvoiceDateFormat.TabIndex = 24
        Me.lblItemInvoiceDateFormat.Text = "(YYYYMMDD)"
        '
        'txtTextileQuotaQuantity
        '
        Me.txtTextileQuotaQuantity.DecimalPosition = 4
        Me.txtTextileQuotaQuantity.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtTextileQuotaQuantity.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtTextileQuotaQuantity.Location = New System.Drawing.Point(200, 74)
        Me.txtTextileQuotaQuantity.Mandatory = False
        Me.txtTextileQuotaQuantity.MaxLength = 16
        Me.txtTextileQuotaQuantity.Name = "txtTextileQuotaQuantity"
        Me.txtTextileQuotaQuantity.Size = New System.Drawing.Size(135, 20)
        Me.txtTextileQuotaQuantity.TabIndex = 6
        Me.txtTextileQuotaQuantity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtContentPercent
        '
        Me.txtContentPercent.DecimalPosition = 0
        Me.txtContentPercent.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtContentPercent.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtContentPercent.Location = New System.Drawing.Point(717, 46)
        Me.txtContentPercent.Mandatory = False
        Me.txtContentPercent.MaxLength = 3
        Me.txtContentPercent.Name = "txtContentPercent"
        Me.txtContentPercent.Size = New System.Drawing.Size(87, 20)
        Me.txtContentPercent.TabIndex = 15
        Me.txtContentPercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Invoice Details And Origin Criterion"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(810, 18)
        Me.PaneCaption1.TabIndex = 25
        '
        'dtpManufacturingCostDate
        '
        Me.dtpManufacturingCostDate.CustomFormat = "yyyyMMdd"
        Me.dtpManufacturingCostDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpManufacturingCostDate.Location = New System.Drawing.Point(200, 24)
        Me.dtpManufacturingCostDate.Mandatory = False
        Me.dtpManufacturingCostDate.MinDate = New Date(1901, 1, 1, 0, 0, 0, 0)
        Me.dtpManufacturingCostDate.Name = "dtpManufacturingCostDate"
        Me.dtpManufacturingCostDate.Size = New System.Drawing.Size(75, 20)
        Me.dtpManufacturingCostDate.TabIndex = 2
        Me.dtpManufacturingCostDate.Value = New Date(2007, 3, 14, 11, 2, 19, 328)
        '
        'dtpItemInvoiceDate
        '
        Me.dtpItemInvoiceDate.CustomFormat = "yyyyMMdd"
        Me.dtpItemInvoiceDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpItemInvoiceDate.Location = New System.Drawing.Point(488, 49)
        Me.dtpItemInvoiceDate.Mandatory = False
        Me.dtpItemInvoiceDate.MinDate = New Date(1901, 1, 1, 0, 0, 0, 0)
        Me.dtpItemInvoiceDate.Name = "dtpItemInvoiceDate"
        Me.dtpItemInvoiceDate.Size = New System.Drawing.Size(75, 20)
        Me.dtpItemInvoiceDate.TabIndex = 11
        Me.dtpItemInvoiceDate.Value = New Date(2007, 3, 14, 11, 2, 30, 984)
        '
        'txtCertificateHSCode
        '
        Me.txtCertificateHSCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCertificateHSCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCertificateHSCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCertificateHSCode.Location = New System.Drawing.Point(717, 24)
        Me.txtCertificateHSCode.Mandatory = False
        Me.txtCertificateHSCode.MaxLength = 8
        Me.txtCertificateHSCode.Name = "txtCertificateHSCode"
        Me.txtCertificateHSCode.Size = New System.Drawing.Size(87, 20)
        Me.txtCertificateHSCode.TabIndex = 14
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.Sienna
        Me.Label1.Location = New System.Drawing.Point(148, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 14)
        Me.Label1.TabIndex = 27
        Me.Label1.Text = "[IF ANY]"
        '
        'tbxManufacturingCostDateValidator
        '
        Me.tbxManufacturingCostDateValidator.BackColor = System.Drawing.Color.Yellow
        Me.tbxManufacturingCostDateValidator.Location = New System.Drawing.Point(196, 20)
        Me.tbxManufacturingCostDateValidator.Multiline = True
        Me.tbxManufacturingCostDateValidator.Name = "tbxManufacturingCostDateValidator"
        Me.tbxManufacturingCostDateValidator.Size = New System.Drawing.Size(83, 28)
        Me.tbxManufacturingCostDateValidator.TabIndex = 28
        Me.tbxManufacturingCostDateValidator.Visible = False
        '
        'txtItemInvoiceDateValidator
        '
        Me.txtItemInvoiceDateValidator.BackColor = System.Drawing.Color.Yellow
        Me.txtItemInvoiceDateValidator.Location = New System.Drawing.Point(484, 45)
        Me.txtItemInvoiceDateValidator.Multiline = True
        Me.txtItemInvoiceDateValidator.Name = "txtItemInvoiceDateValidator"
        Me.txtItemInvoiceDateValidator.Size = New System.Drawing.Size(83, 28)
        Me.txtItemInvoiceDateValidator.TabIndex = 29
        Me.txtItemInvoiceDateValidator.Visible = False
        '
        'Item12
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtCertificateHSCode)
        Me.Controls.Add(Me.dtpItemInvoiceDate)
        Me.Controls.Add(Me.dtpManufacturingCostDate)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtContentPercent)
        Me.Controls.Add(Me.txtTextileQuotaQuantity)
        Me.Controls.Add(Me.lblItemInvoiceDateFormat)
        Me.Controls.Add(Me.lblManufacturingCostDateFormat)
        Me.Controls.Add(Me.lblContentPercent)
        Me.Controls.Add(Me.lblHSCode)
        Me.Controls.Add(Me.lblNumber3)
        Me.Controls.Add(Me.lblNumber2)
        Me.Controls.Add(Me.lblNumber1)
        Me.Controls.Add(Me.txtOriginCriterion3)
        Me.Controls.Add(Me.txtOriginCriterion2)
        Me.Controls.Add(Me.txtOriginCriterion1)
        Me.Controls.Add(Me.txtItemInvoiceNumber)
        Me.Controls.Add(Me.lblOriginCriterion)
        Me.Controls.Add(Me.lblItemInvoiceDate)
        Me.Controls.Add(Me.lblItemInvoiceNumber)
        Me.Controls.Add(Me.cmbTextileQuotaQuantity)
        Me.Controls.Add(Me.cmbTextileCategoryCode)
        Me.Controls.Add(Me.lblTextileQuotaQuantity)
        Me.Controls.Add(Me.lblTextileCategoryCode)
        Me.Controls.Add(Me.lblManufacturingCostDate)
        Me.Controls.Add(Me.tbxManufacturingCostDateValidator)
        Me.Controls.Add(Me.txtItemInvoiceDateValidator)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Item12"
        Me.Size = New System.Drawing.Size(810, 162)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblManufacturingCostDate As System.Windows.Forms.Label
    Friend WithEvents lblTextileCategoryCode As System.Windows.Forms.Label
    Friend WithEvents lblTextileQuotaQuantity As System.Windows.Forms.Label
    Friend WithEvents cmbTextileCategoryCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbTextileQuotaQuantity As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblItemInvoiceNumber As System.Windows.Forms.Label
    Friend WithEvents lblItemInvoiceDate As System.Windows.Forms.Label
    Friend WithEvents lblOriginCriterion As System.Windows.Forms.Label
    Friend WithEvents txtItemInvoiceNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtOriginCriterion1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtOriginCriterion2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtOriginCriterion3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblNumber1 As System.Windows.Forms.Label
    Friend WithEvents lblNumber2 As System.Windows.Forms.Label
    Friend WithEvents lblNumber3 As System.Windows.Forms.Label
    Friend WithEvents lblHSCode As System.Windows.Forms.Label
    Friend WithEvents lblContentPercent As System.Windows.Forms.Label
    Friend WithEvents lblManufacturingCostDateFormat As System.Windows.Forms.Label
    Friend WithEvents lblItemInvoiceDateFormat As System.Windows.Forms.Label
    Friend WithEvents txtTextileQuotaQuantity As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtContentPercent As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents dtpManufacturingCostDate As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents dtpItemInvoiceDate As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents txtCertificateHSCode As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbxManufacturingCostDateValidator As System.Windows.Forms.TextBox
    Friend WithEvents txtItemInvoiceDateValidator As System.Windows.Forms.TextBox

End Class
