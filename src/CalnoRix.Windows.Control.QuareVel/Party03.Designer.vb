<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Party03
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
        Me.lblInhouseShortCode = New System.Windows.Forms.Label()
        Me.lblCRNumber = New System.Windows.Forms.Label()
        Me.lblCompanyName = New System.Windows.Forms.Label()
        Me.cmbInCarrierShortCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.btnAdd1 = New System.Windows.Forms.Button()
        Me.cmbInCarrierCRNumber = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.cmbInCarrierName1 = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.txtInCarrierName2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.cmbImporterShortCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.btnAdd2 = New System.Windows.Forms.Button()
        Me.cmbImporterCRNumber = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.cmbImporterName1 = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.txtImporterName2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.cmbClaimantShortCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.btnAdd3 = New System.Windows.Forms.Button()
        Me.cmbClaimantCRNumber = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.cmbClaimantPartyName1 = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.txtClaimantPartyName2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.txtClaimantPartyName3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.lblNRICPassport = New System.Windows.Forms.Label()
        Me.lblName2 = New System.Windows.Forms.Label()
        Me.txtClaimantNRICPassport = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.txtClaimantName1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.txtClaimantName2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.txtClaimantName3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption()
        Me.PaneCaption2 = New CalnoRix.Windows.Control.Base.PaneCaption()
        Me.PaneCaption3 = New CalnoRix.Windows.Control.Base.PaneCaption()
        Me.txtClaimantPartyName1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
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
        Me.lblCRNumber.Location = New System.Drawing.Point(234, 5)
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
        'cmbInCarrierShortCode
        '
        Me.cmbInCarrierShortCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Flat
        Me.cmbInCarrierShortCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbInCarrierShortCode.ColumnNum = 3
        Me.cmbInCarrierShortCode.ColumnWidth = "80;80;120"
        Me.cmbInCarrierShortCode.DisplayMember = "Text"
        Me.cmbInCarrierShortCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbInCarrierShortCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbInCarrierShortCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbInCarrierShortCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbInCarrierShortCode.DropDownWidth = 300
        Me.cmbInCarrierShortCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbInCarrierShortCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbInCarrierShortCode.GridLineHorizontal = True
        Me.cmbInCarrierShortCode.GridLineVertical = True
        Me.cmbInCarrierShortCode.IntegralHeight = False
        Me.cmbInCarrierShortCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbInCarrierShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Standard
        Me.cmbInCarrierShortCode.Location = New System.Drawing.Point(113, 22)
        Me.cmbInCarrierShortCode.ManagingFastMouseMoving = True
        Me.cmbInCarrierShortCode.ManagingFastMouseMovingInterval = 30
        Me.cmbInCarrierShortCode.Mandatory = False
        Me.cmbInCarrierShortCode.MaxLength = 10
        Me.cmbInCarrierShortCode.Name = "cmbInCarrierShortCode"
        Me.cmbInCarrierShortCode.Size = New System.Drawing.Size(118, 21)
        Me.cmbInCarrierShortCode.TabIndex = 4
        Me.cmbInCarrierShortCode.TabStop = False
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
        'cmbInCarrierCRNumber
        '
        Me.cmbInCarrierCRNumber.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Flat
        Me.cmbInCarrierCRNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbInCarrierCRNumber.ColumnNum = 3
        Me.cmbInCarrierCRNumber.ColumnWidth = "80;80;250"
        Me.cmbInCarrierCRNumber.DisplayMember = "Text"
        Me.cmbInCarrierCRNumber.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbInCarrierCRNumber.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbInCarrierCRNumber.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbInCarrierCRNumber.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbInCarrierCRNumber.DropDownWidth = 440
        Me.cmbInCarrierCRNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbInCarrierCRNumber.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbInCarrierCRNumber.GridLineHorizontal = True
        Me.cmbInCarrierCRNumber.GridLineVertical = True
        Me.cmbInCarrierCRNumber.IntegralHeight = False
        Me.cmbInCarrierCRNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbInCarrierCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Standard
        Me.cmbInCarrierCRNumber.Location = New System.Drawing.Point(237, 22)
        Me.cmbInCarrierCRNumber.ManagingFastMouseMoving = True
        Me.cmbInCarrierCRNumber.ManagingFastMouseMovingInterval = 30
        Me.cmbInCarrierCRNumber.Mandatory = False
        Me.cmbInCarrierCRNumber.MaxLength = 17
        Me.cmbInCarrierCRNumber.Name = "cmbInCarrierCRNumber"
        Me.cmbInCarrierCRNumber.Size = New System.Drawing.Size(160, 21)
        Me.cmbInCarrierCRNumber.TabIndex = 5
        Me.cmbInCarrierCRNumber.TabStop = False
        '
        'cmbInCarrierName1
        '
        Me.cmbInCarrierName1.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Flat
        Me.cmbInCarrierName1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbInCarrierName1.ColumnNum = 3
        Me.cmbInCarrierName1.ColumnWidth = "250;60;80"
        Me.cmbInCarrierName1.DisplayMember = "Text"
        Me.cmbInCarrierName1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbInCarrierName1.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbInCarrierName1.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbInCarrierName1.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbInCarrierName1.DropDownWidth = 410
        Me.cmbInCarrierName1.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbInCarrierName1.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbInCarrierName1.GridLineHorizontal = True
        Me.cmbInCarrierName1.GridLineVertical = True
        Me.cmbInCarrierName1.IntegralHeight = False
        Me.cmbInCarrierName1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbInCarrierName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Standard
        Me.cmbInCarrierName1.Location = New System.Drawing.Point(405, 22)
        Me.cmbInCarrierName1.ManagingFastMouseMoving = True
        Me.cmbInCarrierName1.ManagingFastMouseMovingInterval = 30
        Me.cmbInCarrierName1.Mandatory = False
        Me.cmbInCarrierName1.MaxLength = 50
        Me.cmbInCarrierName1.Name = "cmbInCarrierName1"
        Me.cmbInCarrierName1.Size = New System.Drawing.Size(360, 21)
        Me.cmbInCarrierName1.TabIndex = 6
        '
        'txtInCarrierName2
        '
        Me.txtInCarrierName2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtInCarrierName2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtInCarrierName2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtInCarrierName2.Location = New System.Drawing.Point(405, 45)
        Me.txtInCarrierName2.Mandatory = False
        Me.txtInCarrierName2.MaxLength = 50
        Me.txtInCarrierName2.Name = "txtInCarrierName2"
        Me.txtInCarrierName2.Size = New System.Drawing.Size(360, 20)
        Me.txtInCarrierName2.TabIndex = 8
        '
        'cmbImporterShortCode
        '
        Me.cmbImporterShortCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Flat
        Me.cmbImporterShortCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbImporterShortCode.ColumnNum = 3
        Me.cmbImporterShortCode.ColumnWidth = "80;80;120"
        Me.cmbImporterShortCode.DisplayMember = "Text"
        Me.cmbImporterShortCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbImporterShortCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbImporterShortCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbImporterShortCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbImporterShortCode.DropDownWidth = 300
        Me.cmbImporterShortCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbImporterShortCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbImporterShortCode.GridLineHorizontal = True
        Me.cmbImporterShortCode.GridLineVertical = True
        Me.cmbImporterShortCode.IntegralHeight = False
        Me.cmbImporterShortCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbImporterShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Standard
        Me.cmbImporterShortCode.Location = New System.Drawing.Point(113, 69)
        Me.cmbImporterShortCode.ManagingFastMouseMoving = True
        Me.cmbImporterShortCode.ManagingFastMouseMovingInterval = 30
        Me.cmbImporterShortCode.Mandatory = False
        Me.cmbImporterShortCode.MaxLength = 10
        Me.cmbImporterShortCode.Name = "cmbImporterShortCode"
        Me.cmbImporterShortCode.Size = New System.Drawing.Size(118, 21)
        Me.cmbImporterShortCode.TabIndex = 11
        Me.cmbImporterShortCode.TabStop = False
        '
        'btnAdd2
        '
        Me.btnAdd2.Location = New System.Drawing.Point(768, 69)
        Me.btnAdd2.Name = "btnAdd2"
        Me.btnAdd2.Size = New System.Drawing.Size(39, 23)
        Me.btnAdd2.TabIndex = 14
        Me.btnAdd2.Text = "Add"
        Me.btnAdd2.UseVisualStyleBackColor = True
        '
        'cmbImporterCRNumber
        '
        Me.cmbImporterCRNumber.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Flat
        Me.cmbImporterCRNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbImporterCRNumber.ColumnNum = 3
        Me.cmbImporterCRNumber.ColumnWidth = "80;80;250"
        Me.cmbImporterCRNumber.DisplayMember = "Text"
        Me.cmbImporterCRNumber.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbImporterCRNumber.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbImporterCRNumber.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbImporterCRNumber.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbImporterCRNumber.DropDownWidth = 440
        Me.cmbImporterCRNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbImporterCRNumber.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbImporterCRNumber.GridLineHorizontal = True
        Me.cmbImporterCRNumber.GridLineVertical = True
        Me.cmbImporterCRNumber.IntegralHeight = False
        Me.cmbImporterCRNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbImporterCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Standard
        Me.cmbImporterCRNumber.Location = New System.Drawing.Point(237, 69)
        Me.cmbImporterCRNumber.ManagingFastMouseMoving = True
        Me.cmbImporterCRNumber.ManagingFastMouseMovingInterval = 30
        Me.cmbImporterCRNumber.Mandatory = False
        Me.cmbImporterCRNumber.MaxLength = 17
        Me.cmbImporterCRNumber.Name = "cmbImporterCRNumber"
        Me.cmbImporterCRNumber.Size = New System.Drawing.Size(160, 21)
        Me.cmbImporterCRNumber.TabIndex = 12
        Me.cmbImporterCRNumber.TabStop = False
        '
        'cmbImporterName1
        '
        Me.cmbImporterName1.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Flat
        Me.cmbImporterName1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbImporterName1.ColumnNum = 3
        Me.cmbImporterName1.ColumnWidth = "250;60;80"
        Me.cmbImporterName1.DisplayMember = "Text"
        Me.cmbImporterName1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbImporterName1.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbImporterName1.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbImporterName1.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbImporterName1.DropDownWidth = 410
        Me.cmbImporterName1.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbImporterName1.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbImporterName1.GridLineHorizontal = True
        Me.cmbImporterName1.GridLineVertical = True
        Me.cmbImporterName1.IntegralHeight = False
        Me.cmbImporterName1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbImporterName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Standard
        Me.cmbImporterName1.Location = New System.Drawing.Point(405, 69)
        Me.cmbImporterName1.ManagingFastMouseMoving = True
        Me.cmbImporterName1.ManagingFastMouseMovingInterval = 30
        Me.cmbImporterName1.Mandatory = False
        Me.cmbImporterName1.MaxLength = 35
        Me.cmbImporterName1.Name = "cmbImporterName1"
        Me.cmbImporterName1.Size = New System.Drawing.Size(360, 21)
        Me.cmbImporterName1.TabIndex = 13
        '
        'txtImporterName2
        '
        Me.txtImporterName2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtImporterName2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtImporterName2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtImporterName2.Location = New System.Drawing.Point(405, 92)
        Me.txtImporterName2.Mandatory = False
        Me.txtImporterName2.MaxLength = 35
        Me.txtImporterName2.Name = "txtImporterName2"
        Me.txtImporterName2.Size = New System.Drawing.Size(360, 20)
        Me.txtImporterName2.TabIndex = 15
        '
        'cmbClaimantShortCode
        '
        Me.cmbClaimantShortCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Flat
        Me.cmbClaimantShortCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbClaimantShortCode.ColumnNum = 3
        Me.cmbClaimantShortCode.ColumnWidth = "80;80;120"
        Me.cmbClaimantShortCode.DisplayMember = "Text"
        Me.cmbClaimantShortCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbClaimantShortCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbClaimantShortCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbClaimantShortCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbClaimantShortCode.DropDownWidth = 300
        Me.cmbClaimantShortCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbClaimantShortCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbClaimantShortCode.GridLineHorizontal = True
        Me.cmbClaimantShortCode.GridLineVertical = True
        Me.cmbClaimantShortCode.IntegralHeight = False
        Me.cmbClaimantShortCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbClaimantShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Standard
        Me.cmbClaimantShortCode.Location = New System.Drawing.Point(113, 118)
        Me.cmbClaimantShortCode.ManagingFastMouseMoving = True
        Me.cmbClaimantShortCode.ManagingFastMouseMovingInterval = 30
        Me.cmbClaimantShortCode.Mandatory = False
        Me.cmbClaimantShortCode.MaxLength = 10
        Me.cmbClaimantShortCode.Name = "cmbClaimantShortCode"
        Me.cmbClaimantShortCode.Size = New System.Drawing.Size(118, 21)
        Me.cmbClaimantShortCode.TabIndex = 17
        Me.cmbClaimantShortCode.TabStop = False
        '
        'btnAdd3
        '
        Me.btnAdd3.Location = New System.Drawing.Point(768, 118)
        Me.btnAdd3.Name = "btnAdd3"
        Me.btnAdd3.Size = New System.Drawing.Size(39, 23)
        Me.btnAdd3.TabIndex = 20
        Me.btnAdd3.Text = "Add"
        Me.btnAdd3.UseVisualStyleBackColor = True
        '
        'cmbClaimantCRNumber
        '
        Me.cmbClaimantCRNumber.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Flat
        Me.cmbClaimantCRNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbClaimantCRNumber.ColumnNum = 3
        Me.cmbClaimantCRNumber.ColumnWidth = "80;80;250"
        Me.cmbClaimantCRNumber.DisplayMember = "Text"
        Me.cmbClaimantCRNumber.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbClaimantCRNumber.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbClaimantCRNumber.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbClaimantCRNumber.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbClaimantCRNumber.DropDownWidth = 440
        Me.cmbClaimantCRNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbClaimantCRNumber.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbClaimantCRNumber.GridLineHorizontal = True
        Me.cmbClaimantCRNumber.GridLineVertical = True
        Me.cmbClaimantCRNumber.IntegralHeight = False
        Me.cmbClaimantCRNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbClaimantCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Standard
        Me.cmbClaimantCRNumber.Location = New System.Drawing.Point(237, 118)
        Me.cmbClaimantCRNumber.ManagingFastMouseMoving = True
        Me.cmbClaimantCRNumber.ManagingFastMouseMovingInterval = 30
        Me.cmbClaimantCRNumber.Mandatory = False
        Me.cmbClaimantCRNumber.MaxLength = 17
        Me.cmbClaimantCRNumber.Name = "cmbClaimantCRNumber"
        Me.cmbClaimantCRNumber.Size = New System.Drawing.Size(160, 21)
        Me.cmbClaimantCRNumber.TabIndex = 18
        Me.cmbClaimantCRNumber.TabStop = False
        '
        'cmbClaimantPartyName1
        '
        Me.cmbClaimantPartyName1.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Flat
        Me.cmbClaimantPartyName1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbClaimantPartyName1.ColumnNum = 3
        Me.cmbClaimantPartyName1.ColumnWidth = "250;60;80"
        Me.cmbClaimantPartyName1.DisplayMember = "Text"
        Me.cmbClaimantPartyName1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbClaimantPartyName1.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbClaimantPartyName1.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbClaimantPartyName1.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbClaimantPartyName1.DropDownWidth = 410
        Me.cmbClaimantPartyName1.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbClaimantPartyName1.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbClaimantPartyName1.GridLineHorizontal = True
        Me.cmbClaimantPartyName1.GridLineVertical = True
        Me.cmbClaimantPartyName1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbClaimantPartyName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Standard
        Me.cmbClaimantPartyName1.Location = New System.Drawing.Point(37, 145)
        Me.cmbClaimantPartyName1.ManagingFastMouseMoving = True
        Me.cmbClaimantPartyName1.ManagingFastMouseMovingInterval = 30
        Me.cmbClaimantPartyName1.Mandatory = False
        Me.cmbClaimantPartyName1.MaxLength = 35
        Me.cmbClaimantPartyName1.Name = "cmbClaimantPartyName1"
        Me.cmbClaimantPartyName1.Size = New System.Drawing.Size(360, 21)
        Me.cmbClaimantPartyName1.TabIndex = 50
        Me.cmbClaimantPartyName1.TabStop = False
        Me.cmbClaimantPartyName1.Visible = False
        '
        'txtClaimantPartyName2
        '
        Me.txtClaimantPartyName2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtClaimantPartyName2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtClaimantPartyName2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtClaimantPartyName2.Location = New System.Drawing.Point(405, 141)
        Me.txtClaimantPartyName2.Mandatory = False
        Me.txtClaimantPartyName2.MaxLength = 50
        Me.txtClaimantPartyName2.Name = "txtClaimantPartyName2"
        Me.txtClaimantPartyName2.Size = New System.Drawing.Size(360, 20)
        Me.txtClaimantPartyName2.TabIndex = 21
        '
        'txtClaimantPartyName3
        '
        Me.txtClaimantPartyName3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtClaimantPartyName3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtClaimantPartyName3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtClaimantPartyName3.Location = New System.Drawing.Point(405, 163)
        Me.txtClaimantPartyName3.Mandatory = False
        Me.txtClaimantPartyName3.MaxLength = 35
        Me.txtClaimantPartyName3.Name = "txtClaimantPartyName3"
        Me.txtClaimantPartyName3.Size = New System.Drawing.Size(360, 20)
        Me.txtClaimantPartyName3.TabIndex = 22
        Me.txtClaimantPartyName3.TabStop = False
        Me.txtClaimantPartyName3.Visible = False
        '
        'lblNRICPassport
        '
        Me.lblNRICPassport.AutoSize = True
        Me.lblNRICPassport.BackColor = System.Drawing.Color.Transparent
        Me.lblNRICPassport.Location = New System.Drawing.Point(234, 191)
        Me.lblNRICPassport.Name = "lblNRICPassport"
        Me.lblNRICPassport.Size = New System.Drawing.Size(161, 14)
        Me.lblNRICPassport.TabIndex = 23
        Me.lblNRICPassport.Text = "NRIC/Passport/Claimat Code"
        '
        'lblName2
        '
        Me.lblName2.AutoSize = True
        Me.lblName2.BackColor = System.Drawing.Color.Transparent
        Me.lblName2.Location = New System.Drawing.Point(402, 191)
        Me.lblName2.Name = "lblName2"
        Me.lblName2.Size = New System.Drawing.Size(38, 14)
        Me.lblName2.TabIndex = 24
        Me.lblName2.Text = "Name"
        '
        'txtClaimantNRICPassport
        '
        Me.txtClaimantNRICPassport.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtClaimantNRICPassport.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtClaimantNRICPassport.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtClaimantNRICPassport.Location = New System.Drawing.Point(237, 208)
        Me.txtClaimantNRICPassport.Mandatory = False
        Me.txtClaimantNRICPassport.MaxLength = 17
        Me.txtClaimantNRICPassport.Name = "txtClaimantNRICPassport"
        Me.txtClaimantNRICPassport.Size = New System.Drawing.Size(160, 20)
        Me.txtClaimantNRICPassport.TabIndex = 25
        '
        'txtClaimantName1
        '
        Me.txtClaimantName1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtClaimantName1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtClaimantName1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtClaimantName1.Location = New System.Drawing.Point(405, 208)
        Me.txtClaimantName1.Mandatory = False
        Me.txtClaimantName1.MaxLength = 100
        Me.txtClaimantName1.Name = "txtClaimantName1"
        Me.txtClaimantName1.Size = New System.Drawing.Size(360, 20)
        Me.txtClaimantName1.TabIndex = 26
        '
        'txtClaimantName2
        '
        Me.txtClaimantName2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtClaimantName2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtClaimantName2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtClaimantName2.Location = New System.Drawing.Point(405, 230)
        Me.txtClaimantName2.Mandatory = False
        Me.txtClaimantName2.MaxLength = 35
        Me.txtClaimantName2.Name = "txtClaimantName2"
        Me.txtClaimantName2.Size = New System.Drawing.Size(360, 20)
        Me.txtClaimantName2.TabIndex = 27
        Me.txtClaimantName2.TabStop = False
        Me.txtClaimantName2.Visible = False
        '
        'txtClaimantName3
        '
        Me.txtClaimantName3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtClaimantName3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtClaimantName3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtClaimantName3.Location = New System.Drawing.Point(405, 252)
        Me.txtClaimantName3.Mandatory = False
        Me.txtClaimantName3.MaxLength = 35
        Me.txtClaimantName3.Name = "txtClaimantName3"
        Me.txtClaimantName3.Size = New System.Drawing.Size(360, 20)
        Me.txtClaimantName3.TabIndex = 28
        Me.txtClaimantName3.TabStop = False
        Me.txtClaimantName3.Visible = False
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "In-Carrier Agent"
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 25)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(107, 18)
        Me.PaneCaption1.TabIndex = 29
        '
        'PaneCaption2
        '
        Me.PaneCaption2.Caption = "Importer"
        Me.PaneCaption2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption2.Location = New System.Drawing.Point(0, 72)
        Me.PaneCaption2.Name = "PaneCaption2"
        Me.PaneCaption2.Size = New System.Drawing.Size(107, 18)
        Me.PaneCaption2.TabIndex = 30
        '
        'PaneCaption3
        '
        Me.PaneCaption3.Caption = "Claimant"
        Me.PaneCaption3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption3.Location = New System.Drawing.Point(0, 121)
        Me.PaneCaption3.Name = "PaneCaption3"
        Me.PaneCaption3.Size = New System.Drawing.Size(107, 18)
        Me.PaneCaption3.TabIndex = 31
        '
        'txtClaimantPartyName1
        '
        Me.txtClaimantPartyName1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtClaimantPartyName1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtClaimantPartyName1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtClaimantPartyName1.Location = New System.Drawing.Point(405, 118)
        Me.txtClaimantPartyName1.Mandatory = False
        Me.txtClaimantPartyName1.MaxLength = 50
        Me.txtClaimantPartyName1.Name = "txtClaimantPartyName1"
        Me.txtClaimantPartyName1.Size = New System.Drawing.Size(360, 20)
        Me.txtClaimantPartyName1.TabIndex = 19
        '
        'Party03
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.txtClaimantPartyName1)
        Me.Controls.Add(Me.PaneCaption3)
        Me.Controls.Add(Me.PaneCaption2)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtClaimantName3)
        Me.Controls.Add(Me.txtClaimantName2)
        Me.Controls.Add(Me.txtClaimantName1)
        Me.Controls.Add(Me.txtClaimantNRICPassport)
        Me.Controls.Add(Me.lblName2)
        Me.Controls.Add(Me.lblNRICPassport)
        Me.Controls.Add(Me.txtClaimantPartyName3)
        Me.Controls.Add(Me.txtClaimantPartyName2)
        Me.Controls.Add(Me.cmbClaimantPartyName1)
        Me.Controls.Add(Me.cmbClaimantCRNumber)
        Me.Controls.Add(Me.btnAdd3)
        Me.Controls.Add(Me.cmbClaimantShortCode)
        Me.Controls.Add(Me.txtImporterName2)
        Me.Controls.Add(Me.cmbImporterName1)
        Me.Controls.Add(Me.cmbImporterCRNumber)
        Me.Controls.Add(Me.btnAdd2)
        Me.Controls.Add(Me.cmbImporterShortCode)
        Me.Controls.Add(Me.txtInCarrierName2)
        Me.Controls.Add(Me.cmbInCarrierName1)
        Me.Controls.Add(Me.cmbInCarrierCRNumber)
        Me.Controls.Add(Me.btnAdd1)
        Me.Controls.Add(Me.cmbInCarrierShortCode)
        Me.Controls.Add(Me.lblCompanyName)
        Me.Controls.Add(Me.lblCRNumber)
        Me.Controls.Add(Me.lblInhouseShortCode)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Party03"
        Me.Size = New System.Drawing.Size(810, 282)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblInhouseShortCode As System.Windows.Forms.Label
    Friend WithEvents lblCRNumber As System.Windows.Forms.Label
    Friend WithEvents lblCompanyName As System.Windows.Forms.Label
    Friend WithEvents cmbInCarrierShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd1 As System.Windows.Forms.Button
    Friend WithEvents cmbInCarrierCRNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbInCarrierName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtInCarrierName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents cmbImporterShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd2 As System.Windows.Forms.Button
    Friend WithEvents cmbImporterCRNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbImporterName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtImporterName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents cmbClaimantShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd3 As System.Windows.Forms.Button
    Friend WithEvents cmbClaimantCRNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbClaimantPartyName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtClaimantPartyName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtClaimantPartyName3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblNRICPassport As System.Windows.Forms.Label
    Friend WithEvents lblName2 As System.Windows.Forms.Label
    Friend WithEvents txtClaimantNRICPassport As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtClaimantName1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtClaimantName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtClaimantName3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption2 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption3 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents txtClaimantPartyName1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox

End Class
