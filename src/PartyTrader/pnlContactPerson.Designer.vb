<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class pnlContactPerson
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

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtContactPersonName3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtContactPersonName2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblHandphoneNumber = New System.Windows.Forms.Label
        Me.lblContactPersonMailboxID = New System.Windows.Forms.Label
        Me.lblICNumber = New System.Windows.Forms.Label
        Me.cmbNationality = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblContactPersonTelephoneNumber = New System.Windows.Forms.Label
        Me.lblNationality = New System.Windows.Forms.Label
        Me.lblContactPersonName = New System.Windows.Forms.Label
        Me.txtContactPersonEmail = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblContactPersonFaxNumber = New System.Windows.Forms.Label
        Me.lblContactPersonEmail = New System.Windows.Forms.Label
        Me.txtContactPersonMailboxID = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.cmbTitle = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.txtContactPersonName1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtICNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.PaneCaption2 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.txtContactPersonTelephoneNumber = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtContactPersonFaxNumber = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtContactPersonHandphoneNumber = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.SuspendLayout()
        '
        'txtContactPersonName3
        '
        Me.txtContactPersonName3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtContactPersonName3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtContactPersonName3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtContactPersonName3.Location = New System.Drawing.Point(233, 76)
        Me.txtContactPersonName3.Mandatory = False
        Me.txtContactPersonName3.MaxLength = 35
        Me.txtContactPersonName3.Name = "txtContactPersonName3"
        Me.txtContactPersonName3.Size = New System.Drawing.Size(352, 20)
        Me.txtContactPersonName3.TabIndex = 3
        '
        'txtContactPersonName2
        '
        Me.txtContactPersonName2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtContactPersonName2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtContactPersonName2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtContactPersonName2.Location = New System.Drawing.Point(233, 53)
        Me.txtContactPersonName2.Mandatory = False
        Me.txtContactPersonName2.MaxLength = 35
        Me.txtContactPersonName2.Name = "txtContactPersonName2"
        Me.txtContactPersonName2.Size = New System.Drawing.Size(352, 20)
        Me.txtContactPersonName2.TabIndex = 2
        '
        'lblHandphoneNumber
        '
        Me.lblHandphoneNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblHandphoneNumber.Location = New System.Drawing.Point(38, 228)
        Me.lblHandphoneNumber.Name = "lblHandphoneNumber"
        Me.lblHandphoneNumber.Size = New System.Drawing.Size(130, 20)
        Me.lblHandphoneNumber.TabIndex = 62
        Me.lblHandphoneNumber.Text = "Handphone Number :"
        Me.lblHandphoneNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblContactPersonMailboxID
        '
        Me.lblContactPersonMailboxID.BackColor = System.Drawing.Color.Transparent
        Me.lblContactPersonMailboxID.Location = New System.Drawing.Point(345, 100)
        Me.lblContactPersonMailboxID.Name = "lblContactPersonMailboxID"
        Me.lblContactPersonMailboxID.Size = New System.Drawing.Size(74, 20)
        Me.lblContactPersonMailboxID.TabIndex = 56
        Me.lblContactPersonMailboxID.Text = "Mailbox ID :"
        Me.lblContactPersonMailboxID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblICNumber
        '
        Me.lblICNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblICNumber.Location = New System.Drawing.Point(38, 124)
        Me.lblICNumber.Name = "lblICNumber"
        Me.lblICNumber.Size = New System.Drawing.Size(130, 20)
        Me.lblICNumber.TabIndex = 54
        Me.lblICNumber.Text = "IC/Passport Number :"
        Me.lblICNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbNationality
        '
        Me.cmbNationality.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Normale
        Me.cmbNationality.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbNationality.ColumnNum = 2
        Me.cmbNationality.ColumnWidth = "60;120"
        Me.cmbNationality.DisplayMember = "Text"
        Me.cmbNationality.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbNationality.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbNationality.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbNationality.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbNationality.DropDownWidth = 200
        Me.cmbNationality.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbNationality.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbNationality.GridLineHorizontal = True
        Me.cmbNationality.GridLineVertical = True
        Me.cmbNationality.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbNationality.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbNationality.Location = New System.Drawing.Point(177, 100)
        Me.cmbNationality.ManagingFastMouseMoving = True
        Me.cmbNationality.ManagingFastMouseMovingInterval = 30
        Me.cmbNationality.Mandatory = False
        Me.cmbNationality.Name = "cmbNationality"
        Me.cmbNationality.Size = New System.Drawing.Size(121, 21)
        Me.cmbNationality.TabIndex = 4
        '
        'lblContactPersonTelephoneNumber
        '
        Me.lblContactPersonTelephoneNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblContactPersonTelephoneNumber.Location = New System.Drawing.Point(38, 180)
        Me.lblContactPersonTelephoneNumber.Name = "lblContactPersonTelephoneNumber"
        Me.lblContactPersonTelephoneNumber.Size = New System.Drawing.Size(130, 20)
        Me.lblContactPersonTelephoneNumber.TabIndex = 58
        Me.lblContactPersonTelephoneNumber.Text = "Telephone Number :"
        Me.lblContactPersonTelephoneNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNationality
        '
        Me.lblNationality.BackColor = System.Drawing.Color.Transparent
        Me.lblNationality.Location = New System.Drawing.Point(38, 100)
        Me.lblNationality.Name = "lblNationality"
        Me.lblNationality.Size = New System.Drawing.Size(130, 20)
        Me.lblNationality.TabIndex = 52
        Me.lblNationality.Text = "Nationality :"
        Me.lblNationality.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblContactPersonName
        '
        Me.lblContactPersonName.BackColor = System.Drawing.Color.Transparent
        Me.lblContactPersonName.Location = New System.Drawing.Point(38, 30)
        Me.lblContactPersonName.Name = "lblContactPersonName"
        Me.lblContactPersonName.Size = New System.Drawing.Size(130, 20)
        Me.lblContactPersonName.TabIndex = 47
        Me.lblContactPersonName.Text = "Name :"
        Me.lblContactPersonName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtContactPersonEmail
        '
        Me.txtContactPersonEmail.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtContactPersonEmail.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtContactPersonEmail.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtContactPersonEmail.Location = New System.Drawing.Point(425, 180)
        Me.txtContactPersonEmail.Mandatory = False
        Me.txtContactPersonEmail.MaxLength = 35
        Me.txtContactPersonEmail.Name = "txtContactPersonEmail"
        Me.txtContactPersonEmail.Size = New System.Drawing.Size(160, 20)
        Me.txtContactPersonEmail.TabIndex = 10
        '
        'lblContactPersonFaxNumber
        '
        Me.lblContactPersonFaxNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblContactPersonFaxNumber.Location = New System.Drawing.Point(38, 204)
        Me.lblContactPersonFaxNumber.Name = "lblContactPersonFaxNumber"
        Me.lblContactPersonFaxNumber.Size = New System.Drawing.Size(130, 20)
        Me.lblContactPersonFaxNumber.TabIndex = 60
        Me.lblContactPersonFaxNumber.Text = "Fax Number :"
        Me.lblContactPersonFaxNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblContactPersonEmail
        '
        Me.lblContactPersonEmail.BackColor = System.Drawing.Color.Transparent
        Me.lblContactPersonEmail.Location = New System.Drawing.Point(345, 180)
        Me.lblContactPersonEmail.Name = "lblContactPersonEmail"
        Me.lblContactPersonEmail.Size = New System.Drawing.Size(74, 20)
        Me.lblContactPersonEmail.TabIndex = 64
        Me.lblContactPersonEmail.Text = "Email :"
        Me.lblContactPersonEmail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtContactPersonMailboxID
        '
        Me.txtContactPersonMailboxID.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtContactPersonMailboxID.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtContactPersonMailboxID.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtContactPersonMailboxID.Location = New System.Drawing.Point(425, 100)
        Me.txtContactPersonMailboxID.Mandatory = False
        Me.txtContactPersonMailboxID.MaxLength = 17
        Me.txtContactPersonMailboxID.Name = "txtContactPersonMailboxID"
        Me.txtContactPersonMailboxID.Size = New System.Drawing.Size(160, 20)
        Me.txtContactPersonMailboxID.TabIndex = 6
        '
        'cmbTitle
        '
        Me.cmbTitle.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Normale
        Me.cmbTitle.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbTitle.ColumnNum = 2
        Me.cmbTitle.ColumnWidth = "60;120"
        Me.cmbTitle.DisplayMember = "Text"
        Me.cmbTitle.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbTitle.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbTitle.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbTitle.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbTitle.DropDownWidth = 200
        Me.cmbTitle.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbTitle.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbTitle.GridLineHorizontal = True
        Me.cmbTitle.GridLineVertical = True
        Me.cmbTitle.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbTitle.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbTitle.Location = New System.Drawing.Point(177, 30)
        Me.cmbTitle.ManagingFastMouseMoving = True
        Me.cmbTitle.ManagingFastMouseMovingInterval = 30
        Me.cmbTitle.Mandatory = False
        Me.cmbTitle.Name = "cmbTitle"
        Me.cmbTitle.Size = New System.Drawing.Size(48, 21)
        Me.cmbTitle.TabIndex = 0
        '
        'txtContactPersonName1
        '
        Me.txtContactPersonName1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtContactPersonName1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtContactPersonName1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtContactPersonName1.Location = New System.Drawing.Point(233, 30)
        Me.txtContactPersonName1.Mandatory = False
        Me.txtContactPersonName1.MaxLength = 35
        Me.txtContactPersonName1.Name = "txtContactPersonName1"
        Me.txtContactPersonName1.Size = New System.Drawing.Size(352, 20)
        Me.txtContactPersonName1.TabIndex = 1
        '
        'txtICNumber
        '
        Me.txtICNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtICNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtICNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtICNumber.Location = New System.Drawing.Point(177, 124)
        Me.txtICNumber.Mandatory = False
        Me.txtICNumber.MaxLength = 17
        Me.txtICNumber.Name = "txtICNumber"
        Me.txtICNumber.Size = New System.Drawing.Size(120, 20)
        Me.txtICNumber.TabIndex = 5
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Personal Info"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(646, 18)
        Me.PaneCaption1.TabIndex = 66
        '
        'PaneCaption2
        '
        Me.PaneCaption2.Caption = "Contact Info"
        Me.PaneCaption2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption2.Location = New System.Drawing.Point(0, 150)
        Me.PaneCaption2.Name = "PaneCaption2"
        Me.PaneCaption2.Size = New System.Drawing.Size(646, 18)
        Me.PaneCaption2.TabIndex = 67
        '
        'txtContactPersonTelephoneNumber
        '
        Me.txtContactPersonTelephoneNumber.DecimalPosition = 0
        Me.txtContactPersonTelephoneNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtContactPersonTelephoneNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtContactPersonTelephoneNumber.Location = New System.Drawing.Point(177, 180)
        Me.txtContactPersonTelephoneNumber.Mandatory = False
        Me.txtContactPersonTelephoneNumber.MaxLength = 25
        Me.txtContactPersonTelephoneNumber.Name = "txtContactPersonTelephoneNumber"
        Me.txtContactPersonTelephoneNumber.Size = New System.Drawing.Size(164, 20)
        Me.txtContactPersonTelephoneNumber.TabIndex = 7
        '
        'txtContactPersonFaxNumber
        '
        Me.txtContactPersonFaxNumber.DecimalPosition = 0
        Me.txtContactPersonFaxNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtContactPersonFaxNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtContactPersonFaxNumber.Location = New System.Drawing.Point(177, 204)
        Me.txtContactPersonFaxNumber.Mandatory = False
        Me.txtContactPersonFaxNumber.MaxLength = 25
        Me.txtContactPersonFaxNumber.Name = "txtContactPersonFaxNumber"
        Me.txtContactPersonFaxNumber.Size = New System.Drawing.Size(164, 20)
        Me.txtContactPersonFaxNumber.TabIndex = 8
        '
        'txtContactPersonHandphoneNumber
        '
        Me.txtContactPersonHandphoneNumber.DecimalPosition = 0
        Me.txtContactPersonHandphoneNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtContactPersonHandphoneNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtContactPersonHandphoneNumber.Location = New System.Drawing.Point(177, 228)
        Me.txtContactPersonHandphoneNumber.Mandatory = False
        Me.txtContactPersonHandphoneNumber.MaxLength = 25
        Me.txtContactPersonHandphoneNumber.Name = "txtContactPersonHandphoneNumber"
        Me.txtContactPersonHandphoneNumber.Size = New System.Drawing.Size(164, 20)
        Me.txtContactPersonHandphoneNumber.TabIndex = 9
        '
        'pnlContactPerson
        '
        Me.Controls.Add(Me.txtContactPersonHandphoneNumber)
        Me.Controls.Add(Me.txtContactPersonFaxNumber)
        Me.Controls.Add(Me.txtContactPersonTelephoneNumber)
        Me.Controls.Add(Me.PaneCaption2)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtContactPersonName3)
        Me.Controls.Add(Me.txtContactPersonName2)
        Me.Controls.Add(Me.lblHandphoneNumber)
        Me.Controls.Add(Me.lblContactPersonMailboxID)
        Me.Controls.Add(Me.lblICNumber)
        Me.Controls.Add(Me.cmbNationality)
        Me.Controls.Add(Me.lblContactPersonTelephoneNumber)
        Me.Controls.Add(Me.lblNationality)
        Me.Controls.Add(Me.lblContactPersonName)
        Me.Controls.Add(Me.txtContactPersonEmail)
        Me.Controls.Add(Me.lblContactPersonFaxNumber)
        Me.Controls.Add(Me.lblContactPersonEmail)
        Me.Controls.Add(Me.txtContactPersonMailboxID)
        Me.Controls.Add(Me.cmbTitle)
        Me.Controls.Add(Me.txtContactPersonName1)
        Me.Controls.Add(Me.txtICNumber)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "pnlContactPerson"
        Me.Size = New System.Drawing.Size(646, 256)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtContactPersonName3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtContactPersonName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblHandphoneNumber As System.Windows.Forms.Label
    Friend WithEvents lblContactPersonMailboxID As System.Windows.Forms.Label
    Friend WithEvents lblICNumber As System.Windows.Forms.Label
    Friend WithEvents cmbNationality As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblContactPersonTelephoneNumber As System.Windows.Forms.Label
    Friend WithEvents lblNationality As System.Windows.Forms.Label
    Friend WithEvents lblContactPersonName As System.Windows.Forms.Label
    Friend WithEvents txtContactPersonEmail As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblContactPersonFaxNumber As System.Windows.Forms.Label
    Friend WithEvents lblContactPersonEmail As System.Windows.Forms.Label
    Friend WithEvents txtContactPersonMailboxID As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents cmbTitle As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtContactPersonName1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtICNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption2 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents txtContactPersonTelephoneNumber As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtContactPersonFaxNumber As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtContactPersonHandphoneNumber As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
End Class
