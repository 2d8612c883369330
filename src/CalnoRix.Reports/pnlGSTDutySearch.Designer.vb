<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlGSTDutySearch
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
        Me.lblCustomCACondition = New System.Windows.Forms.Label
        Me.lblUserID = New System.Windows.Forms.Label
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.lblMessageType = New System.Windows.Forms.Label
        Me.lblImporter = New System.Windows.Forms.Label
        Me.cmbImporterName = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.cmbUserID = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.cmbCustomsCACondition = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.txtMessageType = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.cmbMessageType = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.txtCustomsCACondition = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtImporterCRNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblPermitApprovedDate = New System.Windows.Forms.Label
        Me.lblPermitApprovedDate1 = New System.Windows.Forms.Label
        Me.lblFrom = New System.Windows.Forms.Label
        Me.lblTo = New System.Windows.Forms.Label
        Me.lblPermitApprovedDate2 = New System.Windows.Forms.Label
        Me.dtpToPermitApprovedDate = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.dtpFromPermitApprovedDate = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.SuspendLayout()
        '
        'lblCustomCACondition
        '
        Me.lblCustomCACondition.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblCustomCACondition.Location = New System.Drawing.Point(438, 31)
        Me.lblCustomCACondition.Name = "lblCustomCACondition"
        Me.lblCustomCACondition.Size = New System.Drawing.Size(154, 20)
        Me.lblCustomCACondition.TabIndex = 3
        Me.lblCustomCACondition.Text = "Customs/CA Conditions :"
        Me.lblCustomCACondition.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblUserID
        '
        Me.lblUserID.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblUserID.Location = New System.Drawing.Point(12, 31)
        Me.lblUserID.Name = "lblUserID"
        Me.lblUserID.Size = New System.Drawing.Size(80, 20)
        Me.lblUserID.TabIndex = 1
        Me.lblUserID.Text = "User ID :"
        Me.lblUserID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Search"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(959, 18)
        Me.PaneCaption1.TabIndex = 8
        '
        'lblMessageType
        '
        Me.lblMessageType.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblMessageType.Location = New System.Drawing.Point(12, 63)
        Me.lblMessageType.Name = "lblMessageType"
        Me.lblMessageType.Size = New System.Drawing.Size(102, 20)
        Me.lblMessageType.TabIndex = 13
        Me.lblMessageType.Text = "MessageType :"
        Me.lblMessageType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblImporter
        '
        Me.lblImporter.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblImporter.Location = New System.Drawing.Point(438, 63)
        Me.lblImporter.Name = "lblImporter"
        Me.lblImporter.Size = New System.Drawing.Size(76, 20)
        Me.lblImporter.TabIndex = 16
        Me.lblImporter.Text = "Importer :"
        Me.lblImporter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbImporterName
        '
        Me.cmbImporterName.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fisso
        Me.cmbImporterName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbImporterName.ColumnNum = 3
        Me.cmbImporterName.ColumnWidth = "250;60;80"
        Me.cmbImporterName.DisplayMember = "Text"
        Me.cmbImporterName.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbImporterName.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbImporterName.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbImporterName.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Normale
        Me.cmbImporterName.DropDownWidth = 510
        Me.cmbImporterName.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbImporterName.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbImporterName.GridLineHorizontal = True
        Me.cmbImporterName.GridLineVertical = True
        Me.cmbImporterName.IntegralHeight = False
        Me.cmbImporterName.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbImporterName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbImporterName.Location = New System.Drawing.Point(586, 62)
        Me.cmbImporterName.ManagingFastMouseMoving = True
        Me.cmbImporterName.ManagingFastMouseMovingInterval = 30
        Me.cmbImporterName.Mandatory = False
        Me.cmbImporterName.MaxLength = 35
        Me.cmbImporterName.Name = "cmbImporterName"
        Me.cmbImporterName.Size = New System.Drawing.Size(309, 21)
        Me.cmbImporterName.TabIndex = 4
        '
        'cmbUserID
        '
        Me.cmbUserID.BackColor = System.Drawing.Color.Yellow
        Me.cmbUserID.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fisso
        Me.cmbUserID.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbUserID.ColumnNum = 2
        Me.cmbUserID.ColumnWidth = "60;100"
        Me.cmbUserID.DisplayMember = "Text"
        Me.cmbUserID.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbUserID.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbUserID.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbUserID.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Normale
        Me.cmbUserID.DropDownWidth = 410
        Me.cmbUserID.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbUserID.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbUserID.GridLineHorizontal = True
        Me.cmbUserID.GridLineVertical = True
        Me.cmbUserID.IntegralHeight = False
        Me.cmbUserID.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbUserID.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbUserID.Location = New System.Drawing.Point(176, 30)
        Me.cmbUserID.ManagingFastMouseMoving = True
        Me.cmbUserID.ManagingFastMouseMovingInterval = 30
        Me.cmbUserID.Mandatory = True
        Me.cmbUserID.MaxLength = 20
        Me.cmbUserID.Name = "cmbUserID"
        Me.cmbUserID.Size = New System.Drawing.Size(150, 21)
        Me.cmbUserID.TabIndex = 1
        '
        'cmbCustomsCACondition
        '
        Me.cmbCustomsCACondition.BackColor = System.Drawing.Color.Yellow
        Me.cmbCustomsCACondition.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fisso
        Me.cmbCustomsCACondition.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbCustomsCACondition.ColumnNum = 2
        Me.cmbCustomsCACondition.ColumnWidth = "60;250"
        Me.cmbCustomsCACondition.DisplayMember = "Text"
        Me.cmbCustomsCACondition.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbCustomsCACondition.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbCustomsCACondition.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbCustomsCACondition.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Normale
        Me.cmbCustomsCACondition.DropDownWidth = 520
        Me.cmbCustomsCACondition.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbCustomsCACondition.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbCustomsCACondition.GridLineHorizontal = True
        Me.cmbCustomsCACondition.GridLineVertical = True
        Me.cmbCustomsCACondition.IntegralHeight = False
        Me.cmbCustomsCACondition.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbCustomsCACondition.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbCustomsCACondition.Location = New System.Drawing.Point(586, 31)
        Me.cmbCustomsCACondition.ManagingFastMouseMoving = True
        Me.cmbCustomsCACondition.ManagingFastMouseMovingInterval = 30
        Me.cmbCustomsCACondition.Mandatory = True
        Me.cmbCustomsCACondition.MaxLength = 3
        Me.cmbCustomsCACondition.Name = "cmbCustomsCACondition"
        Me.cmbCustomsCACondition.Size = New System.Drawing.Size(80, 21)
        Me.cmbCustomsCACondition.TabIndex = 3
        '
        'txtMessageType
        '
        Me.txtMessageType.BackColor = System.Drawing.SystemColors.Window
        Me.txtMessageType.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtMessageType.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtMessageType.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtMessageType.Location = New System.Drawing.Point(333, 63)
        Me.txtMessageType.Mandatory = False
        Me.txtMessageType.Name = "txtMessageType"
        Me.txtMessageType.ReadOnly = True
        Me.txtMessageType.Size = New System.Drawing.Size(46, 20)
        Me.txtMessageType.TabIndex = 15
        Me.txtMessageType.TabStop = False
        Me.txtMessageType.Visible = False
        '
        'cmbMessageType
        '
        Me.cmbMessageType.BackColor = System.Drawing.Color.Yellow
        Me.cmbMessageType.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fisso
        Me.cmbMessageType.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbMessageType.ColumnNum = 2
        Me.cmbMessageType.ColumnWidth = "60;120"
        Me.cmbMessageType.DisplayMember = "Text"
        Me.cmbMessageType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbMessageType.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbMessageType.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbMessageType.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Normale
        Me.cmbMessageType.DropDownWidth = 410
        Me.cmbMessageType.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbMessageType.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbMessageType.GridLineHorizontal = True
        Me.cmbMessageType.GridLineVertical = True
        Me.cmbMessageType.IntegralHeight = False
        Me.cmbMessageType.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbMessageType.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbMessageType.Location = New System.Drawing.Point(176, 62)
        Me.cmbMessageType.ManagingFastMouseMoving = True
        Me.cmbMessageType.ManagingFastMouseMovingInterval = 30
        Me.cmbMessageType.Mandatory = True
        Me.cmbMessageType.MaxLength = 6
        Me.cmbMessageType.Name = "cmbMessageType"
        Me.cmbMessageType.Size = New System.Drawing.Size(150, 21)
        Me.cmbMessageType.TabIndex = 2
        '
        'txtCustomsCACondition
        '
        Me.txtCustomsCACondition.BackColor = System.Drawing.SystemColors.Window
        Me.txtCustomsCACondition.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCustomsCACondition.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCustomsCACondition.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCustomsCACondition.Location = New System.Drawing.Point(859, 128)
        Me.txtCustomsCACondition.Mandatory = False
        Me.txtCustomsCACondition.Name = "txtCustomsCACondition"
        Me.txtCustomsCACondition.ReadOnly = True
        Me.txtCustomsCACondition.Size = New System.Drawing.Size(36, 20)
        Me.txtCustomsCACondition.TabIndex = 5
        Me.txtCustomsCACondition.TabStop = False
        Me.txtCustomsCACondition.Visible = False
        '
        'txtImporterCRNumber
        '
        Me.txtImporterCRNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtImporterCRNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtImporterCRNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtImporterCRNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtImporterCRNumber.Location = New System.Drawing.Point(859, 102)
        Me.txtImporterCRNumber.Mandatory = False
        Me.txtImporterCRNumber.Name = "txtImporterCRNumber"
        Me.txtImporterCRNumber.ReadOnly = True
        Me.txtImporterCRNumber.Size = New System.Drawing.Size(36, 20)
        Me.txtImporterCRNumber.TabIndex = 18
        Me.txtImporterCRNumber.TabStop = False
        Me.txtImporterCRNumber.Visible = False
        '
        'lblPermitApprovedDate
        '
        Me.lblPermitApprovedDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblPermitApprovedDate.Location = New System.Drawing.Point(12, 97)
        Me.lblPermitApprovedDate.Name = "lblPermitApprovedDate"
        Me.lblPermitApprovedDate.Size = New System.Drawing.Size(154, 20)
        Me.lblPermitApprovedDate.TabIndex = 6
        Me.lblPermitApprovedDate.Text = "Permit Approved Date :"
        Me.lblPermitApprovedDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPermitApprovedDate1
        '
        Me.lblPermitApprovedDate1.AutoSize = True
        Me.lblPermitApprovedDate1.BackColor = System.Drawing.Color.Transparent
        Me.lblPermitApprovedDate1.Location = New System.Drawing.Point(330, 102)
        Me.lblPermitApprovedDate1.Name = "lblPermitApprovedDate1"
        Me.lblPermitApprovedDate1.Size = New System.Drawing.Size(77, 14)
        Me.lblPermitApprovedDate1.TabIndex = 9
        Me.lblPermitApprovedDate1.Text = "(YYYYMMDD)"
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.BackColor = System.Drawing.Color.Transparent
        Me.lblFrom.Location = New System.Drawing.Point(173, 100)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(36, 14)
        Me.lblFrom.TabIndex = 7
        Me.lblFrom.Text = "From"
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.BackColor = System.Drawing.Color.Transparent
        Me.lblTo.Location = New System.Drawing.Point(173, 126)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(21, 14)
        Me.lblTo.TabIndex = 10
        Me.lblTo.Text = "To"
        '
        'lblPermitApprovedDate2
        '
        Me.lblPermitApprovedDate2.AutoSize = True
        Me.lblPermitApprovedDate2.BackColor = System.Drawing.Color.Transparent
        Me.lblPermitApprovedDate2.Location = New System.Drawing.Point(330, 128)
        Me.lblPermitApprovedDate2.Name = "lblPermitApprovedDate2"
        Me.lblPermitApprovedDate2.Size = New System.Drawing.Size(77, 14)
        Me.lblPermitApprovedDate2.TabIndex = 12
        Me.lblPermitApprovedDate2.Text = "(YYYYMMDD)"
        '
        'dtpToPermitApprovedDate
        '
        Me.dtpToPermitApprovedDate.CustomFormat = "yyyyMMdd"
        Me.dtpToPermitApprovedDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpToPermitApprovedDate.Location = New System.Drawing.Point(226, 125)
        Me.dtpToPermitApprovedDate.Mandatory = True
        Me.dtpToPermitApprovedDate.MinDate = New Date(1901, 1, 1, 0, 0, 0, 0)
        Me.dtpToPermitApprovedDate.Name = "dtpToPermitApprovedDate"
        Me.dtpToPermitApprovedDate.Size = New System.Drawing.Size(100, 20)
        Me.dtpToPermitApprovedDate.TabIndex = 6
        Me.dtpToPermitApprovedDate.Value = New Date(2007, 3, 14, 14, 13, 4, 265)
        '
        'dtpFromPermitApprovedDate
        '
        Me.dtpFromPermitApprovedDate.CustomFormat = "yyyyMMdd"
        Me.dtpFromPermitApprovedDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFromPermitApprovedDate.Location = New System.Drawing.Point(226, 97)
        Me.dtpFromPermitApprovedDate.Mandatory = True
        Me.dtpFromPermitApprovedDate.MinDate = New Date(1901, 1, 1, 0, 0, 0, 0)
        Me.dtpFromPermitApprovedDate.Name = "dtpFromPermitApprovedDate"
        Me.dtpFromPermitApprovedDate.Size = New System.Drawing.Size(100, 20)
        Me.dtpFromPermitApprovedDate.TabIndex = 5
        Me.dtpFromPermitApprovedDate.Value = New Date(2007, 3, 14, 14, 13, 4, 265)
        '
        'pnlGSTDutySearch
        '
        Me.Controls.Add(Me.dtpToPermitApprovedDate)
        Me.Controls.Add(Me.dtpFromPermitApprovedDate)
        Me.Controls.Add(Me.lblTo)
        Me.Controls.Add(Me.lblPermitApprovedDate2)
        Me.Controls.Add(Me.lblFrom)
        Me.Controls.Add(Me.lblPermitApprovedDate1)
        Me.Controls.Add(Me.lblPermitApprovedDate)
        Me.Controls.Add(Me.txtImporterCRNumber)
        Me.Controls.Add(Me.txtCustomsCACondition)
        Me.Controls.Add(Me.txtMessageType)
        Me.Controls.Add(Me.cmbMessageType)
        Me.Controls.Add(Me.cmbCustomsCACondition)
        Me.Controls.Add(Me.cmbUserID)
        Me.Controls.Add(Me.cmbImporterName)
        Me.Controls.Add(Me.lblImporter)
        Me.Controls.Add(Me.lblMessageType)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.lblCustomCACondition)
        Me.Controls.Add(Me.lblUserID)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "pnlGSTDutySearch"
        Me.Size = New System.Drawing.Size(959, 159)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCustomCACondition As System.Windows.Forms.Label
    Friend WithEvents lblUserID As System.Windows.Forms.Label
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents lblMessageType As System.Windows.Forms.Label
    Friend WithEvents lblImporter As System.Windows.Forms.Label
    Friend WithEvents cmbImporterName As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbUserID As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbCustomsCACondition As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtMessageType As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents cmbMessageType As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtCustomsCACondition As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtImporterCRNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblPermitApprovedDate As System.Windows.Forms.Label
    Friend WithEvents lblPermitApprovedDate1 As System.Windows.Forms.Label
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents lblPermitApprovedDate2 As System.Windows.Forms.Label
    Friend WithEvents dtpToPermitApprovedDate As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents dtpFromPermitApprovedDate As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker


End Class
