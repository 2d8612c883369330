<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlUpdateSearch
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
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.lblMessageType = New System.Windows.Forms.Label
        Me.lblPermitNumber = New System.Windows.Forms.Label
        Me.txtMessageType = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.cmbMessageType = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.cmbUserID = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblUserID = New System.Windows.Forms.Label
        Me.txtPermitNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblPermitApprovedDate = New System.Windows.Forms.Label
        Me.lblPermitApprovedDate1 = New System.Windows.Forms.Label
        Me.lblFrom = New System.Windows.Forms.Label
        Me.lblPermitApprovedDate2 = New System.Windows.Forms.Label
        Me.lblTo = New System.Windows.Forms.Label
        Me.lblJobNumberReference = New System.Windows.Forms.Label
        Me.txtJobNumberReference = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.dtpToPermitApprovedDate = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.dtpFromPermitApprovedDate = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.SuspendLayout()
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Search"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(966, 18)
        Me.PaneCaption1.TabIndex = 8
        '
        'lblMessageType
        '
        Me.lblMessageType.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblMessageType.Location = New System.Drawing.Point(11, 52)
        Me.lblMessageType.Name = "lblMessageType"
        Me.lblMessageType.Size = New System.Drawing.Size(93, 20)
        Me.lblMessageType.TabIndex = 2
        Me.lblMessageType.Text = "MessageType :"
        Me.lblMessageType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPermitNumber
        '
        Me.lblPermitNumber.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblPermitNumber.Location = New System.Drawing.Point(356, 26)
        Me.lblPermitNumber.Name = "lblPermitNumber"
        Me.lblPermitNumber.Size = New System.Drawing.Size(104, 20)
        Me.lblPermitNumber.TabIndex = 5
        Me.lblPermitNumber.Text = "Permit Number :"
        Me.lblPermitNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMessageType
        '
        Me.txtMessageType.BackColor = System.Drawing.SystemColors.Window
        Me.txtMessageType.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtMessageType.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtMessageType.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtMessageType.Location = New System.Drawing.Point(315, 51)
        Me.txtMessageType.Mandatory = False
        Me.txtMessageType.Name = "txtMessageType"
        Me.txtMessageType.ReadOnly = True
        Me.txtMessageType.Size = New System.Drawing.Size(20, 20)
        Me.txtMessageType.TabIndex = 4
        Me.txtMessageType.TabStop = False
        Me.txtMessageType.Visible = False
        '
        'cmbMessageType
        '
        Me.cmbMessageType.BackColor = System.Drawing.Color.Yellow
        Me.cmbMessageType.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.R
        Me.cmbMessageType.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbMessageType.ColumnNum = 2
        Me.cmbMessageType.ColumnWidth = "100;230"
        Me.cmbMessageType.DisplayMember = "Text"
        Me.cmbMessageType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbMessageType.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbMessageType.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbMessageType.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbMessageType.DropDownWidth = 500
        Me.cmbMessageType.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbMessageType.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbMessageType.GridLineHorizontal = True
        Me.cmbMessageType.GridLineVertical = True
        Me.cmbMessageType.IntegralHeight = False
        Me.cmbMessageType.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbMessageType.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Sincrono
        Me.cmbMessageType.Location = New System.Drawing.Point(159, 54)
        Me.cmbMessageType.ManagingFastMouseMoving = True
        Me.cmbMessageType.ManagingFastMouseMovingInterval = 30
        Me.cmbMessageType.Mandatory = True
        Me.cmbMessageType.MaxLength = 6
        Me.cmbMessageType.Name = "cmbMessageType"
        Me.cmbMessageType.Size = New System.Drawing.Size(150, 21)
        Me.cmbMessageType.TabIndex = 2
        '
        'cmbUserID
        '
        Me.cmbUserID.BackColor = System.Drawing.Color.Yellow
        Me.cmbUserID.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.R
        Me.cmbUserID.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbUserID.ColumnNum = 2
        Me.cmbUserID.ColumnWidth = "60;100"
        Me.cmbUserID.DisplayMember = "Text"
        Me.cmbUserID.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbUserID.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbUserID.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbUserID.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbUserID.DropDownWidth = 410
        Me.cmbUserID.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbUserID.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbUserID.GridLineHorizontal = True
        Me.cmbUserID.GridLineVertical = True
        Me.cmbUserID.IntegralHeight = False
        Me.cmbUserID.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbUserID.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Sincrono
        Me.cmbUserID.Location = New System.Drawing.Point(159, 25)
        Me.cmbUserID.ManagingFastMouseMoving = True
        Me.cmbUserID.ManagingFastMouseMovingInterval = 30
        Me.cmbUserID.Mandatory = True
        Me.cmbUserID.MaxLength = 20
        Me.cmbUserID.Name = "cmbUserID"
        Me.cmbUserID.Size = New System.Drawing.Size(150, 21)
        Me.cmbUserID.TabIndex = 1
        '
        'lblUserID
        '
        Me.lblUserID.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblUserID.Location = New System.Drawing.Point(11, 25)
        Me.lblUserID.Name = "lblUserID"
        Me.lblUserID.Size = New System.Drawing.Size(80, 20)
        Me.lblUserID.TabIndex = 0
        Me.lblUserID.Text = "User ID :"
        Me.lblUserID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPermitNumber
        '
        Me.txtPermitNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtPermitNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPermitNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtPermitNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtPermitNumber.Location = New System.Drawing.Point(501, 26)
        Me.txtPermitNumber.Mandatory = False
        Me.txtPermitNumber.Name = "txtPermitNumber"
        Me.txtPermitNumber.Size = New System.Drawing.Size(150, 20)
        Me.txtPermitNumber.TabIndex = 4
        '
        'lblPermitApprovedDate
        '
        Me.lblPermitApprovedDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblPermitApprovedDate.Location = New System.Drawing.Point(356, 57)
        Me.lblPermitApprovedDate.Name = "lblPermitApprovedDate"
        Me.lblPermitApprovedDate.Size = New System.Drawing.Size(137, 20)
        Me.lblPermitApprovedDate.TabIndex = 7
        Me.lblPermitApprovedDate.Text = "Permit Approved Date :"
        Me.lblPermitApprovedDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPermitApprovedDate1
        '
        Me.lblPermitApprovedDate1.AutoSize = True
        Me.lblPermitApprovedDate1.BackColor = System.Drawing.Color.Transparent
        Me.lblPermitApprovedDate1.Location = New System.Drawing.Point(654, 60)
        Me.lblPermitApprovedDate1.Name = "lblPermitApprovedDate1"
        Me.lblPermitApprovedDate1.Size = New System.Drawing.Size(77, 14)
        Me.lblPermitApprovedDate1.TabIndex = 10
        Me.lblPermitApprovedDate1.Text = "(YYYYMMDD)"
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.BackColor = System.Drawing.Color.Transparent
        Me.lblFrom.Location = New System.Drawing.Point(501, 61)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(36, 14)
        Me.lblFrom.TabIndex = 8
        Me.lblFrom.Text = "From"
        '
        'lblPermitApprovedDate2
        '
        Me.lblPermitApprovedDate2.AutoSize = True
        Me.lblPermitApprovedDate2.BackColor = System.Drawing.Color.Transparent
        Me.lblPermitApprovedDate2.Location = New System.Drawing.Point(654, 86)
        Me.lblPermitApprovedDate2.Name = "lblPermitApprovedDate2"
        Me.lblPermitApprovedDate2.Size = New System.Drawing.Size(77, 14)
        Me.lblPermitApprovedDate2.TabIndex = 13
        Me.lblPermitApprovedDate2.Text = "(YYYYMMDD)"
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.BackColor = System.Drawing.Color.Transparent
        Me.lblTo.Location = New System.Drawing.Point(501, 83)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(21, 14)
        Me.lblTo.TabIndex = 11
        Me.lblTo.Text = "To"
        '
        'lblJobNumberReference
        '
        Me.lblJobNumberReference.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblJobNumberReference.Location = New System.Drawing.Point(11, 77)
        Me.lblJobNumberReference.Name = "lblJobNumberReference"
        Me.lblJobNumberReference.Size = New System.Drawing.Size(142, 33)
        Me.lblJobNumberReference.TabIndex = 14
        Me.lblJobNumberReference.Text = "Permit Reference Job Number :"
        Me.lblJobNumberReference.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtJobNumberReference
        '
        Me.txtJobNumberReference.BackColor = System.Drawing.SystemColors.Window
        Me.txtJobNumberReference.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtJobNumberReference.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtJobNumberReference.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtJobNumberReference.Location = New System.Drawing.Point(159, 84)
        Me.txtJobNumberReference.Mandatory = False
        Me.txtJobNumberReference.Name = "txtJobNumberReference"
        Me.txtJobNumberReference.Size = New System.Drawing.Size(150, 20)
        Me.txtJobNumberReference.TabIndex = 3
        Me.txtJobNumberReference.TabStop = False
        '
        'dtpToPermitApprovedDate
        '
        Me.dtpToPermitApprovedDate.CustomFormat = "yyyyMMdd"
        Me.dtpToPermitApprovedDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpToPermitApprovedDate.Location = New System.Drawing.Point(551, 83)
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
        Me.dtpFromPermitApprovedDate.Location = New System.Drawing.Point(551, 55)
        Me.dtpFromPermitApprovedDate.Mandatory = True
        Me.dtpFromPermitApprovedDate.MinDate = New Date(1901, 1, 1, 0, 0, 0, 0)
        Me.dtpFromPermitApprovedDate.Name = "dtpFromPermitApprovedDate"
        Me.dtpFromPermitApprovedDate.Size = New System.Drawing.Size(100, 20)
        Me.dtpFromPermitApprovedDate.TabIndex = 5
        Me.dtpFromPermitApprovedDate.Value = New Date(2007, 3, 14, 14, 13, 4, 265)
        '
        'pnlUpdateSearch
        '
        Me.Controls.Add(Me.dtpToPermitApprovedDate)
        Me.Controls.Add(Me.dtpFromPermitApprovedDate)
        Me.Controls.Add(Me.txtJobNumberReference)
        Me.Controls.Add(Me.lblJobNumberReference)
        Me.Controls.Add(Me.txtPermitNumber)
        Me.Controls.Add(Me.cmbUserID)
        Me.Controls.Add(Me.lblUserID)
        Me.Controls.Add(Me.lblTo)
        Me.Controls.Add(Me.lblPermitApprovedDate2)
        Me.Controls.Add(Me.lblFrom)
        Me.Controls.Add(Me.lblPermitApprovedDate1)
        Me.Controls.Add(Me.lblPermitApprovedDate)
        Me.Controls.Add(Me.txtMessageType)
        Me.Controls.Add(Me.cmbMessageType)
        Me.Controls.Add(Me.lblPermitNumber)
        Me.Controls.Add(Me.lblMessageType)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "pnlUpdateSearch"
        Me.Size = New System.Drawing.Size(966, 115)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents lblMessageType As System.Windows.Forms.Label
    Friend WithEvents lblPermitNumber As System.Windows.Forms.Label
    Friend WithEvents txtMessageType As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents cmbMessageType As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbUserID As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblUserID As System.Windows.Forms.Label
    Friend WithEvents txtPermitNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblPermitApprovedDate As System.Windows.Forms.Label
    Friend WithEvents lblPermitApprovedDate1 As System.Windows.Forms.Label
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents lblPermitApprovedDate2 As System.Windows.Forms.Label
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents lblJobNumberReference As System.Windows.Forms.Label
    Friend WithEvents txtJobNumberReference As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents dtpToPermitApprovedDate As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents dtpFromPermitApprovedDate As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker

End Class
