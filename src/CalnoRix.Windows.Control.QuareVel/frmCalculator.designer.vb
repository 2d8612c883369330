<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCalculator
    Inherits CalnoRix.Windows.Control.Base.frmEditBase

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
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.lblExchangeRateCode = New System.Windows.Forms.Label
        Me.txtInvoiceNumber = New System.Windows.Forms.TextBox
        Me.lblEquals = New System.Windows.Forms.Label
        Me.lblBar = New System.Windows.Forms.Label
        Me.lblMultiplicationSign = New System.Windows.Forms.Label
        Me.lblExchangeRateValue = New System.Windows.Forms.Label
        Me.lblUnitPrice = New System.Windows.Forms.Label
        Me.lblNumberOfUnits = New System.Windows.Forms.Label
        Me.lblInvoiceNumber = New System.Windows.Forms.Label
        Me.btnCalculate = New System.Windows.Forms.Button
        Me.cmbExchangeRateCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.txtNumberOfUnits = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtUnitPrice = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtTotal = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        CType(Me.erpMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(308, 152)
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(396, 152)
        '
        'btnRules
        '
        Me.btnRules.Location = New System.Drawing.Point(8, 152)
        '
        'PaneCaption1
        '
        Me.PaneCaption1.BackColor = System.Drawing.Color.Lavender
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PaneCaption1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.PaneCaption1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(476, 181)
        Me.PaneCaption1.TabIndex = 3
        '
        'lblExchangeRateCode
        '
        Me.lblExchangeRateCode.AutoSize = True
        Me.lblExchangeRateCode.BackColor = System.Drawing.Color.Lavender
        Me.lblExchangeRateCode.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblExchangeRateCode.Location = New System.Drawing.Point(282, 76)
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
        Me.txtInvoiceNumber.Location = New System.Drawing.Point(148, 9)
        Me.txtInvoiceNumber.Name = "txtInvoiceNumber"
        Me.txtInvoiceNumber.ReadOnly = True
        Me.txtInvoiceNumber.Size = New System.Drawing.Size(128, 20)
        Me.txtInvoiceNumber.TabIndex = 1
        Me.txtInvoiceNumber.TabStop = False
        '
        'lblEquals
        '
        Me.lblEquals.AutoSize = True
        Me.lblEquals.BackColor = System.Drawing.Color.Lavender
        Me.lblEquals.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblEquals.Location = New System.Drawing.Point(12, 116)
        Me.lblEquals.Name = "lblEquals"
        Me.lblEquals.Size = New System.Drawing.Size(40, 14)
        Me.lblEquals.TabIndex = 11
        Me.lblEquals.Text = "Total :"
        Me.lblEquals.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblBar
        '
        Me.lblBar.AutoSize = True
        Me.lblBar.BackColor = System.Drawing.Color.Lavender
        Me.lblBar.Location = New System.Drawing.Point(124, 97)
        Me.lblBar.Name = "lblBar"
        Me.lblBar.Size = New System.Drawing.Size(157, 13)
        Me.lblBar.TabIndex = 10
        Me.lblBar.Text = "_________________________"
        Me.lblBar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMultiplicationSign
        '
        Me.lblMultiplicationSign.AutoSize = True
        Me.lblMultiplicationSign.BackColor = System.Drawing.Color.Lavender
        Me.lblMultiplicationSign.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblMultiplicationSign.Location = New System.Drawing.Point(124, 76)
        Me.lblMultiplicationSign.Name = "lblMultiplicationSign"
        Me.lblMultiplicationSign.Size = New System.Drawing.Size(14, 14)
        Me.lblMultiplicationSign.TabIndex = 5
        Me.lblMultiplicationSign.Text = "X"
        Me.lblMultiplicationSign.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblExchangeRateValue
        '
        Me.lblExchangeRateValue.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblExchangeRateValue.Location = New System.Drawing.Point(380, 49)
        Me.lblExchangeRateValue.Name = "lblExchangeRateValue"
        Me.lblExchangeRateValue.Size = New System.Drawing.Size(72, 20)
        Me.lblExchangeRateValue.TabIndex = 9
        Me.lblExchangeRateValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblUnitPrice
        '
        Me.lblUnitPrice.AutoSize = True
        Me.lblUnitPrice.BackColor = System.Drawing.Color.Lavender
        Me.lblUnitPrice.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblUnitPrice.Location = New System.Drawing.Point(12, 76)
        Me.lblUnitPrice.Name = "lblUnitPrice"
        Me.lblUnitPrice.Size = New System.Drawing.Size(79, 14)
        Me.lblUnitPrice.TabIndex = 4
        Me.lblUnitPrice.Text = "Unit of Price :"
        Me.lblUnitPrice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNumberOfUnits
        '
        Me.lblNumberOfUnits.AutoSize = True
        Me.lblNumberOfUnits.BackColor = System.Drawing.Color.Lavender
        Me.lblNumberOfUnits.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblNumberOfUnits.Location = New System.Drawing.Point(12, 53)
        Me.lblNumberOfUnits.Name = "lblNumberOfUnits"
        Me.lblNumberOfUnits.Size = New System.Drawing.Size(102, 14)
        Me.lblNumberOfUnits.TabIndex = 2
        Me.lblNumberOfUnits.Text = "Number of Units :"
        Me.lblNumberOfUnits.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInvoiceNumber
        '
        Me.lblInvoiceNumber.AutoSize = True
        Me.lblInvoiceNumber.BackColor = System.Drawing.Color.Lavender
        Me.lblInvoiceNumber.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblInvoiceNumber.Location = New System.Drawing.Point(12, 9)
        Me.lblInvoiceNumber.Name = "lblInvoiceNumber"
        Me.lblInvoiceNumber.Size = New System.Drawing.Size(99, 14)
        Me.lblInvoiceNumber.TabIndex = 0
        Me.lblInvoiceNumber.Text = "Invoice Number :"
        Me.lblInvoiceNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnCalculate
        '
        Me.btnCalculate.Location = New System.Drawing.Point(217, 152)
        Me.btnCalculate.Name = "btnCalculate"
        Me.btnCalculate.Size = New System.Drawing.Size(75, 23)
        Me.btnCalculate.TabIndex = 13
        Me.btnCalculate.Text = "Calculate"
        Me.btnCalculate.UseVisualStyleBackColor = True
        '
        'cmbExchangeRateCode
        '
        Me.cmbExchangeRateCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Tutti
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
        Me.cmbExchangeRateCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbExchangeRateCode.GridLineHorizontal = False
        Me.cmbExchangeRateCode.GridLineVertical = False
        Me.cmbExchangeRateCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbExchangeRateCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Attivo
        Me.cmbExchangeRateCode.Location = New System.Drawing.Point(380, 73)
        Me.cmbExchangeRateCode.ManagingFastMouseMoving = True
        Me.cmbExchangeRateCode.ManagingFastMouseMovingInterval = 30
        Me.cmbExchangeRateCode.Mandatory = False
        Me.cmbExchangeRateCode.Name = "cmbExchangeRateCode"
        Me.cmbExchangeRateCode.Size = New System.Drawing.Size(72, 21)
        Me.cmbExchangeRateCode.TabIndex = 8
        '
        'txtNumberOfUnits
        '
        Me.txtNumberOfUnits.DecimalPosition = 4
        Me.txtNumberOfUnits.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtNumberOfUnits.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtNumberOfUnits.Location = New System.Drawing.Point(148, 50)
        Me.txtNumberOfUnits.Mandatory = False
        Me.txtNumberOfUnits.MaxLength = 16
        Me.txtNumberOfUnits.Name = "txtNumberOfUnits"
        Me.txtNumberOfUnits.Size = New System.Drawing.Size(128, 20)
        Me.txtNumberOfUnits.TabIndex = 3
        '
        'txtUnitPrice
        '
        Me.txtUnitPrice.DecimalPosition = 4
        Me.txtUnitPrice.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtUnitPrice.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtUnitPrice.Location = New System.Drawing.Point(148, 73)
        Me.txtUnitPrice.Mandatory = False
        Me.txtUnitPrice.MaxLength = 16
        Me.txtUnitPrice.Name = "txtUnitPrice"
        Me.txtUnitPrice.Size = New System.Drawing.Size(128, 20)
        Me.txtUnitPrice.TabIndex = 6
        '
        'txtTotal
        '
        Me.txtTotal.BackColor = System.Drawing.SystemColors.Window
        Me.txtTotal.DecimalPosition = 2
        Me.txtTotal.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtTotal.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtTotal.Location = New System.Drawing.Point(148, 113)
        Me.txtTotal.Mandatory = False
        Me.txtTotal.MaxLength = 16
        Me.txtTotal.Name = "txtTotal"
        Me.txtTotal.ReadOnly = True
        Me.txtTotal.Size = New System.Drawing.Size(128, 20)
        Me.txtTotal.TabIndex = 12
        Me.txtTotal.TabStop = False
        '
        'frmCalculator
        '
        Me.ClientSize = New System.Drawing.Size(476, 181)
        Me.Controls.Add(Me.txtTotal)
        Me.Controls.Add(Me.txtUnitPrice)
        Me.Controls.Add(Me.txtNumberOfUnits)
        Me.Controls.Add(Me.cmbExchangeRateCode)
        Me.Controls.Add(Me.btnCalculate)
        Me.Controls.Add(Me.lblExchangeRateCode)
        Me.Controls.Add(Me.txtInvoiceNumber)
        Me.Controls.Add(Me.lblEquals)
        Me.Controls.Add(Me.lblBar)
        Me.Controls.Add(Me.lblMultiplicationSign)
        Me.Controls.Add(Me.lblExchangeRateValue)
        Me.Controls.Add(Me.lblUnitPrice)
        Me.Controls.Add(Me.lblNumberOfUnits)
        Me.Controls.Add(Me.lblInvoiceNumber)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Name = "frmCalculator"
        Me.Text = "Calculator"
        Me.Controls.SetChildIndex(Me.PaneCaption1, 0)
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Controls.SetChildIndex(Me.btnRules, 0)
        Me.Controls.SetChildIndex(Me.lblInvoiceNumber, 0)
        Me.Controls.SetChildIndex(Me.lblNumberOfUnits, 0)
        Me.Controls.SetChildIndex(Me.lblUnitPrice, 0)
        Me.Controls.SetChildIndex(Me.lblExchangeRateValue, 0)
        Me.Controls.SetChildIndex(Me.lblMultiplicationSign, 0)
        Me.Controls.SetChildIndex(Me.lblBar, 0)
        Me.Controls.SetChildIndex(Me.lblEquals, 0)
        Me.Controls.SetChildIndex(Me.txtInvoiceNumber, 0)
        Me.Controls.SetChildIndex(Me.lblExchangeRateCode, 0)
        Me.Controls.SetChildIndex(Me.btnCalculate, 0)
        Me.Controls.SetChildIndex(Me.cmbExchangeRateCode, 0)
        Me.Controls.SetChildIndex(Me.txtNumberOfUnits, 0)
        Me.Controls.SetChildIndex(Me.txtUnitPrice, 0)
        Me.Controls.SetChildIndex(Me.txtTotal, 0)
        CType(Me.erpMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents lblExchangeRateCode As System.Windows.Forms.Label
    Friend WithEvents txtInvoiceNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblEquals As System.Windows.Forms.Label
    Friend WithEvents lblBar As System.Windows.Forms.Label
    Friend WithEvents lblMultiplicationSign As System.Windows.Forms.Label
    Friend WithEvents lblExchangeRateValue As System.Windows.Forms.Label
    Friend WithEvents lblUnitPrice As System.Windows.Forms.Label
    Friend WithEvents lblNumberOfUnits As System.Windows.Forms.Label
    Friend WithEvents lblInvoiceNumber As System.Windows.Forms.Label
    Friend WithEvents btnCalculate As System.Windows.Forms.Button
    Friend WithEvents cmbExchangeRateCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtNumberOfUnits As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtUnitPrice As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtTotal As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
End Class
