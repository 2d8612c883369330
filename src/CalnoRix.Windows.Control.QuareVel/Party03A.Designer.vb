<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Party03A
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PaneCaption2 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.txtImporterName2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.cmbImporterName1 = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.cmbImporterCRNumber = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.btnAdd2 = New System.Windows.Forms.Button
        Me.cmbImporterShortCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.txtInCarrierName2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.cmbInCarrierName1 = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.cmbInCarrierCRNumber = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.btnAdd1 = New System.Windows.Forms.Button
        Me.cmbInCarrierShortCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblCompanyName = New System.Windows.Forms.Label
        Me.lblCRNumber = New System.Windows.Forms.Label
        Me.lblInhouseShortCode = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'PaneCaption2
        '
        Me.PaneCaption2.Caption = "Importer"
        Me.PaneCaption2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption2.Location = New System.Drawing.Point(2, 71)
        Me.PaneCaption2.Name = "PaneCaption2"
        Me.PaneCaption2.Size = New System.Drawing.Size(107, 18)
        Me.PaneCaption2.TabIndex = 59
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "In-Carrier Agent"
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(2, 20)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(107, 18)
        Me.PaneCaption1.TabIndex = 58
        '
        'txtImporterName2
        '
        Me.txtImporterName2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtImporterName2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtImporterName2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtImporterName2.Location = New System.Drawing.Point(407, 91)
        Me.txtImporterName2.Mandatory = False
        Me.txtImporterName2.MaxLength = 35
        Me.txtImporterName2.Name = "txtImporterName2"
        Me.txtImporterName2.Size = New System.Drawing.Size(360, 20)
        Me.txtImporterName2.TabIndex = 45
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
        Me.cmbImporterName1.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownList
        Me.cmbImporterName1.DropDownWidth = 410
        Me.cmbImporterName1.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbImporterName1.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbImporterName1.GridLineHorizontal = True
        Me.cmbImporterName1.GridLineVertical = True
        Me.cmbImporterName1.IntegralHeight = False
        Me.cmbImporterName1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbImporterName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DaDefinire
        Me.cmbImporterName1.Location = New System.Drawing.Point(407, 68)
        Me.cmbImporterName1.ManagingFastMouseMoving = True
        Me.cmbImporterName1.ManagingFastMouseMovingInterval = 30
        Me.cmbImporterName1.Mandatory = False
        Me.cmbImporterName1.MaxLength = 35
        Me.cmbImporterName1.Name = "cmbImporterName1"
        Me.cmbImporterName1.Size = New System.Drawing.Size(360, 21)
        Me.cmbImporterName1.TabIndex = 43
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
        Me.cmbImporterCRNumber.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownList
        Me.cmbImporterCRNumber.DropDownWidth = 440
        Me.cmbImporterCRNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbImporterCRNumber.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbImporterCRNumber.GridLineHorizontal = True
        Me.cmbImporterCRNumber.GridLineVertical = True
        Me.cmbImporterCRNumber.IntegralHeight = False
        Me.cmbImporterCRNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbImporterCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DaDefinire
        Me.cmbImporterCRNumber.Location = New System.Drawing.Point(239, 68)
        Me.cmbImporterCRNumber.ManagingFastMouseMoving = True
        Me.cmbImporterCRNumber.ManagingFastMouseMovingInterval = 30
        Me.cmbImporterCRNumber.Mandatory = False
        Me.cmbImporterCRNumber.MaxLength = 17
        Me.cmbImporterCRNumber.Name = "cmbImporterCRNumber"
        Me.cmbImporterCRNumber.Size = New System.Drawing.Size(160, 21)
        Me.cmbImporterCRNumber.TabIndex = 42
        Me.cmbImporterCRNumber.TabStop = False
        '
        'btnAdd2
        '
        Me.btnAdd2.Location = New System.Drawing.Point(770, 68)
        Me.btnAdd2.Name = "btnAdd2"
        Me.btnAdd2.Size = New System.Drawing.Size(39, 23)
        Me.btnAdd2.TabIndex = 44
        Me.btnAdd2.Text = "Add"
        Me.btnAdd2.UseVisualStyleBackColor = True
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
        Me.cmbImporterShortCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownList
        Me.cmbImporterShortCode.DropDownWidth = 300
        Me.cmbImporterShortCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbImporterShortCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbImporterShortCode.GridLineHorizontal = True
        Me.cmbImporterShortCode.GridLineVertical = True
        Me.cmbImporterShortCode.IntegralHeight = False
        Me.cmbImporterShortCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbImporterShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DaDefinire
        Me.cmbImporterShortCode.Location = New System.Drawing.Point(115, 68)
        Me.cmbImporterShortCode.ManagingFastMouseMoving = True
        Me.cmbImporterShortCode.ManagingFastMouseMovingInterval = 30
        Me.cmbImporterShortCode.Mandatory = False
        Me.cmbImporterShortCode.MaxLength = 10
        Me.cmbImporterShortCode.Name = "cmbImporterShortCode"
        Me.cmbImporterShortCode.Size = New System.Drawing.Size(118, 21)
        Me.cmbImporterShortCode.TabIndex = 41
        Me.cmbImporterShortCode.TabStop = False
        '
        'txtInCarrierName2
        '
        Me.txtInCarrierName2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtInCarrierName2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtInCarrierName2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtInCarrierName2.Location = New System.Drawing.Point(407, 40)
        Me.txtInCarrierName2.Mandatory = False
        Me.txtInCarrierName2.MaxLength = 50
        Me.txtInCarrierName2.Name = "txtInCarrierName2"
        Me.txtInCarrierName2.Size = New System.Drawing.Size(360, 20)
        Me.txtInCarrierName2.TabIndex = 39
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
        Me.cmbInCarrierName1.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownList
        Me.cmbInCarrierName1.DropDownWidth = 410
        Me.cmbInCarrierName1.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbInCarrierName1.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbInCarrierName1.GridLineHorizontal = True
        Me.cmbInCarrierName1.GridLineVertical = True
        Me.cmbInCarrierName1.IntegralHeight = False
        Me.cmbInCarrierName1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbInCarrierName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DaDefinire
        Me.cmbInCarrierName1.Location = New System.Drawing.Point(407, 17)
        Me.cmbInCarrierName1.ManagingFastMouseMoving = True
        Me.cmbInCarrierName1.ManagingFastMouseMovingInterval = 30
        Me.cmbInCarrierName1.Mandatory = False
        Me.cmbInCarrierName1.MaxLength = 50
        Me.cmbInCarrierName1.Name = "cmbInCarrierName1"
        Me.cmbInCarrierName1.Size = New System.Drawing.Size(360, 21)
        Me.cmbInCarrierName1.TabIndex = 37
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
        Me.cmbInCarrierCRNumber.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownList
        Me.cmbInCarrierCRNumber.DropDownWidth = 440
        Me.cmbInCarrierCRNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbInCarrierCRNumber.Font = New System.Drawing.Font("Arial", 8.28!, System.Drawing.FontStyle.Bold)
        Me.cmbInCarrierCRNumber.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbInCarrierCRNumber.GridLineHorizontal = True
        Me.cmbInCarrierCRNumber.GridLineVertical = True
        Me.cmbInCarrierCRNumber.IntegralHeight = False
        Me.cmbInCarrierCRNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbInCarrierCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DaDefinire
        Me.cmbInCarrierCRNumber.Location = New System.Drawing.Point(239, 17)
        Me.cmbInCarrierCRNumber.ManagingFastMouseMoving = True
        Me.cmbInCarrierCRNumber.ManagingFastMouseMovingInterval = 30
        Me.cmbInCarrierCRNumber.Mandatory = False
        Me.cmbInCarrierCRNumber.MaxLength = 17
        Me.cmbInCarrierCRNumber.Name = "cmbInCarrierCRNumber"
        Me.cmbInCarrierCRNumber.Size = New System.Drawing.Size(160, 21)
        Me.cmbInCarrierCRNumber.TabIndex = 36
        Me.cmbInCarrierCRNumber.TabStop = False
        '
        'btnAdd1
        '
        Me.btnAdd1.Location = New System.Drawing.Point(770, 17)
        Me.btnAdd1.Name = "btnAdd1"
        Me.btnAdd1.Size = New System.Drawing.Size(39, 23)
        Me.btnAdd1.TabIndex = 38
        Me.btnAdd1.Text = "Add"
        Me.btnAdd1.UseVisualStyleBackColor = True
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
        Me.cmbInCarrierShortCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownList
        Me.cmbInCarrierShortCode.DropDownWidth = 300
        Me.cmbInCarrierShortCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbInCarrierShortCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbInCarrierShortCode.GridLineHorizontal = True
        Me.cmbInCarrierShortCode.GridLineVertical = True
        Me.cmbInCarrierShortCode.IntegralHeight = False
        Me.cmbInCarrierShortCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbInCarrierShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DaDefinire
        Me.cmbInCarrierShortCode.Location = New System.Drawing.Point(115, 17)
        Me.cmbInCarrierShortCode.ManagingFastMouseMoving = True
        Me.cmbInCarrierShortCode.ManagingFastMouseMovingInterval = 30
        Me.cmbInCarrierShortCode.Mandatory = False
        Me.cmbInCarrierShortCode.MaxLength = 10
        Me.cmbInCarrierShortCode.Name = "cmbInCarrierShortCode"
        Me.cmbInCarrierShortCode.Size = New System.Drawing.Size(118, 21)
        Me.cmbInCarrierShortCode.TabIndex = 35
        Me.cmbInCarrierShortCode.TabStop = False
        '
        'lblCompanyName
        '
        Me.lblCompanyName.AutoSize = True
        Me.lblCompanyName.BackColor = System.Drawing.Color.Transparent
        Me.lblCompanyName.Location = New System.Drawing.Point(404, 0)
        Me.lblCompanyName.Name = "lblCompanyName"
        Me.lblCompanyName.Size = New System.Drawing.Size(93, 14)
        Me.lblCompanyName.TabIndex = 34
        Me.lblCompanyName.Text = "Company Name"
        '
        'lblCRNumber
        '
        Me.lblCRNumber.AutoSize = True
        Me.lblCRNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblCRNumber.Font = New System.Drawing.Font("Arial", 8.28!, System.Drawing.FontStyle.Bold)
        Me.lblCRNumber.Location = New System.Drawing.Point(236, 0)
        Me.lblCRNumber.Name = "lblCRNumber"
        Me.lblCRNumber.Size = New System.Drawing.Size(30, 15)
        Me.lblCRNumber.TabIndex = 33
        Me.lblCRNumber.Text = "UEN"
        '
        'lblInhouseShortCode
        '
        Me.lblInhouseShortCode.AutoSize = True
        Me.lblInhouseShortCode.BackColor = System.Drawing.Color.Transparent
        Me.lblInhouseShortCode.Location = New System.Drawing.Point(112, 0)
        Me.lblInhouseShortCode.Name = "lblInhouseShortCode"
        Me.lblInhouseShortCode.Size = New System.Drawing.Size(121, 14)
        Me.lblInhouseShortCode.TabIndex = 32
        Me.lblInhouseShortCode.Text = "In-house/Short Code"
        '
        'Party03A
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.PaneCaption2)
        Me.Controls.Add(Me.PaneCaption1)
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
        Me.Name = "Party03A"
        Me.Size = New System.Drawing.Size(810, 119)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PaneCaption2 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents txtImporterName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents cmbImporterName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbImporterCRNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd2 As System.Windows.Forms.Button
    Friend WithEvents cmbImporterShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtInCarrierName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents cmbInCarrierName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbInCarrierCRNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd1 As System.Windows.Forms.Button
    Friend WithEvents cmbInCarrierShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblCompanyName As System.Windows.Forms.Label
    Friend WithEvents lblCRNumber As System.Windows.Forms.Label
    Friend WithEvents lblInhouseShortCode As System.Windows.Forms.Label

End Class
