<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlCompanyInfo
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
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.txtCompanyName3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtCompanyName2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtCompanyName1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtCompanyCRNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblCompanyAddress = New System.Windows.Forms.Label
        Me.lblCompanyName = New System.Windows.Forms.Label
        Me.lblCompanyCRNumber = New System.Windows.Forms.Label
        Me.txtCompanyAddress3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtCompanyAddress2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtCompanyAddress1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.gbxPartyType = New System.Windows.Forms.GroupBox
        Me.cbxEndUser = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        Me.cbxClaimant = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        Me.cbxSupplierManufacturer = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        Me.cbxFreightForwarder = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        Me.cbxExporter = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        Me.cbxImporter = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        Me.cbxConsignee = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        Me.cbxAirCarrier = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        Me.cbxSeaCarrier = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cmbBankGuaranteeFrom = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblBankGuarantee = New System.Windows.Forms.Label
        Me.cbxIBGIndicator = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        Me.cbxMEIndicator = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        Me.cmbCountryCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtPostalZone = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtCountrySubentity = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtCountrySubentityCode = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtCityName = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.tpAddressLength = New System.Windows.Forms.ToolTip(Me.components)
        Me.tpFieldLength = New System.Windows.Forms.ToolTip(Me.components)
        Me.gbxPartyType.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Company Info"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(670, 18)
        Me.PaneCaption1.TabIndex = 0
        '
        'txtCompanyName3
        '
        Me.txtCompanyName3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCompanyName3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyName3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyName3.Location = New System.Drawing.Point(160, 112)
        Me.txtCompanyName3.Mandatory = False
        Me.txtCompanyName3.MaxLength = 35
        Me.txtCompanyName3.Name = "txtCompanyName3"
        Me.txtCompanyName3.Size = New System.Drawing.Size(296, 20)
        Me.txtCompanyName3.TabIndex = 3
        Me.txtCompanyName3.TabStop = False
        Me.txtCompanyName3.Visible = False
        '
        'txtCompanyName2
        '
        Me.txtCompanyName2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCompanyName2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyName2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyName2.Location = New System.Drawing.Point(160, 88)
        Me.txtCompanyName2.Mandatory = False
        Me.txtCompanyName2.MaxLength = 50
        Me.txtCompanyName2.Name = "txtCompanyName2"
        Me.txtCompanyName2.Size = New System.Drawing.Size(296, 20)
        Me.txtCompanyName2.TabIndex = 2
        '
        'txtCompanyName1
        '
        Me.txtCompanyName1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCompanyName1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyName1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyName1.Location = New System.Drawing.Point(160, 64)
        Me.txtCompanyName1.Mandatory = False
        Me.txtCompanyName1.MaxLength = 50
        Me.txtCompanyName1.Name = "txtCompanyName1"
        Me.txtCompanyName1.Size = New System.Drawing.Size(296, 20)
        Me.txtCompanyName1.TabIndex = 1
        '
        'txtCompanyCRNumber
        '
        Me.txtCompanyCRNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtCompanyCRNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCompanyCRNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyCRNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyCRNumber.Location = New System.Drawing.Point(160, 32)
        Me.txtCompanyCRNumber.Mandatory = False
        Me.txtCompanyCRNumber.MaxLength = 17
        Me.txtCompanyCRNumber.Name = "txtCompanyCRNumber"
        Me.txtCompanyCRNumber.Size = New System.Drawing.Size(144, 20)
        Me.txtCompanyCRNumber.TabIndex = 0
        '
        'lblCompanyAddress
        '
        Me.lblCompanyAddress.BackColor = System.Drawing.Color.Transparent
        Me.lblCompanyAddress.Location = New System.Drawing.Point(12, 144)
        Me.lblCompanyAddress.Name = "lblCompanyAddress"
        Me.lblCompanyAddress.Size = New System.Drawing.Size(100, 20)
        Me.lblCompanyAddress.TabIndex = 29
        Me.lblCompanyAddress.Text = "Address :"
        Me.lblCompanyAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCompanyName
        '
        Me.lblCompanyName.BackColor = System.Drawing.Color.Transparent
        Me.lblCompanyName.Location = New System.Drawing.Point(12, 64)
        Me.lblCompanyName.Name = "lblCompanyName"
        Me.lblCompanyName.Size = New System.Drawing.Size(100, 20)
        Me.lblCompanyName.TabIndex = 25
        Me.lblCompanyName.Text = "Name :"
        Me.lblCompanyName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCompanyCRNumber
        '
        Me.lblCompanyCRNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblCompanyCRNumber.Location = New System.Drawing.Point(12, 32)
        Me.lblCompanyCRNumber.Name = "lblCompanyCRNumber"
        Me.lblCompanyCRNumber.Size = New System.Drawing.Size(104, 20)
        Me.lblCompanyCRNumber.TabIndex = 23
        Me.lblCompanyCRNumber.Text = "UEN :"
        Me.lblCompanyCRNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCompanyAddress3
        '
        Me.txtCompanyAddress3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCompanyAddress3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyAddress3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyAddress3.Location = New System.Drawing.Point(160, 192)
        Me.txtCompanyAddress3.Mandatory = False
        Me.txtCompanyAddress3.MaxLength = 35
        Me.txtCompanyAddress3.Name = "txtCompanyAddress3"
        Me.txtCompanyAddress3.Size = New System.Drawing.Size(296, 20)
        Me.txtCompanyAddress3.TabIndex = 6
        '
        'txtCompanyAddress2
        '
        Me.txtCompanyAddress2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCompanyAddress2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyAddress2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyAddress2.Location = New System.Drawing.Point(160, 168)
        Me.txtCompanyAddress2.Mandatory = False
        Me.txtCompanyAddress2.MaxLength = 35
        Me.txtCompanyAddress2.Name = "txtCompanyAddress2"
        Me.txtCompanyAddress2.Size = New System.Drawing.Size(296, 20)
        Me.txtCompanyAddress2.TabIndex = 5
        '
        'txtCompanyAddress1
        '
        Me.txtCompanyAddress1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCompanyAddress1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyAddress1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyAddress1.Location = New System.Drawing.Point(160, 144)
        Me.txtCompanyAddress1.Mandatory = False
        Me.txtCompanyAddress1.MaxLength = 35
        Me.txtCompanyAddress1.Name = "txtCompanyAddress1"
        Me.txtCompanyAddress1.Size = New System.Drawing.Size(296, 20)
        Me.txtCompanyAddress1.TabIndex = 4
        '
        'gbxPartyType
        '
        Me.gbxPartyType.BackColor = System.Drawing.Color.FromArgb(222, 231, 255)
        Me.gbxPartyType.Controls.Add(Me.cbxEndUser)
        Me.gbxPartyType.Controls.Add(Me.cbxClaimant)
        Me.gbxPartyType.Controls.Add(Me.cbxSupplierManufacturer)
        Me.gbxPartyType.Controls.Add(Me.cbxFreightForwarder)
        Me.gbxPartyType.Controls.Add(Me.cbxExporter)
        Me.gbxPartyType.Controls.Add(Me.cbxImporter)
        Me.gbxPartyType.Controls.Add(Me.cbxConsignee)
        Me.gbxPartyType.Controls.Add(Me.cbxAirCarrier)
        Me.gbxPartyType.Controls.Add(Me.cbxSeaCarrier)
        Me.gbxPartyType.Location = New System.Drawing.Point(459, 24)
        Me.gbxPartyType.Name = "gbxPartyType"
        Me.gbxPartyType.Size = New System.Drawing.Size(208, 192)
        Me.gbxPartyType.TabIndex = 16
        Me.gbxPartyType.TabStop = False
        Me.gbxPartyType.Text = "Party Type"
        '
        'cbxEndUser
        '
        Me.cbxEndUser.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxEndUser.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxEndUser.Location = New System.Drawing.Point(104, 88)
        Me.cbxEndUser.Mandatory = False
        Me.cbxEndUser.Name = "cbxEndUser"
        Me.cbxEndUser.Size = New System.Drawing.Size(96, 20)
        Me.cbxEndUser.TabIndex = 24
        Me.cbxEndUser.Text = "End User"
        '
        'cbxClaimant
        '
        Me.cbxClaimant.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxClaimant.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxClaimant.Location = New System.Drawing.Point(104, 56)
        Me.cbxClaimant.Mandatory = False
        Me.cbxClaimant.Name = "cbxClaimant"
        Me.cbxClaimant.Size = New System.Drawing.Size(96, 20)
        Me.cbxClaimant.TabIndex = 23
        Me.cbxClaimant.Text = "Claimant"
        '
        'cbxSupplierManufacturer
        '
        Me.cbxSupplierManufacturer.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxSupplierManufacturer.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxSupplierManufacturer.Location = New System.Drawing.Point(104, 24)
        Me.cbxSupplierManufacturer.Mandatory = False
        Me.cbxSupplierManufacturer.Name = "cbxSupplierManufacturer"
        Me.cbxSupplierManufacturer.Size = New System.Drawing.Size(96, 32)
        Me.cbxSupplierManufacturer.TabIndex = 22
        Me.cbxSupplierManufacturer.Text = "Supplier/Manufacturer"
        '
        'cbxFreightForwarder
        '
        Me.cbxFreightForwarder.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxFreightForwarder.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxFreightForwarder.Location = New System.Drawing.Point(104, 115)
        Me.cbxFreightForwarder.Mandatory = False
        Me.cbxFreightForwarder.Name = "cbxFreightForwarder"
        Me.cbxFreightForwarder.Size = New System.Drawing.Size(96, 32)
        Me.cbxFreightForwarder.TabIndex = 25
        Me.cbxFreightForwarder.Text = "Freight Forwarder"
        '
        'cbxExporter
        '
        Me.cbxExporter.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxExporter.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxExporter.Location = New System.Drawing.Point(8, 152)
        Me.cbxExporter.Mandatory = False
        Me.cbxExporter.Name = "cbxExporter"
        Me.cbxExporter.Size = New System.Drawing.Size(96, 20)
        Me.cbxExporter.TabIndex = 21
        Me.cbxExporter.Text = "Exporter"
        '
        'cbxImporter
        '
        Me.cbxImporter.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxImporter.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxImporter.Location = New System.Drawing.Point(8, 120)
        Me.cbxImporter.Mandatory = False
        Me.cbxImporter.Name = "cbxImporter"
        Me.cbxImporter.Size = New System.Drawing.Size(96, 20)
        Me.cbxImporter.TabIndex = 20
        Me.cbxImporter.Text = "Importer"
        '
        'cbxConsignee
        '
        Me.cbxConsignee.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxConsignee.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxConsignee.Location = New System.Drawing.Point(8, 88)
        Me.cbxConsignee.Mandatory = False
        Me.cbxConsignee.Name = "cbxConsignee"
        Me.cbxConsignee.Size = New System.Drawing.Size(96, 20)
        Me.cbxConsignee.TabIndex = 19
        Me.cbxConsignee.Text = "Consignee"
        '
        'cbxAirCarrier
        '
        Me.cbxAirCarrier.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxAirCarrier.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxAirCarrier.Location = New System.Drawing.Point(8, 56)
        Me.cbxAirCarrier.Mandatory = False
        Me.cbxAirCarrier.Name = "cbxAirCarrier"
        Me.cbxAirCarrier.Size = New System.Drawing.Size(96, 20)
        Me.cbxAirCarrier.TabIndex = 18
        Me.cbxAirCarrier.Text = "Air Carrier"
        '
        'cbxSeaCarrier
        '
        Me.cbxSeaCarrier.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxSeaCarrier.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxSeaCarrier.Location = New System.Drawing.Point(8, 24)
        Me.cbxSeaCarrier.Mandatory = False
        Me.cbxSeaCarrier.Name = "cbxSeaCarrier"
        Me.cbxSeaCarrier.Size = New System.Drawing.Size(96, 20)
        Me.cbxSeaCarrier.TabIndex = 17
        Me.cbxSeaCarrier.Text = "Sea Carrier"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(222, 231, 255)
        Me.Panel1.CausesValidation = False
        Me.Panel1.Controls.Add(Me.cmbBankGuaranteeFrom)
        Me.Panel1.Controls.Add(Me.lblBankGuarantee)
        Me.Panel1.Controls.Add(Me.cbxIBGIndicator)
        Me.Panel1.Controls.Add(Me.cbxMEIndicator)
        Me.Panel1.Location = New System.Drawing.Point(15, 355)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(640, 40)
        Me.Panel1.TabIndex = 12
        '
        'cmbBankGuaranteeFrom
        '
        Me.cmbBankGuaranteeFrom.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Normal
        Me.cmbBankGuaranteeFrom.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbBankGuaranteeFrom.ColumnNum = 2
        Me.cmbBankGuaranteeFrom.ColumnWidth = "60;120"
        Me.cmbBankGuaranteeFrom.DisplayMember = "Text"
        Me.cmbBankGuaranteeFrom.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbBankGuaranteeFrom.DropDownBackColor = System.Drawing.Color.FromArgb(193, 210, 238)
        Me.cmbBankGuaranteeFrom.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbBankGuaranteeFrom.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbBankGuaranteeFrom.DropDownWidth = 200
        Me.cmbBankGuaranteeFrom.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbBankGuaranteeFrom.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbBankGuaranteeFrom.GridLineHorizontal = True
        Me.cmbBankGuaranteeFrom.GridLineVertical = True
        Me.cmbBankGuaranteeFrom.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbBankGuaranteeFrom.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Statico
        Me.cmbBankGuaranteeFrom.Location = New System.Drawing.Point(504, 8)
        Me.cmbBankGuaranteeFrom.ManagingFastMouseMoving = True
        Me.cmbBankGuaranteeFrom.ManagingFastMouseMovingInterval = 30
        Me.cmbBankGuaranteeFrom.Mandatory = False
        Me.cmbBankGuaranteeFrom.Name = "cmbBankGuaranteeFrom"
        Me.cmbBankGuaranteeFrom.Size = New System.Drawing.Size(128, 21)
        Me.cmbBankGuaranteeFrom.TabIndex = 15
        '
        'lblBankGuarantee
        '
        Me.lblBankGuarantee.Location = New System.Drawing.Point(370, 11)
        Me.lblBankGuarantee.Name = "lblBankGuarantee"
        Me.lblBankGuarantee.Size = New System.Drawing.Size(128, 20)
        Me.lblBankGuarantee.TabIndex = 25
        Me.lblBankGuarantee.Text = "Bank Guarantee From :"
        Me.lblBankGuarantee.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cbxIBGIndicator
        '
        Me.cbxIBGIndicator.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxIBGIndicator.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxIBGIndicator.Location = New System.Drawing.Point(200, 8)
        Me.cbxIBGIndicator.Mandatory = False
        Me.cbxIBGIndicator.Name = "cbxIBGIndicator"
        Me.cbxIBGIndicator.Size = New System.Drawing.Size(120, 20)
        Me.cbxIBGIndicator.TabIndex = 14
        Me.cbxIBGIndicator.Text = "Inter-Bank Giro"
        '
        'cbxMEIndicator
        '
        Me.cbxMEIndicator.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxMEIndicator.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxMEIndicator.Location = New System.Drawing.Point(8, 8)
        Me.cbxMEIndicator.Mandatory = False
        Me.cbxMEIndicator.Name = "cbxMEIndicator"
        Me.cbxMEIndicator.Size = New System.Drawing.Size(120, 20)
        Me.cbxMEIndicator.TabIndex = 13
        Me.cbxMEIndicator.Text = "Major Exporter"
        '
        'cmbCountryCode
        '
        Me.cmbCountryCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Normal
        Me.cmbCountryCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbCountryCode.ColumnNum = 2
        Me.cmbCountryCode.ColumnWidth = "60;220"
        Me.cmbCountryCode.DisplayMember = "Text"
        Me.cmbCountryCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbCountryCode.DropDownBackColor = System.Drawing.Color.FromArgb(193, 210, 238)
        Me.cmbCountryCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbCountryCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbCountryCode.DropDownWidth = 300
        Me.cmbCountryCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbCountryCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbCountryCode.GridLineHorizontal = True
        Me.cmbCountryCode.GridLineVertical = True
        Me.cmbCountryCode.IntegralHeight = False
        Me.cmbCountryCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbCountryCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Statico
        Me.cmbCountryCode.Location = New System.Drawing.Point(160, 328)
        Me.cmbCountryCode.ManagingFastMouseMoving = True
        Me.cmbCountryCode.ManagingFastMouseMovingInterval = 30
        Me.cmbCountryCode.Mandatory = False
        Me.cmbCountryCode.MaxLength = 2
        Me.cmbCountryCode.Name = "cmbCountryCode"
        Me.cmbCountryCode.Size = New System.Drawing.Size(61, 21)
        Me.cmbCountryCode.TabIndex = 11
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(12, 329)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 20)
        Me.Label5.TabIndex = 53
        Me.Label5.Text = "Country Code :"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(12, 302)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 20)
        Me.Label4.TabIndex = 52
        Me.Label4.Text = "Postal Zone :"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(12, 276)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(117, 20)
        Me.Label3.TabIndex = 51
        Me.Label3.Text = "Country Subentity :"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(12, 250)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(144, 20)
        Me.Label2.TabIndex = 50
        Me.Label2.Text = "Country Subentity Code :"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(12, 224)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 20)
        Me.Label1.TabIndex = 49
        Me.Label1.Text = "City Name :"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPostalZone
        '
        Me.txtPostalZone.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPostalZone.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtPostalZone.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtPostalZone.Location = New System.Drawing.Point(160, 302)
        Me.txtPostalZone.Mandatory = False
        Me.txtPostalZone.MaxLength = 9
        Me.txtPostalZone.Name = "txtPostalZone"
        Me.txtPostalZone.Size = New System.Drawing.Size(296, 20)
        Me.txtPostalZone.TabIndex = 10
        '
        'txtCountrySubentity
        '
        Me.txtCountrySubentity.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCountrySubentity.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCountrySubentity.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCountrySubentity.Location = New System.Drawing.Point(160, 276)
        Me.txtCountrySubentity.Mandatory = False
        Me.txtCountrySubentity.MaxLength = 35
        Me.txtCountrySubentity.Name = "txtCountrySubentity"
        Me.txtCountrySubentity.Size = New System.Drawing.Size(296, 20)
        Me.txtCountrySubentity.TabIndex = 9
        '
        'txtCountrySubentityCode
        '
        Me.txtCountrySubentityCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCountrySubentityCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCountrySubentityCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCountrySubentityCode.Location = New System.Drawing.Point(160, 250)
        Me.txtCountrySubentityCode.Mandatory = False
        Me.txtCountrySubentityCode.MaxLength = 9
        Me.txtCountrySubentityCode.Name = "txtCountrySubentityCode"
        Me.txtCountrySubentityCode.Size = New System.Drawing.Size(296, 20)
        Me.txtCountrySubentityCode.TabIndex = 8
        '
        'txtCityName
        '
        Me.txtCityName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCityName.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCityName.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCityName.Location = New System.Drawing.Point(160, 224)
        Me.txtCityName.Mandatory = False
        Me.txtCityName.MaxLength = 35
        Me.txtCityName.Name = "txtCityName"
        Me.txtCityName.Size = New System.Drawing.Size(296, 20)
        Me.txtCityName.TabIndex = 7
        '
        'tpAddressLength
        '
        Me.tpAddressLength.AutomaticDelay = 0
        Me.tpAddressLength.AutoPopDelay = 0
        Me.tpAddressLength.InitialDelay = 0
        Me.tpAddressLength.IsBalloon = True
        Me.tpAddressLength.ReshowDelay = 0
        Me.tpAddressLength.ShowAlways = True
        Me.tpAddressLength.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.tpAddressLength.ToolTipTitle = "Field Length Max:"
        '
        'tpFieldLength
        '
        Me.tpFieldLength.AutomaticDelay = 0
        Me.tpFieldLength.AutoPopDelay = 0
        Me.tpFieldLength.InitialDelay = 0
        Me.tpFieldLength.IsBalloon = True
        Me.tpFieldLength.ReshowDelay = 0
        Me.tpFieldLength.ShowAlways = True
        Me.tpFieldLength.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.tpFieldLength.ToolTipTitle = "Field Length Max:"
        '
        'pnlCompanyInfo
        '
        Me.Controls.Add(Me.cmbCountryCode)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtPostalZone)
        Me.Controls.Add(Me.txtCountrySubentity)
        Me.Controls.Add(Me.txtCountrySubentityCode)
        Me.Controls.Add(Me.txtCityName)
        Me.Controls.Add(Me.txtCompanyName3)
        Me.Controls.Add(Me.txtCompanyName2)
        Me.Controls.Add(Me.txtCompanyName1)
        Me.Controls.Add(Me.txtCompanyCRNumber)
        Me.Controls.Add(Me.lblCompanyAddress)
        Me.Controls.Add(Me.lblCompanyName)
        Me.Controls.Add(Me.lblCompanyCRNumber)
        Me.Controls.Add(Me.txtCompanyAddress3)
        Me.Controls.Add(Me.txtCompanyAddress2)
        Me.Controls.Add(Me.txtCompanyAddress1)
        Me.Controls.Add(Me.gbxPartyType)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "pnlCompanyInfo"
        Me.Size = New System.Drawing.Size(670, 398)
        Me.gbxPartyType.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents txtCompanyName3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtCompanyName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtCompanyName1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtCompanyCRNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblCompanyAddress As System.Windows.Forms.Label
    Friend WithEvents lblCompanyName As System.Windows.Forms.Label
    Friend WithEvents lblCompanyCRNumber As System.Windows.Forms.Label
    Friend WithEvents txtCompanyAddress3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtCompanyAddress2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtCompanyAddress1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents gbxPartyType As System.Windows.Forms.GroupBox
    Friend WithEvents cbxEndUser As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents cbxClaimant As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents cbxSupplierManufacturer As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents cbxFreightForwarder As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents cbxExporter As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents cbxImporter As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents cbxConsignee As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents cbxAirCarrier As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents cbxSeaCarrier As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmbBankGuaranteeFrom As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblBankGuarantee As System.Windows.Forms.Label
    Friend WithEvents cbxIBGIndicator As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents cbxMEIndicator As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents cmbCountryCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPostalZone As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtCountrySubentity As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtCountrySubentityCode As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtCityName As CalnoRix.Windows.Control.Base.CalnoRixTextBox
#Region "Variables"
    Friend WithEvents tpFieldLength As System.Windows.Forms.ToolTip
    Friend WithEvents tpAddressLength As System.Windows.Forms.ToolTip
#End Region
End Class
