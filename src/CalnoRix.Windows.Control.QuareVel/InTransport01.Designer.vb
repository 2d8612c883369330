<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InTransport01
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblInTransportMode = New System.Windows.Forms.Label()
        Me.cmbTransportMode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.txtInTransportMode = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.lblTransportID1 = New System.Windows.Forms.Label()
        Me.txtTransportID = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.cmbPortOfLoadingCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.gbxPortOfLoading = New System.Windows.Forms.GroupBox()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.cmbPortOfLoadingName = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.lblPortOfLoadingCode = New System.Windows.Forms.Label()
        Me.lblMAWBOUCROBLNumber = New System.Windows.Forms.Label()
        Me.txtMAWBOUCROBLNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption()
        Me.lblTransportID2 = New System.Windows.Forms.Label()
        Me.cbxVoyageNumber = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox()
        Me.gbxNote = New System.Windows.Forms.GroupBox()
        Me.lblNote = New System.Windows.Forms.Label()
        Me.cmbMAWBOUCROBLNumber = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.gbxPortOfLoading.SuspendLayout()
        Me.gbxNote.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblInTransportMode
        '
        Me.lblInTransportMode.AutoSize = True
        Me.lblInTransportMode.BackColor = System.Drawing.Color.Transparent
        Me.lblInTransportMode.Location = New System.Drawing.Point(5, 87)
        Me.lblInTransportMode.Name = "lblInTransportMode"
        Me.lblInTransportMode.Size = New System.Drawing.Size(101, 14)
        Me.lblInTransportMode.TabIndex = 1
        Me.lblInTransportMode.Text = "Transport Mode :"
        '
        'cmbTransportMode
        '
        Me.cmbTransportMode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.NORMALE
        Me.cmbTransportMode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbTransportMode.ColumnNum = 2
        Me.cmbTransportMode.ColumnWidth = "15;170"
        Me.cmbTransportMode.DisplayMember = "Text"
        Me.cmbTransportMode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbTransportMode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbTransportMode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbTransportMode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbTransportMode.DropDownWidth = 205
        Me.cmbTransportMode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbTransportMode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbTransportMode.GridLineHorizontal = True
        Me.cmbTransportMode.GridLineVertical = True
        Me.cmbTransportMode.IntegralHeight = False
        Me.cmbTransportMode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbTransportMode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.MANUALE
        Me.cmbTransportMode.Location = New System.Drawing.Point(155, 81)
        Me.cmbTransportMode.ManagingFastMouseMoving = True
        Me.cmbTransportMode.ManagingFastMouseMovingInterval = 30
        Me.cmbTransportMode.Mandatory = False
        Me.cmbTransportMode.MaxLength = 1
        Me.cmbTransportMode.Name = "cmbTransportMode"
        Me.cmbTransportMode.Size = New System.Drawing.Size(46, 21)
        Me.cmbTransportMode.TabIndex = 0
        '
        'txtInTransportMode
        '
        Me.txtInTransportMode.BackColor = System.Drawing.SystemColors.Window
        Me.txtInTransportMode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtInTransportMode.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtInTransportMode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtInTransportMode.Location = New System.Drawing.Point(203, 81)
        Me.txtInTransportMode.Mandatory = False
        Me.txtInTransportMode.Name = "txtInTransportMode"
        Me.txtInTransportMode.ReadOnly = True
        Me.txtInTransportMode.Size = New System.Drawing.Size(118, 20)
        Me.txtInTransportMode.TabIndex = 3
        Me.txtInTransportMode.TabStop = False
        '
        'lblTransportID1
        '
        Me.lblTransportID1.AutoSize = True
        Me.lblTransportID1.BackColor = System.Drawing.Color.Transparent
        Me.lblTransportID1.Location = New System.Drawing.Point(5, 110)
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
        Me.txtTransportID.Location = New System.Drawing.Point(155, 105)
        Me.txtTransportID.Mandatory = False
        Me.txtTransportID.MaxLength = 17
        Me.txtTransportID.Name = "txtTransportID"
        Me.txtTransportID.Size = New System.Drawing.Size(107, 20)
        Me.txtTransportID.TabIndex = 2
        '
        'cmbPortOfLoadingCode
        '
        Me.cmbPortOfLoadingCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.NORMALE
        Me.cmbPortOfLoadingCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbPortOfLoadingCode.ColumnNum = 2
        Me.cmbPortOfLoadingCode.ColumnWidth = "60;250"
        Me.cmbPortOfLoadingCode.DisplayMember = "Text"
        Me.cmbPortOfLoadingCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbPortOfLoadingCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbPortOfLoadingCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbPortOfLoadingCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbPortOfLoadingCode.DropDownWidth = 330
        Me.cmbPortOfLoadingCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbPortOfLoadingCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbPortOfLoadingCode.GridLineHorizontal = True
        Me.cmbPortOfLoadingCode.GridLineVertical = True
        Me.cmbPortOfLoadingCode.IntegralHeight = False
        Me.cmbPortOfLoadingCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbPortOfLoadingCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.MANUALE
        Me.cmbPortOfLoadingCode.Location = New System.Drawing.Point(54, 20)
        Me.cmbPortOfLoadingCode.ManagingFastMouseMoving = True
        Me.cmbPortOfLoadingCode.ManagingFastMouseMovingInterval = 30
        Me.cmbPortOfLoadingCode.Mandatory = False
        Me.cmbPortOfLoadingCode.MaxLength = 5
        Me.cmbPortOfLoadingCode.Name = "cmbPortOfLoadingCode"
        Me.cmbPortOfLoadingCode.Size = New System.Drawing.Size(80, 21)
        Me.cmbPortOfLoadingCode.TabIndex = 4
        '
        'gbxPortOfLoading
        '
        Me.gbxPortOfLoading.BackColor = System.Drawing.Color.Lavender
        Me.gbxPortOfLoading.Controls.Add(Me.btnAdd)
        Me.gbxPortOfLoading.Controls.Add(Me.cmbPortOfLoadingName)
        Me.gbxPortOfLoading.Controls.Add(Me.lblPortOfLoadingCode)
        Me.gbxPortOfLoading.Controls.Add(Me.cmbPortOfLoadingCode)
        Me.gbxPortOfLoading.Location = New System.Drawing.Point(405, 77)
        Me.gbxPortOfLoading.Name = "gbxPortOfLoading"
        Me.gbxPortOfLoading.Size = New System.Drawing.Size(400, 44)
        Me.gbxPortOfLoading.TabIndex = 4
        Me.gbxPortOfLoading.TabStop = False
        Me.gbxPortOfLoading.Text = "Port of Loading"
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(136, 20)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(39, 21)
        Me.btnAdd.TabIndex = 5
        Me.btnAdd.Text = "Add"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'cmbPortOfLoadingName
        '
        Me.cmbPortOfLoadingName.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.NORMALE
        Me.cmbPortOfLoadingName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbPortOfLoadingName.ColumnNum = 2
        Me.cmbPortOfLoadingName.ColumnWidth = "250; 60"
        Me.cmbPortOfLoadingName.DisplayMember = "Text"
        Me.cmbPortOfLoadingName.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbPortOfLoadingName.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbPortOfLoadingName.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbPortOfLoadingName.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbPortOfLoadingName.DropDownWidth = 330
        Me.cmbPortOfLoadingName.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbPortOfLoadingName.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbPortOfLoadingName.GridLineHorizontal = True
        Me.cmbPortOfLoadingName.GridLineVertical = True
        Me.cmbPortOfLoadingName.IntegralHeight = False
        Me.cmbPortOfLoadingName.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbPortOfLoadingName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.MANUALE
        Me.cmbPortOfLoadingName.Location = New System.Drawing.Point(184, 20)
        Me.cmbPortOfLoadingName.ManagingFastMouseMoving = True
        Me.cmbPortOfLoadingName.ManagingFastMouseMovingInterval = 30
        Me.cmbPortOfLoadingName.Mandatory = False
        Me.cmbPortOfLoadingName.MaxLength = 70
        Me.cmbPortOfLoadingName.Name = "cmbPortOfLoadingName"
        Me.cmbPortOfLoadingName.Size = New System.Drawing.Size(212, 21)
        Me.cmbPortOfLoadingName.TabIndex = 6
        '
        'lblPortOfLoadingCode
        '
        Me.lblPortOfLoadingCode.AutoSize = True
        Me.lblPortOfLoadingCode.Location = New System.Drawing.Point(6, 25)
        Me.lblPortOfLoadingCode.Name = "lblPortOfLoadingCode"
        Me.lblPortOfLoadingCode.Size = New System.Drawing.Size(42, 14)
        Me.lblPortOfLoadingCode.TabIndex = 12
        Me.lblPortOfLoadingCode.Text = "Code :"
        '
        'lblMAWBOUCROBLNumber
        '
        Me.lblMAWBOUCROBLNumber.AutoSize = True
        Me.lblMAWBOUCROBLNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblMAWBOUCROBLNumber.Location = New System.Drawing.Point(407, 127)
        Me.lblMAWBOUCROBLNumber.Name = "lblMAWBOUCROBLNumber"
        Me.lblMAWBOUCROBLNumber.Size = New System.Drawing.Size(121, 14)
        Me.lblMAWBOUCROBLNumber.TabIndex = 16
        Me.lblMAWBOUCROBLNumber.Text = "Master AWB/UCR No :"
        '
        'txtMAWBOUCROBLNumber
        '
        Me.txtMAWBOUCROBLNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtMAWBOUCROBLNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtMAWBOUCROBLNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtMAWBOUCROBLNumber.Location = New System.Drawing.Point(534, 127)
        Me.txtMAWBOUCROBLNumber.Mandatory = False
        Me.txtMAWBOUCROBLNumber.MaxLength = 35
        Me.txtMAWBOUCROBLNumber.Name = "txtMAWBOUCROBLNumber"
        Me.txtMAWBOUCROBLNumber.Size = New System.Drawing.Size(222, 20)
        Me.txtMAWBOUCROBLNumber.TabIndex = 17
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "In Transport Details"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(810, 18)
        Me.PaneCaption1.TabIndex = 15
        '
        'lblTransportID2
        '
        Me.lblTransportID2.AutoSize = True
        Me.lblTransportID2.BackColor = System.Drawing.Color.Transparent
        Me.lblTransportID2.Location = New System.Drawing.Point(5, 129)
        Me.lblTransportID2.Name = "lblTransportID2"
        Me.lblTransportID2.Size = New System.Drawing.Size(26, 14)
        Me.lblTransportID2.TabIndex = 8
        Me.lblTransportID2.Text = "ID : "
        '
        'cbxVoyageNumber
        '
        Me.cbxVoyageNumber.AutoSize = True
        Me.cbxVoyageNumber.BackColor = System.Drawing.Color.Transparent
        Me.cbxVoyageNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxVoyageNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxVoyageNumber.Location = New System.Drawing.Point(266, 107)
        Me.cbxVoyageNumber.Mandatory = False
        Me.cbxVoyageNumber.Name = "cbxVoyageNumber"
        Me.cbxVoyageNumber.Size = New System.Drawing.Size(136, 18)
        Me.cbxVoyageNumber.TabIndex = 3
        Me.cbxVoyageNumber.TabStop = False
        Me.cbxVoyageNumber.Text = "'NA' if not applicable"
        Me.cbxVoyageNumber.UseVisualStyleBackColor = False
        '
        'gbxNote
        '
        Me.gbxNote.BackColor = System.Drawing.Color.White
        Me.gbxNote.Controls.Add(Me.lblNote)
        Me.gbxNote.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxNote.Location = New System.Drawing.Point(8, 22)
        Me.gbxNote.Name = "gbxNote"
        Me.gbxNote.Size = New System.Drawing.Size(797, 53)
        Me.gbxNote.TabIndex = 18
        Me.gbxNote.TabStop = False
        Me.gbxNote.Text = "Declaration Help :"
        '
        'lblNote
        '
        Me.lblNote.BackColor = System.Drawing.Color.Transparent
        Me.lblNote.ForeColor = System.Drawing.Color.Sienna
        Me.lblNote.Location = New System.Drawing.Point(6, 16)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(785, 30)
        Me.lblNote.TabIndex = 17
        '
        'cmbMAWBOUCROBLNumber
        '
        Me.cmbMAWBOUCROBLNumber.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.NORMALE
        Me.cmbMAWBOUCROBLNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbMAWBOUCROBLNumber.ColumnNum = 2
        Me.cmbMAWBOUCROBLNumber.ColumnWidth = "120;130"
        Me.cmbMAWBOUCROBLNumber.DisplayMember = "Text"
        Me.cmbMAWBOUCROBLNumber.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbMAWBOUCROBLNumber.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbMAWBOUCROBLNumber.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbMAWBOUCROBLNumber.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbMAWBOUCROBLNumber.DropDownWidth = 300
        Me.cmbMAWBOUCROBLNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbMAWBOUCROBLNumber.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbMAWBOUCROBLNumber.GridLineHorizontal = True
        Me.cmbMAWBOUCROBLNumber.GridLineVertical = True
        Me.cmbMAWBOUCROBLNumber.IntegralHeight = False
        Me.cmbMAWBOUCROBLNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbMAWBOUCROBLNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.MANUALE
        Me.cmbMAWBOUCROBLNumber.Location = New System.Drawing.Point(762, 126)
        Me.cmbMAWBOUCROBLNumber.ManagingFastMouseMoving = True
        Me.cmbMAWBOUCROBLNumber.ManagingFastMouseMovingInterval = 30
        Me.cmbMAWBOUCROBLNumber.Mandatory = False
        Me.cmbMAWBOUCROBLNumber.MaxLength = 35
        Me.cmbMAWBOUCROBLNumber.Name = "cmbMAWBOUCROBLNumber"
        Me.cmbMAWBOUCROBLNumber.Size = New System.Drawing.Size(43, 21)
        Me.cmbMAWBOUCROBLNumber.TabIndex = 7
        '
        'InTransport01
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.cmbMAWBOUCROBLNumber)
        Me.Controls.Add(Me.gbxNote)
        Me.Controls.Add(Me.cbxVoyageNumber)
        Me.Controls.Add(Me.lblTransportID2)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtMAWBOUCROBLNumber)
        Me.Controls.Add(Me.lblMAWBOUCROBLNumber)
        Me.Controls.Add(Me.gbxPortOfLoading)
        Me.Controls.Add(Me.txtTransportID)
        Me.Controls.Add(Me.lblTransportID1)
        Me.Controls.Add(Me.txtInTransportMode)
        Me.Controls.Add(Me.cmbTransportMode)
        Me.Controls.Add(Me.lblInTransportMode)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "InTransport01"
        Me.Size = New System.Drawing.Size(810, 149)
        Me.gbxPortOfLoading.ResumeLayout(False)
        Me.gbxPortOfLoading.PerformLayout()
        Me.gbxNote.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblInTransportMode As System.Windows.Forms.Label
    Friend WithEvents cmbTransportMode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtInTransportMode As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblTransportID1 As System.Windows.Forms.Label
    Friend WithEvents txtTransportID As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents cmbPortOfLoadingCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents gbxPortOfLoading As System.Windows.Forms.GroupBox
    Friend WithEvents cmbPortOfLoadingName As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblPortOfLoadingCode As System.Windows.Forms.Label
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents lblMAWBOUCROBLNumber As System.Windows.Forms.Label
    Friend WithEvents txtMAWBOUCROBLNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents lblTransportID2 As System.Windows.Forms.Label
    Friend WithEvents cbxVoyageNumber As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents gbxNote As System.Windows.Forms.GroupBox
    Friend WithEvents lblNote As System.Windows.Forms.Label
    Friend WithEvents cmbMAWBOUCROBLNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox

End Class
