<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Party06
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
        Me.lblFreightForwarderShortCode = New System.Windows.Forms.Label
        Me.lblCRNumber = New System.Windows.Forms.Label
        Me.lblCompanyName = New System.Windows.Forms.Label
        Me.cmbFreightForwarderShortCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.btnAdd1 = New System.Windows.Forms.Button
        Me.cmbFreightForwarderCRNumber = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.cmbFreightForwarderName1 = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.txtFreightForwarderName2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtFreightForwarderName3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.PaneCaption2 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.LblNote = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblFreightForwarderShortCode
        '
        Me.lblFreightForwarderShortCode.AutoSize = True
        Me.lblFreightForwarderShortCode.BackColor = System.Drawing.Color.Transparent
        Me.lblFreightForwarderShortCode.Location = New System.Drawing.Point(110, 5)
        Me.lblFreightForwarderShortCode.Name = "lblFreightForwarderShortCode"
        Me.lblFreightForwarderShortCode.Size = New System.Drawing.Size(121, 14)
        Me.lblFreightForwarderShortCode.TabIndex = 1
        Me.lblFreightForwarderShortCode.Text = "In-house/Short Code"
        '
        'lblCRNumber
        '
        Me.lblCRNumber.AutoSize = True
        Me.lblCRNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblCRNumber.Location = New System.Drawing.Point(234, 5)
        Me.lblCRNumber.Name = "lblCRNumber"
        Me.lblCRNumber.Size = New System.Drawing.Size(27, 14)
        Me.lblCRNumber.TabIndex = 2
        Me.lblCRNumber.Text = "UEN"
        '
        'lblCompanyName
        '
        Me.lblCompanyName.AutoSize = True
        Me.lblCompanyName.BackColor = System.Drawing.Color.Transparent
        Me.lblCompanyName.Location = New System.Drawing.Point(402, 5)
        Me.lblCompanyName.Name = "lblCompanyName"
        Me.lblCompanyName.Size = New System.Drawing.Size(93, 14)
        Me.lblCompanyName.TabIndex = 3
        Me.lblCompanyName.Text = "Company Name"
        '
        'cmbFreightForwarderShortCode
        '
        Me.cmbFreightForwarderShortCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.SingleFixed3D
        Me.cmbFreightForwarderShortCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbFreightForwarderShortCode.ColumnNum = 3
        Me.cmbFreightForwarderShortCode.ColumnWidth = "80;80;250"
        Me.cmbFreightForwarderShortCode.DisplayMember = "Text"
        Me.cmbFreightForwarderShortCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbFreightForwarderShortCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbFreightForwarderShortCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbFreightForwarderShortCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbFreightForwarderShortCode.DropDownWidth = 430
        Me.cmbFreightForwarderShortCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbFreightForwarderShortCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbFreightForwarderShortCode.GridLineHorizontal = True
        Me.cmbFreightForwarderShortCode.GridLineVertical = True
        Me.cmbFreightForwarderShortCode.IntegralHeight = False
        Me.cmbFreightForwarderShortCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbFreightForwarderShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.None
        Me.cmbFreightForwarderShortCode.Location = New System.Drawing.Point(113, 22)
        Me.cmbFreightForwarderShortCode.ManagingFastMouseMoving = True
        Me.cmbFreightForwarderShortCode.ManagingFastMouseMovingInterval = 30
        Me.cmbFreightForwarderShortCode.Mandatory = False
        Me.cmbFreightForwarderShortCode.MaxLength = 10
        Me.cmbFreightForwarderShortCode.Name = "cmbFreightForwarderShortCode"
        Me.cmbFreightForwarderShortCode.Size = New System.Drawing.Size(118, 21)
        Me.cmbFreightForwarderShortCode.TabIndex = 6
        Me.cmbFreightForwarderShortCode.TabStop = False
        '
        'btnAdd1
        '
        Me.btnAdd1.Location = New System.Drawing.Point(768, 22)
        Me.btnAdd1.Name = "btnAdd1"
        Me.btnAdd1.Size = New System.Drawing.Size(39, 23)
        Me.btnAdd1.TabIndex = 9
        Me.btnAdd1.Text = "Add"
        Me.btnAdd1.UseVisualStyleBackColor = True
        '
        'cmbFreightForwarderCRNumber
        '
        Me.cmbFreightForwarderCRNumber.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.SingleFixed3D
        Me.cmbFreightForwarderCRNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbFreightForwarderCRNumber.ColumnNum = 3
        Me.cmbFreightForwarderCRNumber.ColumnWidth = "80;80;250"
        Me.cmbFreightForwarderCRNumber.DisplayMember = "Text"
        Me.cmbFreightForwarderCRNumber.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbFreightForwarderCRNumber.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbFreightForwarderCRNumber.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbFreightForwarderCRNumber.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbFreightForwarderCRNumber.DropDownWidth = 430
        Me.cmbFreightForwarderCRNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbFreightForwarderCRNumber.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbFreightForwarderCRNumber.GridLineHorizontal = True
        Me.cmbFreightForwarderCRNumber.GridLineVertical = True
        Me.cmbFreightForwarderCRNumber.IntegralHeight = False
        Me.cmbFreightForwarderCRNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbFreightForwarderCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.None
        Me.cmbFreightForwarderCRNumber.Location = New System.Drawing.Point(237, 22)
        Me.cmbFreightForwarderCRNumber.ManagingFastMouseMoving = True
        Me.cmbFreightForwarderCRNumber.ManagingFastMouseMovingInterval = 30
        Me.cmbFreightForwarderCRNumber.Mandatory = False
        Me.cmbFreightForwarderCRNumber.MaxLength = 17
        Me.cmbFreightForwarderCRNumber.Name = "cmbFreightForwarderCRNumber"
        Me.cmbFreightForwarderCRNumber.Size = New System.Drawing.Size(160, 21)
        Me.cmbFreightForwarderCRNumber.TabIndex = 7
        Me.cmbFreightForwarderCRNumber.TabStop = False
        '
        'cmbFreightForwarderName1
        '
        Me.cmbFreightForwarderName1.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.SingleFixed3D
        Me.cmbFreightForwarderName1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbFreightForwarderName1.ColumnNum = 3
        Me.cmbFreightForwarderName1.ColumnWidth = "250;80;60"
        Me.cmbFreightForwarderName1.DisplayMember = "Text"
        Me.cmbFreightForwarderName1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbFreightForwarderName1.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbFreightForwarderName1.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbFreightForwarderName1.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbFreightForwarderName1.DropDownWidth = 410
        Me.cmbFreightForwarderName1.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbFreightForwarderName1.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbFreightForwarderName1.GridLineHorizontal = True
        Me.cmbFreightForwarderName1.GridLineVertical = True
        Me.cmbFreightForwarderName1.IntegralHeight = False
        Me.cmbFreightForwarderName1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbFreightForwarderName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.None
        Me.cmbFreightForwarderName1.Location = New System.Drawing.Point(405, 22)
        Me.cmbFreightForwarderName1.ManagingFastMouseMoving = True
        Me.cmbFreightForwarderName1.ManagingFastMouseMovingInterval = 30
        Me.cmbFreightForwarderName1.Mandatory = False
        Me.cmbFreightForwarderName1.MaxLength = 50
        Me.cmbFreightForwarderName1.Name = "cmbFreightForwarderName1"
        Me.cmbFreightForwarderName1.Size = New System.Drawing.Size(360, 21)
        Me.cmbFreightForwarderName1.TabIndex = 8
        '
        'txtFreightForwarderName2
        '
        Me.txtFreightForwarderName2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtFreightForwarderName2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtFreightForwarderName2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtFreightForwarderName2.Location = New System.Drawing.Point(405, 45)
        Me.txtFreightForwarderName2.Mandatory = False
        Me.txtFreightForwarderName2.MaxLength = 50
        Me.txtFreightForwarderName2.Name = "txtFreightForwarderName2"
        Me.txtFreightForwarderName2.Size = New System.Drawing.Size(360, 20)
        Me.txtFreightForwarderName2.TabIndex = 10
        '
        'txtFreightForwarderName3
        '
        Me.txtFreightForwarderName3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtFreightForwarderName3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtFreightForwarderName3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtFreightForwarderName3.Location = New System.Drawing.Point(405, 67)
        Me.txtFreightForwarderName3.Mandatory = False
        Me.txtFreightForwarderName3.MaxLength = 35
        Me.txtFreightForwarderName3.Name = "txtFreightForwarderName3"
        Me.txtFreightForwarderName3.Size = New System.Drawing.Size(360, 20)
        Me.txtFreightForwarderName3.TabIndex = 11
        Me.txtFreightForwarderName3.TabStop = False
        Me.txtFreightForwarderName3.Visible = False
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Freight"
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 25)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(109, 18)
        Me.PaneCaption1.TabIndex = 12
        '
        'PaneCaption2
        '
        Me.PaneCaption2.Caption = "Forwarder"
        Me.PaneCaption2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption2.Location = New System.Drawing.Point(0, 43)
        Me.PaneCaption2.Name = "PaneCaption2"
        Me.PaneCaption2.Size = New System.Drawing.Size(109, 18)
        Me.PaneCaption2.TabIndex = 13
        '
        'LblNote
        '
        Me.LblNote.AutoSize = True
        Me.LblNote.BackColor = System.Drawing.Color.Transparent
        Me.LblNote.ForeColor = System.Drawing.Color.Brown
        Me.LblNote.Location = New System.Drawing.Point(13, 98)
        Me.LblNote.Name = "LblNote"
        Me.LblNote.Size = New System.Drawing.Size(492, 14)
        Me.LblNote.TabIndex = 14
        Me.LblNote.Text = "Note: HBL/AWB Number in Item level must be filled, If Freight Forwarder field is " & _
            "entered. "
        '
        'Party06
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.LblNote)
        Me.Controls.Add(Me.PaneCaption2)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtFreightForwarderName3)
        Me.Controls.Add(Me.txtFreightForwarderName2)
        Me.Controls.Add(Me.cmbFreightForwarderName1)
        Me.Controls.Add(Me.cmbFreightForwarderCRNumber)
        Me.Controls.Add(Me.btnAdd1)
        Me.Controls.Add(Me.cmbFreightForwarderShortCode)
        Me.Controls.Add(Me.lblCompanyName)
        Me.Controls.Add(Me.lblCRNumber)
        Me.Controls.Add(Me.lblFreightForwarderShortCode)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Party06"
        Me.Size = New System.Drawing.Size(810, 120)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblFreightForwarderShortCode As System.Windows.Forms.Label
    Friend WithEvents lblCRNumber As System.Windows.Forms.Label
    Friend WithEvents lblCompanyName As System.Windows.Forms.Label
    Friend WithEvents cmbFreightForwarderShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd1 As System.Windows.Forms.Button

    Friend WithEvents cmbFreightForwarderCRNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbFreightForwarderName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtFreightForwarderName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtFreightForwarderName3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption2 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents LblNote As System.Windows.Forms.Label

End Class
