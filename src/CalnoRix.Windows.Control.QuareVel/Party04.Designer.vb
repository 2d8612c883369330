<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Party04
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
        Me.lblCRNumber = New System.Windows.Forms.Label()
        Me.lblCompanyName = New System.Windows.Forms.Label()
        Me.lblInhouseShortCode = New System.Windows.Forms.Label()
        Me.cmbManufacturerCRNumber = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.cmbManufacturerShortCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.btnAdd1 = New System.Windows.Forms.Button()
        Me.txtManufacturerAddress1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.txtManufacturerName2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.txtManufacturerAddress2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.lblAddress = New System.Windows.Forms.Label()
        Me.cmbManufacturerName1 = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbManufacturerCountryCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtManufacturerPostalZone = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.txtManufacturerSubentity = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.txtManufacturerSubentityCode = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.txtManufacturerCityName = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.SuspendLayout()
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
        'cmbManufacturerCRNumber
        '
        Me.cmbManufacturerCRNumber.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fixed3D
        Me.cmbManufacturerCRNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbManufacturerCRNumber.ColumnNum = 3
        Me.cmbManufacturerCRNumber.ColumnWidth = "80;80;250"
        Me.cmbManufacturerCRNumber.DisplayMember = "Text"
        Me.cmbManufacturerCRNumber.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbManufacturerCRNumber.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbManufacturerCRNumber.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbManufacturerCRNumber.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.LikeDropDownList
        Me.cmbManufacturerCRNumber.DropDownWidth = 430
        Me.cmbManufacturerCRNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbManufacturerCRNumber.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbManufacturerCRNumber.GridLineHorizontal = True
        Me.cmbManufacturerCRNumber.GridLineVertical = True
        Me.cmbManufacturerCRNumber.IntegralHeight = False
        Me.cmbManufacturerCRNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbManufacturerCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
        Me.cmbManufacturerCRNumber.Location = New System.Drawing.Point(237, 22)
        Me.cmbManufacturerCRNumber.ManagingFastMouseMoving = True
        Me.cmbManufacturerCRNumber.ManagingFastMouseMovingInterval = 30
        Me.cmbManufacturerCRNumber.Mandatory = False
        Me.cmbManufacturerCRNumber.MaxLength = 17
        Me.cmbManufacturerCRNumber.Name = "cmbManufacturerCRNumber"
        Me.cmbManufacturerCRNumber.Size = New System.Drawing.Size(160, 21)
        Me.cmbManufacturerCRNumber.TabIndex = 5
        Me.cmbManufacturerCRNumber.TabStop = False
        '
        'cmbManufacturerShortCode
        '
        Me.cmbManufacturerShortCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fixed3D
        Me.cmbManufacturerShortCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbManufacturerShortCode.ColumnNum = 3
        Me.cmbManufacturerShortCode.ColumnWidth = "80;80;250"
        Me.cmbManufacturerShortCode.DisplayMember = "Text"
        Me.cmbManufacturerShortCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbManufacturerShortCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbManufacturerShortCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbManufacturerShortCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.LikeDropDownList
        Me.cmbManufacturerShortCode.DropDownWidth = 430
        Me.cmbManufacturerShortCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbManufacturerShortCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbManufacturerShortCode.GridLineHorizontal = True
        Me.cmbManufacturerShortCode.GridLineVertical = True
        Me.cmbManufacturerShortCode.IntegralHeight = False
        Me.cmbManufacturerShortCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbManufacturerShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
        Me.cmbManufacturerShortCode.Location = New System.Drawing.Point(113, 22)
        Me.cmbManufacturerShortCode.ManagingFastMouseMoving = True
        Me.cmbManufacturerShortCode.ManagingFastMouseMovingInterval = 30
        Me.cmbManufacturerShortCode.Mandatory = False
        Me.cmbManufacturerShortCode.MaxLength = 10
        Me.cmbManufacturerShortCode.Name = "cmbManufacturerShortCode"
        Me.cmbManufacturerShortCode.Size = New System.Drawing.Size(118, 21)
        Me.cmbManufacturerShortCode.TabIndex = 4
        Me.cmbManufacturerShortCode.TabStop = False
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
        'txtManufacturerAddress1
        '
        Me.txtManufacturerAddress1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtManufacturerAddress1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtManufacturerAddress1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtManufacturerAddress1.Location = New System.Drawing.Point(405, 85)
        Me.txtManufacturerAddress1.Mandatory = False
        Me.txtManufacturerAddress1.MaxLength = 35
        Me.txtManufacturerAddress1.Name = "txtManufacturerAddress1"
        Me.txtManufacturerAddress1.Size = New System.Drawing.Size(360, 20)
        Me.txtManufacturerAddress1.TabIndex = 10
        '
        'txtManufacturerName2
        '
        Me.txtManufacturerName2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtManufacturerName2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtManufacturerName2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtManufacturerName2.Location = New System.Drawing.Point(405, 45)
        Me.txtManufacturerName2.Mandatory = False
        Me.txtManufacturerName2.MaxLength = 35
        Me.txtManufacturerName2.Name = "txtManufacturerName2"
        Me.txtManufacturerName2.Size = New System.Drawing.Size(360, 20)
        Me.txtManufacturerName2.TabIndex = 8
        '
        'txtManufacturerAddress2
        '
        Me.txtManufacturerAddress2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtManufacturerAddress2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtManufacturerAddress2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtManufacturerAddress2.Location = New System.Drawing.Point(405, 107)
        Me.txtManufacturerAddress2.Mandatory = False
        Me.txtManufacturerAddress2.MaxLength = 35
        Me.txtManufacturerAddress2.Name = "txtManufacturerAddress2"
        Me.txtManufacturerAddress2.Size = New System.Drawing.Size(360, 20)
        Me.txtManufacturerAddress2.TabIndex = 11
        '
        'lblAddress
        '
        Me.lblAddress.AutoSize = True
        Me.lblAddress.BackColor = System.Drawing.Color.Transparent
        Me.lblAddress.Location = New System.Drawing.Point(402, 68)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(55, 14)
        Me.lblAddress.TabIndex = 9
        Me.lblAddress.Text = "Address"
        '
        'cmbManufacturerName1
        '
        Me.cmbManufacturerName1.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fixed3D
        Me.cmbManufacturerName1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbManufacturerName1.ColumnNum = 3
        Me.cmbManufacturerName1.ColumnWidth = "250;60;80"
        Me.cmbManufacturerName1.DisplayMember = "Text"
        Me.cmbManufacturerName1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbManufacturerName1.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbManufacturerName1.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbManufacturerName1.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.LikeDropDownList
        Me.cmbManufacturerName1.DropDownWidth = 410
        Me.cmbManufacturerName1.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbManufacturerName1.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbManufacturerName1.GridLineHorizontal = True
        Me.cmbManufacturerName1.GridLineVertical = True
        Me.cmbManufacturerName1.IntegralHeight = False
        Me.cmbManufacturerName1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbManufacturerName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
        Me.cmbManufacturerName1.Location = New System.Drawing.Point(405, 22)
        Me.cmbManufacturerName1.ManagingFastMouseMoving = True
        Me.cmbManufacturerName1.ManagingFastMouseMovingInterval = 30
        Me.cmbManufacturerName1.Mandatory = False
        Me.cmbManufacturerName1.MaxLength = 35
        Me.cmbManufacturerName1.Name = "cmbManufacturerName1"
        Me.cmbManufacturerName1.Size = New System.Drawing.Size(360, 21)
        Me.cmbManufacturerName1.TabIndex = 6
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Manufacturer"
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 25)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(110, 18)
        Me.PaneCaption1.TabIndex = 13
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(263, 179)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(106, 14)
        Me.Label6.TabIndex = 62
        Me.Label6.Text = "Country Subentity"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(263, 157)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(138, 14)
        Me.Label5.TabIndex = 61
        Me.Label5.Text = "Country Subentity Code"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(263, 135)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 14)
        Me.Label4.TabIndex = 60
        Me.Label4.Text = "City Name"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(263, 202)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 14)
        Me.Label3.TabIndex = 59
        Me.Label3.Text = "Postal Zone"
        '
        'cmbManufacturerCountryCode
        '
        Me.cmbManufacturerCountryCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fixed3D
        Me.cmbManufacturerCountryCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbManufacturerCountryCode.ColumnNum = 2
        Me.cmbManufacturerCountryCode.ColumnWidth = "60;220"
        Me.cmbManufacturerCountryCode.DisplayMember = "Text"
        Me.cmbManufacturerCountryCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbManufacturerCountryCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbManufacturerCountryCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbManufacturerCountryCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.LikeDropDownList
        Me.cmbManufacturerCountryCode.DropDownWidth = 300
        Me.cmbManufacturerCountryCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbManufacturerCountryCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbManufacturerCountryCode.GridLineHorizontal = True
        Me.cmbManufacturerCountryCode.GridLineVertical = True
        Me.cmbManufacturerCountryCode.IntegralHeight = False
        Me.cmbManufacturerCountryCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbManufacturerCountryCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
        Me.cmbManufacturerCountryCode.Location = New System.Drawing.Point(405, 218)
        Me.cmbManufacturerCountryCode.ManagingFastMouseMoving = True
        Me.cmbManufacturerCountryCode.ManagingFastMouseMovingInterval = 30
        Me.cmbManufacturerCountryCode.Mandatory = False
        Me.cmbManufacturerCountryCode.MaxLength = 3
        Me.cmbManufacturerCountryCode.Name = "cmbManufacturerCountryCode"
        Me.cmbManufacturerCountryCode.Size = New System.Drawing.Size(63, 21)
        Me.cmbManufacturerCountryCode.TabIndex = 16
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(263, 225)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 14)
        Me.Label2.TabIndex = 58
        Me.Label2.Text = "Country Code"
        '
        'txtManufacturerPostalZone
        '
        Me.txtManufacturerPostalZone.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtManufacturerPostalZone.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtManufacturerPostalZone.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtManufacturerPostalZone.Location = New System.Drawing.Point(405, 196)
        Me.txtManufacturerPostalZone.Mandatory = False
        Me.txtManufacturerPostalZone.MaxLength = 9
        Me.txtManufacturerPostalZone.Name = "txtManufacturerPostalZone"
        Me.txtManufacturerPostalZone.Size = New System.Drawing.Size(360, 20)
        Me.txtManufacturerPostalZone.TabIndex = 15
        '
        'txtManufacturerSubentity
        '
        Me.txtManufacturerSubentity.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtManufacturerSubentity.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtManufacturerSubentity.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtManufacturerSubentity.Location = New System.Drawing.Point(405, 173)
        Me.txtManufacturerSubentity.Mandatory = False
        Me.txtManufacturerSubentity.MaxLength = 35
        Me.txtManufacturerSubentity.Name = "txtManufacturerSubentity"
        Me.txtManufacturerSubentity.Size = New System.Drawing.Size(360, 20)
        Me.txtManufacturerSubentity.TabIndex = 14
        '
        'txtManufacturerSubentityCode
        '
        Me.txtManufacturerSubentityCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtManufacturerSubentityCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtManufacturerSubentityCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtManufacturerSubentityCode.Location = New System.Drawing.Point(405, 151)
        Me.txtManufacturerSubentityCode.Mandatory = False
        Me.txtManufacturerSubentityCode.MaxLength = 9
        Me.txtManufacturerSubentityCode.Name = "txtManufacturerSubentityCode"
        Me.txtManufacturerSubentityCode.Size = New System.Drawing.Size(360, 20)
        Me.txtManufacturerSubentityCode.TabIndex = 13
        '
        'txtManufacturerCityName
        '
        Me.txtManufacturerCityName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtManufacturerCityName.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtManufacturerCityName.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtManufacturerCityName.Location = New System.Drawing.Point(405, 129)
        Me.txtManufacturerCityName.Mandatory = False
        Me.txtManufacturerCityName.MaxLength = 35
        Me.txtManufacturerCityName.Name = "txtManufacturerCityName"
        Me.txtManufacturerCityName.Size = New System.Drawing.Size(360, 20)
        Me.txtManufacturerCityName.TabIndex = 12
        '
        'Party04
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbManufacturerCountryCode)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtManufacturerPostalZone)
        Me.Controls.Add(Me.txtManufacturerSubentity)
        Me.Controls.Add(Me.txtManufacturerSubentityCode)
        Me.Controls.Add(Me.txtManufacturerCityName)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.cmbManufacturerName1)
        Me.Controls.Add(Me.lblAddress)
        Me.Controls.Add(Me.txtManufacturerAddress2)
        Me.Controls.Add(Me.txtManufacturerName2)
        Me.Controls.Add(Me.txtManufacturerAddress1)
        Me.Controls.Add(Me.btnAdd1)
        Me.Controls.Add(Me.cmbManufacturerShortCode)
        Me.Controls.Add(Me.cmbManufacturerCRNumber)
        Me.Controls.Add(Me.lblInhouseShortCode)
        Me.Controls.Add(Me.lblCompanyName)
        Me.Controls.Add(Me.lblCRNumber)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Party04"
        Me.Size = New System.Drawing.Size(810, 249)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCRNumber As System.Windows.Forms.Label
    Friend WithEvents lblCompanyName As System.Windows.Forms.Label
    Friend WithEvents lblInhouseShortCode As System.Windows.Forms.Label
    Friend WithEvents cmbManufacturerCRNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbManufacturerShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd1 As System.Windows.Forms.Button
    Friend WithEvents txtManufacturerAddress1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtManufacturerName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtManufacturerAddress2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents cmbManufacturerName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbManufacturerCountryCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtManufacturerPostalZone As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtManufacturerSubentity As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtManufacturerSubentityCode As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtManufacturerCityName As CalnoRix.Windows.Control.Base.CalnoRixTextBox

End Class
