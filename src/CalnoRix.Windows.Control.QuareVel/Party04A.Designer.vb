Imports CalnoRix.Windows.Control.Base
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Party04A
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
        Me.lblCompanyName = New System.Windows.Forms.Label
        Me.lblInhouseShortCode = New System.Windows.Forms.Label
        Me.cmbEndUserShortCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.btnAdd1 = New System.Windows.Forms.Button
        Me.txtEndUserAddress1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtEndUserName2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtEndUserAddress2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblAddress = New System.Windows.Forms.Label
        Me.cmbEndUserName1 = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.txtEndUserAddress3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.txtEndUserName3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.SuspendLayout()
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
        'cmbEndUserShortCode
        '
        Me.cmbEndUserShortCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fisso
        Me.cmbEndUserShortCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbEndUserShortCode.ColumnNum = 3
        Me.cmbEndUserShortCode.ColumnWidth = "60;80;250"
        Me.cmbEndUserShortCode.DisplayMember = "Text"
        Me.cmbEndUserShortCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbEndUserShortCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbEndUserShortCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbEndUserShortCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Tabella
        Me.cmbEndUserShortCode.DropDownWidth = 410
        Me.cmbEndUserShortCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbEndUserShortCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbEndUserShortCode.GridLineHorizontal = True
        Me.cmbEndUserShortCode.GridLineVertical = True
        Me.cmbEndUserShortCode.IntegralHeight = False
        Me.cmbEndUserShortCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbEndUserShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbEndUserShortCode.Location = New System.Drawing.Point(113, 22)
        Me.cmbEndUserShortCode.ManagingFastMouseMoving = True
        Me.cmbEndUserShortCode.ManagingFastMouseMovingInterval = 30
        Me.cmbEndUserShortCode.Mandatory = False
        Me.cmbEndUserShortCode.MaxLength = 10
        Me.cmbEndUserShortCode.Name = "cmbEndUserShortCode"
        Me.cmbEndUserShortCode.Size = New System.Drawing.Size(118, 21)
        Me.cmbEndUserShortCode.TabIndex = 4
        Me.cmbEndUserShortCode.TabStop = False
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
        'txtEndUserAddress1
        '
        Me.txtEndUserAddress1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtEndUserAddress1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtEndUserAddress1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtEndUserAddress1.Location = New System.Drawing.Point(405, 106)
        Me.txtEndUserAddress1.Mandatory = False
        Me.txtEndUserAddress1.MaxLength = 35
        Me.txtEndUserAddress1.Name = "txtEndUserAddress1"
        Me.txtEndUserAddress1.Size = New System.Drawing.Size(360, 20)
        Me.txtEndUserAddress1.TabIndex = 10
        '
        'txtEndUserName2
        '
        Me.txtEndUserName2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtEndUserName2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtEndUserName2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtEndUserName2.Location = New System.Drawing.Point(405, 45)
        Me.txtEndUserName2.Mandatory = False
        Me.txtEndUserName2.MaxLength = 35
        Me.txtEndUserName2.Name = "txtEndUserName2"
        Me.txtEndUserName2.Size = New System.Drawing.Size(360, 20)
        Me.txtEndUserName2.TabIndex = 8
        '
        'txtEndUserAddress2
        '
        Me.txtEndUserAddress2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtEndUserAddress2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtEndUserAddress2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtEndUserAddress2.Location = New System.Drawing.Point(405, 128)
        Me.txtEndUserAddress2.Mandatory = False
        Me.txtEndUserAddress2.MaxLength = 35
        Me.txtEndUserAddress2.Name = "txtEndUserAddress2"
        Me.txtEndUserAddress2.Size = New System.Drawing.Size(360, 20)
        Me.txtEndUserAddress2.TabIndex = 11
        '
        'lblAddress
        '
        Me.lblAddress.AutoSize = True
        Me.lblAddress.BackColor = System.Drawing.Color.Transparent
        Me.lblAddress.Location = New System.Drawing.Point(402, 89)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(55, 14)
        Me.lblAddress.TabIndex = 9
        Me.lblAddress.Text = "Address"
        '
        'cmbEndUserName1
        '
        Me.cmbEndUserName1.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fisso
        Me.cmbEndUserName1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbEndUserName1.ColumnNum = 3
        Me.cmbEndUserName1.ColumnWidth = "250;60;80"
        Me.cmbEndUserName1.DisplayMember = "Text"
        Me.cmbEndUserName1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbEndUserName1.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbEndUserName1.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbEndUserName1.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Tabella
        Me.cmbEndUserName1.DropDownWidth = 410
        Me.cmbEndUserName1.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbEndUserName1.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbEndUserName1.GridLineHorizontal = True
        Me.cmbEndUserName1.GridLineVertical = True
        Me.cmbEndUserName1.IntegralHeight = False
        Me.cmbEndUserName1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbEndUserName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbEndUserName1.Location = New System.Drawing.Point(405, 22)
        Me.cmbEndUserName1.ManagingFastMouseMoving = True
        Me.cmbEndUserName1.ManagingFastMouseMovingInterval = 30
        Me.cmbEndUserName1.Mandatory = False
        Me.cmbEndUserName1.MaxLength = 35
        Me.cmbEndUserName1.Name = "cmbEndUserName1"
        Me.cmbEndUserName1.Size = New System.Drawing.Size(360, 21)
        Me.cmbEndUserName1.TabIndex = 6
        '
        'txtEndUserAddress3
        '
        Me.txtEndUserAddress3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtEndUserAddress3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtEndUserAddress3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtEndUserAddress3.Location = New System.Drawing.Point(405, 150)
        Me.txtEndUserAddress3.Mandatory = False
        Me.txtEndUserAddress3.MaxLength = 35
        Me.txtEndUserAddress3.Name = "txtEndUserAddress3"
        Me.txtEndUserAddress3.Size = New System.Drawing.Size(360, 20)
        Me.txtEndUserAddress3.TabIndex = 12
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "End User"
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 25)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(110, 18)
        Me.PaneCaption1.TabIndex = 13
        '
        'txtEndUserName3
        '
        Me.txtEndUserName3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtEndUserName3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtEndUserName3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtEndUserName3.Location = New System.Drawing.Point(405, 68)
        Me.txtEndUserName3.Mandatory = False
        Me.txtEndUserName3.MaxLength = 35
        Me.txtEndUserName3.Name = "txtEndUserName3"
        Me.txtEndUserName3.Size = New System.Drawing.Size(360, 20)
        Me.txtEndUserName3.TabIndex = 14
        '
        'Party04A
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.txtEndUserName3)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtEndUserAddress3)
        Me.Controls.Add(Me.cmbEndUserName1)
        Me.Controls.Add(Me.lblAddress)
        Me.Controls.Add(Me.txtEndUserAddress2)
        Me.Controls.Add(Me.txtEndUserName2)
        Me.Controls.Add(Me.txtEndUserAddress1)
        Me.Controls.Add(Me.btnAdd1)
        Me.Controls.Add(Me.cmbEndUserShortCode)
        Me.Controls.Add(Me.lblInhouseShortCode)
        Me.Controls.Add(Me.lblCompanyName)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Party04A"
        Me.Size = New System.Drawing.Size(810, 174)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCompanyName As System.Windows.Forms.Label
    Friend WithEvents lblInhouseShortCode As System.Windows.Forms.Label
    Friend WithEvents cmbEndUserShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd1 As System.Windows.Forms.Button
    Friend WithEvents txtEndUserAddress1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtEndUserName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtEndUserAddress2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents cmbEndUserName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtEndUserAddress3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents txtEndUserName3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox

End Class
