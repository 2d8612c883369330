<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OutTransport01A
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblOutTransportMode = New System.Windows.Forms.Label
        Me.cmbTransportMode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.txtOutTransportMode = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblTransportID1 = New System.Windows.Forms.Label
        Me.txtTransportID = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.gbxPortOfDischarge = New System.Windows.Forms.GroupBox
        Me.btnAdd = New System.Windows.Forms.Button
        Me.cmbPortOfDischargeName = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.cmbPortOfDischargeCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblPortOfDischargeCode = New System.Windows.Forms.Label
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.lblTransportID2 = New System.Windows.Forms.Label
        Me.cbxVoyageNumber = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        Me.gbxPortOfDischarge.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblOutTransportMode
        '
        Me.lblOutTransportMode.AutoSize = True
        Me.lblOutTransportMode.BackColor = System.Drawing.Color.Transparent
        Me.lblOutTransportMode.Location = New System.Drawing.Point(5, 26)
        Me.lblOutTransportMode.Name = "lblOutTransportMode"
        Me.lblOutTransportMode.Size = New System.Drawing.Size(101, 14)
        Me.lblOutTransportMode.TabIndex = 1
        Me.lblOutTransportMode.Text = "Transport Mode :"
        '
        'cmbTransportMode
        '
        Me.cmbTransportMode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fisso
        Me.cmbTransportMode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbTransportMode.ColumnNum = 2
        Me.cmbTransportMode.ColumnWidth = "15;170"
        Me.cmbTransportMode.DisplayMember = "Text"
        Me.cmbTransportMode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbTransportMode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbTransportMode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbTransportMode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbTransportMode.DropDownWidth = 205
        Me.cmbTransportMode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbTransportMode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbTransportMode.GridLineHorizontal = True
        Me.cmbTransportMode.GridLineVertical = True
        Me.cmbTransportMode.IntegralHeight = False
        Me.cmbTransportMode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbTransportMode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico
        Me.cmbTransportMode.Location = New System.Drawing.Point(149, 23)
        Me.cmbTransportMode.ManagingFastMouseMoving = True
        Me.cmbTransportMode.ManagingFastMouseMovingInterval = 30
        Me.cmbTransportMode.Mandatory = False
        Me.cmbTransportMode.MaxLength = 1
        Me.cmbTransportMode.Name = "cmbTransportMode"
        Me.cmbTransportMode.Size = New System.Drawing.Size(46, 21)
        Me.cmbTransportMode.TabIndex = 0
        '
        'txtOutTransportMode
        '
        Me.txtOutTransportMode.BackColor = System.Drawing.SystemColors.Window
        Me.txtOutTransportMode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtOutTransportMode.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOutTransportMode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOutTransportMode.Location = New System.Drawing.Point(197, 23)
        Me.txtOutTransportMode.Mandatory = False
        Me.txtOutTransportMode.Name = "txtOutTransportMode"
        Me.txtOutTransportMode.ReadOnly = True
        Me.txtOutTransportMode.Size = New System.Drawing.Size(118, 20)
        Me.txtOutTransportMode.TabIndex = 3
        Me.txtOutTransportMode.TabStop = False
        '
        'lblTransportID1
        '
        Me.lblTransportID1.AutoSize = True
        Me.lblTransportID1.BackColor = System.Drawing.Color.Transparent
        Me.lblTransportID1.Location = New System.Drawing.Point(5, 53)
        Me.lblTransportID1.Name = "lblTransportID1"
        Me.lblTransportID1.Size = New System.Drawing.Size(61, 14)
        Me.lblTransportID1.TabIndex = 7
        Me.lblTransportID1.Text = "Transport"
        '
        'txtTransportID
        '
        Me.txtTransportID.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtTransportID.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtTransportID.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtTransportID.Location = New System.Drawing.Point(149, 50)
        Me.txtTransportID.Mandatory = False
        Me.txtTransportID.MaxLength = 17
        Me.txtTransportID.Name = "txtTransportID"
        Me.txtTransportID.Size = New System.Drawing.Size(107, 20)
        Me.txtTransportID.TabIndex = 1
        '
        'gbxPortOfDischarge
        '
        Me.gbxPortOfDischarge.BackColor = System.Drawing.Color.Lavender
        Me.gbxPortOfDischarge.Controls.Add(Me.btnAdd)
        Me.gbxPortOfDischarge.Controls.Add(Me.cmbPortOfDischargeName)
        Me.gbxPortOfDischarge.Controls.Add(Me.cmbPortOfDischargeCode)
        Me.gbxPortOfDischarge.Controls.Add(Me.lblPortOfDischargeCode)
        Me.gbxPortOfDischarge.Location = New System.Drawing.Point(405, 23)
        Me.gbxPortOfDischarge.Name = "gbxPortOfDischarge"
        Me.gbxPortOfDischarge.Size = New System.Drawing.Size(400, 44)
        Me.gbxPortOfDischarge.TabIndex = 3
        Me.gbxPortOfDischarge.TabStop = False
        Me.gbxPortOfDischarge.Text = "Port of Discharge"
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(134, 20)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(40, 23)
        Me.btnAdd.TabIndex = 4
        Me.btnAdd.Text = "Add"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'cmbPortOfDischargeName
        '
        Me.cmbPortOfDischargeName.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fisso
        Me.cmbPortOfDischargeName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbPortOfDischargeName.ColumnNum = 2
        Me.cmbPortOfDischargeName.ColumnWidth = "250;60"
        Me.cmbPortOfDischargeName.DisplayMember = "Text"
        Me.cmbPortOfDischargeName.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbPortOfDischargeName.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbPortOfDischargeName.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbPortOfDischargeName.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbPortOfDischargeName.DropDownWidth = 330
        Me.cmbPortOfDischargeName.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbPortOfDischargeName.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbPortOfDischargeName.GridLineHorizontal = True
        Me.cmbPortOfDischargeName.GridLineVertical = True
        Me.cmbPortOfDischargeName.IntegralHeight = False
        Me.cmbPortOfDischargeName.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbPortOfDischargeName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico
        Me.cmbPortOfDischargeName.Location = New System.Drawing.Point(176, 20)
        Me.cmbPortOfDischargeName.ManagingFastMouseMoving = True
        Me.cmbPortOfDischargeName.ManagingFastMouseMovingInterval = 30
        Me.cmbPortOfDischargeName.Mandatory = False
        Me.cmbPortOfDischargeName.Name = "cmbPortOfDischargeName"
        Me.cmbPortOfDischargeName.Size = New System.Drawing.Size(212, 21)
        Me.cmbPortOfDischargeName.TabIndex = 5
        '
        'cmbPortOfDischargeCode
        '
        Me.cmbPortOfDischargeCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fisso
        Me.cmbPortOfDischargeCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbPortOfDischargeCode.ColumnNum = 2
        Me.cmbPortOfDischargeCode.ColumnWidth = "60;250"
        Me.cmbPortOfDischargeCode.DisplayMember = "Text"
        Me.cmbPortOfDischargeCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbPortOfDischargeCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbPortOfDischargeCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbPortOfDischargeCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbPortOfDischargeCode.DropDownWidth = 330
        Me.cmbPortOfDischargeCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbPortOfDischargeCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbPortOfDischargeCode.GridLineHorizontal = True
        Me.cmbPortOfDischargeCode.GridLineVertical = True
        Me.cmbPortOfDischargeCode.IntegralHeight = False
        Me.cmbPortOfDischargeCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbPortOfDischargeCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico
        Me.cmbPortOfDischargeCode.Location = New System.Drawing.Point(52, 20)
        Me.cmbPortOfDischargeCode.ManagingFastMouseMoving = True
        Me.cmbPortOfDischargeCode.ManagingFastMouseMovingInterval = 30
        Me.cmbPortOfDischargeCode.Mandatory = False
        Me.cmbPortOfDischargeCode.MaxLength = 5
        Me.cmbPortOfDischargeCode.Name = "cmbPortOfDischargeCode"
        Me.cmbPortOfDischargeCode.Size = New System.Drawing.Size(80, 21)
        Me.cmbPortOfDischargeCode.TabIndex = 3
        '
        'lblPortOfDischargeCode
        '
        Me.lblPortOfDischargeCode.AutoSize = True
        Me.lblPortOfDischargeCode.Location = New System.Drawing.Point(6, 24)
        Me.lblPortOfDischargeCode.Name = "lblPortOfDischargeCode"
        Me.lblPortOfDischargeCode.Size = New System.Drawing.Size(42, 14)
        Me.lblPortOfDischargeCode.TabIndex = 12
        Me.lblPortOfDischargeCode.Text = "Code :"
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Out Transport Details"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(810, 18)
        Me.PaneCaption1.TabIndex = 16
        '
        'lblTransportID2
        '
        Me.lblTransportID2.AutoSize = True
        Me.lblTransportID2.BackColor = System.Drawing.Color.Transparent
        Me.lblTransportID2.Location = New System.Drawing.Point(5, 71)
        Me.lblTransportID2.Name = "lblTransportID2"
        Me.lblTransportID2.Size = New System.Drawing.Size(23, 14)
        Me.lblTransportID2.TabIndex = 8
        Me.lblTransportID2.Text = "ID :"
        '
        'cbxVoyageNumber
        '
        Me.cbxVoyageNumber.AutoSize = True
        Me.cbxVoyageNumber.BackColor = System.Drawing.Color.Transparent
        Me.cbxVoyageNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxVoyageNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxVoyageNumber.Location = New System.Drawing.Point(263, 52)
        Me.cbxVoyageNumber.Mandatory = False
        Me.cbxVoyageNumber.Name = "cbxVoyageNumber"
        Me.cbxVoyageNumber.Size = New System.Drawing.Size(136, 18)
        Me.cbxVoyageNumber.TabIndex = 2
        Me.cbxVoyageNumber.TabStop = False
        Me.cbxVoyageNumber.Text = "'NA' if not applicable"
        Me.cbxVoyageNumber.UseVisualStyleBackColor = False
        '
        'OutTransport01A
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.cbxVoyageNumber)
        Me.Controls.Add(Me.lblTransportID2)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.gbxPortOfDischarge)
        Me.Controls.Add(Me.txtTransportID)
        Me.Controls.Add(Me.lblTransportID1)
        Me.Controls.Add(Me.txtOutTransportMode)
        Me.Controls.Add(Me.cmbTransportMode)
        Me.Controls.Add(Me.lblOutTransportMode)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "OutTransport01A"
        Me.Size = New System.Drawing.Size(810, 90)
        Me.gbxPortOfDischarge.ResumeLayout(False)
        Me.gbxPortOfDischarge.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

 
    Friend WithEvents lblOutTransportMode As System.Windows.Forms.Label
    Friend WithEvents cmbTransportMode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtOutTransportMode As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblTransportID1 As System.Windows.Forms.Label
    Friend WithEvents txtTransportID As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents gbxPortOfDischarge As System.Windows.Forms.GroupBox
    Friend WithEvents lblPortOfDischargeCode As System.Windows.Forms.Label
    Friend WithEvents cmbPortOfDischargeCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbPortOfDischargeName As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents lblTransportID2 As System.Windows.Forms.Label
    Friend WithEvents cbxVoyageNumber As CalnoRix.Windows.Control.Base.CalnoRixCheckBox

End Class
