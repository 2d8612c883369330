<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlPermitApprovalCondition
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmbUserID = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.dtpToDate = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.dtpFromDate = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.txtMessageType = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblMessageType = New System.Windows.Forms.Label
        Me.lblTo = New System.Windows.Forms.Label
        Me.lblPermitApprovedDate2 = New System.Windows.Forms.Label
        Me.lblFrom = New System.Windows.Forms.Label
        Me.lblPermitApprovedDate1 = New System.Windows.Forms.Label
        Me.txtCustomsCACondition = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.cmbCustomsCACondition = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblCustomCACondition = New System.Windows.Forms.Label
        Me.lblPermitApprovedDate = New System.Windows.Forms.Label
        Me.cmbMessageType = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.SuspendLayout()
        '
        'cmbUserID
        '
        Me.cmbUserID.BackColor = System.Drawing.Color.Yellow
        Me.cmbUserID.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Piatto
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
        Me.cmbUserID.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbUserID.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbUserID.GridLineHorizontal = True
        Me.cmbUserID.GridLineVertical = True
        Me.cmbUserID.IntegralHeight = False
        Me.cmbUserID.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbUserID.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.SenzaCaricamento
        Me.cmbUserID.Location = New System.Drawing.Point(168, 30)
        Me.cmbUserID.ManagingFastMouseMoving = True
        Me.cmbUserID.ManagingFastMouseMovingInterval = 30
        Me.cmbUserID.Mandatory = True
        Me.cmbUserID.MaxLength = 20
        Me.cmbUserID.Name = "cmbUserID"
        Me.cmbUserID.Size = New System.Drawing.Size(150, 21)
        Me.cmbUserID.TabIndex = 1
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Search"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(719, 18)
        Me.PaneCaption1.TabIndex = 23
        '
        'dtpToDate
        '
        Me.dtpToDate.CalendarFont = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpToDate.CustomFormat = "yyyyMMdd"
        Me.dtpToDate.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpToDate.Location = New System.Drawing.Point(218, 154)
        Me.dtpToDate.Mandatory = True
        Me.dtpToDate.MinDate = New Date(1901, 1, 1, 0, 0, 0, 0)
        Me.dtpToDate.Name = "dtpToDate"
        Me.dtpToDate.Size = New System.Drawing.Size(100, 20)
        Me.dtpToDate.TabIndex = 5
        Me.dtpToDate.Value = New Date(2007, 3, 14, 14, 13, 4, 265)
        '
        'dtpFromDate
        '
        Me.dtpFromDate.CalendarFont = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpFromDate.CustomFormat = "yyyyMMdd"
        Me.dtpFromDate.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFromDate.Location = New System.Drawing.Point(218, 128)
        Me.dtpFromDate.Mandatory = True
        Me.dtpFromDate.MinDate = New Date(1901, 1, 1, 0, 0, 0, 0)
        Me.dtpFromDate.Name = "dtpFromDate"
        Me.dtpFromDate.Size = New System.Drawing.Size(100, 20)
        Me.dtpFromDate.TabIndex = 4
        Me.dtpFromDate.Value = New Date(2007, 3, 14, 14, 13, 4, 265)
        '
        'txtMessageType
        '
        Me.txtMessageType.BackColor = System.Drawing.SystemColors.Window
        Me.txtMessageType.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtMessageType.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtMessageType.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtMessageType.Location = New System.Drawing.Point(324, 62)
        Me.txtMessageType.Mandatory = False
        Me.txtMessageType.Name = "txtMessageType"
        Me.txtMessageType.ReadOnly = True
        Me.txtMessageType.Size = New System.Drawing.Size(302, 20)
        Me.txtMessageType.TabIndex = 35
        Me.txtMessageType.TabStop = False
        Me.txtMessageType.Visible = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 20)
        Me.Label1.TabIndex = 38
        Me.Label1.Text = "User ID :"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMessageType
        '
        Me.lblMessageType.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblMessageType.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessageType.Location = New System.Drawing.Point(12, 62)
        Me.lblMessageType.Name = "lblMessageType"
        Me.lblMessageType.Size = New System.Drawing.Size(104, 20)
        Me.lblMessageType.TabIndex = 39
        Me.lblMessageType.Text = "MessageType :"
        Me.lblMessageType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.BackColor = System.Drawing.Color.Transparent
        Me.lblTo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTo.Location = New System.Drawing.Point(163, 158)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(21, 14)
        Me.lblTo.TabIndex = 43
        Me.lblTo.Text = "To"
        '
        'lblPermitApprovedDate2
        '
        Me.lblPermitApprovedDate2.AutoSize = True
        Me.lblPermitApprovedDate2.BackColor = System.Drawing.Color.Transparent
        Me.lblPermitApprovedDate2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPermitApprovedDate2.Location = New System.Drawing.Point(321, 157)
        Me.lblPermitApprovedDate2.Name = "lblPermitApprovedDate2"
        Me.lblPermitApprovedDate2.Size = New System.Drawing.Size(77, 14)
        Me.lblPermitApprovedDate2.TabIndex = 44
        Me.lblPermitApprovedDate2.Text = "(YYYYMMDD)"
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.BackColor = System.Drawing.Color.Transparent
        Me.lblFrom.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrom.Location = New System.Drawing.Point(163, 132)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(36, 14)
        Me.lblFrom.TabIndex = 41
        Me.lblFrom.Text = "From"
        '
        'lblPermitApprovedDate1
        '
        Me.lblPermitApprovedDate1.AutoSize = True
        Me.lblPermitApprovedDate1.BackColor = System.Drawing.Color.Transparent
        Me.lblPermitApprovedDate1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPermitApprovedDate1.Location = New System.Drawing.Point(321, 131)
        Me.lblPermitApprovedDate1.Name = "lblPermitApprovedDate1"
        Me.lblPermitApprovedDate1.Size = New System.Drawing.Size(77, 14)
        Me.lblPermitApprovedDate1.TabIndex = 42
        Me.lblPermitApprovedDate1.Text = "(YYYYMMDD)"
        '
        'txtCustomsCACondition
        '
        Me.txtCustomsCACondition.BackColor = System.Drawing.SystemColors.Window
        Me.txtCustomsCACondition.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCustomsCACondition.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCustomsCACondition.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCustomsCACondition.Location = New System.Drawing.Point(324, 94)
        Me.txtCustomsCACondition.Mandatory = False
        Me.txtCustomsCACondition.Name = "txtCustomsCACondition"
        Me.txtCustomsCACondition.ReadOnly = True
        Me.txtCustomsCACondition.Size = New System.Drawing.Size(302, 20)
        Me.txtCustomsCACondition.TabIndex = 47
        Me.txtCustomsCACondition.TabStop = False
        Me.txtCustomsCACondition.Visible = False
        '
        'cmbCustomsCACondition
        '
        Me.cmbCustomsCACondition.BackColor = System.Drawing.Color.Yellow
        Me.cmbCustomsCACondition.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Piatto
        Me.cmbCustomsCACondition.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbCustomsCACondition.ColumnNum = 2
        Me.cmbCustomsCACondition.ColumnWidth = "60;150"
        Me.cmbCustomsCACondition.DisplayMember = "Text"
        Me.cmbCustomsCACondition.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbCustomsCACondition.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbCustomsCACondition.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbCustomsCACondition.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbCustomsCACondition.DropDownWidth = 520
        Me.cmbCustomsCACondition.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbCustomsCACondition.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbCustomsCACondition.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbCustomsCACondition.GridLineHorizontal = True
        Me.cmbCustomsCACondition.GridLineVertical = True
        Me.cmbCustomsCACondition.IntegralHeight = False
        Me.cmbCustomsCACondition.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbCustomsCACondition.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.SenzaCaricamento
        Me.cmbCustomsCACondition.Location = New System.Drawing.Point(168, 94)
        Me.cmbCustomsCACondition.ManagingFastMouseMoving = True
        Me.cmbCustomsCACondition.ManagingFastMouseMovingInterval = 30
        Me.cmbCustomsCACondition.Mandatory = True
        Me.cmbCustomsCACondition.MaxLength = 3
        Me.cmbCustomsCACondition.Name = "cmbCustomsCACondition"
        Me.cmbCustomsCACondition.Size = New System.Drawing.Size(67, 21)
        Me.cmbCustomsCACondition.TabIndex = 3
        '
        'lblCustomCACondition
        '
        Me.lblCustomCACondition.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblCustomCACondition.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustomCACondition.Location = New System.Drawing.Point(12, 96)
        Me.lblCustomCACondition.Name = "lblCustomCACondition"
        Me.lblCustomCACondition.Size = New System.Drawing.Size(154, 20)
        Me.lblCustomCACondition.TabIndex = 45
        Me.lblCustomCACondition.Text = "Customs/CA Conditions :"
        Me.lblCustomCACondition.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPermitApprovedDate
        '
        Me.lblPermitApprovedDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblPermitApprovedDate.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPermitApprovedDate.Location = New System.Drawing.Point(12, 131)
        Me.lblPermitApprovedDate.Name = "lblPermitApprovedDate"
        Me.lblPermitApprovedDate.Size = New System.Drawing.Size(154, 20)
        Me.lblPermitApprovedDate.TabIndex = 48
        Me.lblPermitApprovedDate.Text = "Permit Approved Date :"
        Me.lblPermitApprovedDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbMessageType
        '
        Me.cmbMessageType.BackColor = System.Drawing.Color.Yellow
        Me.cmbMessageType.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Piatto
        Me.cmbMessageType.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbMessageType.ColumnNum = 2
        Me.cmbMessageType.ColumnWidth = "60;120"
        Me.cmbMessageType.DisplayMember = "Text"
        Me.cmbMessageType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbMessageType.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbMessageType.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbMessageType.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbMessageType.DropDownWidth = 450
        Me.cmbMessageType.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbMessageType.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMessageType.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbMessageType.GridLineHorizontal = True
        Me.cmbMessageType.GridLineVertical = True
        Me.cmbMessageType.IntegralHeight = False
        Me.cmbMessageType.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbMessageType.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.SenzaCaricamento
        Me.cmbMessageType.Location = New System.Drawing.Point(168, 63)
        Me.cmbMessageType.ManagingFastMouseMoving = True
        Me.cmbMessageType.ManagingFastMouseMovingInterval = 30
        Me.cmbMessageType.Mandatory = True
        Me.cmbMessageType.MaxLength = 6
        Me.cmbMessageType.Name = "cmbMessageType"
        Me.cmbMessageType.Size = New System.Drawing.Size(150, 21)
        Me.cmbMessageType.TabIndex = 2
        '
        'pnlPermitApprovalCondition
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.Lavender
        Me.Controls.Add(Me.cmbMessageType)
        Me.Controls.Add(Me.lblPermitApprovedDate)
        Me.Controls.Add(Me.txtCustomsCACondition)
        Me.Controls.Add(Me.cmbCustomsCACondition)
        Me.Controls.Add(Me.lblCustomCACondition)
        Me.Controls.Add(Me.lblTo)
        Me.Controls.Add(Me.lblPermitApprovedDate2)
        Me.Controls.Add(Me.lblFrom)
        Me.Controls.Add(Me.lblPermitApprovedDate1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblMessageType)
        Me.Controls.Add(Me.dtpToDate)
        Me.Controls.Add(Me.dtpFromDate)
        Me.Controls.Add(Me.txtMessageType)
        Me.Controls.Add(Me.cmbUserID)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Name = "pnlPermitApprovalCondition"
        Me.Size = New System.Drawing.Size(719, 181)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbUserID As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents dtpToDate As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents dtpFromDate As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents txtMessageType As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblMessageType As System.Windows.Forms.Label
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents lblPermitApprovedDate2 As System.Windows.Forms.Label
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents lblPermitApprovedDate1 As System.Windows.Forms.Label
    Friend WithEvents txtCustomsCACondition As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents cmbCustomsCACondition As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblCustomCACondition As System.Windows.Forms.Label
    Friend WithEvents lblPermitApprovedDate As System.Windows.Forms.Label
    Friend WithEvents cmbMessageType As CalnoRix.Windows.Control.Base.CalnoRixComboBox

End Class
