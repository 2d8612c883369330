<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Party02D
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    'UserControl overrides dispose to clean up the component list.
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
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.PaneCaption2 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.PaneCaption3 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.txtExporterAddress3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtExporterAddress2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtExporterAddress1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.Label1 = New System.Windows.Forms.Label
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
        Me.cmbOutCarrierShortCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fixed
        Me.cmbOutCarrierShortCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbOutCarrierShortCode.ColumnNum = 3
        Me.cmbOutCarrierShortCode.ColumnWidth = "80;80;250"
        Me.cmbOutCarrierShortCode.DisplayMember = "Text"
        Me.cmbOutCarrierShortCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbOutCarrierShortCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbOutCarrierShortCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbOutCarrierShortCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Simple
        Me.cmbOutCarrierShortCode.DropDownWidth = 430
        Me.cmbOutCarrierShortCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbOutCarrierShortCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbOutCarrierShortCode.GridLineHorizontal = True
        Me.cmbOutCarrierShortCode.GridLineVertical = True
        Me.cmbOutCarrierShortCode.IntegralHeight = False
        Me.cmbOutCarrierShortCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbOutCarrierShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.None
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
        Me.cmbOutCarrierCRNumber.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fixed
        Me.cmbOutCarrierCRNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbOutCarrierCRNumber.ColumnNum = 3
        Me.cmbOutCarrierCRNumber.ColumnWidth = "80;80;250"
        Me.cmbOutCarrierCRNumber.DisplayMember = "Text"
        Me.cmbOutCarrierCRNumber.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbOutCarrierCRNumber.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbOutCarrierCRNumber.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbOutCarrierCRNumber.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Simple
        Me.cmbOutCarrierCRNumber.DropDownWidth = 440
        Me.cmbOutCarrierCRNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbOutCarrierCRNumber.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbOutCarrierCRNumber.GridLineHorizontal = True
        Me.cmbOutCarrierCRNumber.GridLineVertical = True
        Me.cmbOutCarrierCRNumber.IntegralHeight = False
        Me.cmbOutCarrierCRNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbOutCarrierCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.None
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
        Me.cmbOutCarrierName1.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fixed
        Me.cmbOutCarrierName1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbOutCarrierName1.ColumnNum = 3
        Me.cmbOutCarrierName1.ColumnWidth = "250;60;80"
        Me.cmbOutCarrierName1.DisplayMember = "Text"
        Me.cmbOutCarrierName1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbOutCarrierName1.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbOutCarrierName1.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbOutCarrierName1.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Simple
        Me.cmbOutCarrierName1.DropDownWidth = 410
        Me.cmbOutCarrierName1.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbOutCarrierName1.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbOutCarrierName1.GridLineHorizontal = True
        Me.cmbOutCarrierName1.GridLineVertical = True
        Me.cmbOutCarrierName1.IntegralHeight = False
        Me.cmbOutCarrierName1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbOutCarrierName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.None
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
        Me.cmbExporterShortCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fixed
        Me.cmbExporterShortCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbExporterShortCode.ColumnNum = 3
        Me.cmbExporterShortCode.ColumnWidth = "80;80;250"
        Me.cmbExporterShortCode.DisplayMember = "Text"
        Me.cmbExporterShortCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbExporterShortCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbExporterShortCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbExporterShortCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Simple
        Me.cmbExporterShortCode.DropDownWidth = 430
        Me.cmbExporterShortCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbExporterShortCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbExporterShortCode.GridLineHorizontal = True
        Me.cmbExporterShortCode.GridLineVertical = True
        Me.cmbExporterShortCode.IntegralHeight = False
        Me.cmbExporterShortCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbExporterShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.None
        Me.cmbExporterShortCode.Location = New System.Drawing.Point(113, 93)
        Me.cmbExporterShortCode.ManagingFastMouseMoving = True
        Me.cmbExporterShortCode.ManagingFastMouseMovingInterval = 30
        Me.cmbExporterShortCode.Mandatory = False
        Me.cmbExporterShortCode.MaxLength = 10
        Me.cmbExporterShortCode.Name = "cmbExporterShortCode"
        Me.cmbExporterShortCode.Size = New System.Drawing.Size(118, 21)
        Me.cmbExporterShortCode.TabIndex = 11
        Me.cmbExporterShortCode.TabStop = False
        '
        'btnAdd2
        '
        Me.btnAdd2.Location = New System.Drawing.Point(768, 93)
        Me.btnAdd2.Name = "btnAdd2"
        Me.btnAdd2.Size = New System.Drawing.Size(39, 23)
        Me.btnAdd2.TabIndex = 24
        Me.btnAdd2.Text = "Add"
        Me.btnAdd2.UseVisualStyleBackColor = True
        '
        'cmbExporterCRNumber
        '
        Me.cmbExporterCRNumber.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fixed
        Me.cmbExporterCRNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbExporterCRNumber.ColumnNum = 3
        Me.cmbExporterCRNumber.ColumnWidth = "80;80;250"
        Me.cmbExporterCRNumber.DisplayMember = "Text"
        Me.cmbExporterCRNumber.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbExporterCRNumber.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbExporterCRNumber.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbExporterCRNumber.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Simple
        Me.cmbExporterCRNumber.DropDownWidth = 440
        Me.cmbExporterCRNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbExporterCRNumber.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbExporterCRNumber.GridLineHorizontal = True
        Me.cmbExporterCRNumber.GridLineVertical = True
        Me.cmbExporterCRNumber.IntegralHeight = False
        Me.cmbExporterCRNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbExporterCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.None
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
        Me.cmbExporterName1.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fixed
        Me.cmbExporterName1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbExporterName1.ColumnNum = 3
        Me.cmbExporterName1.ColumnWidth = "250;60;80"
        Me.cmbExporterName1.DisplayMember = "Text"
        Me.cmbExporterName1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbExporterName1.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbExporterName1.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbExporterName1.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Simple
        Me.cmbExporterName1.DropDownWidth = 430
        Me.cmbExporterName1.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbExporterName1.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbExporterName1.GridLineHorizontal = True
        Me.cmbExporterName1.GridLineVertical = True
        Me.cmbExporterName1.IntegralHeight = False
        Me.cmbExporterName1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbExporterName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.None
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
        Me.txtExporterName2.TabIndex = 14
        '
        'lblInhouseShortCode1
        '
        Me.lblInhouseShortCode1.AutoSize = True
        Me.lblInhouseShortCode1.BackColor = System.Drawing.Color.Transparent
        Me.lblInhouseShortCode1.Location = New System.Drawing.Point(110, 216)
        Me.lblInhouseShortCode1.Name = "lblInhouseShortCode1"
        Me.lblInhouseShortCode1.Size = New System.Drawing.Size(121, 14)
        Me.lblInhouseShortCode1.TabIndex = 19
        Me.lblInhouseShortCode1.Text = "In-house/Short Code"
        '
        'lblName1
        '
        Me.lblName1.AutoSize = True
        Me.lblName1.BackColor = System.Drawing.Color.Transparent
        Me.lblName1.Location = New System.Drawing.Point(236, 216)
        Me.lblName1.Name = "lblName1"
        Me.lblName1.Size = New System.Drawing.Size(38, 14)
        Me.lblName1.TabIndex = 20
        Me.lblName1.Text = "Name"
        '
        'lblAddress
        '
        Me.lblAddress.AutoSize = True
        Me.lblAddress.BackColor = System.Drawing.Color.Transparent
        Me.lblAddress.Location = New System.Drawing.Point(501, 216)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(55, 14)
        Me.lblAddress.TabIndex = 21
        Me.lblAddress.Text = "Address"
        '
        'cmbConsigneeShortCode
        '
        Me.cmbConsigneeShortCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fixed
        Me.cmbConsigneeShortCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbConsigneeShortCode.ColumnNum = 3
        Me.cmbConsigneeShortCode.ColumnWidth = "60;250;250"
        Me.cmbConsigneeShortCode.DisplayMember = "Text"
        Me.cmbConsigneeShortCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbConsigneeShortCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbConsigneeShortCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbConsigneeShortCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Simple
        Me.cmbConsigneeShortCode.DropDownWidth = 580
        Me.cmbConsigneeShortCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbConsigneeShortCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbConsigneeShortCode.GridLineHorizontal = True
        Me.cmbConsigneeShortCode.GridLineVertical = True
        Me.cmbConsigneeShortCode.IntegralHeight = False
        Me.cmbConsigneeShortCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbConsigneeShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.None
        Me.cmbConsigneeShortCode.Location = New System.Drawing.Point(113, 232)
        Me.cmbConsigneeShortCode.ManagingFastMouseMoving = True
        Me.cmbConsigneeShortCode.ManagingFastMouseMovingInterval = 30
        Me.cmbConsigneeShortCode.Mandatory = False
        Me.cmbConsigneeShortCode.MaxLength = 10
        Me.cmbConsigneeShortCode.Name = "cmbConsigneeShortCode"
        Me.cmbConsigneeShortCode.Size = New System.Drawing.Size(118, 21)
        Me.cmbConsigneeShortCode.TabIndex = 18
        Me.cmbConsigneeShortCode.TabStop = False
        '
        'btnAdd3
        '
        Me.btnAdd3.Location = New System.Drawing.Point(768, 233)
        Me.btnAdd3.Name = "btnAdd3"
        Me.btnAdd3.Size = New System.Drawing.Size(39, 23)
        Me.btnAdd3.TabIndex = 25
        Me.btnAdd3.Text = "Add"
        Me.btnAdd3.UseVisualStyleBackColor = True
        '
        'cmbConsigneeName1
        '
        Me.cmbConsigneeName1.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fixed
        Me.cmbConsigneeName1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbConsigneeName1.ColumnNum = 3
        Me.cmbConsigneeName1.ColumnWidth = "250;60;250"
        Me.cmbConsigneeName1.DisplayMember = "Text"
        Me.cmbConsigneeName1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbConsigneeName1.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbConsigneeName1.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbConsigneeName1.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Simple
        Me.cmbConsigneeName1.DropDownWidth = 580
        Me.cmbConsigneeName1.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbConsigneeName1.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbConsigneeName1.GridLineHorizontal = True
        Me.cmbConsigneeName1.GridLineVertical = True
        Me.cmbConsigneeName1.IntegralHeight = False
        Me.cmbConsigneeName1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbConsigneeName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.None
        Me.cmbConsigneeName1.Location = New System.Drawing.Point(239, 233)
        Me.cmbConsigneeName1.ManagingFastMouseMoving = True
        Me.cmbConsigneeName1.ManagingFastMouseMovingInterval = 30
        Me.cmbConsigneeName1.Mandatory = False
        Me.cmbConsigneeName1.MaxLength = 35
        Me.cmbConsigneeName1.Name = "cmbConsigneeName1"
        Me.cmbConsigneeName1.Size = New System.Drawing.Size(260, 21)
        Me.cmbConsigneeName1.TabIndex = 19
        Me.cmbConsigneeName1.TabStop = False
        '
        'txtConsigneeAddress1
        '
        Me.txtConsigneeAddress1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtConsigneeAddress1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeAddress1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeAddress1.Location = New System.Drawing.Point(504, 233)
        Me.txtConsigneeAddress1.Mandatory = False
        Me.txtConsigneeAddress1.MaxLength = 35
        Me.txtConsigneeAddress1.Name = "txtConsigneeAddress1"
        Me.txtConsigneeAddress1.Size = New System.Drawing.Size(261, 20)
        Me.txtConsigneeAddress1.TabIndex = 21
        '
        'txtConsigneeName2
        '
        Me.txtConsigneeName2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtConsigneeName2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeName2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeName2.Location = New System.Drawing.Point(239, 256)
        Me.txtConsigneeName2.Mandatory = False
        Me.txtConsigneeName2.MaxLength = 35
        Me.txtConsigneeName2.Name = "txtConsigneeName2"
        Me.txtConsigneeName2.Size = New System.Drawing.Size(260, 20)
        Me.txtConsigneeName2.TabIndex = 20
        '
        'txtConsigneeAddress2
        '
        Me.txtConsigneeAddress2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtConsigneeAddress2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeAddress2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeAddress2.Location = New System.Drawing.Point(504, 255)
        Me.txtConsigneeAddress2.Mandatory = False
        Me.txtConsigneeAddress2.MaxLength = 35
        Me.txtConsigneeAddress2.Name = "txtConsigneeAddress2"
        Me.txtConsigneeAddress2.Size = New System.Drawing.Size(261, 20)
        Me.txtConsigneeAddress2.TabIndex = 22
        '
        'txtConsigneeAddress3
        '
        Me.txtConsigneeAddress3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtConsigneeAddress3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeAddress3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtConsigneeAddress3.Location = New System.Drawing.Point(504, 277)
        Me.txtConsigneeAddress3.Mandatory = False
        Me.txtConsigneeAddress3.MaxLength = 35
        Me.txtConsigneeAddress3.Name = "txtConsigneeAddress3"
        Me.txtConsigneeAddress3.Size = New System.Drawing.Size(261, 20)
        Me.txtConsigneeAddress3.TabIndex = 23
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
        Me.PaneCaption3.Location = New System.Drawing.Point(0, 236)
        Me.PaneCaption3.Name = "PaneCaption3"
        Me.PaneCaption3.Size = New System.Drawing.Size(111, 18)
        Me.PaneCaption3.TabIndex = 22
        '
        'txtExporterAddress3
        '
        Me.txtExporterAddress3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtExporterAddress3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtExporterAddress3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtExporterAddress3.Location = New System.Drawing.Point(405, 186)
        Me.txtExporterAddress3.Mandatory = False
        Me.txtExporterAddress3.MaxLength = 35
        Me.txtExporterAddress3.Name = "txtExporterAddress3"
        Me.txtExporterAddress3.Size = New System.Drawing.Size(360, 20)
        Me.txtExporterAddress3.TabIndex = 17
        '
        'txtExporterAddress2
        '
        Me.txtExporterAddress2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtExporterAddress2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtExporterAddress2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtExporterAddress2.Location = New System.Drawing.Point(405, 164)
        Me.txtExporterAddress2.Mandatory = False
        Me.txtExporterAddress2.MaxLength = 35
        Me.txtExporterAddress2.Name = "txtExporterAddress2"
        Me.txtExporterAddress2.Size = New System.Drawing.Size(360, 20)
        Me.txtExporterAddress2.TabIndex = 16
        '
        'txtExporterAddress1
        '
        Me.txtExporterAddress1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtExporterAddress1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtExporterAddress1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtExporterAddress1.Location = New System.Drawing.Point(405, 142)
        Me.txtExporterAddress1.Mandatory = False
        Me.txtExporterAddress1.MaxLength = 35
        Me.txtExporterAddress1.Name = "txtExporterAddress1"
        Me.txtExporterAddress1.Size = New System.Drawing.Size(360, 20)
        Me.txtExporterAddress1.TabIndex = 15
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(344, 145)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 14)
        Me.Label1.TabIndex = 39
        Me.Label1.Text = "Address"
        '
        'Party02D
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtExporterAddress3)
        Me.Controls.Add(Me.txtExporterAddress2)
        Me.Controls.Add(Me.txtExporterAddress1)
        Me.Controls.Add(Me.PaneCaption3)
        Me.Controls.Add(Me.PaneCaption2)
        Me.Controls.Add(Me.PaneCaption1)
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
        Me.Name = "Party02D"
        Me.Size = New System.Drawing.Size(810, 307)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblInhouseShortCode As System.Windows.Forms.Label
    Friend WithEvents lblCRNumber As System.Windows.Forms.Label
    Friend WithEvents lblCompanyName As System.Windows.Forms.Label
    Friend WithEvents cmbOutCarrierShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd1 As System.Windows.Forms.Button
    Friend WithEvents cmbOutCarrierCRNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbOutCarrierName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtOutCarrierName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtOutCarrierName3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents cmbExporterShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd2 As System.Windows.Forms.Button
    Friend WithEvents cmbExporterCRNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbExporterName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtExporterName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblInhouseShortCode1 As System.Windows.Forms.Label
    Friend WithEvents lblName1 As System.Windows.Forms.Label
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents cmbConsigneeShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd3 As System.Windows.Forms.Button
    Friend WithEvents cmbConsigneeName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtConsigneeAddress1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtConsigneeName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtConsigneeAddress2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtConsigneeAddress3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption2 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption3 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents txtExporterAddress3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtExporterAddress2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtExporterAddress1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
