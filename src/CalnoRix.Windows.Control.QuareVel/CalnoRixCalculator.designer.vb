<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CalnoRixCalculator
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CalnoRixCalculator))
        Me.txtTotal = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtUnitPrice = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtNumberOfUnits = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.cmbExchangeRateCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblExchangeRateCode = New System.Windows.Forms.Label
        Me.txtInvoiceNumber = New System.Windows.Forms.TextBox
        Me.lblEquals = New System.Windows.Forms.Label
        Me.lblBar = New System.Windows.Forms.Label
        Me.lblMultiplicationSign = New System.Windows.Forms.Label
        Me.lblUnitPrice = New System.Windows.Forms.Label
        Me.lblNumberOfUnits = New System.Windows.Forms.Label
        Me.lblInvoiceNumber = New System.Windows.Forms.Label
        Me.lblExchangeRateValue = New System.Windows.Forms.Label
        Me.bnInvoiceAllocated = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.BindingNavigatorCountItem = New System.Windows.Forms.ToolStripLabel
        Me.BindingNavigatorMoveLastItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorMoveNextItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.BindingNavigatorSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.BindingNavigatorPositionItem = New System.Windows.Forms.ToolStripTextBox
        Me.BindingNavigatorSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.BindingNavigatorMovePreviousItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorMoveFirstItem = New System.Windows.Forms.ToolStripButton
        Me.dgvInvoiceAllocated = New System.Windows.Forms.DataGridView
        Me.lblInvoiceCIFValue = New System.Windows.Forms.Label
        Me.txtInvoiceCIFValue = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.lblInvoiceAllocated = New System.Windows.Forms.Label
        Me.lblBalance = New System.Windows.Forms.Label
        Me.txtBalanceCIFAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.btnCalculate = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.lblWarning1 = New System.Windows.Forms.Label
        Me.txtExchangeRateValue = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        CType(Me.bnInvoiceAllocated, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.bnInvoiceAllocated.SuspendLayout()
        CType(Me.dgvInvoiceAllocated, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtTotal
        '
        Me.txtTotal.BackColor = System.Drawing.SystemColors.Window
        Me.txtTotal.DecimalPosition = 2
        Me.txtTotal.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtTotal.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txtTotal.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtTotal.Location = New System.Drawing.Point(108, 111)
        Me.txtTotal.Mandatory = False
        Me.txtTotal.MaxLength = 16
        Me.txtTotal.Name = "txtTotal"
        Me.txtTotal.ReadOnly = True
        Me.txtTotal.Size = New System.Drawing.Size(115, 20)
        Me.txtTotal.TabIndex = 12
        Me.txtTotal.TabStop = False
        '
        'txtUnitPrice
        '
        Me.txtUnitPrice.DecimalPosition = 4
        Me.txtUnitPrice.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtUnitPrice.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txtUnitPrice.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtUnitPrice.Location = New System.Drawing.Point(108, 71)
        Me.txtUnitPrice.Mandatory = False
        Me.txtUnitPrice.MaxLength = 16
        Me.txtUnitPrice.Name = "txtUnitPrice"
        Me.txtUnitPrice.Size = New System.Drawing.Size(115, 20)
        Me.txtUnitPrice.TabIndex = 6
        '
        'txtNumberOfUnits
        '
        Me.txtNumberOfUnits.DecimalPosition = 4
        Me.txtNumberOfUnits.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtNumberOfUnits.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txtNumberOfUnits.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtNumberOfUnits.Location = New System.Drawing.Point(108, 45)
        Me.txtNumberOfUnits.Mandatory = False
        Me.txtNumberOfUnits.MaxLength = 16
        Me.txtNumberOfUnits.Name = "txtNumberOfUnits"
        Me.txtNumberOfUnits.Size = New System.Drawing.Size(115, 20)
        Me.txtNumberOfUnits.TabIndex = 3
        '
        'cmbExchangeRateCode
        '
        Me.cmbExchangeRateCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Thick
        Me.cmbExchangeRateCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbExchangeRateCode.ColumnNum = 4
        Me.cmbExchangeRateCode.ColumnWidth = "60; 120; 80; 80"
        Me.cmbExchangeRateCode.DisplayMember = "Text"
        Me.cmbExchangeRateCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbExchangeRateCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbExchangeRateCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbExchangeRateCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownList
        Me.cmbExchangeRateCode.DropDownWidth = 360
        Me.cmbExchangeRateCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbExchangeRateCode.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.cmbExchangeRateCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbExchangeRateCode.GridLineHorizontal = False
        Me.cmbExchangeRateCode.GridLineVertical = False
        Me.cmbExchangeRateCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbExchangeRateCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico
        Me.cmbExchangeRateCode.Location = New System.Drawing.Point(327, 71)
        Me.cmbExchangeRateCode.ManagingFastMouseMoving = True
        Me.cmbExchangeRateCode.ManagingFastMouseMovingInterval = 30
        Me.cmbExchangeRateCode.Mandatory = False
        Me.cmbExchangeRateCode.Name = "cmbExchangeRateCode"
        Me.cmbExchangeRateCode.Size = New System.Drawing.Size(72, 21)
        Me.cmbExchangeRateCode.TabIndex = 8
        '
        'lblExchangeRateCode
        '
        Me.lblExchangeRateCode.AutoSize = True
        Me.lblExchangeRateCode.BackColor = System.Drawing.Color.Transparent
        Me.lblExchangeRateCode.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblExchangeRateCode.Location = New System.Drawing.Point(229, 74)
        Me.lblExchangeRateCode.Name = "lblExchangeRateCode"
        Me.lblExchangeRateCode.Size = New System.Drawing.Size(92, 14)
        Me.lblExchangeRateCode.TabIndex = 7
        Me.lblExchangeRateCode.Text = "Exchange Rate :"
        Me.lblExchangeRateCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtInvoiceNumber
        '
        Me.txtInvoiceNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtInvoiceNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtInvoiceNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtInvoiceNumber.Enabled = False
        Me.txtInvoiceNumber.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txtInvoiceNumber.Location = New System.Drawing.Point(108, 19)
        Me.txtInvoiceNumber.Name = "txtInvoiceNumber"
        Me.txtInvoiceNumber.ReadOnly = True
        Me.txtInvoiceNumber.Size = New System.Drawing.Size(115, 20)
        Me.txtInvoiceNumber.TabIndex = 1
        Me.txtInvoiceNumber.TabStop = False
        '
        'lblEquals
        '
        Me.lblEquals.AutoSize = True
        Me.lblEquals.BackColor = System.Drawing.Color.Transparent
        Me.lblEquals.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblEquals.Location = New System.Drawing.Point(3, 114)
        Me.lblEquals.Name = "lblEquals"
        Me.lblEquals.Size = New System.Drawing.Size(40, 14)
        Me.lblEquals.TabIndex = 11
        Me.lblEquals.Text = "Total :"
        Me.lblEquals.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblBar
        '
        Me.lblBar.AutoSize = True
        Me.lblBar.BackColor = System.Drawing.Color.Transparent
        Me.lblBar.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblBar.Location = New System.Drawing.Point(90, 94)
        Me.lblBar.Name = "lblBar"
        Me.lblBar.Size = New System.Drawing.Size(157, 14)
        Me.lblBar.TabIndex = 10
        Me.lblBar.Text = "_________________________"
        Me.lblBar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMultiplicationSign
        '
        Me.lblMultiplicationSign.AutoSize = True
        Me.lblMultiplicationSign.BackColor = System.Drawing.Color.Transparent
        Me.lblMultiplicationSign.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblMultiplicationSign.Location = New System.Drawing.Point(90, 74)
        Me.lblMultiplicationSign.Name = "lblMultiplicationSign"
        Me.lblMultiplicationSign.Size = New System.Drawing.Size(14, 14)
        Me.lblMultiplicationSign.TabIndex = 5
        Me.lblMultiplicationSign.Text = "X"
        Me.lblMultiplicationSign.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblUnitPrice
        '
        Me.lblUnitPrice.AutoSize = True
        Me.lblUnitPrice.BackColor = System.Drawing.Color.Transparent
        Me.lblUnitPrice.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblUnitPrice.Location = New System.Drawing.Point(3, 74)
        Me.lblUnitPrice.Name = "lblUnitPrice"
        Me.lblUnitPrice.Size = New System.Drawing.Size(79, 14)
        Me.lblUnitPrice.TabIndex = 4
        Me.lblUnitPrice.Text = "Unit of Price :"
        Me.lblUnitPrice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNumberOfUnits
        '
        Me.lblNumberOfUnits.AutoSize = True
        Me.lblNumberOfUnits.BackColor = System.Drawing.Color.Transparent
        Me.lblNumberOfUnits.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblNumberOfUnits.Location = New System.Drawing.Point(3, 48)
        Me.lblNumberOfUnits.Name = "lblNumberOfUnits"
        Me.lblNumberOfUnits.Size = New System.Drawing.Size(102, 14)
        Me.lblNumberOfUnits.TabIndex = 2
        Me.lblNumberOfUnits.Text = "Number of Units :"
        Me.lblNumberOfUnits.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInvoiceNumber
        '
        Me.lblInvoiceNumber.AutoSize = True
        Me.lblInvoiceNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblInvoiceNumber.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblInvoiceNumber.Location = New System.Drawing.Point(3, 22)
        Me.lblInvoiceNumber.Name = "lblInvoiceNumber"
        Me.lblInvoiceNumber.Size = New System.Drawing.Size(99, 14)
        Me.lblInvoiceNumber.TabIndex = 0
        Me.lblInvoiceNumber.Text = "Invoice Number :"
        Me.lblInvoiceNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblExchangeRateValue
        '
        Me.lblExchangeRateValue.BackColor = System.Drawing.Color.Transparent
        Me.lblExchangeRateValue.Location = New System.Drawing.Point(327, 19)
        Me.lblExchangeRateValue.Name = "lblExchangeRateValue"
        Me.lblExchangeRateValue.Size = New System.Drawing.Size(72, 20)
        Me.lblExchangeRateValue.TabIndex = 9
        Me.lblExchangeRateValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'bnInvoiceAllocated
        '
        Me.bnInvoiceAllocated.AddNewItem = Nothing
        Me.bnInvoiceAllocated.AutoSize = False
        Me.bnInvoiceAllocated.CountItem = Me.BindingNavigatorCountItem
        Me.bnInvoiceAllocated.DeleteItem = Nothing
        Me.bnInvoiceAllocated.Dock = System.Windows.Forms.DockStyle.None
        Me.bnInvoiceAllocated.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveLastItem, Me.BindingNavigatorMoveNextItem, Me.BindingNavigatorSeparator2, Me.BindingNavigatorSeparator1, Me.BindingNavigatorCountItem, Me.BindingNavigatorPositionItem, Me.BindingNavigatorSeparator, Me.BindingNavigatorMovePreviousItem, Me.BindingNavigatorMoveFirstItem})
        Me.bnInvoiceAllocated.Location = New System.Drawing.Point(410, 42)
        Me.bnInvoiceAllocated.MoveFirstItem = Me.BindingNavigatorMoveFirstItem
        Me.bnInvoiceAllocated.MoveLastItem = Me.BindingNavigatorMoveLastItem
        Me.bnInvoiceAllocated.MoveNextItem = Me.BindingNavigatorMoveNextItem
        Me.bnInvoiceAllocated.MovePreviousItem = Me.BindingNavigatorMovePreviousItem
        Me.bnInvoiceAllocated.Name = "bnInvoiceAllocated"
        Me.bnInvoiceAllocated.PositionItem = Me.BindingNavigatorPositionItem
        Me.bnInvoiceAllocated.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.bnInvoiceAllocated.Size = New System.Drawing.Size(395, 25)
        Me.bnInvoiceAllocated.TabIndex = 18
        Me.bnInvoiceAllocated.Text = "BindingNavigator1"
        '
        'BindingNavigatorCountItem
        '
        Me.BindingNavigatorCountItem.Name = "BindingNavigatorCountItem"
        Me.BindingNavigatorCountItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BindingNavigatorCountItem.Size = New System.Drawing.Size(36, 22)
        Me.BindingNavigatorCountItem.Text = "of {0}"
        Me.BindingNavigatorCountItem.ToolTipText = "Total number of items"
        '
        'BindingNavigatorMoveLastItem
        '
        Me.BindingNavigatorMoveLastItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveLastItem.Image = CType(resources.GetObject("BindingNavigatorMoveLastItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveLastItem.Name = "BindingNavigatorMoveLastItem"
        Me.BindingNavigatorMoveLastItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BindingNavigatorMoveLastItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveLastItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveLastItem.Text = "Move last"
        '
        'BindingNavigatorMoveNextItem
        '
        Me.BindingNavigatorMoveNextItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveNextItem.Image = CType(resources.GetObject("BindingNavigatorMoveNextItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveNextItem.Name = "BindingNavigatorMoveNextItem"
        Me.BindingNavigatorMoveNextItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BindingNavigatorMoveNextItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveNextItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveNextItem.Text = "Move next"
        '
        'BindingNavigatorSeparator2
        '
        Me.BindingNavigatorSeparator2.Name = "BindingNavigatorSeparator2"
        Me.BindingNavigatorSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorSeparator1
        '
        Me.BindingNavigatorSeparator1.Name = "BindingNavigatorSeparator1"
        Me.BindingNavigatorSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorPositionItem
        '
        Me.BindingNavigatorPositionItem.AccessibleName = "Position"
        Me.BindingNavigatorPositionItem.AutoSize = False
        Me.BindingNavigatorPositionItem.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.BindingNavigatorPositionItem.Name = "BindingNavigatorPositionItem"
        Me.BindingNavigatorPositionItem.Size = New System.Drawing.Size(50, 21)
        Me.BindingNavigatorPositionItem.Text = "0"
        Me.BindingNavigatorPositionItem.ToolTipText = "Current position"
        '
        'BindingNavigatorSeparator
        '
        Me.BindingNavigatorSeparator.Name = "BindingNavigatorSeparator"
        Me.BindingNavigatorSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorMovePreviousItem
        '
        Me.BindingNavigatorMovePreviousItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMovePreviousItem.Image = CType(resources.GetObject("BindingNavigatorMovePreviousItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMovePreviousItem.Name = "BindingNavigatorMovePreviousItem"
        Me.BindingNavigatorMovePreviousItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BindingNavigatorMovePreviousItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMovePreviousItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMovePreviousItem.Text = "Move previous"
        '
        'BindingNavigatorMoveFirstItem
        '
        Me.BindingNavigatorMoveFirstItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveFirstItem.Image = CType(resources.GetObject("BindingNavigatorMoveFirstItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveFirstItem.Name = "BindingNavigatorMoveFirstItem"
        Me.BindingNavigatorMoveFirstItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BindingNavigatorMoveFirstItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveFirstItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveFirstItem.Text = "Move first"
        '
        'dgvInvoiceAllocated
        '
        Me.dgvInvoiceAllocated.AllowUserToAddRows = False
        Me.dgvInvoiceAllocated.AllowUserToDeleteRows = False
        Me.dgvInvoiceAllocated.AllowUserToOrderColumns = True
        Me.dgvInvoiceAllocated.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvInvoiceAllocated.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvInvoiceAllocated.Location = New System.Drawing.Point(410, 65)
        Me.dgvInvoiceAllocated.Name = "dgvInvoiceAllocated"
        Me.dgvInvoiceAllocated.ReadOnly = True
        Me.dgvInvoiceAllocated.Size = New System.Drawing.Size(395, 88)
        Me.dgvInvoiceAllocated.TabIndex = 20
        '
        'lblInvoiceCIFValue
        '
        Me.lblInvoiceCIFValue.AutoSize = True
        Me.lblInvoiceCIFValue.BackColor = System.Drawing.Color.Transparent
        Me.lblInvoiceCIFValue.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblInvoiceCIFValue.Location = New System.Drawing.Point(528, 22)
        Me.lblInvoiceCIFValue.Name = "lblInvoiceCIFValue"
        Me.lblInvoiceCIFValue.Size = New System.Drawing.Size(110, 14)
        Me.lblInvoiceCIFValue.TabIndex = 16
        Me.lblInvoiceCIFValue.Text = "Invoice Value (S$) :"
        '
        'txtInvoiceCIFValue
        '
        Me.txtInvoiceCIFValue.BackColor = System.Drawing.SystemColors.Window
        Me.txtInvoiceCIFValue.DecimalPosition = 0
        Me.txtInvoiceCIFValue.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtInvoiceCIFValue.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txtInvoiceCIFValue.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtInvoiceCIFValue.Location = New System.Drawing.Point(689, 19)
        Me.txtInvoiceCIFValue.Mandatory = False
        Me.txtInvoiceCIFValue.Name = "txtInvoiceCIFValue"
        Me.txtInvoiceCIFValue.ReadOnly = True
        Me.txtInvoiceCIFValue.Size = New System.Drawing.Size(115, 20)
        Me.txtInvoiceCIFValue.TabIndex = 17
        Me.txtInvoiceCIFValue.TabStop = False
        Me.txtInvoiceCIFValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblInvoiceAllocated
        '
        Me.lblInvoiceAllocated.AutoSize = True
        Me.lblInvoiceAllocated.BackColor = System.Drawing.Color.Lavender
        Me.lblInvoiceAllocated.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblInvoiceAllocated.Location = New System.Drawing.Point(416, 48)
        Me.lblInvoiceAllocated.Name = "lblInvoiceAllocated"
        Me.lblInvoiceAllocated.Size = New System.Drawing.Size(134, 14)
        Me.lblInvoiceAllocated.TabIndex = 19
        Me.lblInvoiceAllocated.Text = "Invoice Value Allocated"
        '
        'lblBalance
        '
        Me.lblBalance.AutoSize = True
        Me.lblBalance.BackColor = System.Drawing.Color.Transparent
        Me.lblBalance.Location = New System.Drawing.Point(528, 161)
        Me.lblBalance.Name = "lblBalance"
        Me.lblBalance.Size = New System.Drawing.Size(121, 14)
        Me.lblBalance.TabIndex = 21
        Me.lblBalance.Text = "Invoice Balance (S$) :"
        '
        'txtBalanceCIFAmount
        '
        Me.txtBalanceCIFAmount.DecimalPosition = 0
        Me.txtBalanceCIFAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtBalanceCIFAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtBalanceCIFAmount.Location = New System.Drawing.Point(689, 155)
        Me.txtBalanceCIFAmount.Mandatory = False
        Me.txtBalanceCIFAmount.Name = "txtBalanceCIFAmount"
        Me.txtBalanceCIFAmount.ReadOnly = True
        Me.txtBalanceCIFAmount.Size = New System.Drawing.Size(115, 20)
        Me.txtBalanceCIFAmount.TabIndex = 22
        Me.txtBalanceCIFAmount.TabStop = False
        Me.txtBalanceCIFAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnCalculate
        '
        Me.btnCalculate.Location = New System.Drawing.Point(7, 150)
        Me.btnCalculate.Name = "btnCalculate"
        Me.btnCalculate.Size = New System.Drawing.Size(75, 23)
        Me.btnCalculate.TabIndex = 13
        Me.btnCalculate.Text = "Calculate"
        Me.btnCalculate.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(88, 150)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(111, 23)
        Me.btnOK.TabIndex = 14
        Me.btnOK.Text = "Post Calculation"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(205, 150)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 15
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Calculator"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(810, 18)
        Me.PaneCaption1.TabIndex = 23
        '
        'lblWarning1
        '
        Me.lblWarning1.AutoSize = True
        Me.lblWarning1.BackColor = System.Drawing.Color.Transparent
        Me.lblWarning1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblWarning1.Location = New System.Drawing.Point(229, 114)
        Me.lblWarning1.Name = "lblWarning1"
        Me.lblWarning1.Size = New System.Drawing.Size(0, 14)
        Me.lblWarning1.TabIndex = 24
        Me.lblWarning1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtExchangeRateValue
        '
        Me.txtExchangeRateValue.BackColor = System.Drawing.SystemColors.Window
        Me.txtExchangeRateValue.DecimalPosition = 2
        Me.txtExchangeRateValue.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtExchangeRateValue.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txtExchangeRateValue.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtExchangeRateValue.Location = New System.Drawing.Point(284, 45)
        Me.txtExchangeRateValue.Mandatory = False
        Me.txtExchangeRateValue.MaxLength = 16
        Me.txtExchangeRateValue.Name = "txtExchangeRateValue"
        Me.txtExchangeRateValue.ReadOnly = True
        Me.txtExchangeRateValue.Size = New System.Drawing.Size(115, 20)
        Me.txtExchangeRateValue.TabIndex = 25
        Me.txtExchangeRateValue.TabStop = False
        '
        'CalnoRixCalculator
        '
        Me.Controls.Add(Me.txtExchangeRateValue)
        Me.Controls.Add(Me.lblWarning1)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCalculate)
        Me.Controls.Add(Me.txtBalanceCIFAmount)
        Me.Controls.Add(Me.lblBalance)
        Me.Controls.Add(Me.lblInvoiceAllocated)
        Me.Controls.Add(Me.txtInvoiceCIFValue)
        Me.Controls.Add(Me.lblInvoiceCIFValue)
        Me.Controls.Add(Me.dgvInvoiceAllocated)
        Me.Controls.Add(Me.bnInvoiceAllocated)
        Me.Controls.Add(Me.lblExchangeRateValue)
        Me.Controls.Add(Me.txtTotal)
        Me.Controls.Add(Me.txtUnitPrice)
        Me.Controls.Add(Me.txtNumberOfUnits)
        Me.Controls.Add(Me.cmbExchangeRateCode)
        Me.Controls.Add(Me.lblExchangeRateCode)
        Me.Controls.Add(Me.txtInvoiceNumber)
        Me.Controls.Add(Me.lblEquals)
        Me.Controls.Add(Me.lblBar)
        Me.Controls.Add(Me.lblMultiplicationSign)
        Me.Controls.Add(Me.lblUnitPrice)
        Me.Controls.Add(Me.lblNumberOfUnits)
        Me.Controls.Add(Me.lblInvoiceNumber)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.SystemColors.Control
        Me.InactiveGradientLowColor = System.Drawing.SystemColors.Control
        Me.Name = "CalnoRixCalculator"
        Me.Size = New System.Drawing.Size(810, 177)
        CType(Me.bnInvoiceAllocated, System.ComponentModel.ISupportInitialize).EndInit()
        Me.bnInvoiceAllocated.ResumeLayout(False)
        Me.bnInvoiceAllocated.PerformLayout()
        CType(Me.dgvInvoiceAllocated, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtTotal As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtUnitPrice As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtNumberOfUnits As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents cmbExchangeRateCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblExchangeRateCode As System.Windows.Forms.Label
    Friend WithEvents txtInvoiceNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblEquals As System.Windows.Forms.Label
    Friend WithEvents lblBar As System.Windows.Forms.Label
    Friend WithEvents lblMultiplicationSign As System.Windows.Forms.Label
    Friend WithEvents lblUnitPrice As System.Windows.Forms.Label
    Friend WithEvents lblNumberOfUnits As System.Windows.Forms.Label
    Friend WithEvents lblInvoiceNumber As System.Windows.Forms.Label
    Friend WithEvents lblExchangeRateValue As System.Windows.Forms.Label
    Friend WithEvents bnInvoiceAllocated As System.Windows.Forms.BindingNavigator
    Friend WithEvents BindingNavigatorCountItem As System.Windows.Forms.ToolStripLabel
    Friend WithEvents BindingNavigatorMoveFirstItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMovePreviousItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorPositionItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents BindingNavigatorSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorMoveNextItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveLastItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents dgvInvoiceAllocated As System.Windows.Forms.DataGridView
    Friend WithEvents lblInvoiceCIFValue As System.Windows.Forms.Label
    Friend WithEvents txtInvoiceCIFValue As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents lblInvoiceAllocated As System.Windows.Forms.Label
    Friend WithEvents lblBalance As System.Windows.Forms.Label
    Friend WithEvents txtBalanceCIFAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents btnCalculate As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents lblWarning1 As System.Windows.Forms.Label
    Friend WithEvents txtExchangeRateValue As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
End Class
