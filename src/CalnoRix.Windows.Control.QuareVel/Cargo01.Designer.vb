<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Cargo01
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
        Me.gbxLocation = New System.Windows.Forms.GroupBox()
        Me.dtpExhibitionTemporaryImportPeriodStart = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker()
        Me.lblDateFormat = New System.Windows.Forms.Label()
        Me.lblStartDate = New System.Windows.Forms.Label()
        Me.txtReceiptLocationNameAddress1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.txtReleaseLocationNameAddress1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.cmbReceiptLocationDescription = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.lblReceiptLocationDescription = New System.Windows.Forms.Label()
        Me.lblReleaseLocationDescription = New System.Windows.Forms.Label()
        Me.cmbReleaseLocationDescription = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.PaneCaption4 = New CalnoRix.Windows.Control.Base.PaneCaption()
        Me.PaneCaption3 = New CalnoRix.Windows.Control.Base.PaneCaption()
        Me.PaneCaption2 = New CalnoRix.Windows.Control.Base.PaneCaption()
        Me.btnAdd3 = New System.Windows.Forms.Button()
        Me.cmbStorageLocationShortCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.lblStorageLocationShortCode = New System.Windows.Forms.Label()
        Me.lblReceiptLocationCode = New System.Windows.Forms.Label()
        Me.lblReleaseLocationCode = New System.Windows.Forms.Label()
        Me.cmbReceiptLocationShortCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.cmbReleaseLocationShortCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.btnAdd2 = New System.Windows.Forms.Button()
        Me.btnAdd1 = New System.Windows.Forms.Button()
        Me.txtReceiptLocationNameAddress3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.lblReceiptNameAddress = New System.Windows.Forms.Label()
        Me.txtReceiptLocationNameAddress2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.txtReleaseLocationNameAddress3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.txtReleaseLocationNameAddress2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.lblReleaseNameAddress = New System.Windows.Forms.Label()
        Me.cmbReleaseLocationCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.lblReleaseLocationShortCode = New System.Windows.Forms.Label()
        Me.cmbStorageLocationCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.lblStorageLocationCode = New System.Windows.Forms.Label()
        Me.cmbReceiptLocationCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.lblReceiptLocationShortCode = New System.Windows.Forms.Label()
        Me.tbxStartDateValidator = New System.Windows.Forms.TextBox()
        Me.txtCargoPackingType = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.cmbCargoPackingType = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.lblCargoPackingType = New System.Windows.Forms.Label()
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption()
        Me.gbxLocation.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbxLocation
        '
        Me.gbxLocation.BackColor = System.Drawing.Color.Lavender
        Me.gbxLocation.Controls.Add(Me.dtpExhibitionTemporaryImportPeriodStart)
        Me.gbxLocation.Controls.Add(Me.lblDateFormat)
        Me.gbxLocation.Controls.Add(Me.lblStartDate)
        Me.gbxLocation.Controls.Add(Me.txtReceiptLocationNameAddress1)
        Me.gbxLocation.Controls.Add(Me.txtReleaseLocationNameAddress1)
        Me.gbxLocation.Controls.Add(Me.cmbReceiptLocationDescription)
        Me.gbxLocation.Controls.Add(Me.lblReceiptLocationDescription)
        Me.gbxLocation.Controls.Add(Me.lblReleaseLocationDescription)
        Me.gbxLocation.Controls.Add(Me.cmbReleaseLocationDescription)
        Me.gbxLocation.Controls.Add(Me.PaneCaption4)
        Me.gbxLocation.Controls.Add(Me.PaneCaption3)
        Me.gbxLocation.Controls.Add(Me.PaneCaption2)
        Me.gbxLocation.Controls.Add(Me.btnAdd3)
        Me.gbxLocation.Controls.Add(Me.cmbStorageLocationShortCode)
        Me.gbxLocation.Controls.Add(Me.lblStorageLocationShortCode)
        Me.gbxLocation.Controls.Add(Me.lblReceiptLocationCode)
        Me.gbxLocation.Controls.Add(Me.lblReleaseLocationCode)
        Me.gbxLocation.Controls.Add(Me.cmbReceiptLocationShortCode)
        Me.gbxLocation.Controls.Add(Me.cmbReleaseLocationShortCode)
        Me.gbxLocation.Controls.Add(Me.btnAdd2)
        Me.gbxLocation.Controls.Add(Me.btnAdd1)
        Me.gbxLocation.Controls.Add(Me.txtReceiptLocationNameAddress3)
        Me.gbxLocation.Controls.Add(Me.lblReceiptNameAddress)
        Me.gbxLocation.Controls.Add(Me.txtReceiptLocationNameAddress2)
        Me.gbxLocation.Controls.Add(Me.txtReleaseLocationNameAddress3)
        Me.gbxLocation.Controls.Add(Me.txtReleaseLocationNameAddress2)
        Me.gbxLocation.Controls.Add(Me.lblReleaseNameAddress)
        Me.gbxLocation.Controls.Add(Me.cmbReleaseLocationCode)
        Me.gbxLocation.Controls.Add(Me.lblReleaseLocationShortCode)
        Me.gbxLocation.Controls.Add(Me.cmbStorageLocationCode)
        Me.gbxLocation.Controls.Add(Me.lblStorageLocationCode)
        Me.gbxLocation.Controls.Add(Me.cmbReceiptLocationCode)
        Me.gbxLocation.Controls.Add(Me.lblReceiptLocationShortCode)
        Me.gbxLocation.Controls.Add(Me.tbxStartDateValidator)
        Me.gbxLocation.Location = New System.Drawing.Point(8, 50)
        Me.gbxLocation.Name = "gbxLocation"
        Me.gbxLocation.Size = New System.Drawing.Size(797, 282)
        Me.gbxLocation.TabIndex = 2
        Me.gbxLocation.TabStop = False
        Me.gbxLocation.Text = "Location Information"
        '
        'dtpExhibitionTemporaryImportPeriodStart
        '
        Me.dtpExhibitionTemporaryImportPeriodStart.CustomFormat = "yyyyMMdd"
        Me.dtpExhibitionTemporaryImportPeriodStart.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpExhibitionTemporaryImportPeriodStart.Location = New System.Drawing.Point(618, 231)
        Me.dtpExhibitionTemporaryImportPeriodStart.Mandatory = False
        Me.dtpExhibitionTemporaryImportPeriodStart.MinDate = New Date(1901, 1, 1, 0, 0, 0, 0)
        Me.dtpExhibitionTemporaryImportPeriodStart.Name = "dtpExhibitionTemporaryImportPeriodStart"
        Me.dtpExhibitionTemporaryImportPeriodStart.Size = New System.Drawing.Size(82, 20)
        Me.dtpExhibitionTemporaryImportPeriodStart.TabIndex = 17
        Me.dtpExhibitionTemporaryImportPeriodStart.Value = New Date(2007, 3, 13, 20, 18, 57, 250)
        '
        'lblDateFormat
        '
        Me.lblDateFormat.AutoSize = True
        Me.lblDateFormat.BackColor = System.Drawing.Color.Transparent
        Me.lblDateFormat.Location = New System.Drawing.Point(710, 235)
        Me.lblDateFormat.Name = "lblDateFormat"
        Me.lblDateFormat.Size = New System.Drawing.Size(77, 14)
        Me.lblDateFormat.TabIndex = 36
        Me.lblDateFormat.Text = "(YYYYMMDD)"
        '
        'lblStartDate
        '
        Me.lblStartDate.AutoSize = True
        Me.lblStartDate.BackColor = System.Drawing.Color.Transparent
        Me.lblStartDate.Location = New System.Drawing.Point(324, 235)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.Size = New System.Drawing.Size(284, 14)
        Me.lblStartDate.TabIndex = 35
        Me.lblStartDate.Text = "Start Date of Blanket/Exhibition/Temporary Import :"
        '
        'txtReceiptLocationNameAddress1
        '
        Me.txtReceiptLocationNameAddress1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtReceiptLocationNameAddress1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtReceiptLocationNameAddress1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtReceiptLocationNameAddress1.Location = New System.Drawing.Point(500, 136)
        Me.txtReceiptLocationNameAddress1.Mandatory = False
        Me.txtReceiptLocationNameAddress1.MaxLength = 86
        Me.txtReceiptLocationNameAddress1.Name = "txtReceiptLocationNameAddress1"
        Me.txtReceiptLocationNameAddress1.Size = New System.Drawing.Size(281, 20)
        Me.txtReceiptLocationNameAddress1.TabIndex = 10
        '
        'txtReleaseLocationNameAddress1
        '
        Me.txtReleaseLocationNameAddress1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtReleaseLocationNameAddress1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtReleaseLocationNameAddress1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtReleaseLocationNameAddress1.Location = New System.Drawing.Point(500, 40)
        Me.txtReleaseLocationNameAddress1.Mandatory = False
        Me.txtReleaseLocationNameAddress1.MaxLength = 86
        Me.txtReleaseLocationNameAddress1.Name = "txtReleaseLocationNameAddress1"
        Me.txtReleaseLocationNameAddress1.Size = New System.Drawing.Size(281, 20)
        Me.txtReleaseLocationNameAddress1.TabIndex = 3
        '
        'cmbReceiptLocationDescription
        '
        Me.cmbReceiptLocationDescription.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.FixedSingle
        Me.cmbReceiptLocationDescription.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbReceiptLocationDescription.ColumnNum = 3
        Me.cmbReceiptLocationDescription.ColumnWidth = "250;60;250"
        Me.cmbReceiptLocationDescription.DisplayMember = "Text"
        Me.cmbReceiptLocationDescription.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbReceiptLocationDescription.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbReceiptLocationDescription.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbReceiptLocationDescription.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbReceiptLocationDescription.DropDownWidth = 580
        Me.cmbReceiptLocationDescription.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbReceiptLocationDescription.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbReceiptLocationDescription.GridLineHorizontal = True
        Me.cmbReceiptLocationDescription.GridLineVertical = True
        Me.cmbReceiptLocationDescription.IntegralHeight = False
        Me.cmbReceiptLocationDescription.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbReceiptLocationDescription.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Standard
        Me.cmbReceiptLocationDescription.Location = New System.Drawing.Point(139, 183)
        Me.cmbReceiptLocationDescription.ManagingFastMouseMoving = True
        Me.cmbReceiptLocationDescription.ManagingFastMouseMovingInterval = 30
        Me.cmbReceiptLocationDescription.Mandatory = False
        Me.cmbReceiptLocationDescription.Name = "cmbReceiptLocationDescription"
        Me.cmbReceiptLocationDescription.Size = New System.Drawing.Size(257, 21)
        Me.cmbReceiptLocationDescription.TabIndex = 9
        '
        'lblReceiptLocationDescription
        '
        Me.lblReceiptLocationDescription.AutoSize = True
        Me.lblReceiptLocationDescription.Location = New System.Drawing.Point(6, 186)
        Me.lblReceiptLocationDescription.Name = "lblReceiptLocationDescription"
        Me.lblReceiptLocationDescription.Size = New System.Drawing.Size(76, 14)
        Me.lblReceiptLocationDescription.TabIndex = 23
        Me.lblReceiptLocationDescription.Text = "Description :"
        '
        'lblReleaseLocationDescription
        '
        Me.lblReleaseLocationDescription.AutoSize = True
        Me.lblReleaseLocationDescription.Location = New System.Drawing.Point(6, 92)
        Me.lblReleaseLocationDescription.Name = "lblReleaseLocationDescription"
        Me.lblReleaseLocationDescription.Size = New System.Drawing.Size(76, 14)
        Me.lblReleaseLocationDescription.TabIndex = 11
        Me.lblReleaseLocationDescription.Text = "Description :"
        '
        'cmbReleaseLocationDescription
        '
        Me.cmbReleaseLocationDescription.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.FixedSingle
        Me.cmbReleaseLocationDescription.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbReleaseLocationDescription.ColumnNum = 3
        Me.cmbReleaseLocationDescription.ColumnWidth = "250;60;250"
        Me.cmbReleaseLocationDescription.DisplayMember = "Text"
        Me.cmbReleaseLocationDescription.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbReleaseLocationDescription.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbReleaseLocationDescription.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbReleaseLocationDescription.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbReleaseLocationDescription.DropDownWidth = 580
        Me.cmbReleaseLocationDescription.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbReleaseLocationDescription.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbReleaseLocationDescription.GridLineHorizontal = True
        Me.cmbReleaseLocationDescription.GridLineVertical = True
        Me.cmbReleaseLocationDescription.IntegralHeight = False
        Me.cmbReleaseLocationDescription.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbReleaseLocationDescription.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Standard
        Me.cmbReleaseLocationDescription.Location = New System.Drawing.Point(140, 87)
        Me.cmbReleaseLocationDescription.ManagingFastMouseMoving = True
        Me.cmbReleaseLocationDescription.ManagingFastMouseMovingInterval = 30
        Me.cmbReleaseLocationDescription.Mandatory = False
        Me.cmbReleaseLocationDescription.Name = "cmbReleaseLocationDescription"
        Me.cmbReleaseLocationDescription.Size = New System.Drawing.Size(257, 21)
        Me.cmbReleaseLocationDescription.TabIndex = 2
        '
        'PaneCaption4
        '
        Me.PaneCaption4.Caption = "Storage"
        Me.PaneCaption4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption4.Location = New System.Drawing.Point(6, 209)
        Me.PaneCaption4.Name = "PaneCaption4"
        Me.PaneCaption4.Size = New System.Drawing.Size(785, 17)
        Me.PaneCaption4.TabIndex = 29
        '
        'PaneCaption3
        '
        Me.PaneCaption3.Caption = "Receipt"
        Me.PaneCaption3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PaneCaption3.Location = New System.Drawing.Point(6, 112)
        Me.PaneCaption3.Name = "PaneCaption3"
        Me.PaneCaption3.Size = New System.Drawing.Size(785, 17)
        Me.PaneCaption3.TabIndex = 17
        '
        'PaneCaption2
        '
        Me.PaneCaption2.Caption = "Release"
        Me.PaneCaption2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PaneCaption2.Location = New System.Drawing.Point(6, 16)
        Me.PaneCaption2.Name = "PaneCaption2"
        Me.PaneCaption2.Size = New System.Drawing.Size(785, 17)
        Me.PaneCaption2.TabIndex = 5
        '
        'btnAdd3
        '
        Me.btnAdd3.Location = New System.Drawing.Point(262, 232)
        Me.btnAdd3.Name = "btnAdd3"
        Me.btnAdd3.Size = New System.Drawing.Size(39, 21)
        Me.btnAdd3.TabIndex = 16
        Me.btnAdd3.Text = "Add"
        Me.btnAdd3.UseVisualStyleBackColor = True
        '
        'cmbStorageLocationShortCode
        '
        Me.cmbStorageLocationShortCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.FixedSingle
        Me.cmbStorageLocationShortCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbStorageLocationShortCode.ColumnNum = 3
        Me.cmbStorageLocationShortCode.ColumnWidth = "60;60;330"
        Me.cmbStorageLocationShortCode.DisplayMember = "Text"
        Me.cmbStorageLocationShortCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbStorageLocationShortCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbStorageLocationShortCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbStorageLocationShortCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbStorageLocationShortCode.DropDownWidth = 470
        Me.cmbStorageLocationShortCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbStorageLocationShortCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbStorageLocationShortCode.GridLineHorizontal = True
        Me.cmbStorageLocationShortCode.GridLineVertical = True
        Me.cmbStorageLocationShortCode.IntegralHeight = False
        Me.cmbStorageLocationShortCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbStorageLocationShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Standard
        Me.cmbStorageLocationShortCode.Location = New System.Drawing.Point(139, 256)
        Me.cmbStorageLocationShortCode.ManagingFastMouseMoving = True
        Me.cmbStorageLocationShortCode.ManagingFastMouseMovingInterval = 30
        Me.cmbStorageLocationShortCode.Mandatory = False
        Me.cmbStorageLocationShortCode.MaxLength = 10
        Me.cmbStorageLocationShortCode.Name = "cmbStorageLocationShortCode"
        Me.cmbStorageLocationShortCode.Size = New System.Drawing.Size(121, 21)
        Me.cmbStorageLocationShortCode.TabIndex = 15
        '
        'lblStorageLocationShortCode
        '
        Me.lblStorageLocationShortCode.AutoSize = True
        Me.lblStorageLocationShortCode.Location = New System.Drawing.Point(6, 261)
        Me.lblStorageLocationShortCode.Name = "lblStorageLocationShortCode"
        Me.lblStorageLocationShortCode.Size = New System.Drawing.Size(127, 14)
        Me.lblStorageLocationShortCode.TabIndex = 33
        Me.lblStorageLocationShortCode.Text = "In-house/Short Code :"
        '
        'lblReceiptLocationCode
        '
        Me.lblReceiptLocationCode.AutoSize = True
        Me.lblReceiptLocationCode.Location = New System.Drawing.Point(6, 139)
        Me.lblReceiptLocationCode.Name = "lblReceiptLocationCode"
        Me.lblReceiptLocationCode.Size = New System.Drawing.Size(42, 14)
        Me.lblReceiptLocationCode.TabIndex = 18
        Me.lblReceiptLocationCode.Text = "Code :"
        '
        'lblReleaseLocationCode
        '
        Me.lblReleaseLocationCode.AutoSize = True
        Me.lblReleaseLocationCode.Location = New System.Drawing.Point(6, 42)
        Me.lblReleaseLocationCode.Name = "lblReleaseLocationCode"
        Me.lblReleaseLocationCode.Size = New System.Drawing.Size(42, 14)
        Me.lblReleaseLocationCode.TabIndex = 6
        Me.lblReleaseLocationCode.Text = "Code :"
        '
        'cmbReceiptLocationShortCode
        '
        Me.cmbReceiptLocationShortCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.FixedSingle
        Me.cmbReceiptLocationShortCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbReceiptLocationShortCode.ColumnNum = 4
        Me.cmbReceiptLocationShortCode.ColumnWidth = "60;60;270;250"
        Me.cmbReceiptLocationShortCode.DisplayMember = "Text"
        Me.cmbReceiptLocationShortCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbReceiptLocationShortCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbReceiptLocationShortCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbReceiptLocationShortCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbReceiptLocationShortCode.DropDownWidth = 660
        Me.cmbReceiptLocationShortCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbReceiptLocationShortCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbReceiptLocationShortCode.GridLineHorizontal = True
        Me.cmbReceiptLocationShortCode.GridLineVertical = True
        Me.cmbReceiptLocationShortCode.IntegralHeight = False
        Me.cmbReceiptLocationShortCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbReceiptLocationShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Standard
        Me.cmbReceiptLocationShortCode.Location = New System.Drawing.Point(139, 159)
        Me.cmbReceiptLocationShortCode.ManagingFastMouseMoving = True
        Me.cmbReceiptLocationShortCode.ManagingFastMouseMovingInterval = 30
        Me.cmbReceiptLocationShortCode.Mandatory = False
        Me.cmbReceiptLocationShortCode.MaxLength = 10
        Me.cmbReceiptLocationShortCode.Name = "cmbReceiptLocationShortCode"
        Me.cmbReceiptLocationShortCode.Size = New System.Drawing.Size(121, 21)
        Me.cmbReceiptLocationShortCode.TabIndex = 8
        '
        'cmbReleaseLocationShortCode
        '
        Me.cmbReleaseLocationShortCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.FixedSingle
        Me.cmbReleaseLocationShortCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbReleaseLocationShortCode.ColumnNum = 4
        Me.cmbReleaseLocationShortCode.ColumnWidth = "60;60;270;250"
        Me.cmbReleaseLocationShortCode.DisplayMember = "Text"
        Me.cmbReleaseLocationShortCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbReleaseLocationShortCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbReleaseLocationShortCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbReleaseLocationShortCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbReleaseLocationShortCode.DropDownWidth = 660
        Me.cmbReleaseLocationShortCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbReleaseLocationShortCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbReleaseLocationShortCode.GridLineHorizontal = True
        Me.cmbReleaseLocationShortCode.GridLineVertical = True
        Me.cmbReleaseLocationShortCode.IntegralHeight = False
        Me.cmbReleaseLocationShortCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbReleaseLocationShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Standard
        Me.cmbReleaseLocationShortCode.Location = New System.Drawing.Point(139, 63)
        Me.cmbReleaseLocationShortCode.ManagingFastMouseMoving = True
        Me.cmbReleaseLocationShortCode.ManagingFastMouseMovingInterval = 30
        Me.cmbReleaseLocationShortCode.Mandatory = False
        Me.cmbReleaseLocationShortCode.MaxLength = 10
        Me.cmbReleaseLocationShortCode.Name = "cmbReleaseLocationShortCode"
        Me.cmbReleaseLocationShortCode.Size = New System.Drawing.Size(121, 21)
        Me.cmbReleaseLocationShortCode.TabIndex = 1
        '
        'btnAdd2
        '
        Me.btnAdd2.Location = New System.Drawing.Point(262, 134)
        Me.btnAdd2.Name = "btnAdd2"
        Me.btnAdd2.Size = New System.Drawing.Size(39, 21)
        Me.btnAdd2.TabIndex = 13
        Me.btnAdd2.Text = "Add"
        Me.btnAdd2.UseVisualStyleBackColor = True
        '
        'btnAdd1
        '
        Me.btnAdd1.Location = New System.Drawing.Point(262, 39)
        Me.btnAdd1.Name = "btnAdd1"
        Me.btnAdd1.Size = New System.Drawing.Size(39, 21)
        Me.btnAdd1.TabIndex = 6
        Me.btnAdd1.Text = "Add"
        Me.btnAdd1.UseVisualStyleBackColor = True
        '
        'txtReceiptLocationNameAddress3
        '
        Me.txtReceiptLocationNameAddress3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtReceiptLocationNameAddress3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtReceiptLocationNameAddress3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtReceiptLocationNameAddress3.Location = New System.Drawing.Point(500, 182)
        Me.txtReceiptLocationNameAddress3.Mandatory = False
        Me.txtReceiptLocationNameAddress3.MaxLength = 85
        Me.txtReceiptLocationNameAddress3.Name = "txtReceiptLocationNameAddress3"
        Me.txtReceiptLocationNameAddress3.Size = New System.Drawing.Size(281, 20)
        Me.txtReceiptLocationNameAddress3.TabIndex = 12
        '
        'lblReceiptNameAddress
        '
        Me.lblReceiptNameAddress.AutoSize = True
        Me.lblReceiptNameAddress.Location = New System.Drawing.Point(400, 138)
        Me.lblReceiptNameAddress.Name = "lblReceiptNameAddress"
        Me.lblReceiptNameAddress.Size = New System.Drawing.Size(95, 14)
        Me.lblReceiptNameAddress.TabIndex = 25
        Me.lblReceiptNameAddress.Text = "Name/Address :"
        '
        'txtReceiptLocationNameAddress2
        '
        Me.txtReceiptLocationNameAddress2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtReceiptLocationNameAddress2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtReceiptLocationNameAddress2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtReceiptLocationNameAddress2.Location = New System.Drawing.Point(500, 159)
        Me.txtReceiptLocationNameAddress2.Mandatory = False
        Me.txtReceiptLocationNameAddress2.MaxLength = 85
        Me.txtReceiptLocationNameAddress2.Name = "txtReceiptLocationNameAddress2"
        Me.txtReceiptLocationNameAddress2.Size = New System.Drawing.Size(281, 20)
        Me.txtReceiptLocationNameAddress2.TabIndex = 11
        '
        'txtReleaseLocationNameAddress3
        '
        Me.txtReleaseLocationNameAddress3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtReleaseLocationNameAddress3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtReleaseLocationNameAddress3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtReleaseLocationNameAddress3.Location = New System.Drawing.Point(500, 86)
        Me.txtReleaseLocationNameAddress3.Mandatory = False
        Me.txtReleaseLocationNameAddress3.MaxLength = 85
        Me.txtReleaseLocationNameAddress3.Name = "txtReleaseLocationNameAddress3"
        Me.txtReleaseLocationNameAddress3.Size = New System.Drawing.Size(281, 20)
        Me.txtReleaseLocationNameAddress3.TabIndex = 5
        '
        'txtReleaseLocationNameAddress2
        '
        Me.txtReleaseLocationNameAddress2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtReleaseLocationNameAddress2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtReleaseLocationNameAddress2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtReleaseLocationNameAddress2.Location = New System.Drawing.Point(500, 63)
        Me.txtReleaseLocationNameAddress2.Mandatory = False
        Me.txtReleaseLocationNameAddress2.MaxLength = 85
        Me.txtReleaseLocationNameAddress2.Name = "txtReleaseLocationNameAddress2"
        Me.txtReleaseLocationNameAddress2.Size = New System.Drawing.Size(281, 20)
        Me.txtReleaseLocationNameAddress2.TabIndex = 4
        '
        'lblReleaseNameAddress
        '
        Me.lblReleaseNameAddress.AutoSize = True
        Me.lblReleaseNameAddress.Location = New System.Drawing.Point(400, 42)
        Me.lblReleaseNameAddress.Name = "lblReleaseNameAddress"
        Me.lblReleaseNameAddress.Size = New System.Drawing.Size(95, 14)
        Me.lblReleaseNameAddress.TabIndex = 13
        Me.lblReleaseNameAddress.Text = "Name/Address :"
        '
        'cmbReleaseLocationCode
        '
        Me.cmbReleaseLocationCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.FixedSingle
        Me.cmbReleaseLocationCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbReleaseLocationCode.ColumnNum = 3
        Me.cmbReleaseLocationCode.ColumnWidth = "60;270;250"
        Me.cmbReleaseLocationCode.DisplayMember = "Text"
        Me.cmbReleaseLocationCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbReleaseLocationCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbReleaseLocationCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbReleaseLocationCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbReleaseLocationCode.DropDownWidth = 600
        Me.cmbReleaseLocationCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbReleaseLocationCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbReleaseLocationCode.GridLineHorizontal = True
        Me.cmbReleaseLocationCode.GridLineVertical = True
        Me.cmbReleaseLocationCode.IntegralHeight = False
        Me.cmbReleaseLocationCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbReleaseLocationCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Standard
        Me.cmbReleaseLocationCode.Location = New System.Drawing.Point(139, 39)
        Me.cmbReleaseLocationCode.ManagingFastMouseMoving = True
        Me.cmbReleaseLocationCode.ManagingFastMouseMovingInterval = 30
        Me.cmbReleaseLocationCode.Mandatory = False
        Me.cmbReleaseLocationCode.MaxLength = 7
        Me.cmbReleaseLocationCode.Name = "cmbReleaseLocationCode"
        Me.cmbReleaseLocationCode.Size = New System.Drawing.Size(121, 21)
        Me.cmbReleaseLocationCode.TabIndex = 0
        '
        'lblReleaseLocationShortCode
        '
        Me.lblReleaseLocationShortCode.AutoSize = True
        Me.lblReleaseLocationShortCode.Location = New System.Drawing.Point(6, 66)
        Me.lblReleaseLocationShortCode.Name = "lblReleaseLocationShortCode"
        Me.lblReleaseLocationShortCode.Size = New System.Drawing.Size(127, 14)
        Me.lblReleaseLocationShortCode.TabIndex = 9
        Me.lblReleaseLocationShortCode.Text = "In-house/Short Code :"
        '
        'cmbStorageLocationCode
        '
        Me.cmbStorageLocationCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.FixedSingle
        Me.cmbStorageLocationCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbStorageLocationCode.ColumnNum = 2
        Me.cmbStorageLocationCode.ColumnWidth = "60;350"
        Me.cmbStorageLocationCode.DisplayMember = "Text"
        Me.cmbStorageLocationCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbStorageLocationCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbStorageLocationCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbStorageLocationCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbStorageLocationCode.DropDownWidth = 430
        Me.cmbStorageLocationCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbStorageLocationCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbStorageLocationCode.GridLineHorizontal = True
        Me.cmbStorageLocationCode.GridLineVertical = True
        Me.cmbStorageLocationCode.IntegralHeight = False
        Me.cmbStorageLocationCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbStorageLocationCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Standard
        Me.cmbStorageLocationCode.Location = New System.Drawing.Point(139, 232)
        Me.cmbStorageLocationCode.ManagingFastMouseMoving = True
        Me.cmbStorageLocationCode.ManagingFastMouseMovingInterval = 30
        Me.cmbStorageLocationCode.Mandatory = False
        Me.cmbStorageLocationCode.MaxLength = 7
        Me.cmbStorageLocationCode.Name = "cmbStorageLocationCode"
        Me.cmbStorageLocationCode.Size = New System.Drawing.Size(121, 21)
        Me.cmbStorageLocationCode.TabIndex = 14
        '
        'lblStorageLocationCode
        '
        Me.lblStorageLocationCode.AutoSize = True
        Me.lblStorageLocationCode.Location = New System.Drawing.Point(6, 239)
        Me.lblStorageLocationCode.Name = "lblStorageLocationCode"
        Me.lblStorageLocationCode.Size = New System.Drawing.Size(42, 14)
        Me.lblStorageLocationCode.TabIndex = 30
        Me.lblStorageLocationCode.Text = "Code :"
        '
        'cmbReceiptLocationCode
        '
        Me.cmbReceiptLocationCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.FixedSingle
        Me.cmbReceiptLocationCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbReceiptLocationCode.ColumnNum = 3
        Me.cmbReceiptLocationCode.ColumnWidth = "60;270;250"
        Me.cmbReceiptLocationCode.DisplayMember = "Text"
        Me.cmbReceiptLocationCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbReceiptLocationCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbReceiptLocationCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbReceiptLocationCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbReceiptLocationCode.DropDownWidth = 600
        Me.cmbReceiptLocationCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbReceiptLocationCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbReceiptLocationCode.GridLineHorizontal = True
        Me.cmbReceiptLocationCode.GridLineVertical = True
        Me.cmbReceiptLocationCode.IntegralHeight = False
        Me.cmbReceiptLocationCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbReceiptLocationCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Standard
        Me.cmbReceiptLocationCode.Location = New System.Drawing.Point(139, 135)
        Me.cmbReceiptLocationCode.ManagingFastMouseMoving = True
        Me.cmbReceiptLocationCode.ManagingFastMouseMovingInterval = 30
        Me.cmbReceiptLocationCode.Mandatory = False
        Me.cmbReceiptLocationCode.MaxLength = 7
        Me.cmbReceiptLocationCode.Name = "cmbReceiptLocationCode"
        Me.cmbReceiptLocationCode.Size = New System.Drawing.Size(121, 21)
        Me.cmbReceiptLocationCode.TabIndex = 7
        '
        'lblReceiptLocationShortCode
        '
        Me.lblReceiptLocationShortCode.AutoSize = True
        Me.lblReceiptLocationShortCode.Location = New System.Drawing.Point(6, 162)
        Me.lblReceiptLocationShortCode.Name = "lblReceiptLocationShortCode"
        Me.lblReceiptLocationShortCode.Size = New System.Drawing.Size(127, 14)
        Me.lblReceiptLocationShortCode.TabIndex = 21
        Me.lblReceiptLocationShortCode.Text = "In-house/Short Code :"
        '
        'tbxStartDateValidator
        '
        Me.tbxStartDateValidator.BackColor = System.Drawing.Color.Yellow
        Me.tbxStartDateValidator.Location = New System.Drawing.Point(613, 227)
        Me.tbxStartDateValidator.Multiline = True
        Me.tbxStartDateValidator.Name = "tbxStartDateValidator"
        Me.tbxStartDateValidator.Size = New System.Drawing.Size(92, 29)
        Me.tbxStartDateValidator.TabIndex = 37
        Me.tbxStartDateValidator.Visible = False
        '
        'txtCargoPackingType
        '
        Me.txtCargoPackingType.BackColor = System.Drawing.SystemColors.Window
        Me.txtCargoPackingType.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCargoPackingType.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCargoPackingType.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCargoPackingType.Location = New System.Drawing.Point(202, 24)
        Me.txtCargoPackingType.Mandatory = False
        Me.txtCargoPackingType.Name = "txtCargoPackingType"
        Me.txtCargoPackingType.ReadOnly = True
        Me.txtCargoPackingType.Size = New System.Drawing.Size(203, 20)
        Me.txtCargoPackingType.TabIndex = 1
        Me.txtCargoPackingType.TabStop = False
        '
        'cmbCargoPackingType
        '
        Me.cmbCargoPackingType.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.FixedSingle
        Me.cmbCargoPackingType.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbCargoPackingType.ColumnNum = 2
        Me.cmbCargoPackingType.ColumnWidth = "30;100"
        Me.cmbCargoPackingType.DisplayMember = "Text"
        Me.cmbCargoPackingType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbCargoPackingType.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbCargoPackingType.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbCargoPackingType.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbCargoPackingType.DropDownWidth = 250
        Me.cmbCargoPackingType.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbCargoPackingType.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbCargoPackingType.GridLineHorizontal = True
        Me.cmbCargoPackingType.GridLineVertical = True
        Me.cmbCargoPackingType.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbCargoPackingType.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Standard
        Me.cmbCargoPackingType.Location = New System.Drawing.Point(147, 24)
        Me.cmbCargoPackingType.ManagingFastMouseMoving = True
        Me.cmbCargoPackingType.ManagingFastMouseMovingInterval = 30
        Me.cmbCargoPackingType.Mandatory = False
        Me.cmbCargoPackingType.MaxLength = 3
        Me.cmbCargoPackingType.Name = "cmbCargoPackingType"
        Me.cmbCargoPackingType.Size = New System.Drawing.Size(49, 21)
        Me.cmbCargoPackingType.TabIndex = 0
        '
        'lblCargoPackingType
        '
        Me.lblCargoPackingType.AutoSize = True
        Me.lblCargoPackingType.BackColor = System.Drawing.Color.Transparent
        Me.lblCargoPackingType.Location = New System.Drawing.Point(14, 27)
        Me.lblCargoPackingType.Name = "lblCargoPackingType"
        Me.lblCargoPackingType.Size = New System.Drawing.Size(122, 14)
        Me.lblCargoPackingType.TabIndex = 1
        Me.lblCargoPackingType.Text = "Cargo Packing Type :"
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Cargo Details"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(810, 18)
        Me.PaneCaption1.TabIndex = 0
        '
        'Cargo01
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.gbxLocation)
        Me.Controls.Add(Me.txtCargoPackingType)
        Me.Controls.Add(Me.cmbCargoPackingType)
        Me.Controls.Add(Me.lblCargoPackingType)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Cargo01"
        Me.Size = New System.Drawing.Size(810, 335)
        Me.gbxLocation.ResumeLayout(False)
        Me.gbxLocation.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCargoPackingType As System.Windows.Forms.Label
    Friend WithEvents txtCargoPackingType As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents cmbCargoPackingType As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents gbxLocation As System.Windows.Forms.GroupBox
    Friend WithEvents lblReleaseLocationShortCode As System.Windows.Forms.Label
    Friend WithEvents cmbReceiptLocationCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblReceiptLocationShortCode As System.Windows.Forms.Label
    Friend WithEvents cmbStorageLocationCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblStorageLocationCode As System.Windows.Forms.Label
    Friend WithEvents lblReleaseNameAddress As System.Windows.Forms.Label
    Friend WithEvents txtReleaseLocationNameAddress3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtReleaseLocationNameAddress2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtReceiptLocationNameAddress3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblReceiptNameAddress As System.Windows.Forms.Label
    Friend WithEvents txtReceiptLocationNameAddress2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents btnAdd2 As System.Windows.Forms.Button
    Friend WithEvents cmbReleaseLocationShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbReceiptLocationShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblReleaseLocationCode As System.Windows.Forms.Label
    Friend WithEvents lblReceiptLocationCode As System.Windows.Forms.Label
    Friend WithEvents lblStorageLocationShortCode As System.Windows.Forms.Label
    Friend WithEvents cmbStorageLocationShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd3 As System.Windows.Forms.Button
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption2 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption3 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption4 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents lblReleaseLocationDescription As System.Windows.Forms.Label
    Friend WithEvents cmbReleaseLocationDescription As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblReceiptLocationDescription As System.Windows.Forms.Label
    Friend WithEvents cmbReceiptLocationDescription As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtReleaseLocationNameAddress1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtReceiptLocationNameAddress1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents btnAdd1 As System.Windows.Forms.Button
    Friend WithEvents cmbReleaseLocationCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents dtpExhibitionTemporaryImportPeriodStart As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents lblDateFormat As System.Windows.Forms.Label
    Friend WithEvents lblStartDate As System.Windows.Forms.Label
    Friend WithEvents tbxStartDateValidator As System.Windows.Forms.TextBox

End Class
