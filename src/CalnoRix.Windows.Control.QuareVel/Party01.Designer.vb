Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Party01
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
        Me.lblShortCode = New System.Windows.Forms.Label
        Me.lblCRNumber = New System.Windows.Forms.Label
        Me.lblCompanyName1 = New System.Windows.Forms.Label
        Me.cmbDeclaringAgentShortCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.cmbDeclaringAgentCRNumber = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.cmbDeclaringAgentName1 = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.txtDeclaringAgentName2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtDeclaringAgentName3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblNRICPassport = New System.Windows.Forms.Label
        Me.btnAdd = New System.Windows.Forms.Button
        Me.lblName2 = New System.Windows.Forms.Label
        Me.lblTelephone = New System.Windows.Forms.Label
        Me.txtDeclarantNRICPassport = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtDeclarantName1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtDeclarantTelephone = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtDeclarantName2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtDeclarantName3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.PaneCaption2 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.SuspendLayout()
        '
        'lblShortCode
        '
        Me.lblShortCode.AutoSize = True
        Me.lblShortCode.BackColor = System.Drawing.Color.Transparent
        Me.lblShortCode.Location = New System.Drawing.Point(106, 5)
        Me.lblShortCode.Name = "lblShortCode"
        Me.lblShortCode.Size = New System.Drawing.Size(121, 14)
        Me.lblShortCode.TabIndex = 1
        Me.lblShortCode.Text = "In-house/Short Code"
        '
        'lblCRNumber
        '
        Me.lblCRNumber.AutoSize = True
        Me.lblCRNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblCRNumber.Location = New System.Drawing.Point(231, 5)
        Me.lblCRNumber.Name = "lblCRNumber"
        Me.lblCRNumber.Size = New System.Drawing.Size(27, 14)
        Me.lblCRNumber.TabIndex = 2
        Me.lblCRNumber.Text = "UEN"
        '
        'lblCompanyName1
        '
        Me.lblCompanyName1.AutoSize = True
        Me.lblCompanyName1.BackColor = System.Drawing.Color.Transparent
        Me.lblCompanyName1.Location = New System.Drawing.Point(399, 5)
        Me.lblCompanyName1.Name = "lblCompanyName1"
        Me.lblCompanyName1.Size = New System.Drawing.Size(93, 14)
        Me.lblCompanyName1.TabIndex = 3
        Me.lblCompanyName1.Text = "Company Name"
        '
        'cmbDeclaringAgentShortCode
        '
        Me.cmbDeclaringAgentShortCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Rettangolare
        Me.cmbDeclaringAgentShortCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbDeclaringAgentShortCode.ColumnNum = 3
        Me.cmbDeclaringAgentShortCode.ColumnWidth = "80;80;250"
        Me.cmbDeclaringAgentShortCode.DisplayMember = "Text"
        Me.cmbDeclaringAgentShortCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbDeclaringAgentShortCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbDeclaringAgentShortCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbDeclaringAgentShortCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbDeclaringAgentShortCode.DropDownWidth = 430
        Me.cmbDeclaringAgentShortCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbDeclaringAgentShortCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbDeclaringAgentShortCode.GridLineHorizontal = True
        Me.cmbDeclaringAgentShortCode.GridLineVertical = True
        Me.cmbDeclaringAgentShortCode.IntegralHeight = False
        Me.cmbDeclaringAgentShortCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbDeclaringAgentShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico
        Me.cmbDeclaringAgentShortCode.Location = New System.Drawing.Point(108, 22)
        Me.cmbDeclaringAgentShortCode.ManagingFastMouseMoving = True
        Me.cmbDeclaringAgentShortCode.ManagingFastMouseMovingInterval = 30
        Me.cmbDeclaringAgentShortCode.Mandatory = False
        Me.cmbDeclaringAgentShortCode.MaxLength = 10
        Me.cmbDeclaringAgentShortCode.Name = "cmbDeclaringAgentShortCode"
        Me.cmbDeclaringAgentShortCode.Size = New System.Drawing.Size(119, 21)
        Me.cmbDeclaringAgentShortCode.TabIndex = 5
        Me.cmbDeclaringAgentShortCode.TabStop = False
        '
        'cmbDeclaringAgentCRNumber
        '
        Me.cmbDeclaringAgentCRNumber.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Rettangolare
        Me.cmbDeclaringAgentCRNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbDeclaringAgentCRNumber.ColumnNum = 3
        Me.cmbDeclaringAgentCRNumber.ColumnWidth = "80;80;250"
        Me.cmbDeclaringAgentCRNumber.DisplayMember = "Text"
        Me.cmbDeclaringAgentCRNumber.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbDeclaringAgentCRNumber.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbDeclaringAgentCRNumber.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbDeclaringAgentCRNumber.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbDeclaringAgentCRNumber.DropDownWidth = 430
        Me.cmbDeclaringAgentCRNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbDeclaringAgentCRNumber.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbDeclaringAgentCRNumber.GridLineHorizontal = True
        Me.cmbDeclaringAgentCRNumber.GridLineVertical = True
        Me.cmbDeclaringAgentCRNumber.IntegralHeight = False
        Me.cmbDeclaringAgentCRNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbDeclaringAgentCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico
        Me.cmbDeclaringAgentCRNumber.Location = New System.Drawing.Point(233, 22)
        Me.cmbDeclaringAgentCRNumber.ManagingFastMouseMoving = True
        Me.cmbDeclaringAgentCRNumber.ManagingFastMouseMovingInterval = 30
        Me.cmbDeclaringAgentCRNumber.Mandatory = False
        Me.cmbDeclaringAgentCRNumber.MaxLength = 17
        Me.cmbDeclaringAgentCRNumber.Name = "cmbDeclaringAgentCRNumber"
        Me.cmbDeclaringAgentCRNumber.Size = New System.Drawing.Size(160, 21)
        Me.cmbDeclaringAgentCRNumber.TabIndex = 6
        Me.cmbDeclaringAgentCRNumber.TabStop = False
        '
        'cmbDeclaringAgentName1
        '
        Me.cmbDeclaringAgentName1.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Rettangolare
        Me.cmbDeclaringAgentName1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbDeclaringAgentName1.ColumnNum = 3
        Me.cmbDeclaringAgentName1.ColumnWidth = "250;60;80"
        Me.cmbDeclaringAgentName1.DisplayMember = "Text"
        Me.cmbDeclaringAgentName1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbDeclaringAgentName1.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbDeclaringAgentName1.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbDeclaringAgentName1.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbDeclaringAgentName1.DropDownWidth = 410
        Me.cmbDeclaringAgentName1.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbDeclaringAgentName1.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbDeclaringAgentName1.GridLineHorizontal = True
        Me.cmbDeclaringAgentName1.GridLineVertical = True
        Me.cmbDeclaringAgentName1.IntegralHeight = False
        Me.cmbDeclaringAgentName1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbDeclaringAgentName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico
        Me.cmbDeclaringAgentName1.Location = New System.Drawing.Point(402, 22)
        Me.cmbDeclaringAgentName1.ManagingFastMouseMoving = True
        Me.cmbDeclaringAgentName1.ManagingFastMouseMovingInterval = 30
        Me.cmbDeclaringAgentName1.Mandatory = False
        Me.cmbDeclaringAgentName1.MaxLength = 50
        Me.cmbDeclaringAgentName1.Name = "cmbDeclaringAgentName1"
        Me.cmbDeclaringAgentName1.Size = New System.Drawing.Size(360, 21)
        Me.cmbDeclaringAgentName1.TabIndex = 7
        '
        'txtDeclaringAgentName2
        '
        Me.txtDeclaringAgentName2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDeclaringAgentName2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtDeclaringAgentName2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtDeclaringAgentName2.Location = New System.Drawing.Point(402, 45)
        Me.txtDeclaringAgentName2.Mandatory = False
        Me.txtDeclaringAgentName2.MaxLength = 50
        Me.txtDeclaringAgentName2.Name = "txtDeclaringAgentName2"
        Me.txtDeclaringAgentName2.Size = New System.Drawing.Size(360, 20)
        Me.txtDeclaringAgentName2.TabIndex = 8
        '
        'txtDeclaringAgentName3
        '
        Me.txtDeclaringAgentName3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDeclaringAgentName3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtDeclaringAgentName3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtDeclaringAgentName3.Location = New System.Drawing.Point(402, 66)
        Me.txtDeclaringAgentName3.Mandatory = False
        Me.txtDeclaringAgentName3.MaxLength = 35
        Me.txtDeclaringAgentName3.Name = "txtDeclaringAgentName3"
        Me.txtDeclaringAgentName3.Size = New System.Drawing.Size(360, 20)
        Me.txtDeclaringAgentName3.TabIndex = 9
        Me.txtDeclaringAgentName3.TabStop = False
        Me.txtDeclaringAgentName3.Visible = False
        '
        'lblNRICPassport
        '
        Me.lblNRICPassport.AutoSize = True
        Me.lblNRICPassport.BackColor = System.Drawing.Color.Transparent
        Me.lblNRICPassport.Location = New System.Drawing.Point(106, 93)
        Me.lblNRICPassport.Name = "lblNRICPassport"
        Me.lblNRICPassport.Size = New System.Drawing.Size(85, 14)
        Me.lblNRICPassport.TabIndex = 11
        Me.lblNRICPassport.Text = "NRIC/Passport"
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(764, 22)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(39, 23)
        Me.btnAdd.TabIndex = 10
        Me.btnAdd.TabStop = False
        Me.btnAdd.Text = "Add"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'lblName2
        '
        Me.lblName2.AutoSize = True
        Me.lblName2.BackColor = System.Drawing.Color.Transparent
        Me.lblName2.Location = New System.Drawing.Point(230, 93)
        Me.lblName2.Name = "lblName2"
        Me.lblName2.Size = New System.Drawing.Size(38, 14)
        Me.lblName2.TabIndex = 12
        Me.lblName2.Text = "Name"
        '
        'lblTelephone
        '
        Me.lblTelephone.AutoSize = True
        Me.lblTelephone.BackColor = System.Drawing.Color.Transparent
        Me.lblTelephone.Location = New System.Drawing.Point(634, 93)
        Me.lblTelephone.Name = "lblTelephone"
        Me.lblTelephone.Size = New System.Drawing.Size(66, 14)
        Me.lblTelephone.TabIndex = 13
        Me.lblTelephone.Text = "Telephone"
        '
        'txtDeclarantNRICPassport
        '
        Me.txtDeclarantNRICPassport.BackColor = System.Drawing.SystemColors.Window
        Me.txtDeclarantNRICPassport.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDeclarantNRICPassport.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtDeclarantNRICPassport.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtDeclarantNRICPassport.Location = New System.Drawing.Point(108, 110)
        Me.txtDeclarantNRICPassport.Mandatory = False
        Me.txtDeclarantNRICPassport.MaxLength = 17
        Me.txtDeclarantNRICPassport.Name = "txtDeclarantNRICPassport"
        Me.txtDeclarantNRICPassport.ReadOnly = True
        Me.txtDeclarantNRICPassport.Size = New System.Drawing.Size(100, 20)
        Me.txtDeclarantNRICPassport.TabIndex = 15
        '
        'txtDeclarantName1
        '
        Me.txtDeclarantName1.BackColor = System.Drawing.SystemColors.Window
        Me.txtDeclarantName1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDeclarantName1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtDeclarantName1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtDeclarantName1.Location = New System.Drawing.Point(233, 110)
        Me.txtDeclarantName1.Mandatory = False
        Me.txtDeclarantName1.MaxLength = 100
        Me.txtDeclarantName1.Name = "txtDeclarantName1"
        Me.txtDeclarantName1.ReadOnly = True
        Me.txtDeclarantName1.Size = New System.Drawing.Size(379, 20)
        Me.txtDeclarantName1.TabIndex = 16
        '
        'txtDeclarantTelephone
        '
        Me.txtDeclarantTelephone.BackColor = System.Drawing.SystemColors.Window
        Me.txtDeclarantTelephone.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDeclarantTelephone.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtDeclarantTelephone.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtDeclarantTelephone.Location = New System.Drawing.Point(637, 110)
        Me.txtDeclarantTelephone.Mandatory = False
        Me.txtDeclarantTelephone.MaxLength = 25
        Me.txtDeclarantTelephone.Name = "txtDeclarantTelephone"
        Me.txtDeclarantTelephone.ReadOnly = True
        Me.txtDeclarantTelephone.Size = New System.Drawing.Size(160, 20)
        Me.txtDeclarantTelephone.TabIndex = 17
        '
        'txtDeclarantName2
        '
        Me.txtDeclarantName2.BackColor = System.Drawing.SystemColors.Window
        Me.txtDeclarantName2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDeclarantName2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtDeclarantName2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtDeclarantName2.Location = New System.Drawing.Point(233, 132)
        Me.txtDeclarantName2.Mandatory = False
        Me.txtDeclarantName2.MaxLength = 35
        Me.txtDeclarantName2.Name = "txtDeclarantName2"
        Me.txtDeclarantName2.ReadOnly = True
        Me.txtDeclarantName2.Size = New System.Drawing.Size(379, 20)
        Me.txtDeclarantName2.TabIndex = 17
        Me.txtDeclarantName2.TabStop = False
        Me.txtDeclarantName2.Visible = False
        '
        'txtDeclarantName3
        '
        Me.txtDeclarantName3.BackColor = System.Drawing.SystemColors.Window
        Me.txtDeclarantName3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDeclarantName3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtDeclarantName3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtDeclarantName3.Location = New System.Drawing.Point(233, 154)
        Me.txtDeclarantName3.Mandatory = False
        Me.txtDeclarantName3.MaxLength = 35
        Me.txtDeclarantName3.Name = "txtDeclarantName3"
        Me.txtDeclarantName3.ReadOnly = True
        Me.txtDeclarantName3.Size = New System.Drawing.Size(379, 20)
        Me.txtDeclarantName3.TabIndex = 18
        Me.txtDeclarantName3.TabStop = False
        Me.txtDeclarantName3.Visible = False
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Declaring Agent"
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 25)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(105, 18)
        Me.PaneCaption1.TabIndex = 20
        '
        'PaneCaption2
        '
        Me.PaneCaption2.Caption = "Declarant"
        Me.PaneCaption2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption2.Location = New System.Drawing.Point(0, 112)
        Me.PaneCaption2.Name = "PaneCaption2"
        Me.PaneCaption2.Size = New System.Drawing.Size(105, 18)
        Me.PaneCaption2.TabIndex = 21
        '
        'Party01
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.PaneCaption2)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtDeclarantName3)
        Me.Controls.Add(Me.txtDeclarantName2)
        Me.Controls.Add(Me.txtDeclarantTelephone)
        Me.Controls.Add(Me.txtDeclarantName1)
        Me.Controls.Add(Me.txtDeclarantNRICPassport)
        Me.Controls.Add(Me.lblTelephone)
        Me.Controls.Add(Me.lblName2)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.lblNRICPassport)
        Me.Controls.Add(Me.txtDeclaringAgentName3)
        Me.Controls.Add(Me.txtDeclaringAgentName2)
        Me.Controls.Add(Me.cmbDeclaringAgentName1)
        Me.Controls.Add(Me.cmbDeclaringAgentCRNumber)
        Me.Controls.Add(Me.cmbDeclaringAgentShortCode)
        Me.Controls.Add(Me.lblCompanyName1)
        Me.Controls.Add(Me.lblCRNumber)
        Me.Controls.Add(Me.lblShortCode)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Party01"
        Me.Size = New System.Drawing.Size(810, 177)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblShortCode As System.Windows.Forms.Label
    Friend WithEvents lblCRNumber As System.Windows.Forms.Label
    Friend WithEvents lblCompanyName1 As System.Windows.Forms.Label
    Friend WithEvents cmbDeclaringAgentShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbDeclaringAgentCRNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbDeclaringAgentName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtDeclaringAgentName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtDeclaringAgentName3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblNRICPassport As System.Windows.Forms.Label
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents lblName2 As System.Windows.Forms.Label
    Friend WithEvents lblTelephone As System.Windows.Forms.Label
    Friend WithEvents txtDeclarantNRICPassport As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtDeclarantName1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtDeclarantTelephone As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtDeclarantName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtDeclarantName3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption2 As CalnoRix.Windows.Control.Base.PaneCaption

End Class
