<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Party05
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Descrizione necessaria a Progettazione componenti.
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione componenti.
    'Può essere modificata in Progettazione componenti.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblInhouseShortCode = New System.Windows.Forms.Label
        Me.lblCRNumber = New System.Windows.Forms.Label
        Me.lblCompanyName = New System.Windows.Forms.Label
        Me.cmbHandlingAgentShortCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.cmbHandlingAgentCRNumber = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.cmbHandlingAgentName1 = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.txtHandlingAgentName2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtHandlingAgentName3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.btnAdd1 = New System.Windows.Forms.Button
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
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
        'cmbHandlingAgentShortCode
        '
        Me.cmbHandlingAgentShortCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.None
        Me.cmbHandlingAgentShortCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbHandlingAgentShortCode.ColumnNum = 3
        Me.cmbHandlingAgentShortCode.ColumnWidth = "80;80;250"
        Me.cmbHandlingAgentShortCode.DisplayMember = "Text"
        Me.cmbHandlingAgentShortCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbHandlingAgentShortCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbHandlingAgentShortCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbHandlingAgentShortCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbHandlingAgentShortCode.DropDownWidth = 430
        Me.cmbHandlingAgentShortCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbHandlingAgentShortCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbHandlingAgentShortCode.GridLineHorizontal = True
        Me.cmbHandlingAgentShortCode.GridLineVertical = True
        Me.cmbHandlingAgentShortCode.IntegralHeight = False
        Me.cmbHandlingAgentShortCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbHandlingAgentShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.None
        Me.cmbHandlingAgentShortCode.Location = New System.Drawing.Point(113, 22)
        Me.cmbHandlingAgentShortCode.ManagingFastMouseMoving = True
        Me.cmbHandlingAgentShortCode.ManagingFastMouseMovingInterval = 30
        Me.cmbHandlingAgentShortCode.Mandatory = False
        Me.cmbHandlingAgentShortCode.MaxLength = 10
        Me.cmbHandlingAgentShortCode.Name = "cmbHandlingAgentShortCode"
        Me.cmbHandlingAgentShortCode.Size = New System.Drawing.Size(118, 21)
        Me.cmbHandlingAgentShortCode.TabIndex = 4
        Me.cmbHandlingAgentShortCode.TabStop = False
        '
        'cmbHandlingAgentCRNumber
        '
        Me.cmbHandlingAgentCRNumber.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.None
        Me.cmbHandlingAgentCRNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbHandlingAgentCRNumber.ColumnNum = 3
        Me.cmbHandlingAgentCRNumber.ColumnWidth = "80;80;250"
        Me.cmbHandlingAgentCRNumber.DisplayMember = "Text"
        Me.cmbHandlingAgentCRNumber.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbHandlingAgentCRNumber.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbHandlingAgentCRNumber.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbHandlingAgentCRNumber.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbHandlingAgentCRNumber.DropDownWidth = 430
        Me.cmbHandlingAgentCRNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbHandlingAgentCRNumber.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbHandlingAgentCRNumber.GridLineHorizontal = True
        Me.cmbHandlingAgentCRNumber.GridLineVertical = True
        Me.cmbHandlingAgentCRNumber.IntegralHeight = False
        Me.cmbHandlingAgentCRNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbHandlingAgentCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.None
        Me.cmbHandlingAgentCRNumber.Location = New System.Drawing.Point(237, 22)
        Me.cmbHandlingAgentCRNumber.ManagingFastMouseMoving = True
        Me.cmbHandlingAgentCRNumber.ManagingFastMouseMovingInterval = 30
        Me.cmbHandlingAgentCRNumber.Mandatory = False
        Me.cmbHandlingAgentCRNumber.MaxLength = 17
        Me.cmbHandlingAgentCRNumber.Name = "cmbHandlingAgentCRNumber"
        Me.cmbHandlingAgentCRNumber.Size = New System.Drawing.Size(160, 21)
        Me.cmbHandlingAgentCRNumber.TabIndex = 5
        Me.cmbHandlingAgentCRNumber.TabStop = False
        '
        'cmbHandlingAgentName1
        '
        Me.cmbHandlingAgentName1.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.None
        Me.cmbHandlingAgentName1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbHandlingAgentName1.ColumnNum = 3
        Me.cmbHandlingAgentName1.ColumnWidth = "250;80;60"
        Me.cmbHandlingAgentName1.DisplayMember = "Text"
        Me.cmbHandlingAgentName1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbHandlingAgentName1.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbHandlingAgentName1.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbHandlingAgentName1.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbHandlingAgentName1.DropDownWidth = 410
        Me.cmbHandlingAgentName1.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbHandlingAgentName1.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbHandlingAgentName1.GridLineHorizontal = True
        Me.cmbHandlingAgentName1.GridLineVertical = True
        Me.cmbHandlingAgentName1.IntegralHeight = False
        Me.cmbHandlingAgentName1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbHandlingAgentName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.None
        Me.cmbHandlingAgentName1.Location = New System.Drawing.Point(405, 22)
        Me.cmbHandlingAgentName1.ManagingFastMouseMoving = True
        Me.cmbHandlingAgentName1.ManagingFastMouseMovingInterval = 30
        Me.cmbHandlingAgentName1.Mandatory = False
        Me.cmbHandlingAgentName1.MaxLength = 50
        Me.cmbHandlingAgentName1.Name = "cmbHandlingAgentName1"
        Me.cmbHandlingAgentName1.Size = New System.Drawing.Size(360, 21)
        Me.cmbHandlingAgentName1.TabIndex = 6
        '
        'txtHandlingAgentName2
        '
        Me.txtHandlingAgentName2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtHandlingAgentName2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtHandlingAgentName2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtHandlingAgentName2.Location = New System.Drawing.Point(405, 45)
        Me.txtHandlingAgentName2.Mandatory = False
        Me.txtHandlingAgentName2.MaxLength = 50
        Me.txtHandlingAgentName2.Name = "txtHandlingAgentName2"
        Me.txtHandlingAgentName2.Size = New System.Drawing.Size(360, 20)
        Me.txtHandlingAgentName2.TabIndex = 8
        '
        'txtHandlingAgentName3
        '
        Me.txtHandlingAgentName3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtHandlingAgentName3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtHandlingAgentName3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtHandlingAgentName3.Location = New System.Drawing.Point(405, 67)
        Me.txtHandlingAgentName3.Mandatory = False
        Me.txtHandlingAgentName3.MaxLength = 35
        Me.txtHandlingAgentName3.Name = "txtHandlingAgentName3"
        Me.txtHandlingAgentName3.Size = New System.Drawing.Size(360, 20)
        Me.txtHandlingAgentName3.TabIndex = 9
        Me.txtHandlingAgentName3.TabStop = False
        Me.txtHandlingAgentName3.Visible = False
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
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Handling Agent"
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(-1, 25)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(108, 18)
        Me.PaneCaption1.TabIndex = 10
        '
        'Party05
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.btnAdd1)
        Me.Controls.Add(Me.txtHandlingAgentName3)
        Me.Controls.Add(Me.txtHandlingAgentName2)
        Me.Controls.Add(Me.cmbHandlingAgentName1)
        Me.Controls.Add(Me.cmbHandlingAgentCRNumber)
        Me.Controls.Add(Me.cmbHandlingAgentShortCode)
        Me.Controls.Add(Me.lblCompanyName)
        Me.Controls.Add(Me.lblCRNumber)
        Me.Controls.Add(Me.lblInhouseShortCode)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Party05"
        Me.Size = New System.Drawing.Size(810, 90)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblInhouseShortCode As System.Windows.Forms.Label
    Friend WithEvents lblCRNumber As System.Windows.Forms.Label
    Friend WithEvents lblCompanyName As System.Windows.Forms.Label
    Friend WithEvents cmbHandlingAgentShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbHandlingAgentCRNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbHandlingAgentName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtHandlingAgentName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtHandlingAgentName3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents btnAdd1 As System.Windows.Forms.Button
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption

End Class
