Partial Class Item01B
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Item01B))
        Me.lblItemNumber = New System.Windows.Forms.Label()
        Me.txtItemSequenceNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.lblInhouseShortCode = New System.Windows.Forms.Label()
        Me.cmbHSShortCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.lblHSCode = New System.Windows.Forms.Label()
        Me.cmbHSCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.lblControlled = New System.Windows.Forms.Label()
        Me.lblDutiable = New System.Windows.Forms.Label()
        Me.txtDutyTypeDescription = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.txtDutyTypeCode = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.lblDutyType = New System.Windows.Forms.Label()
        Me.txtItemTypeDescription = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.txtItemTypeCode = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.lblItemType = New System.Windows.Forms.Label()
        Me.bnItemDescriptions = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.BindingNavigatorAddNewItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorCountItem = New System.Windows.Forms.ToolStripLabel()
        Me.BindingNavigatorDeleteAllItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorDeleteItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorMoveLastItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMoveNextItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorPositionItem = New System.Windows.Forms.ToolStripTextBox()
        Me.BindingNavigatorSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorMovePreviousItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMoveFirstItem = New System.Windows.Forms.ToolStripButton()
        Me.bnItemMarksAndNumbers = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.BindingNavigatorAddNewItem1 = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorCountItem1 = New System.Windows.Forms.ToolStripLabel()
        Me.BindingNavigatorDeleteAllItemMarks = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorDeleteItem1 = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorMoveLastItem1 = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMoveNextItem1 = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorPositionItem1 = New System.Windows.Forms.ToolStripTextBox()
        Me.BindingNavigatorSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorMovePreviousItem1 = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMoveFirstItem1 = New System.Windows.Forms.ToolStripButton()
        Me.dgvItemDescriptions = New System.Windows.Forms.DataGridView()
        Me.dgvItemMarksAndNumbers = New System.Windows.Forms.DataGridView()
        Me.pnlCountry = New System.Windows.Forms.Panel()
        Me.btnAdd1 = New System.Windows.Forms.Button()
        Me.lblCountryOfOrigin = New System.Windows.Forms.Label()
        Me.cmbCountryOfOrigin = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblMarksAndNos = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsiDescriptionAction = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ClearDescriptionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UseOriginalDescriptionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlItem1 = New System.Windows.Forms.Panel()
        Me.lblWithCASC = New System.Windows.Forms.Label()
        Me.LblHSControlIndicator = New System.Windows.Forms.Label()
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblImportIndicator = New System.Windows.Forms.Label()
        Me.lblExportIndicator = New System.Windows.Forms.Label()
        Me.lblTransIndicator = New System.Windows.Forms.Label()
        Me.tpImportCD = New System.Windows.Forms.ToolTip(Me.components)
        Me.tpExportCD = New System.Windows.Forms.ToolTip(Me.components)
        Me.tpTranshipmentCD = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.bnItemDescriptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.bnItemDescriptions.SuspendLayout()
        CType(Me.bnItemMarksAndNumbers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.bnItemMarksAndNumbers.SuspendLayout()
        CType(Me.dgvItemDescriptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvItemMarksAndNumbers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCountry.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.pnlItem1.SuspendLayout()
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
        Me.txtItemSequenceNumber.EnterFocusColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtItemSequenceNumber.ForeColor = System.Drawing.Color.Sienna
        Me.txtItemSequenceNumber.LeaveFocusColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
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
        Me.cmbHSShortCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Sunken3D
        Me.cmbHSShortCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbHSShortCode.ColumnNum = 4
        Me.cmbHSShortCode.ColumnWidth = "60;60;250;30"
        Me.cmbHSShortCode.DisplayMember = "Text"
        Me.cmbHSShortCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbHSShortCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbHSShortCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbHSShortCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbHSShortCode.DropDownWidth = 420
        Me.cmbHSShortCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbHSShortCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbHSShortCode.GridLineHorizontal = True
        Me.cmbHSShortCode.GridLineVertical = True
        Me.cmbHSShortCode.IntegralHeight = False
        Me.cmbHSShortCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbHSShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.None
        Me.cmbHSShortCode.Location = New System.Drawing.Point(277, 22)
        Me.cmbHSShortCode.ManagingFastMouseMoving = True
        Me.cmbHSShortCode.ManagingFastMouseMovingInterval = 30
        Me.cmbHSShortCode.Mandatory = False
        Me.cmbHSShortCode.MaxLength = 10
        Me.cmbHSShortCode.Name = "cmbHSShortCode"
        Me.cmbHSShortCode.Size = New System.Drawing.Size(121, 21)
        Me.cmbHSShortCode.TabIndex = 5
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
        Me.cmbHSCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Sunken3D
        Me.cmbHSCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbHSCode.ColumnNum = 4
        Me.cmbHSCode.ColumnWidth = "60;60;250;30"
        Me.cmbHSCode.DisplayMember = "Text"
        Me.cmbHSCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbHSCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbHSCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbHSCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbHSCode.DropDownWidth = 420
        Me.cmbHSCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbHSCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbHSCode.GridLineHorizontal = True
        Me.cmbHSCode.GridLineVertical = True
        Me.cmbHSCode.IntegralHeight = False
        Me.cmbHSCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbHSCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.None
        Me.cmbHSCode.Location = New System.Drawing.Point(469, 20)
        Me.cmbHSCode.ManagingFastMouseMoving = True
        Me.cmbHSCode.ManagingFastMouseMovingInterval = 30
        Me.cmbHSCode.Mandatory = False
        Me.cmbHSCode.MaxLength = 10
        Me.cmbHSCode.Name = "cmbHSCode"
        Me.cmbHSCode.Size = New System.Drawing.Size(121, 21)
        Me.cmbHSCode.TabIndex = 7
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(592, 20)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(39, 21)
        Me.btnAdd.TabIndex = 8
        Me.btnAdd.Text = "Add"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'lblControlled
        '
        Me.lblControlled.AutoSize = True
        Me.lblControlled.BackColor = System.Drawing.Color.Transparent
        Me.lblControlled.Location = New System.Drawing.Point(637, 25)
        Me.lblControlled.Name = "lblControlled"
        Me.lblControlled.Size = New System.Drawing.Size(65, 14)
        Me.lblControlled.TabIndex = 9
        Me.lblControlled.Text = "Controlled"
        Me.lblControlled.Visible = False
        '
        'lblDutiable
        '
        Me.lblDutiable.AutoSize = True
        Me.lblDutiable.BackColor = System.Drawing.Color.Transparent
        Me.lblDutiable.Location = New System.Drawing.Point(708, 25)
        Me.lblDutiable.Name = "lblDutiable"
        Me.lblDutiable.Size = New System.Drawing.Size(51, 14)
        Me.lblDutiable.TabIndex = 10
        Me.lblDutiable.Text = "Dutiable"
        Me.lblDutiable.Visible = False
        '
        'txtDutyTypeDescription
        '
        Me.txtDutyTypeDescription.BackColor = System.Drawing.SystemColors.Window
        Me.txtDutyTypeDescription.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDutyTypeDescription.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtDutyTypeDescription.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtDutyTypeDescription.Location = New System.Drawing.Point(38, 63)
        Me.txtDutyTypeDescription.Mandatory = False
        Me.txtDutyTypeDescription.Name = "txtDutyTypeDescription"
        Me.txtDutyTypeDescription.ReadOnly = True
        Me.txtDutyTypeDescription.Size = New System.Drawing.Size(68, 20)
        Me.txtDutyTypeDescription.TabIndex = 17
        Me.txtDutyTypeDescription.TabStop = False
        '
        'txtDutyTypeCode
        '
        Me.txtDutyTypeCode.BackColor = System.Drawing.SystemColors.Window
        Me.txtDutyTypeCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDutyTypeCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtDutyTypeCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtDutyTypeCode.Location = New System.Drawing.Point(5, 63)
        Me.txtDutyTypeCode.Mandatory = False
        Me.txtDutyTypeCode.Name = "txtDutyTypeCode"
        Me.txtDutyTypeCode.ReadOnly = True
        Me.txtDutyTypeCode.Size = New System.Drawing.Size(29, 20)
        Me.txtDutyTypeCode.TabIndex = 16
        Me.txtDutyTypeCode.TabStop = False
        '
        'lblDutyType
        '
        Me.lblDutyType.AutoSize = True
        Me.lblDutyType.Location = New System.Drawing.Point(5, 46)
        Me.lblDutyType.Name = "lblDutyType"
        Me.lblDutyType.Size = New System.Drawing.Size(67, 14)
        Me.lblDutyType.TabIndex = 15
        Me.lblDutyType.Text = "Duty Type :"
        '
        'txtItemTypeDescription
        '
        Me.txtItemTypeDescription.BackColor = System.Drawing.SystemColors.Window
        Me.txtItemTypeDescription.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtItemTypeDescription.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtItemTypeDescription.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtItemTypeDescription.Location = New System.Drawing.Point(38, 23)
        Me.txtItemTypeDescription.Mandatory = False
        Me.txtItemTypeDescription.Name = "txtItemTypeDescription"
        Me.txtItemTypeDescription.ReadOnly = True
        Me.txtItemTypeDescription.Size = New System.Drawing.Size(68, 20)
        Me.txtItemTypeDescription.TabIndex = 14
        Me.txtItemTypeDescription.TabStop = False
        '
        'txtItemTypeCode
        '
        Me.txtItemTypeCode.BackColor = System.Drawing.SystemColors.Window
        Me.txtItemTypeCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtItemTypeCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtItemTypeCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtItemTypeCode.Location = New System.Drawing.Point(5, 23)
        Me.txtItemTypeCode.Mandatory = False
        Me.txtItemTypeCode.Name = "txtItemTypeCode"
        Me.txtItemTypeCode.ReadOnly = True
        Me.txtItemTypeCode.Size = New System.Drawing.Size(29, 20)
        Me.txtItemTypeCode.TabIndex = 13
        Me.txtItemTypeCode.TabStop = False
        '
        'lblItemType
        '
        Me.lblItemType.AutoSize = True
        Me.lblItemType.Location = New System.Drawing.Point(5, 6)
        Me.lblItemType.Name = "lblItemType"
        Me.lblItemType.Size = New System.Drawing.Size(68, 14)
        Me.lblItemType.TabIndex = 12
        Me.lblItemType.Text = "Item Type :"
        '
        'bnItemDescriptions
        '
        Me.bnItemDescriptions.AddNewItem = Me.BindingNavigatorAddNewItem
        Me.bnItemDescriptions.AutoSize = False
        Me.bnItemDescriptions.CountItem = Me.BindingNavigatorCountItem
        Me.bnItemDescriptions.DeleteItem = Nothing
        Me.bnItemDescriptions.Dock = System.Windows.Forms.DockStyle.None
        Me.bnItemDescriptions.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorDeleteAllItem, Me.BindingNavigatorDeleteItem, Me.BindingNavigatorAddNewItem, Me.BindingNavigatorSeparator2, Me.BindingNavigatorMoveLastItem, Me.BindingNavigatorMoveNextItem, Me.BindingNavigatorSeparator1, Me.BindingNavigatorCountItem, Me.BindingNavigatorPositionItem, Me.BindingNavigatorSeparator, Me.BindingNavigatorMovePreviousItem, Me.BindingNavigatorMoveFirstItem})
        Me.bnItemDescriptions.Location = New System.Drawing.Point(121, 46)
        Me.bnItemDescriptions.MoveFirstItem = Me.BindingNavigatorMoveFirstItem
        Me.bnItemDescriptions.MoveLastItem = Me.BindingNavigatorMoveLastItem
        Me.bnItemDescriptions.MoveNextItem = Me.BindingNavigatorMoveNextItem
        Me.bnItemDescriptions.MovePreviousItem = Me.BindingNavigatorMovePreviousItem
        Me.bnItemDescriptions.Name = "bnItemDescriptions"
        Me.bnItemDescriptions.PositionItem = Me.BindingNavigatorPositionItem
        Me.bnItemDescriptions.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.bnItemDescriptions.Size = New System.Drawing.Size(340, 25)
        Me.bnItemDescriptions.TabIndex = 18
        Me.bnItemDescriptions.Text = "BindingNavigator1"
        '
        'BindingNavigatorAddNewItem
        '
        Me.BindingNavigatorAddNewItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorAddNewItem.Image = CType(resources.GetObject("BindingNavigatorAddNewItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorAddNewItem.Name = "BindingNavigatorAddNewItem"
        Me.BindingNavigatorAddNewItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorAddNewItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorAddNewItem.Text = "Add new"
        '
        'BindingNavigatorCountItem
        '
        Me.BindingNavigatorCountItem.Name = "BindingNavigatorCountItem"
        Me.BindingNavigatorCountItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BindingNavigatorCountItem.Size = New System.Drawing.Size(36, 22)
        Me.BindingNavigatorCountItem.Text = "of {0}"
        Me.BindingNavigatorCountItem.ToolTipText = "Total number of items"
        '
        'BindingNavigatorDeleteAllItem
        '
        Me.BindingNavigatorDeleteAllItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorDeleteAllItem.Image = My.Resources.Resources.delete_all
        Me.BindingNavigatorDeleteAllItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BindingNavigatorDeleteAllItem.Name = "BindingNavigatorDeleteAllItem"
        Me.BindingNavigatorDeleteAllItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorDeleteAllItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorDeleteAllItem.Text = "Delete All Items"
        '
        'BindingNavigatorDeleteItem
        '
        Me.BindingNavigatorDeleteItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorDeleteItem.Image = CType(resources.GetObject("BindingNavigatorDeleteItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorDeleteItem.Name = "BindingNavigatorDeleteItem"
        Me.BindingNavigatorDeleteItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorDeleteItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorDeleteItem.Text = "Delete"
        '
        'BindingNavigatorSeparator2
        '
        Me.BindingNavigatorSeparator2.Name = "BindingNavigatorSeparator2"
        Me.BindingNavigatorSeparator2.Size = New System.Drawing.Size(6, 25)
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
        'BindingNavigatorSeparator1
        '
        Me.BindingNavigatorSeparator1.Name = "BindingNavigatorSeparator1"
        Me.BindingNavigatorSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorPositionItem
        '
        Me.BindingNavigatorPositionItem.AccessibleName = "Position"
        Me.BindingNavigatorPositionItem.AutoSize = False
        Me.BindingNavigatorPositionItem.Name = "BindingNavigatorPositionItem"
        Me.BindingNavigatorPositionItem.Size = New System.Drawing.Size(40, 21)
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
        'bnItemMarksAndNumbers
        '
        Me.bnItemMarksAndNumbers.AddNewItem = Me.BindingNavigatorAddNewItem1
        Me.bnItemMarksAndNumbers.AutoSize = False
        Me.bnItemMarksAndNumbers.CountItem = Me.BindingNavigatorCountItem1
        Me.bnItemMarksAndNumbers.DeleteItem = Nothing
        Me.bnItemMarksAndNumbers.Dock = System.Windows.Forms.DockStyle.None
        Me.bnItemMarksAndNumbers.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorDeleteAllItemMarks, Me.BindingNavigatorDeleteItem1, Me.BindingNavigatorAddNewItem1, Me.BindingNavigatorSeparator5, Me.BindingNavigatorMoveLastItem1, Me.BindingNavigatorMoveNextItem1, Me.BindingNavigatorSeparator4, Me.BindingNavigatorCountItem1, Me.BindingNavigatorPositionItem1, Me.BindingNavigatorSeparator3, Me.BindingNavigatorMovePreviousItem1, Me.BindingNavigatorMoveFirstItem1})
        Me.bnItemMarksAndNumbers.Location = New System.Drawing.Point(464, 46)
        Me.bnItemMarksAndNumbers.MoveFirstItem = Me.BindingNavigatorMoveFirstItem1
        Me.bnItemMarksAndNumbers.MoveLastItem = Me.BindingNavigatorMoveLastItem1
        Me.bnItemMarksAndNumbers.MoveNextItem = Me.BindingNavigatorMoveNextItem1
        Me.bnItemMarksAndNumbers.MovePreviousItem = Me.BindingNavigatorMovePreviousItem1
        Me.bnItemMarksAndNumbers.Name = "bnItemMarksAndNumbers"
        Me.bnItemMarksAndNumbers.PositionItem = Me.BindingNavigatorPositionItem1
        Me.bnItemMarksAndNumbers.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.bnItemMarksAndNumbers.Size = New System.Drawing.Size(344, 25)
        Me.bnItemMarksAndNumbers.TabIndex = 21
        Me.bnItemMarksAndNumbers.Text = "BindingNavigator1"
        '
        'BindingNavigatorAddNewItem1
        '
        Me.BindingNavigatorAddNewItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorAddNewItem1.Image = CType(resources.GetObject("BindingNavigatorAddNewItem1.Image"), System.Drawing.Image)
        Me.BindingNavigatorAddNewItem1.Name = "BindingNavigatorAddNewItem1"
        Me.BindingNavigatorAddNewItem1.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorAddNewItem1.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorAddNewItem1.Text = "Add new"
        '
        'BindingNavigatorCountItem1
        '
        Me.BindingNavigatorCountItem1.Name = "BindingNavigatorCountItem1"
        Me.BindingNavigatorCountItem1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BindingNavigatorCountItem1.Size = New System.Drawing.Size(36, 22)
        Me.BindingNavigatorCountItem1.Text = "of {0}"
        Me.BindingNavigatorCountItem1.ToolTipText = "Total number of items"
        '
        'BindingNavigatorDeleteAllItemMarks
        '
        Me.BindingNavigatorDeleteAllItemMarks.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorDeleteAllItemMarks.Image = My.Resources.Resources.delete_all
        Me.BindingNavigatorDeleteAllItemMarks.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BindingNavigatorDeleteAllItemMarks.Name = "BindingNavigatorDeleteAllItemMarks"
        Me.BindingNavigatorDeleteAllItemMarks.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorDeleteAllItemMarks.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorDeleteAllItemMarks.Text = "Delete All Items"
        '
        'BindingNavigatorDeleteItem1
        '
        Me.BindingNavigatorDeleteItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorDeleteItem1.Image = CType(resources.GetObject("BindingNavigatorDeleteItem1.Image"), System.Drawing.Image)
        Me.BindingNavigatorDeleteItem1.Name = "BindingNavigatorDeleteItem1"
        Me.BindingNavigatorDeleteItem1.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorDeleteItem1.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorDeleteItem1.Text = "Delete"
        '
        'BindingNavigatorSeparator5
        '
        Me.BindingNavigatorSeparator5.Name = "BindingNavigatorSeparator5"
        Me.BindingNavigatorSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorMoveLastItem1
        '
        Me.BindingNavigatorMoveLastItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveLastItem1.Image = CType(resources.GetObject("BindingNavigatorMoveLastItem1.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveLastItem1.Name = "BindingNavigatorMoveLastItem1"
        Me.BindingNavigatorMoveLastItem1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BindingNavigatorMoveLastItem1.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveLastItem1.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveLastItem1.Text = "Move last"
        '
        'BindingNavigatorMoveNextItem1
        '
        Me.BindingNavigatorMoveNextItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveNextItem1.Image = CType(resources.GetObject("BindingNavigatorMoveNextItem1.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveNextItem1.Name = "BindingNavigatorMoveNextItem1"
        Me.BindingNavigatorMoveNextItem1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BindingNavigatorMoveNextItem1.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveNextItem1.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveNextItem1.Text = "Move next"
        '
        'BindingNavigatorSeparator4
        '
        Me.BindingNavigatorSeparator4.Name = "BindingNavigatorSeparator4"
        Me.BindingNavigatorSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorPositionItem1
        '
        Me.BindingNavigatorPositionItem1.AccessibleName = "Position"
        Me.BindingNavigatorPositionItem1.AutoSize = False
        Me.BindingNavigatorPositionItem1.Name = "BindingNavigatorPositionItem1"
        Me.BindingNavigatorPositionItem1.Size = New System.Drawing.Size(40, 21)
        Me.BindingNavigatorPositionItem1.Text = "0"
        Me.BindingNavigatorPositionItem1.ToolTipText = "Current position"
        '
        'BindingNavigatorSeparator3
        '
        Me.BindingNavigatorSeparator3.Name = "BindingNavigatorSeparator3"
        Me.BindingNavigatorSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorMovePreviousItem1
        '
        Me.BindingNavigatorMovePreviousItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMovePreviousItem1.Image = CType(resources.GetObject("BindingNavigatorMovePreviousItem1.Image"), System.Drawing.Image)
        Me.BindingNavigatorMovePreviousItem1.Name = "BindingNavigatorMovePreviousItem1"
        Me.BindingNavigatorMovePreviousItem1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BindingNavigatorMovePreviousItem1.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMovePreviousItem1.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMovePreviousItem1.Text = "Move previous"
        '
        'BindingNavigatorMoveFirstItem1
        '
        Me.BindingNavigatorMoveFirstItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveFirstItem1.Image = CType(resources.GetObject("BindingNavigatorMoveFirstItem1.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveFirstItem1.Name = "BindingNavigatorMoveFirstItem1"
        Me.BindingNavigatorMoveFirstItem1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BindingNavigatorMoveFirstItem1.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveFirstItem1.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveFirstItem1.Text = "Move first"
        '
        'dgvItemDescriptions
        '
        Me.dgvItemDescriptions.BackgroundColor = System.Drawing.Color.White
        Me.dgvItemDescriptions.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvItemDescriptions.GridColor = System.Drawing.Color.LightSkyBlue
        Me.dgvItemDescriptions.Location = New System.Drawing.Point(121, 70)
        Me.dgvItemDescriptions.Name = "dgvItemDescriptions"
        Me.dgvItemDescriptions.ShowCellErrors = False
        Me.dgvItemDescriptions.ShowRowErrors = False
        Me.dgvItemDescriptions.Size = New System.Drawing.Size(340, 147)
        Me.dgvItemDescriptions.TabIndex = 9
        '
        'dgvItemMarksAndNumbers
        '
        Me.dgvItemMarksAndNumbers.BackgroundColor = System.Drawing.Color.White
        Me.dgvItemMarksAndNumbers.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvItemMarksAndNumbers.GridColor = System.Drawing.Color.LightSkyBlue
        Me.dgvItemMarksAndNumbers.Location = New System.Drawing.Point(463, 70)
        Me.dgvItemMarksAndNumbers.Name = "dgvItemMarksAndNumbers"
        Me.dgvItemMarksAndNumbers.ShowCellErrors = False
        Me.dgvItemMarksAndNumbers.ShowRowErrors = False
        Me.dgvItemMarksAndNumbers.Size = New System.Drawing.Size(342, 147)
        Me.dgvItemMarksAndNumbers.TabIndex = 10
        '
        'pnlCountry
        '
        Me.pnlCountry.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlCountry.BackColor = System.Drawing.Color.Lavender
        Me.pnlCountry.Controls.Add(Me.btnAdd1)
        Me.pnlCountry.Controls.Add(Me.lblCountryOfOrigin)
        Me.pnlCountry.Controls.Add(Me.cmbCountryOfOrigin)
        Me.pnlCountry.Location = New System.Drawing.Point(464, 220)
        Me.pnlCountry.Name = "pnlCountry"
        Me.pnlCountry.Size = New System.Drawing.Size(342, 27)
        Me.pnlCountry.TabIndex = 23
        '
        'btnAdd1
        '
        Me.btnAdd1.Location = New System.Drawing.Point(174, 2)
        Me.btnAdd1.Name = "btnAdd1"
        Me.btnAdd1.Size = New System.Drawing.Size(39, 23)
        Me.btnAdd1.TabIndex = 26
        Me.btnAdd1.Text = "Add"
        Me.btnAdd1.UseVisualStyleBackColor = True
        '
        'lblCountryOfOrigin
        '
        Me.lblCountryOfOrigin.AutoSize = True
        Me.lblCountryOfOrigin.Location = New System.Drawing.Point(4, 7)
        Me.lblCountryOfOrigin.Name = "lblCountryOfOrigin"
        Me.lblCountryOfOrigin.Size = New System.Drawing.Size(108, 14)
        Me.lblCountryOfOrigin.TabIndex = 24
        Me.lblCountryOfOrigin.Text = "Country Of Origin :"
        '
        'cmbCountryOfOrigin
        '
        Me.cmbCountryOfOrigin.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Sunken3D
        Me.cmbCountryOfOrigin.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbCountryOfOrigin.ColumnNum = 2
        Me.cmbCountryOfOrigin.ColumnWidth = "60;220"
        Me.cmbCountryOfOrigin.DisplayMember = "Text"
        Me.cmbCountryOfOrigin.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbCountryOfOrigin.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbCountryOfOrigin.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbCountryOfOrigin.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbCountryOfOrigin.DropDownWidth = 300
        Me.cmbCountryOfOrigin.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbCountryOfOrigin.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbCountryOfOrigin.GridLineHorizontal = True
        Me.cmbCountryOfOrigin.GridLineVertical = True
        Me.cmbCountryOfOrigin.IntegralHeight = False
        Me.cmbCountryOfOrigin.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbCountryOfOrigin.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.None
        Me.cmbCountryOfOrigin.Location = New System.Drawing.Point(118, 3)
        Me.cmbCountryOfOrigin.ManagingFastMouseMoving = True
        Me.cmbCountryOfOrigin.ManagingFastMouseMovingInterval = 30
        Me.cmbCountryOfOrigin.Mandatory = False
        Me.cmbCountryOfOrigin.MaxLength = 2
        Me.cmbCountryOfOrigin.Name = "cmbCountryOfOrigin"
        Me.cmbCountryOfOrigin.Size = New System.Drawing.Size(50, 21)
        Me.cmbCountryOfOrigin.TabIndex = 11
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(123, 52)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(70, 14)
        Me.lblDescription.TabIndex = 28
        Me.lblDescription.Text = "Description"
        '
        'lblMarksAndNos
        '
        Me.lblMarksAndNos.AutoSize = True
        Me.lblMarksAndNos.Location = New System.Drawing.Point(470, 52)
        Me.lblMarksAndNos.Name = "lblMarksAndNos"
        Me.lblMarksAndNos.Size = New System.Drawing.Size(70, 14)
        Me.lblMarksAndNos.TabIndex = 29
        Me.lblMarksAndNos.Text = "Marks && No"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsiDescriptionAction})
        Me.ToolStrip1.Location = New System.Drawing.Point(121, 221)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(340, 25)
        Me.ToolStrip1.TabIndex = 20
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsiDescriptionAction
        '
        Me.tsiDescriptionAction.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsiDescriptionAction.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClearDescriptionToolStripMenuItem, Me.UseOriginalDescriptionToolStripMenuItem})
        Me.tsiDescriptionAction.Image = CType(resources.GetObject("tsiDescriptionAction.Image"), System.Drawing.Image)
        Me.tsiDescriptionAction.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsiDescriptionAction.Name = "tsiDescriptionAction"
        Me.tsiDescriptionAction.Size = New System.Drawing.Size(85, 22)
        Me.tsiDescriptionAction.Text = "Description..."
        '
        'ClearDescriptionToolStripMenuItem
        '
        Me.ClearDescriptionToolStripMenuItem.Name = "ClearDescriptionToolStripMenuItem"
        Me.ClearDescriptionToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.ClearDescriptionToolStripMenuItem.Text = "Clear Description"
        '
        'UseOriginalDescriptionToolStripMenuItem
        '
        Me.UseOriginalDescriptionToolStripMenuItem.Name = "UseOriginalDescriptionToolStripMenuItem"
        Me.UseOriginalDescriptionToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.UseOriginalDescriptionToolStripMenuItem.Text = "Use Original Description"
        '
        'pnlItem1
        '
        Me.pnlItem1.BackColor = System.Drawing.Color.Lavender
        Me.pnlItem1.Controls.Add(Me.lblWithCASC)
        Me.pnlItem1.Controls.Add(Me.txtDutyTypeDescription)
        Me.pnlItem1.Controls.Add(Me.txtItemTypeDescription)
        Me.pnlItem1.Controls.Add(Me.txtDutyTypeCode)
        Me.pnlItem1.Controls.Add(Me.lblItemType)
        Me.pnlItem1.Controls.Add(Me.lblDutyType)
        Me.pnlItem1.Controls.Add(Me.txtItemTypeCode)
        Me.pnlItem1.Location = New System.Drawing.Point(5, 46)
        Me.pnlItem1.Name = "pnlItem1"
        Me.pnlItem1.Size = New System.Drawing.Size(112, 199)
        Me.pnlItem1.TabIndex = 11
        '
        'lblWithCASC
        '
        Me.lblWithCASC.BackColor = System.Drawing.Color.Transparent
        Me.lblWithCASC.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWithCASC.ForeColor = System.Drawing.Color.Sienna
        Me.lblWithCASC.Location = New System.Drawing.Point(5, 95)
        Me.lblWithCASC.Name = "lblWithCASC"
        Me.lblWithCASC.Size = New System.Drawing.Size(101, 54)
        Me.lblWithCASC.TabIndex = 31
        Me.lblWithCASC.UseCompatibleTextRendering = True
        Me.lblWithCASC.Visible = False
        '
        'LblHSControlIndicator
        '
        Me.LblHSControlIndicator.AutoSize = True
        Me.LblHSControlIndicator.BackColor = System.Drawing.Color.Transparent
        Me.LblHSControlIndicator.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHSControlIndicator.ForeColor = System.Drawing.Color.Black
        Me.LblHSControlIndicator.Location = New System.Drawing.Point(8, 256)
        Me.LblHSControlIndicator.Name = "LblHSControlIndicator"
        Me.LblHSControlIndicator.Size = New System.Drawing.Size(92, 17)
        Me.LblHSControlIndicator.TabIndex = 32
        Me.LblHSControlIndicator.Text = "Type of Control:"
        Me.LblHSControlIndicator.UseCompatibleTextRendering = True
        Me.LblHSControlIndicator.Visible = False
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
        'lblImportIndicator
        '
        Me.lblImportIndicator.AutoSize = True
        Me.lblImportIndicator.BackColor = System.Drawing.Color.Transparent
        Me.lblImportIndicator.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImportIndicator.ForeColor = System.Drawing.Color.Sienna
        Me.lblImportIndicator.Location = New System.Drawing.Point(121, 256)
        Me.lblImportIndicator.Name = "lblImportIndicator"
        Me.lblImportIndicator.Size = New System.Drawing.Size(39, 17)
        Me.lblImportIndicator.TabIndex = 33
        Me.lblImportIndicator.Text = "Import"
        Me.lblImportIndicator.UseCompatibleTextRendering = True
        Me.lblImportIndicator.Visible = False
        '
        'lblExportIndicator
        '
        Me.lblExportIndicator.AutoSize = True
        Me.lblExportIndicator.BackColor = System.Drawing.Color.Transparent
        Me.lblExportIndicator.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExportIndicator.ForeColor = System.Drawing.Color.Sienna
        Me.lblExportIndicator.Location = New System.Drawing.Point(168, 256)
        Me.lblExportIndicator.Name = "lblExportIndicator"
        Me.lblExportIndicator.Size = New System.Drawing.Size(40, 17)
        Me.lblExportIndicator.TabIndex = 34
        Me.lblExportIndicator.Text = "Export"
        Me.lblExportIndicator.UseCompatibleTextRendering = True
        Me.lblExportIndicator.Visible = False
        '
        'lblTransIndicator
        '
        Me.lblTransIndicator.AutoSize = True
        Me.lblTransIndicator.BackColor = System.Drawing.Color.Transparent
        Me.lblTransIndicator.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTransIndicator.ForeColor = System.Drawing.Color.Sienna
        Me.lblTransIndicator.Location = New System.Drawing.Point(215, 256)
        Me.lblTransIndicator.Name = "lblTransIndicator"
        Me.lblTransIndicator.Size = New System.Drawing.Size(79, 17)
        Me.lblTransIndicator.TabIndex = 35
        Me.lblTransIndicator.Text = "Transhipment"
        Me.lblTransIndicator.UseCompatibleTextRendering = True
        Me.lblTransIndicator.Visible = False
        '
        'tpImportCD
        '
        Me.tpImportCD.AutomaticDelay = 0
        Me.tpImportCD.IsBalloon = True
        Me.tpImportCD.OwnerDraw = True
        Me.tpImportCD.ShowAlways = True
        Me.tpImportCD.StripAmpersands = True
        Me.tpImportCD.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.tpImportCD.ToolTipTitle = "Import Control Agency Description:"
        '
        'tpExportCD
        '
        Me.tpExportCD.AutomaticDelay = 0
        Me.tpExportCD.IsBalloon = True
        Me.tpExportCD.OwnerDraw = True
        Me.tpExportCD.ShowAlways = True
        Me.tpExportCD.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.tpExportCD.ToolTipTitle = "Export Control Agency Description:"
        '
        'tpTranshipmentCD
        '
        Me.tpTranshipmentCD.AutomaticDelay = 0
        Me.tpTranshipmentCD.IsBalloon = True
        Me.tpTranshipmentCD.OwnerDraw = True
        Me.tpTranshipmentCD.ShowAlways = True
        Me.tpTranshipmentCD.StripAmpersands = True
        Me.tpTranshipmentCD.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.tpTranshipmentCD.ToolTipTitle = "Transhipment Control Agency Description:"
        '
        'Item01B
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.lblTransIndicator)
        Me.Controls.Add(Me.lblExportIndicator)
        Me.Controls.Add(Me.lblImportIndicator)
        Me.Controls.Add(Me.LblHSControlIndicator)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.pnlItem1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.lblMarksAndNos)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.pnlCountry)
        Me.Controls.Add(Me.dgvItemMarksAndNumbers)
        Me.Controls.Add(Me.dgvItemDescriptions)
        Me.Controls.Add(Me.bnItemMarksAndNumbers)
        Me.Controls.Add(Me.bnItemDescriptions)
        Me.Controls.Add(Me.lblDutiable)
        Me.Controls.Add(Me.lblControlled)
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
        Me.Name = "Item01B"
        Me.Size = New System.Drawing.Size(810, 278)
        CType(Me.bnItemDescriptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.bnItemDescriptions.ResumeLayout(False)
        Me.bnItemDescriptions.PerformLayout()
        CType(Me.bnItemMarksAndNumbers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.bnItemMarksAndNumbers.ResumeLayout(False)
        Me.bnItemMarksAndNumbers.PerformLayout()
        CType(Me.dgvItemDescriptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvItemMarksAndNumbers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCountry.ResumeLayout(False)
        Me.pnlCountry.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.pnlItem1.ResumeLayout(False)
        Me.pnlItem1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
