<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Update05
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
        Me.lblItemNumber = New System.Windows.Forms.Label
        Me.txtItemSequenceNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblInhouseShortCode = New System.Windows.Forms.Label
        Me.cmbHSShortCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblHSCode = New System.Windows.Forms.Label
        Me.cmbHSCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.btnAdd = New System.Windows.Forms.Button
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.txtCustomsDutyRefundAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtExciseDutyRefundAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtGSTRefundAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.lblGSTRefundAmount = New System.Windows.Forms.Label
        Me.lblExerciseDutyRefundAmount = New System.Windows.Forms.Label
        Me.lblCustomsDutyRefundAmount = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtOtherTaxRefundAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.SuspendLayout()
        '
        'lblItemNumber
        '
        Me.lblItemNumber.AutoSize = True
        Me.lblItemNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblItemNumber.Location = New System.Drawing.Point(5, 25)
        Me.lblItemNumber.Name = "lblItemNumber"
        Me.lblItemNumber.Size = New System.Drawing.Size(85, 14)
        Me.lblItemNumber.TabIndex = 2
        Me.lblItemNumber.Text = "Item Number :"
        '
        'txtItemSequenceNumber
        '
        Me.txtItemSequenceNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtItemSequenceNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtItemSequenceNumber.Enabled = False
        Me.txtItemSequenceNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtItemSequenceNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtItemSequenceNumber.Location = New System.Drawing.Point(96, 22)
        Me.txtItemSequenceNumber.Mandatory = False
        Me.txtItemSequenceNumber.MaxLength = 2
        Me.txtItemSequenceNumber.Name = "txtItemSequenceNumber"
        Me.txtItemSequenceNumber.ReadOnly = True
        Me.txtItemSequenceNumber.Size = New System.Drawing.Size(38, 20)
        Me.txtItemSequenceNumber.TabIndex = 3
        Me.txtItemSequenceNumber.TabStop = False
        '
        'lblInhouseShortCode
        '
        Me.lblInhouseShortCode.AutoSize = True
        Me.lblInhouseShortCode.BackColor = System.Drawing.Color.Transparent
        Me.lblInhouseShortCode.Location = New System.Drawing.Point(144, 25)
        Me.lblInhouseShortCode.Name = "lblInhouseShortCode"
        Me.lblInhouseShortCode.Size = New System.Drawing.Size(127, 14)
        Me.lblInhouseShortCode.TabIndex = 4
        Me.lblInhouseShortCode.Text = "In-house/Short Code :"
        '
        'cmbHSShortCode
        '
        Me.cmbHSShortCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Sunken
        Me.cmbHSShortCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbHSShortCode.ColumnNum = 4
        Me.cmbHSShortCode.ColumnWidth = "60;60;250;30"
        Me.cmbHSShortCode.DisplayMember = "Text"
        Me.cmbHSShortCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbHSShortCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbHSShortCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbHSShortCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownList
        Me.cmbHSShortCode.DropDownWidth = 420
        Me.cmbHSShortCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbHSShortCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbHSShortCode.GridLineHorizontal = True
        Me.cmbHSShortCode.GridLineVertical = True
        Me.cmbHSShortCode.IntegralHeight = False
        Me.cmbHSShortCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbHSShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Asincrono
        Me.cmbHSShortCode.Location = New System.Drawing.Point(277, 22)
        Me.cmbHSShortCode.ManagingFastMouseMoving = True
        Me.cmbHSShortCode.ManagingFastMouseMovingInterval = 30
        Me.cmbHSShortCode.Mandatory = False
        Me.cmbHSShortCode.MaxLength = 10
        Me.cmbHSShortCode.Name = "cmbHSShortCode"
        Me.cmbHSShortCode.Size = New System.Drawing.Size(121, 21)
        Me.cmbHSShortCode.TabIndex = 6
        '
        'lblHSCode
        '
        Me.lblHSCode.AutoSize = True
        Me.lblHSCode.BackColor = System.Drawing.Color.Transparent
        Me.lblHSCode.Location = New System.Drawing.Point(404, 25)
        Me.lblHSCode.Name = "lblHSCode"
        Me.lblHSCode.Size = New System.Drawing.Size(59, 14)
        Me.lblHSCode.TabIndex = 6
        Me.lblHSCode.Text = "HS Code :"
        '
        'cmbHSCode
        '
        Me.cmbHSCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Sunken
        Me.cmbHSCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbHSCode.ColumnNum = 4
        Me.cmbHSCode.ColumnWidth = "60;60;250;30"
        Me.cmbHSCode.DisplayMember = "Text"
        Me.cmbHSCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbHSCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbHSCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbHSCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownList
        Me.cmbHSCode.DropDownWidth = 420
        Me.cmbHSCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbHSCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbHSCode.GridLineHorizontal = True
        Me.cmbHSCode.GridLineVertical = True
        Me.cmbHSCode.IntegralHeight = False
        Me.cmbHSCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbHSCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Asincrono
        Me.cmbHSCode.Location = New System.Drawing.Point(469, 20)
        Me.cmbHSCode.ManagingFastMouseMoving = True
        Me.cmbHSCode.ManagingFastMouseMovingInterval = 30
        Me.cmbHSCode.Mandatory = False
        Me.cmbHSCode.MaxLength = 8
        Me.cmbHSCode.Name = "cmbHSCode"
        Me.cmbHSCode.Size = New System.Drawing.Size(121, 21)
        Me.cmbHSCode.TabIndex = 7
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(592, 20)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(39, 21)
        Me.btnAdd.TabIndex = 11
        Me.btnAdd.Text = "Add"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Item Details"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(810, 18)
        Me.PaneCaption1.TabIndex = 30
        '
        'txtCustomsDutyRefundAmount
        '
        Me.txtCustomsDutyRefundAmount.DecimalPosition = 2
        Me.txtCustomsDutyRefundAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCustomsDutyRefundAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCustomsDutyRefundAmount.Location = New System.Drawing.Point(470, 75)
        Me.txtCustomsDutyRefundAmount.Mandatory = False
        Me.txtCustomsDutyRefundAmount.MaxLength = 16
        Me.txtCustomsDutyRefundAmount.Name = "txtCustomsDutyRefundAmount"
        Me.txtCustomsDutyRefundAmount.Size = New System.Drawing.Size(120, 20)
        Me.txtCustomsDutyRefundAmount.TabIndex = 10
        Me.txtCustomsDutyRefundAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtExciseDutyRefundAmount
        '
        Me.txtExciseDutyRefundAmount.DecimalPosition = 2
        Me.txtExciseDutyRefundAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtExciseDutyRefundAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtExciseDutyRefundAmount.Location = New System.Drawing.Point(470, 49)
        Me.txtExciseDutyRefundAmount.Mandatory = False
        Me.txtExciseDutyRefundAmount.MaxLength = 16
        Me.txtExciseDutyRefundAmount.Name = "txtExciseDutyRefundAmount"
        Me.txtExciseDutyRefundAmount.Size = New System.Drawing.Size(120, 20)
        Me.txtExciseDutyRefundAmount.TabIndex = 9
        Me.txtExciseDutyRefundAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtGSTRefundAmount
        '
        Me.txtGSTRefundAmount.BackColor = System.Drawing.SystemColors.Window
        Me.txtGSTRefundAmount.DecimalPosition = 2
        Me.txtGSTRefundAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtGSTRefundAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtGSTRefundAmount.Location = New System.Drawing.Point(135, 49)
        Me.txtGSTRefundAmount.Mandatory = False
        Me.txtGSTRefundAmount.MaxLength = 16
        Me.txtGSTRefundAmount.Name = "txtGSTRefundAmount"
        Me.txtGSTRefundAmount.Size = New System.Drawing.Size(113, 20)
        Me.txtGSTRefundAmount.TabIndex = 8
        Me.txtGSTRefundAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblGSTRefundAmount
        '
        Me.lblGSTRefundAmount.AutoSize = True
        Me.lblGSTRefundAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblGSTRefundAmount.Location = New System.Drawing.Point(5, 52)
        Me.lblGSTRefundAmount.Name = "lblGSTRefundAmount"
        Me.lblGSTRefundAmount.Size = New System.Drawing.Size(124, 14)
        Me.lblGSTRefundAmount.TabIndex = 9
        Me.lblGSTRefundAmount.Text = "GST Refund Amount :"
        '
        'lblExerciseDutyRefundAmount
        '
        Me.lblExerciseDutyRefundAmount.AutoSize = True
        Me.lblExerciseDutyRefundAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblExerciseDutyRefundAmount.Location = New System.Drawing.Point(279, 52)
        Me.lblExerciseDutyRefundAmount.Name = "lblExerciseDutyRefundAmount"
        Me.lblExerciseDutyRefundAmount.Size = New System.Drawing.Size(164, 14)
        Me.lblExerciseDutyRefundAmount.TabIndex = 11
        Me.lblExerciseDutyRefundAmount.Text = "Excise Duty Refund Amount :"
        '
        'lblCustomsDutyRefundAmount
        '
        Me.lblCustomsDutyRefundAmount.AutoSize = True
        Me.lblCustomsDutyRefundAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblCustomsDutyRefundAmount.Location = New System.Drawing.Point(279, 78)
        Me.lblCustomsDutyRefundAmount.Name = "lblCustomsDutyRefundAmount"
        Me.lblCustomsDutyRefundAmount.Size = New System.Drawing.Size(180, 14)
        Me.lblCustomsDutyRefundAmount.TabIndex = 13
        Me.lblCustomsDutyRefundAmount.Text = "Customs Duty Refund Amount :"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(279, 104)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(155, 14)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "Other Tax Refund Amount :"
        '
        'txtOtherTaxRefundAmount
        '
        Me.txtOtherTaxRefundAmount.DecimalPosition = 2
        Me.txtOtherTaxRefundAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOtherTaxRefundAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOtherTaxRefundAmount.Location = New System.Drawing.Point(470, 101)
        Me.txtOtherTaxRefundAmount.Mandatory = False
        Me.txtOtherTaxRefundAmount.MaxLength = 16
        Me.txtOtherTaxRefundAmount.Name = "txtOtherTaxRefundAmount"
        Me.txtOtherTaxRefundAmount.Size = New System.Drawing.Size(120, 20)
        Me.txtOtherTaxRefundAmount.TabIndex = 11
        Me.txtOtherTaxRefundAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Update05
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtOtherTaxRefundAmount)
        Me.Controls.Add(Me.lblCustomsDutyRefundAmount)
        Me.Controls.Add(Me.lblExerciseDutyRefundAmount)
        Me.Controls.Add(Me.lblGSTRefundAmount)
        Me.Controls.Add(Me.txtCustomsDutyRefundAmount)
        Me.Controls.Add(Me.txtExciseDutyRefundAmount)
        Me.Controls.Add(Me.txtGSTRefundAmount)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.cmbHSCode)
        Me.Controls.Add(Me.lblHSCode)
        Me.Controls.Add(Me.cmbHSShortCode)
        Me.Controls.Add(Me.lblInhouseShortCode)
        Me.Controls.Add(Me.txtItemSequenceNumber)
        Me.Controls.Add(Me.lblItemNumber)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Update05"
        Me.Size = New System.Drawing.Size(810, 126)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblItemNumber As System.Windows.Forms.Label
    Friend WithEvents txtItemSequenceNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblInhouseShortCode As System.Windows.Forms.Label
    Friend WithEvents cmbHSShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblHSCode As System.Windows.Forms.Label
    Friend WithEvents cmbHSCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents txtCustomsDutyRefundAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtExciseDutyRefundAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtGSTRefundAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents lblGSTRefundAmount As System.Windows.Forms.Label
    Friend WithEvents lblExerciseDutyRefundAmount As System.Windows.Forms.Label
    Friend WithEvents lblCustomsDutyRefundAmount As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtOtherTaxRefundAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
End Class
