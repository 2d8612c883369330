<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlAccount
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
        Me.cmbSequenceRangeType = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblSequenceRangeType = New System.Windows.Forms.Label
        Me.txtMailboxID = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblMailbox = New System.Windows.Forms.Label
        Me.cmbNationality = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblNationality = New System.Windows.Forms.Label
        Me.txtICNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblICNumber = New System.Windows.Forms.Label
        Me.txtDepartment = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblDepartment = New System.Windows.Forms.Label
        Me.cmbRole = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblRole = New System.Windows.Forms.Label
        Me.txtConfirmPassword = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblConfirmPassword = New System.Windows.Forms.Label
        Me.txtPassword = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblPassword = New System.Windows.Forms.Label
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.btnSequenceRangeType = New System.Windows.Forms.Button
        Me.lblStart = New System.Windows.Forms.Label
        Me.lblEnd = New System.Windows.Forms.Label
        Me.txtStartSequence = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtEndSequence = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.SuspendLayout()
        '
        'cmbSequenceRangeType
        '
        Me.cmbSequenceRangeType.BackColor = System.Drawing.Color.LightYellow
        Me.cmbSequenceRangeType.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Flat
        Me.cmbSequenceRangeType.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cmbSequenceRangeType.ColumnNum = 3
        Me.cmbSequenceRangeType.ColumnWidth = "80; 80; 80"
        Me.cmbSequenceRangeType.DisplayMember = "Text"
        Me.cmbSequenceRangeType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbSequenceRangeType.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbSequenceRangeType.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbSequenceRangeType.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.List
        Me.cmbSequenceRangeType.DropDownWidth = 260
        Me.cmbSequenceRangeType.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbSequenceRangeType.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbSequenceRangeType.GridLineHorizontal = True
        Me.cmbSequenceRangeType.GridLineVertical = True
        Me.cmbSequenceRangeType.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbSequenceRangeType.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico
        Me.cmbSequenceRangeType.Location = New System.Drawing.Point(169, 251)
        Me.cmbSequenceRangeType.ManagingFastMouseMoving = True
        Me.cmbSequenceRangeType.ManagingFastMouseMovingInterval = 30
        Me.cmbSequenceRangeType.Mandatory = True
        Me.cmbSequenceRangeType.Name = "cmbSequenceRangeType"
        Me.cmbSequenceRangeType.Size = New System.Drawing.Size(136, 21)
        Me.cmbSequenceRangeType.TabIndex = 7
        '
        'lblSequenceRangeType
        '
        Me.lblSequenceRangeType.BackColor = System.Drawing.Color.Transparent
        Me.lblSequenceRangeType.Location = New System.Drawing.Point(17, 251)
        Me.lblSequenceRangeType.Name = "lblSequenceRangeType"
        Me.lblSequenceRangeType.Size = New System.Drawing.Size(146, 20)
        Me.lblSequenceRangeType.TabIndex = 43
        Me.lblSequenceRangeType.Text = "Sequence Range Type :"
        Me.lblSequenceRangeType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMailboxID
        '
        Me.txtMailboxID.BackColor = System.Drawing.Color.LightYellow
        Me.txtMailboxID.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtMailboxID.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtMailboxID.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtMailboxID.Location = New System.Drawing.Point(169, 220)
        Me.txtMailboxID.Mandatory = True
        Me.txtMailboxID.MaxLength = 17
        Me.txtMailboxID.Name = "txtMailboxID"
        Me.txtMailboxID.Size = New System.Drawing.Size(136, 20)
        Me.txtMailboxID.TabIndex = 6
        '
        'lblMailbox
        '
        Me.lblMailbox.BackColor = System.Drawing.Color.Transparent
        Me.lblMailbox.Location = New System.Drawing.Point(17, 220)
        Me.lblMailbox.Name = "lblMailbox"
        Me.lblMailbox.Size = New System.Drawing.Size(128, 20)
        Me.lblMailbox.TabIndex = 41
        Me.lblMailbox.Text = "Mailbox :"
        Me.lblMailbox.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbNationality
        '
        Me.cmbNationality.BackColor = System.Drawing.Color.LightYellow
        Me.cmbNationality.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Flat
        Me.cmbNationality.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbNationality.ColumnNum = 2
        Me.cmbNationality.ColumnWidth = "120;120"
        Me.cmbNationality.DisplayMember = "Text"
        Me.cmbNationality.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbNationality.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbNationality.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbNationality.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.List
        Me.cmbNationality.DropDownWidth = 260
        Me.cmbNationality.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbNationality.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbNationality.GridLineHorizontal = True
        Me.cmbNationality.GridLineVertical = True
        Me.cmbNationality.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbNationality.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico
        Me.cmbNationality.Location = New System.Drawing.Point(169, 154)
        Me.cmbNationality.ManagingFastMouseMoving = True
        Me.cmbNationality.ManagingFastMouseMovingInterval = 30
        Me.cmbNationality.Mandatory = True
        Me.cmbNationality.Name = "cmbNationality"
        Me.cmbNationality.Size = New System.Drawing.Size(136, 21)
        Me.cmbNationality.TabIndex = 4
        '
        'lblNationality
        '
        Me.lblNationality.BackColor = System.Drawing.Color.Transparent
        Me.lblNationality.Location = New System.Drawing.Point(17, 155)
        Me.lblNationality.Name = "lblNationality"
        Me.lblNationality.Size = New System.Drawing.Size(128, 20)
        Me.lblNationality.TabIndex = 37
        Me.lblNationality.Text = "Nationality :"
        Me.lblNationality.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtICNumber
        '
        Me.txtICNumber.BackColor = System.Drawing.Color.LightYellow
        Me.txtICNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtICNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtICNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtICNumber.Location = New System.Drawing.Point(169, 186)
        Me.txtICNumber.Mandatory = True
        Me.txtICNumber.MaxLength = 17
        Me.txtICNumber.Name = "txtICNumber"
        Me.txtICNumber.Size = New System.Drawing.Size(136, 20)
        Me.txtICNumber.TabIndex = 5
        '
        'lblICNumber
        '
        Me.lblICNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblICNumber.Location = New System.Drawing.Point(17, 186)
        Me.lblICNumber.Name = "lblICNumber"
        Me.lblICNumber.Size = New System.Drawing.Size(128, 20)
        Me.lblICNumber.TabIndex = 39
        Me.lblICNumber.Text = "IC Number :"
        Me.lblICNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDepartment
        '
        Me.txtDepartment.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDepartment.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtDepartment.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtDepartment.Location = New System.Drawing.Point(169, 125)
        Me.txtDepartment.Mandatory = False
        Me.txtDepartment.MaxLength = 35
        Me.txtDepartment.Name = "txtDepartment"
        Me.txtDepartment.Size = New System.Drawing.Size(176, 20)
        Me.txtDepartment.TabIndex = 3
        '
        'lblDepartment
        '
        Me.lblDepartment.BackColor = System.Drawing.Color.Transparent
        Me.lblDepartment.Location = New System.Drawing.Point(17, 125)
        Me.lblDepartment.Name = "lblDepartment"
        Me.lblDepartment.Size = New System.Drawing.Size(128, 20)
        Me.lblDepartment.TabIndex = 35
        Me.lblDepartment.Text = "Department :"
        Me.lblDepartment.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbRole
        '
        Me.cmbRole.BackColor = System.Drawing.Color.LightYellow
        Me.cmbRole.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Flat
        Me.cmbRole.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbRole.ColumnNum = 2
        Me.cmbRole.ColumnWidth = "30;120"
        Me.cmbRole.DisplayMember = "Text"
        Me.cmbRole.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbRole.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbRole.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbRole.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.List
        Me.cmbRole.DropDownWidth = 200
        Me.cmbRole.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbRole.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbRole.GridLineHorizontal = True
        Me.cmbRole.GridLineVertical = True
        Me.cmbRole.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbRole.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico
        Me.cmbRole.Location = New System.Drawing.Point(169, 92)
        Me.cmbRole.ManagingFastMouseMoving = True
        Me.cmbRole.ManagingFastMouseMovingInterval = 30
        Me.cmbRole.Mandatory = True
        Me.cmbRole.Name = "cmbRole"
        Me.cmbRole.Size = New System.Drawing.Size(136, 21)
        Me.cmbRole.TabIndex = 2
        '
        'lblRole
        '
        Me.lblRole.BackColor = System.Drawing.Color.Transparent
        Me.lblRole.Location = New System.Drawing.Point(17, 93)
        Me.lblRole.Name = "lblRole"
        Me.lblRole.Size = New System.Drawing.Size(128, 20)
        Me.lblRole.TabIndex = 33
        Me.lblRole.Text = "Role :"
        Me.lblRole.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtConfirmPassword
        '
        Me.txtConfirmPassword.BackColor = System.Drawing.Color.LightYellow
        Me.txtConfirmPassword.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtConfirmPassword.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtConfirmPassword.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtConfirmPassword.Location = New System.Drawing.Point(169, 59)
        Me.txtConfirmPassword.Mandatory = True
        Me.txtConfirmPassword.MaxLength = 8
        Me.txtConfirmPassword.Name = "txtConfirmPassword"
        Me.txtConfirmPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.txtConfirmPassword.Size = New System.Drawing.Size(120, 20)
        Me.txtConfirmPassword.TabIndex = 1
        '
        'lblConfirmPassword
        '
        Me.lblConfirmPassword.BackColor = System.Drawing.Color.Transparent
        Me.lblConfirmPassword.Location = New System.Drawing.Point(17, 59)
        Me.lblConfirmPassword.Name = "lblConfirmPassword"
        Me.lblConfirmPassword.Size = New System.Drawing.Size(128, 20)
        Me.lblConfirmPassword.TabIndex = 31
        Me.lblConfirmPassword.Text = "Confirm Password :"
        Me.lblConfirmPassword.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPassword
        '
        Me.txtPassword.BackColor = System.Drawing.Color.LightYellow
        Me.txtPassword.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPassword.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtPassword.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtPassword.Location = New System.Drawing.Point(169, 27)
        Me.txtPassword.Mandatory = True
        Me.txtPassword.MaxLength = 8
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.txtPassword.Size = New System.Drawing.Size(120, 20)
        Me.txtPassword.TabIndex = 0
        '
        'lblPassword
        '
        Me.lblPassword.BackColor = System.Drawing.Color.Transparent
        Me.lblPassword.Location = New System.Drawing.Point(17, 27)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(128, 20)
        Me.lblPassword.TabIndex = 29
        Me.lblPassword.Text = "Password :"
        Me.lblPassword.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Account Info"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(510, 18)
        Me.PaneCaption1.TabIndex = 46
        '
        'btnSequenceRangeType
        '
        Me.btnSequenceRangeType.Location = New System.Drawing.Point(311, 251)
        Me.btnSequenceRangeType.Name = "btnSequenceRangeType"
        Me.btnSequenceRangeType.Size = New System.Drawing.Size(155, 23)
        Me.btnSequenceRangeType.TabIndex = 8
        Me.btnSequenceRangeType.Text = "Sequence Range Type..."
        Me.btnSequenceRangeType.UseVisualStyleBackColor = True
        '
        'lblStart
        '
        Me.lblStart.AutoSize = True
        Me.lblStart.BackColor = System.Drawing.Color.Transparent
        Me.lblStart.Location = New System.Drawing.Point(168, 281)
        Me.lblStart.Name = "lblStart"
        Me.lblStart.Size = New System.Drawing.Size(33, 14)
        Me.lblStart.TabIndex = 48
        Me.lblStart.Text = "Start"
        '
        'lblEnd
        '
        Me.lblEnd.AutoSize = True
        Me.lblEnd.BackColor = System.Drawing.Color.Transparent
        Me.lblEnd.Location = New System.Drawing.Point(304, 281)
        Me.lblEnd.Name = "lblEnd"
        Me.lblEnd.Size = New System.Drawing.Size(27, 14)
        Me.lblEnd.TabIndex = 49
        Me.lblEnd.Text = "End"
        '
        'txtStartSequence
        '
        Me.txtStartSequence.DecimalPosition = 0
        Me.txtStartSequence.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtStartSequence.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtStartSequence.Location = New System.Drawing.Point(207, 278)
        Me.txtStartSequence.Mandatory = False
        Me.txtStartSequence.Name = "txtStartSequence"
        Me.txtStartSequence.ReadOnly = True
        Me.txtStartSequence.Size = New System.Drawing.Size(66, 20)
        Me.txtStartSequence.TabIndex = 9
        '
        'txtEndSequence
        '
        Me.txtEndSequence.DecimalPosition = 0
        Me.txtEndSequence.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtEndSequence.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtEndSequence.Location = New System.Drawing.Point(337, 278)
        Me.txtEndSequence.Mandatory = False
        Me.txtEndSequence.Name = "txtEndSequence"
        Me.txtEndSequence.ReadOnly = True
        Me.txtEndSequence.Size = New System.Drawing.Size(66, 20)
        Me.txtEndSequence.TabIndex = 10
        '
        'pnlAccount
        '
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.txtEndSequence)
        Me.Controls.Add(Me.txtStartSequence)
        Me.Controls.Add(Me.lblEnd)
        Me.Controls.Add(Me.lblStart)
        Me.Controls.Add(Me.btnSequenceRangeType)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.cmbSequenceRangeType)
        Me.Controls.Add(Me.lblSequenceRangeType)
        Me.Controls.Add(Me.txtMailboxID)
        Me.Controls.Add(Me.lblMailbox)
        Me.Controls.Add(Me.cmbNationality)
        Me.Controls.Add(Me.lblNationality)
        Me.Controls.Add(Me.txtICNumber)
        Me.Controls.Add(Me.lblICNumber)
        Me.Controls.Add(Me.txtDepartment)
        Me.Controls.Add(Me.lblDepartment)
        Me.Controls.Add(Me.cmbRole)
        Me.Controls.Add(Me.lblRole)
        Me.Controls.Add(Me.txtConfirmPassword)
        Me.Controls.Add(Me.lblConfirmPassword)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.lblPassword)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "pnlAccount"
        Me.Size = New System.Drawing.Size(510, 324)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbSequenceRangeType As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblSequenceRangeType As System.Windows.Forms.Label
    Friend WithEvents txtMailboxID As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblMailbox As System.Windows.Forms.Label
    Friend WithEvents cmbNationality As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblNationality As System.Windows.Forms.Label
    Friend WithEvents txtICNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblICNumber As System.Windows.Forms.Label
    Friend WithEvents txtDepartment As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblDepartment As System.Windows.Forms.Label
    Friend WithEvents cmbRole As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblRole As System.Windows.Forms.Label
    Friend WithEvents txtConfirmPassword As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblConfirmPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents btnSequenceRangeType As System.Windows.Forms.Button
    Friend WithEvents lblStart As System.Windows.Forms.Label
    Friend WithEvents lblEnd As System.Windows.Forms.Label
    Friend WithEvents txtStartSequence As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtEndSequence As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
End Class
