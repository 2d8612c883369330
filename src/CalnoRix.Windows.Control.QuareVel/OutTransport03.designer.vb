<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OutTransport03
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
        Me.lblNetRegisterTonnage = New System.Windows.Forms.Label
        Me.lblVesselNationality = New System.Windows.Forms.Label
        Me.cmbVesselNationalityCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.gbxTowingVesselInformation = New System.Windows.Forms.GroupBox
        Me.cbxVoyageNumberNA = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        Me.txtTowingVesselVesselName = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblTowingVesselVesselName = New System.Windows.Forms.Label
        Me.txtTowingVesselVoyageNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblTowingVesselVoyageNumber = New System.Windows.Forms.Label
        Me.cmbVesselNationalityName = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.btnAdd = New System.Windows.Forms.Button
        Me.txtNetRegisterTonnage = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.gbxTowingVesselInformation.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblNetRegisterTonnage
        '
        Me.lblNetRegisterTonnage.AutoSize = True
        Me.lblNetRegisterTonnage.BackColor = System.Drawing.Color.Transparent
        Me.lblNetRegisterTonnage.Location = New System.Drawing.Point(5, 27)
        Me.lblNetRegisterTonnage.Name = "lblNetRegisterTonnage"
        Me.lblNetRegisterTonnage.Size = New System.Drawing.Size(131, 14)
        Me.lblNetRegisterTonnage.TabIndex = 1
        Me.lblNetRegisterTonnage.Text = "Net Register Tonnage :"
        '
        'lblVesselNationality
        '
        Me.lblVesselNationality.AutoSize = True
        Me.lblVesselNationality.BackColor = System.Drawing.Color.Transparent
        Me.lblVesselNationality.Location = New System.Drawing.Point(405, 27)
        Me.lblVesselNationality.Name = "lblVesselNationality"
        Me.lblVesselNationality.Size = New System.Drawing.Size(110, 14)
        Me.lblVesselNationality.TabIndex = 3
        Me.lblVesselNationality.Text = "Vessel Nationality :"
        '
        'cmbVesselNationalityCode
        '
        Me.cmbVesselNationalityCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Piatto
        Me.cmbVesselNationalityCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbVesselNationalityCode.ColumnNum = 2
        Me.cmbVesselNationalityCode.ColumnWidth = "30;120"
        Me.cmbVesselNationalityCode.DisplayMember = "Text"
        Me.cmbVesselNationalityCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbVesselNationalityCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbVesselNationalityCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbVesselNationalityCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownListConBackColor
        Me.cmbVesselNationalityCode.DropDownWidth = 200
        Me.cmbVesselNationalityCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbVesselNationalityCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbVesselNationalityCode.GridLineHorizontal = True
        Me.cmbVesselNationalityCode.GridLineVertical = True
        Me.cmbVesselNationalityCode.IntegralHeight = False
        Me.cmbVesselNationalityCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbVesselNationalityCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.NoSortText
        Me.cmbVesselNationalityCode.Location = New System.Drawing.Point(525, 23)
        Me.cmbVesselNationalityCode.ManagingFastMouseMoving = True
        Me.cmbVesselNationalityCode.ManagingFastMouseMovingInterval = 30
        Me.cmbVesselNationalityCode.Mandatory = False
        Me.cmbVesselNationalityCode.MaxLength = 2
        Me.cmbVesselNationalityCode.Name = "cmbVesselNationalityCode"
        Me.cmbVesselNationalityCode.Size = New System.Drawing.Size(52, 21)
        Me.cmbVesselNationalityCode.TabIndex = 1
        '
        'gbxTowingVesselInformation
        '
        Me.gbxTowingVesselInformation.BackColor = System.Drawing.Color.Lavender
        Me.gbxTowingVesselInformation.Controls.Add(Me.cbxVoyageNumberNA)
        Me.gbxTowingVesselInformation.Controls.Add(Me.txtTowingVesselVesselName)
        Me.gbxTowingVesselInformation.Controls.Add(Me.lblTowingVesselVesselName)
        Me.gbxTowingVesselInformation.Controls.Add(Me.txtTowingVesselVoyageNumber)
        Me.gbxTowingVesselInformation.Controls.Add(Me.lblTowingVesselVoyageNumber)
        Me.gbxTowingVesselInformation.Location = New System.Drawing.Point(5, 50)
        Me.gbxTowingVesselInformation.Name = "gbxTowingVesselInformation"
        Me.gbxTowingVesselInformation.Size = New System.Drawing.Size(800, 39)
        Me.gbxTowingVesselInformation.TabIndex = 4
        Me.gbxTowingVesselInformation.TabStop = False
        Me.gbxTowingVesselInformation.Text = "Towing Vessel Information"
        '
        'cbxVoyageNumberNA
        '
        Me.cbxVoyageNumberNA.AutoSize = True
        Me.cbxVoyageNumberNA.BackColor = System.Drawing.Color.Transparent
        Me.cbxVoyageNumberNA.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxVoyageNumberNA.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxVoyageNumberNA.Location = New System.Drawing.Point(241, 14)
        Me.cbxVoyageNumberNA.Mandatory = False
        Me.cbxVoyageNumberNA.Name = "cbxVoyageNumberNA"
        Me.cbxVoyageNumberNA.Size = New System.Drawing.Size(136, 18)
        Me.cbxVoyageNumberNA.TabIndex = 5
        Me.cbxVoyageNumberNA.TabStop = False
        Me.cbxVoyageNumberNA.Text = "'NA' if not applicable"
        Me.cbxVoyageNumberNA.UseVisualStyleBackColor = False
        '
        'txtTowingVesselVesselName
        '
        Me.txtTowingVesselVesselName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtTowingVesselVesselName.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtTowingVesselVesselName.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtTowingVesselVesselName.Location = New System.Drawing.Point(604, 14)
        Me.txtTowingVesselVesselName.Mandatory = False
        Me.txtTowingVesselVesselName.MaxLength = 35
        Me.txtTowingVesselVesselName.Name = "txtTowingVesselVesselName"
        Me.txtTowingVesselVesselName.Size = New System.Drawing.Size(196, 20)
        Me.txtTowingVesselVesselName.TabIndex = 6
        '
        'lblTowingVesselVesselName
        '
        Me.lblTowingVesselVesselName.AutoSize = True
        Me.lblTowingVesselVesselName.Location = New System.Drawing.Point(400, 16)
        Me.lblTowingVesselVesselName.Name = "lblTowingVesselVesselName"
        Me.lblTowingVesselVesselName.Size = New System.Drawing.Size(195, 14)
        Me.lblTowingVesselVesselName.TabIndex = 10
        Me.lblTowingVesselVesselName.Text = "Transport Identifier/Vessel Name :"
        '
        'txtTowingVesselVoyageNumber
        '
        Me.txtTowingVesselVoyageNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtTowingVesselVoyageNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtTowingVesselVoyageNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtTowingVesselVoyageNumber.Location = New System.Drawing.Point(135, 13)
        Me.txtTowingVesselVoyageNumber.Mandatory = False
        Me.txtTowingVesselVoyageNumber.MaxLength = 17
        Me.txtTowingVesselVoyageNumber.Name = "txtTowingVesselVoyageNumber"
        Me.txtTowingVesselVoyageNumber.Size = New System.Drawing.Size(100, 20)
        Me.txtTowingVesselVoyageNumber.TabIndex = 4
        '
        'lblTowingVesselVoyageNumber
        '
        Me.lblTowingVesselVoyageNumber.AutoSize = True
        Me.lblTowingVesselVoyageNumber.Location = New System.Drawing.Point(6, 16)
        Me.lblTowingVesselVoyageNumber.Name = "lblTowingVesselVoyageNumber"
        Me.lblTowingVesselVoyageNumber.Size = New System.Drawing.Size(100, 14)
        Me.lblTowingVesselVoyageNumber.TabIndex = 8
        Me.lblTowingVesselVoyageNumber.Text = "Voyage Number :"
        '
        'cmbVesselNationalityName
        '
        Me.cmbVesselNationalityName.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Piatto
        Me.cmbVesselNationalityName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbVesselNationalityName.ColumnNum = 2
        Me.cmbVesselNationalityName.ColumnWidth = "120;30"
        Me.cmbVesselNationalityName.DisplayMember = "Text"
        Me.cmbVesselNationalityName.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbVesselNationalityName.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbVesselNationalityName.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbVesselNationalityName.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownListConBackColor
        Me.cmbVesselNationalityName.DropDownWidth = 200
        Me.cmbVesselNationalityName.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbVesselNationalityName.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbVesselNationalityName.GridLineHorizontal = True
        Me.cmbVesselNationalityName.GridLineVertical = True
        Me.cmbVesselNationalityName.IntegralHeight = False
        Me.cmbVesselNationalityName.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbVesselNationalityName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.NoSortText
        Me.cmbVesselNationalityName.Location = New System.Drawing.Point(624, 24)
        Me.cmbVesselNationalityName.ManagingFastMouseMoving = True
        Me.cmbVesselNationalityName.ManagingFastMouseMovingInterval = 30
        Me.cmbVesselNationalityName.Mandatory = False
        Me.cmbVesselNationalityName.Name = "cmbVesselNationalityName"
        Me.cmbVesselNationalityName.Size = New System.Drawing.Size(180, 21)
        Me.cmbVesselNationalityName.TabIndex = 3
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(582, 23)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(39, 23)
        Me.btnAdd.TabIndex = 2
        Me.btnAdd.Text = "Add"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'txtNetRegisterTonnage
        '
        Me.txtNetRegisterTonnage.DecimalPosition = 2
        Me.txtNetRegisterTonnage.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtNetRegisterTonnage.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtNetRegisterTonnage.Location = New System.Drawing.Point(140, 24)
        Me.txtNetRegisterTonnage.Mandatory = False
        Me.txtNetRegisterTonnage.MaxLength = 15
        Me.txtNetRegisterTonnage.Name = "txtNetRegisterTonnage"
        Me.txtNetRegisterTonnage.Size = New System.Drawing.Size(131, 20)
        Me.txtNetRegisterTonnage.TabIndex = 0
        Me.txtNetRegisterTonnage.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Additional Vessel Information"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(810, 18)
        Me.PaneCaption1.TabIndex = 8
        '
        'OutTransport03
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtNetRegisterTonnage)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.cmbVesselNationalityName)
        Me.Controls.Add(Me.gbxTowingVesselInformation)
        Me.Controls.Add(Me.cmbVesselNationalityCode)
        Me.Controls.Add(Me.lblVesselNationality)
        Me.Controls.Add(Me.lblNetRegisterTonnage)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "OutTransport03"
        Me.Size = New System.Drawing.Size(810, 94)
        Me.gbxTowingVesselInformation.ResumeLayout(False)
        Me.gbxTowingVesselInformation.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblNetRegisterTonnage As System.Windows.Forms.Label
    Friend WithEvents lblVesselNationality As System.Windows.Forms.Label
    Friend WithEvents cmbVesselNationalityCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents gbxTowingVesselInformation As System.Windows.Forms.GroupBox
    Friend WithEvents lblTowingVesselVoyageNumber As System.Windows.Forms.Label
    Friend WithEvents txtTowingVesselVesselName As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblTowingVesselVesselName As System.Windows.Forms.Label
    Friend WithEvents txtTowingVesselVoyageNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents cmbVesselNationalityName As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents txtNetRegisterTonnage As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents cbxVoyageNumberNA As CalnoRix.Windows.Control.Base.CalnoRixCheckBox

End Class
