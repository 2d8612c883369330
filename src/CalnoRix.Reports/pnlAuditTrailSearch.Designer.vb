<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlAuditTrailSearch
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
        Me.lblUserID = New System.Windows.Forms.Label()
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption()
        Me.lblFunction = New System.Windows.Forms.Label()
        Me.cmbFunction = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.cmbUserID = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.lblStartDate = New System.Windows.Forms.Label()
        Me.lblPermitApprovedDate1 = New System.Windows.Forms.Label()
        Me.lblEndDate = New System.Windows.Forms.Label()
        Me.lblPermitApprovedDate2 = New System.Windows.Forms.Label()
        Me.dtpEndDate = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker()
        Me.dtpStartDate = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker()
        Me.SuspendLayout()
        '
        'lblUserID
        '
        Me.lblUserID.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblUserID.Location = New System.Drawing.Point(12, 29)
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
        'lblFunction
        '
        Me.lblFunction.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblFunction.Location = New System.Drawing.Point(12, 56)
        Me.lblFunction.Name = "lblFunction"
        Me.lblFunction.Size = New System.Drawing.Size(76, 20)
        Me.lblFunction.TabIndex = 16
        Me.lblFunction.Text = "Function :"
        Me.lblFunction.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbFunction
        '
        Me.cmbFunction.BackColor = System.Drawing.Color.Yellow
        Me.cmbFunction.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.LeftUpDown
        Me.cmbFunction.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbFunction.ColumnNum = 1
        Me.cmbFunction.ColumnWidth = "250"
        Me.cmbFunction.DisplayMember = "Text"
        Me.cmbFunction.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbFunction.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbFunction.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbFunction.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.ForceSelect
        Me.cmbFunction.DropDownWidth = 410
        Me.cmbFunction.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbFunction.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbFunction.GridLineHorizontal = True
        Me.cmbFunction.GridLineVertical = True
        Me.cmbFunction.IntegralHeight = False
        Me.cmbFunction.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbFunction.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
        Me.cmbFunction.Location = New System.Drawing.Point(137, 55)
        Me.cmbFunction.ManagingFastMouseMoving = True
        Me.cmbFunction.ManagingFastMouseMovingInterval = 30
        Me.cmbFunction.Mandatory = True
        Me.cmbFunction.MaxLength = 35
        Me.cmbFunction.Name = "cmbFunction"
        Me.cmbFunction.Size = New System.Drawing.Size(385, 21)
        Me.cmbFunction.TabIndex = 2
        '
        'cmbUserID
        '
        Me.cmbUserID.BackColor = System.Drawing.Color.Yellow
        Me.cmbUserID.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.LeftUpDown
        Me.cmbUserID.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbUserID.ColumnNum = 2
        Me.cmbUserID.ColumnWidth = "60;100"
        Me.cmbUserID.DisplayMember = "Text"
        Me.cmbUserID.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbUserID.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbUserID.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbUserID.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.ForceSelect
        Me.cmbUserID.DropDownWidth = 410
        Me.cmbUserID.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbUserID.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbUserID.GridLineHorizontal = True
        Me.cmbUserID.GridLineVertical = True
        Me.cmbUserID.IntegralHeight = False
        Me.cmbUserID.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbUserID.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
        Me.cmbUserID.Location = New System.Drawing.Point(137, 28)
        Me.cmbUserID.ManagingFastMouseMoving = True
        Me.cmbUserID.ManagingFastMouseMovingInterval = 30
        Me.cmbUserID.Mandatory = True
        Me.cmbUserID.MaxLength = 20
        Me.cmbUserID.Name = "cmbUserID"
        Me.cmbUserID.Size = New System.Drawing.Size(150, 21)
        Me.cmbUserID.TabIndex = 1
        '
        'lblStartDate
        '
        Me.lblStartDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblStartDate.Location = New System.Drawing.Point(12, 86)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.Size = New System.Drawing.Size(154, 20)
        Me.lblStartDate.TabIndex = 6
        Me.lblStartDate.Text = "Start Date :"
        Me.lblStartDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPermitApprovedDate1
        '
        Me.lblPermitApprovedDate1.AutoSize = True
        Me.lblPermitApprovedDate1.BackColor = System.Drawing.Color.Transparent
        Me.lblPermitApprovedDate1.Location = New System.Drawing.Point(240, 91)
        Me.lblPermitApprovedDate1.Name = "lblPermitApprovedDate1"
        Me.lblPermitApprovedDate1.Size = New System.Drawing.Size(77, 14)
        Me.lblPermitApprovedDate1.TabIndex = 9
        Me.lblPermitApprovedDate1.Text = "(YYYYMMDD)"
        '
        'lblEndDate
        '
        Me.lblEndDate.AutoSize = True
        Me.lblEndDate.BackColor = System.Drawing.Color.Transparent
        Me.lblEndDate.Location = New System.Drawing.Point(12, 114)
        Me.lblEndDate.Name = "lblEndDate"
        Me.lblEndDate.Size = New System.Drawing.Size(60, 14)
        Me.lblEndDate.TabIndex = 10
        Me.lblEndDate.Text = "End Date :"
        '
        'lblPermitApprovedDate2
        '
        Me.lblPermitApprovedDate2.AutoSize = True
        Me.lblPermitApprovedDate2.BackColor = System.Drawing.Color.Transparent
        Me.lblPermitApprovedDate2.Location = New System.Drawing.Point(240, 117)
        Me.lblPermitApprovedDate2.Name = "lblPermitApprovedDate2"
        Me.lblPermitApprovedDate2.Size = New System.Drawing.Size(77, 14)
        Me.lblPermitApprovedDate2.TabIndex = 12
        Me.lblPermitApprovedDate2.Text = "(YYYYMMDD)"
        '
        'dtpEndDate
        '
        Me.dtpEndDate.CustomFormat = "yyyyMMdd"
        Me.dtpEndDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpEndDate.Location = New System.Drawing.Point(137, 114)
        Me.dtpEndDate.Mandatory = True
        Me.dtpEndDate.MinDate = New Date(1901, 1, 1, 0, 0, 0, 0)
        Me.dtpEndDate.Name = "dtpEndDate"
        Me.dtpEndDate.Size = New System.Drawing.Size(100, 20)
        Me.dtpEndDate.TabIndex = 4
        Me.dtpEndDate.Value = New Date(2007, 3, 14, 14, 13, 4, 265)
        '
        'dtpStartDate
        '
        Me.dtpStartDate.CustomFormat = "yyyyMMdd"
        Me.dtpStartDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpStartDate.Location = New System.Drawing.Point(137, 86)
        Me.dtpStartDate.Mandatory = True
        Me.dtpStartDate.MinDate = New Date(1901, 1, 1, 0, 0, 0, 0)
        Me.dtpStartDate.Name = "dtpStartDate"
        Me.dtpStartDate.Size = New System.Drawing.Size(100, 20)
        Me.dtpStartDate.TabIndex = 3
        Me.dtpStartDate.Value = New Date(2007, 3, 14, 14, 13, 4, 265)
        '
        'pnlAuditTrailSearch
        '
        Me.Controls.Add(Me.dtpEndDate)
        Me.Controls.Add(Me.dtpStartDate)
        Me.Controls.Add(Me.lblEndDate)
        Me.Controls.Add(Me.lblPermitApprovedDate2)
        Me.Controls.Add(Me.lblPermitApprovedDate1)
        Me.Controls.Add(Me.lblStartDate)
        Me.Controls.Add(Me.cmbUserID)
        Me.Controls.Add(Me.cmbFunction)
        Me.Controls.Add(Me.lblFunction)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.lblUserID)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "pnlAuditTrailSearch"
        Me.Size = New System.Drawing.Size(959, 141)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblUserID As System.Windows.Forms.Label
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents lblFunction As System.Windows.Forms.Label
    Friend WithEvents cmbFunction As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbUserID As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblStartDate As System.Windows.Forms.Label
    Friend WithEvents lblPermitApprovedDate1 As System.Windows.Forms.Label
    Friend WithEvents lblEndDate As System.Windows.Forms.Label
    Friend WithEvents lblPermitApprovedDate2 As System.Windows.Forms.Label
    Friend WithEvents dtpEndDate As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents dtpStartDate As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker

End Class
