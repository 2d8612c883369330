<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Invoice01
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
        Me.cbxAdValoremRate = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        Me.lblInhouseShortCode = New System.Windows.Forms.Label
        Me.lblSupplierManufacturer1 = New System.Windows.Forms.Label
        Me.lblCode = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.cmbSupplierManufacturerShortCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.btnAdd1 = New System.Windows.Forms.Button
        Me.cmbSupplierManufacturerCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.txtSupplierManufacturerName2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtSupplierManufacturerName3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblSupplierManufacturer2 = New System.Windows.Forms.Label
        Me.cbxUseInvoice = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        Me.txtItemSequenceNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.gbxNote = New System.Windows.Forms.GroupBox
        Me.lblNote = New System.Windows.Forms.Label
        Me.cbxImportedByAgent = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        Me.cmbSupplierManufacturerName1 = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblStatic = New System.Windows.Forms.Label
        Me.gbxNote.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbxAdValoremRate
        '
        Me.cbxAdValoremRate.AutoSize = True
        Me.cbxAdValoremRate.BackColor = System.Drawing.Color.Transparent
        Me.cbxAdValoremRate.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxAdValoremRate.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxAdValoremRate.Location = New System.Drawing.Point(405, 3)
        Me.cbxAdValoremRate.Mandatory = False
        Me.cbxAdValoremRate.Name = "cbxAdValoremRate"
        Me.cbxAdValoremRate.Size = New System.Drawing.Size(171, 18)
        Me.cbxAdValoremRate.TabIndex = 1
        Me.cbxAdValoremRate.Text = "Vehicle (Ad-Valorem Rate)"
        Me.cbxAdValoremRate.UseVisualStyleBackColor = False
        '
        'lblInhouseShortCode
        '
        Me.lblInhouseShortCode.AutoSize = True
        Me.lblInhouseShortCode.BackColor = System.Drawing.Color.Transparent
        Me.lblInhouseShortCode.Location = New System.Drawing.Point(110, 54)
        Me.lblInhouseShortCode.Name = "lblInhouseShortCode"
        Me.lblInhouseShortCode.Size = New System.Drawing.Size(121, 14)
        Me.lblInhouseShortCode.TabIndex = 3
        Me.lblInhouseShortCode.Text = "In-house/Short Code"
        '
        'lblSupplierManufacturer1
        '
        Me.lblSupplierManufacturer1.AutoSize = True
        Me.lblSupplierManufacturer1.BackColor = System.Drawing.Color.Transparent
        Me.lblSupplierManufacturer1.Location = New System.Drawing.Point(5, 65)
        Me.lblSupplierManufacturer1.Name = "lblSupplierManufacturer1"
        Me.lblSupplierManufacturer1.Size = New System.Drawing.Size(56, 14)
        Me.lblSupplierManufacturer1.TabIndex = 6
        Me.lblSupplierManufacturer1.Text = "Supplier/"
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.BackColor = System.Drawing.Color.Transparent
        Me.lblCode.Location = New System.Drawing.Point(236, 54)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(162, 14)
        Me.lblCode.TabIndex = 4
        Me.lblCode.Text = "Supplier/Manufacturer Code"
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.BackColor = System.Drawing.Color.Transparent
        Me.lblName.Location = New System.Drawing.Point(405, 54)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(164, 14)
        Me.lblName.TabIndex = 5
        Me.lblName.Text = "Supplier/Manufacturer Name"
        '
        'cmbSupplierManufacturerShortCode
        '
        Me.cmbSupplierManufacturerShortCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Container
        Me.cmbSupplierManufacturerShortCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbSupplierManufacturerShortCode.ColumnNum = 3
        Me.cmbSupplierManufacturerShortCode.ColumnWidth = "130;100;250"
        Me.cmbSupplierManufacturerShortCode.DisplayMember = "Text"
        Me.cmbSupplierManufacturerShortCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbSupplierManufacturerShortCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbSupplierManufacturerShortCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbSupplierManufacturerShortCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbSupplierManufacturerShortCode.DropDownWidth = 500
        Me.cmbSupplierManufacturerShortCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbSupplierManufacturerShortCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbSupplierManufacturerShortCode.GridLineHorizontal = True
        Me.cmbSupplierManufacturerShortCode.GridLineVertical = True
        Me.cmbSupplierManufacturerShortCode.IntegralHeight = False
        Me.cmbSupplierManufacturerShortCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbSupplierManufacturerShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbSupplierManufacturerShortCode.Location = New System.Drawing.Point(113, 72)
        Me.cmbSupplierManufacturerShortCode.ManagingFastMouseMoving = True
        Me.cmbSupplierManufacturerShortCode.ManagingFastMouseMovingInterval = 30
        Me.cmbSupplierManufacturerShortCode.Mandatory = False
        Me.cmbSupplierManufacturerShortCode.MaxLength = 10
        Me.cmbSupplierManufacturerShortCode.Name = "cmbSupplierManufacturerShortCode"
        Me.cmbSupplierManufacturerShortCode.Size = New System.Drawing.Size(120, 21)
        Me.cmbSupplierManufacturerShortCode.TabIndex = 8
        Me.cmbSupplierManufacturerShortCode.TabStop = False
        '
        'btnAdd1
        '
        Me.btnAdd1.Location = New System.Drawing.Point(766, 72)
        Me.btnAdd1.Name = "btnAdd1"
        Me.btnAdd1.Size = New System.Drawing.Size(39, 21)
        Me.btnAdd1.TabIndex = 11
        Me.btnAdd1.Text = "Add"
        Me.btnAdd1.UseVisualStyleBackColor = True
        '
        'cmbSupplierManufacturerCode
        '
        Me.cmbSupplierManufacturerCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Container
        Me.cmbSupplierManufacturerCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbSupplierManufacturerCode.ColumnNum = 3
        Me.cmbSupplierManufacturerCode.ColumnWidth = "130;100;270"
        Me.cmbSupplierManufacturerCode.DisplayMember = "Text"
        Me.cmbSupplierManufacturerCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbSupplierManufacturerCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbSupplierManufacturerCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbSupplierManufacturerCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbSupplierManufacturerCode.DropDownWidth = 520
        Me.cmbSupplierManufacturerCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbSupplierManufacturerCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbSupplierManufacturerCode.GridLineHorizontal = True
        Me.cmbSupplierManufacturerCode.GridLineVertical = True
        Me.cmbSupplierManufacturerCode.IntegralHeight = False
        Me.cmbSupplierManufacturerCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbSupplierManufacturerCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbSupplierManufacturerCode.Location = New System.Drawing.Point(239, 72)
        Me.cmbSupplierManufacturerCode.ManagingFastMouseMoving = True
        Me.cmbSupplierManufacturerCode.ManagingFastMouseMovingInterval = 30
        Me.cmbSupplierManufacturerCode.Mandatory = False
        Me.cmbSupplierManufacturerCode.MaxLength = 17
        Me.cmbSupplierManufacturerCode.Name = "cmbSupplierManufacturerCode"
        Me.cmbSupplierManufacturerCode.Size = New System.Drawing.Size(160, 21)
        Me.cmbSupplierManufacturerCode.TabIndex = 9
        Me.cmbSupplierManufacturerCode.TabStop = False
        '
        'txtSupplierManufacturerName2
        '
        Me.txtSupplierManufacturerName2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSupplierManufacturerName2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtSupplierManufacturerName2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtSupplierManufacturerName2.Location = New System.Drawing.Point(405, 95)
        Me.txtSupplierManufacturerName2.Mandatory = False
        Me.txtSupplierManufacturerName2.MaxLength = 50
        Me.txtSupplierManufacturerName2.Name = "txtSupplierManufacturerName2"
        Me.txtSupplierManufacturerName2.Size = New System.Drawing.Size(360, 20)
        Me.txtSupplierManufacturerName2.TabIndex = 12
        '
        'txtSupplierManufacturerName3
        '
        Me.txtSupplierManufacturerName3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSupplierManufacturerName3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtSupplierManufacturerName3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtSupplierManufacturerName3.Location = New System.Drawing.Point(405, 117)
        Me.txtSupplierManufacturerName3.Mandatory = False
        Me.txtSupplierManufacturerName3.MaxLength = 35
        Me.txtSupplierManufacturerName3.Name = "txtSupplierManufacturerName3"
        Me.txtSupplierManufacturerName3.Size = New System.Drawing.Size(360, 20)
        Me.txtSupplierManufacturerName3.TabIndex = 13
        Me.txtSupplierManufacturerName3.TabStop = False
        Me.txtSupplierManufacturerName3.Visible = False
        '
        'lblSupplierManufacturer2
        '
        Me.lblSupplierManufacturer2.AutoSize = True
        Me.lblSupplierManufacturer2.BackColor = System.Drawing.Color.Transparent
        Me.lblSupplierManufacturer2.Location = New System.Drawing.Point(5, 79)
        Me.lblSupplierManufacturer2.Name = "lblSupplierManufacturer2"
        Me.lblSupplierManufacturer2.Size = New System.Drawing.Size(87, 14)
        Me.lblSupplierManufacturer2.TabIndex = 7
        Me.lblSupplierManufacturer2.Text = "Manufacturer :"
        '
        'cbxUseInvoice
        '
        Me.cbxUseInvoice.AutoSize = True
        Me.cbxUseInvoice.BackColor = System.Drawing.Color.Transparent
        Me.cbxUseInvoice.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxUseInvoice.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxUseInvoice.Location = New System.Drawing.Point(8, 3)
        Me.cbxUseInvoice.Mandatory = False
        Me.cbxUseInvoice.Name = "cbxUseInvoice"
        Me.cbxUseInvoice.Size = New System.Drawing.Size(89, 18)
        Me.cbxUseInvoice.TabIndex = 0
        Me.cbxUseInvoice.Text = "Use Invoice"
        Me.cbxUseInvoice.UseVisualStyleBackColor = False
        '
        'txtItemSequenceNumber
        '
        Me.txtItemSequenceNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtItemSequenceNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtItemSequenceNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtItemSequenceNumber.Location = New System.Drawing.Point(743, 3)
        Me.txtItemSequenceNumber.Mandatory = False
        Me.txtItemSequenceNumber.MaxLength = 35
        Me.txtItemSequenceNumber.Name = "txtItemSequenceNumber"
        Me.txtItemSequenceNumber.Size = New System.Drawing.Size(62, 20)
        Me.txtItemSequenceNumber.TabIndex = 18
        Me.txtItemSequenceNumber.TabStop = False
        Me.txtItemSequenceNumber.Visible = False
        '
        'gbxNote
        '
        Me.gbxNote.BackColor = System.Drawing.Color.White
        Me.gbxNote.Controls.Add(Me.lblNote)
        Me.gbxNote.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxNote.Location = New System.Drawing.Point(7, 211)
        Me.gbxNote.Name = "gbxNote"
        Me.gbxNote.Size = New System.Drawing.Size(797, 50)
        Me.gbxNote.TabIndex = 14
        Me.gbxNote.TabStop = False
        Me.gbxNote.Text = "Declaration Help :"
        '
        'lblNote
        '
        Me.lblNote.Location = New System.Drawing.Point(10, 16)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(688, 30)
        Me.lblNote.TabIndex = 15
        Me.lblNote.Text = "Mandatory to specify Supplier Code if based on ad-valorem duty rate and (Supplier" & _
            " and Importer are related/imported by agents)."
        '
        'cbxImportedByAgent
        '
        Me.cbxImportedByAgent.AutoSize = True
        Me.cbxImportedByAgent.BackColor = System.Drawing.Color.Transparent
        Me.cbxImportedByAgent.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxImportedByAgent.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxImportedByAgent.Location = New System.Drawing.Point(8, 27)
        Me.cbxImportedByAgent.Mandatory = False
        Me.cbxImportedByAgent.Name = "cbxImportedByAgent"
        Me.cbxImportedByAgent.Size = New System.Drawing.Size(372, 18)
        Me.cbxImportedByAgent.TabIndex = 2
        Me.cbxImportedByAgent.Text = "Imported by Agent (Supplier/Importer Relationship are related)"
        Me.cbxImportedByAgent.UseVisualStyleBackColor = False
        Me.cbxImportedByAgent.Visible = False
        '
        'cmbSupplierManufacturerName1
        '
        Me.cmbSupplierManufacturerName1.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Container
        Me.cmbSupplierManufacturerName1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbSupplierManufacturerName1.ColumnNum = 2
        Me.cmbSupplierManufacturerName1.ColumnWidth = "270;130"
        Me.cmbSupplierManufacturerName1.DisplayMember = "Text"
        Me.cmbSupplierManufacturerName1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbSupplierManufacturerName1.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbSupplierManufacturerName1.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbSupplierManufacturerName1.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbSupplierManufacturerName1.DropDownWidth = 420
        Me.cmbSupplierManufacturerName1.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbSupplierManufacturerName1.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbSupplierManufacturerName1.GridLineHorizontal = True
        Me.cmbSupplierManufacturerName1.GridLineVertical = True
        Me.cmbSupplierManufacturerName1.IntegralHeight = False
        Me.cmbSupplierManufacturerName1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbSupplierManufacturerName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbSupplierManufacturerName1.Location = New System.Drawing.Point(405, 72)
        Me.cmbSupplierManufacturerName1.ManagingFastMouseMoving = True
        Me.cmbSupplierManufacturerName1.ManagingFastMouseMovingInterval = 30
        Me.cmbSupplierManufacturerName1.Mandatory = False
        Me.cmbSupplierManufacturerName1.MaxLength = 50
        Me.cmbSupplierManufacturerName1.Name = "cmbSupplierManufacturerName1"
        Me.cmbSupplierManufacturerName1.Size = New System.Drawing.Size(360, 21)
        Me.cmbSupplierManufacturerName1.TabIndex = 10
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.White
        Me.GroupBox1.Controls.Add(Me.lblStatic)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(7, 155)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(797, 46)
        Me.GroupBox1.TabIndex = 19
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Declaration Help :"
        '
        'lblStatic
        '
        Me.lblStatic.Font = New System.Drawing.Font("Arial", 9.5!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.lblStatic.Location = New System.Drawing.Point(10, 16)
        Me.lblStatic.Name = "lblStatic"
        Me.lblStatic.Size = New System.Drawing.Size(781, 28)
        Me.lblStatic.TabIndex = 15
        Me.lblStatic.Text = "Invoice Number and Invoice Date are required only if you choose ( ""Use Invoice "" " & _
            ")."
        '
        'Invoice01
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmbSupplierManufacturerName1)
        Me.Controls.Add(Me.cbxImportedByAgent)
        Me.Controls.Add(Me.gbxNote)
        Me.Controls.Add(Me.txtItemSequenceNumber)
        Me.Controls.Add(Me.cbxUseInvoice)
        Me.Controls.Add(Me.lblSupplierManufacturer2)
        Me.Controls.Add(Me.txtSupplierManufacturerName3)
        Me.Controls.Add(Me.txtSupplierManufacturerName2)
        Me.Controls.Add(Me.cmbSupplierManufacturerCode)
        Me.Controls.Add(Me.btnAdd1)
        Me.Controls.Add(Me.cmbSupplierManufacturerShortCode)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.lblCode)
        Me.Controls.Add(Me.lblSupplierManufacturer1)
        Me.Controls.Add(Me.lblInhouseShortCode)
        Me.Controls.Add(Me.cbxAdValoremRate)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Invoice01"
        Me.Size = New System.Drawing.Size(810, 275)
        Me.gbxNote.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbxAdValoremRate As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents lblInhouseShortCode As System.Windows.Forms.Label
    Friend WithEvents lblSupplierManufacturer1 As System.Windows.Forms.Label
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents cmbSupplierManufacturerShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd1 As System.Windows.Forms.Button
    Friend WithEvents cmbSupplierManufacturerCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtSupplierManufacturerName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtSupplierManufacturerName3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblSupplierManufacturer2 As System.Windows.Forms.Label
    Friend WithEvents cbxUseInvoice As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents txtItemSequenceNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents gbxNote As System.Windows.Forms.GroupBox
    Friend WithEvents lblNote As System.Windows.Forms.Label
    Friend WithEvents cbxImportedByAgent As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents cmbSupplierManufacturerName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblStatic As System.Windows.Forms.Label

End Class
