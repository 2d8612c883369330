<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlReplyStatus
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
        Me.components = New System.ComponentModel.Container
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.cmbUserID = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblUserID = New System.Windows.Forms.Label
        Me.dtpFromDate = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.lblFrom = New System.Windows.Forms.Label
        Me.dtpToDate = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.lblTo = New System.Windows.Forms.Label
        Me.lblPermitApprovedDate1 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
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
        'cmbUserID
        '
        Me.cmbUserID.BackColor = System.Drawing.Color.Yellow
        Me.cmbUserID.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.NO
        Me.cmbUserID.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbUserID.ColumnNum = 2
        Me.cmbUserID.ColumnWidth = "60;100"
        Me.cmbUserID.DisplayMember = "Text"
        Me.cmbUserID.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbUserID.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbUserID.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbUserID.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownList
        Me.cmbUserID.DropDownWidth = 410
        Me.cmbUserID.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbUserID.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbUserID.GridLineHorizontal = True
        Me.cmbUserID.GridLineVertical = True
        Me.cmbUserID.IntegralHeight = False
        Me.cmbUserID.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbUserID.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Sincrono
        Me.cmbUserID.Location = New System.Drawing.Point(209, 30)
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
        Me.lblUserID.Location = New System.Drawing.Point(14, 30)
        Me.lblUserID.Name = "lblUserID"
        Me.lblUserID.Size = New System.Drawing.Size(80, 20)
        Me.lblUserID.TabIndex = 0
        Me.lblUserID.Text = "User ID :"
        Me.lblUserID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dtpFromDate
        '
        Me.dtpFromDate.CustomFormat = "yyyyMMdd"
        Me.dtpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFromDate.Location = New System.Drawing.Point(259, 67)
        Me.dtpFromDate.Mandatory = True
        Me.dtpFromDate.MinDate = New Date(1901, 1, 1, 0, 0, 0, 0)
        Me.dtpFromDate.Name = "dtpFromDate"
        Me.dtpFromDate.Size = New System.Drawing.Size(100, 20)
        Me.dtpFromDate.TabIndex = 2
        Me.dtpFromDate.Value = New Date(2007, 3, 14, 14, 13, 4, 265)
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.BackColor = System.Drawing.Color.Transparent
        Me.lblFrom.Location = New System.Drawing.Point(206, 73)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(39, 14)
        Me.lblFrom.TabIndex = 8
        Me.lblFrom.Text = "From "
        '
        'dtpToDate
        '
        Me.dtpToDate.CustomFormat = "yyyyMMdd"
        Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpToDate.Location = New System.Drawing.Point(259, 98)
        Me.dtpToDate.Mandatory = True
        Me.dtpToDate.MinDate = New Date(1901, 1, 1, 0, 0, 0, 0)
        Me.dtpToDate.Name = "dtpToDate"
        Me.dtpToDate.Size = New System.Drawing.Size(100, 20)
        Me.dtpToDate.TabIndex = 3
        Me.dtpToDate.Value = New Date(2007, 3, 14, 14, 13, 4, 265)
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.BackColor = System.Drawing.Color.Transparent
        Me.lblTo.Location = New System.Drawing.Point(206, 98)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(24, 14)
        Me.lblTo.TabIndex = 11
        Me.lblTo.Text = "To "
        '
        'lblPermitApprovedDate1
        '
        Me.lblPermitApprovedDate1.AutoSize = True
        Me.lblPermitApprovedDate1.BackColor = System.Drawing.Color.Transparent
        Me.lblPermitApprovedDate1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPermitApprovedDate1.Location = New System.Drawing.Point(361, 70)
        Me.lblPermitApprovedDate1.Name = "lblPermitApprovedDate1"
        Me.lblPermitApprovedDate1.Size = New System.Drawing.Size(77, 14)
        Me.lblPermitApprovedDate1.TabIndex = 43
        Me.lblPermitApprovedDate1.Text = "(YYYYMMDD)"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(362, 101)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 14)
        Me.Label1.TabIndex = 44
        Me.Label1.Text = "(YYYYMMDD)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(14, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(173, 14)
        Me.Label2.TabIndex = 45
        Me.Label2.Text = "Message (Sent/Receive) Date :"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.LinkColor = System.Drawing.Color.Sienna
        Me.LinkLabel1.Location = New System.Drawing.Point(703, 40)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(183, 14)
        Me.LinkLabel1.TabIndex = 47
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Help :  Permit Status - Pending ?"
        Me.ToolTip1.SetToolTip(Me.LinkLabel1, "To Check Online if Document Status  - ""Pending""  login to TradExchange with us" & _
                "ing three month Userid & Password.")
        Me.ToolTip1.AutomaticDelay = 0
        Me.ToolTip1.AutoPopDelay = 0
        Me.ToolTip1.InitialDelay = 0
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ReshowDelay = 0
        Me.ToolTip1.ShowAlways = True
        Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTip1.ToolTipTitle = "Permit Status Check:"
        '
        'pnlReplyStatus
        '
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblPermitApprovedDate1)
        Me.Controls.Add(Me.cmbUserID)
        Me.Controls.Add(Me.lblUserID)
        Me.Controls.Add(Me.lblTo)
        Me.Controls.Add(Me.dtpToDate)
        Me.Controls.Add(Me.lblFrom)
        Me.Controls.Add(Me.dtpFromDate)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "pnlReplyStatus"
        Me.Size = New System.Drawing.Size(966, 154)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents cmbUserID As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblUserID As System.Windows.Forms.Label
    Friend WithEvents dtpFromDate As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents dtpToDate As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents lblPermitApprovedDate1 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class
