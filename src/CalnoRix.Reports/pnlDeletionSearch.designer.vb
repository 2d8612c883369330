<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlDeletionSearch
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
        Me.dtpToPermitApprovedDate = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.dtpFromPermitApprovedDate = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.lblUserID = New System.Windows.Forms.Label
        Me.lblTo = New System.Windows.Forms.Label
        Me.lblPermitApprovedDate2 = New System.Windows.Forms.Label
        Me.lblFrom = New System.Windows.Forms.Label
        Me.lblPermitApprovedDate1 = New System.Windows.Forms.Label
        Me.lblPermitApprovedDate = New System.Windows.Forms.Label
        Me.lblMessageType = New System.Windows.Forms.Label
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.cmbMessageType = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.cmbUserID = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.SuspendLayout()
        '
        'dtpToPermitApprovedDate
        '
        Me.dtpToPermitApprovedDate.CustomFormat = "yyyyMMdd"
        Me.dtpToPermitApprovedDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpToPermitApprovedDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpToPermitApprovedDate.Location = New System.Drawing.Point(229, 124)
        Me.dtpToPermitApprovedDate.Mandatory = True
        Me.dtpToPermitApprovedDate.MinDate = New Date(1901, 1, 1, 0, 0, 0, 0)
        Me.dtpToPermitApprovedDate.Name = "dtpToPermitApprovedDate"
        Me.dtpToPermitApprovedDate.Size = New System.Drawing.Size(100, 20)
        Me.dtpToPermitApprovedDate.TabIndex = 4
        Me.dtpToPermitApprovedDate.Value = New Date(2007, 3, 14, 14, 13, 4, 265)
        '
        'dtpFromPermitApprovedDate
        '
        Me.dtpFromPermitApprovedDate.CustomFormat = "yyyyMMdd"
        Me.dtpFromPermitApprovedDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpFromPermitApprovedDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFromPermitApprovedDate.Location = New System.Drawing.Point(229, 98)
        Me.dtpFromPermitApprovedDate.Mandatory = True
        Me.dtpFromPermitApprovedDate.MinDate = New Date(1901, 1, 1, 0, 0, 0, 0)
        Me.dtpFromPermitApprovedDate.Name = "dtpFromPermitApprovedDate"
        Me.dtpFromPermitApprovedDate.Size = New System.Drawing.Size(100, 20)
        Me.dtpFromPermitApprovedDate.TabIndex = 3
        Me.dtpFromPermitApprovedDate.Value = New Date(2007, 3, 14, 14, 13, 4, 265)
        '
        'lblUserID
        '
        Me.lblUserID.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblUserID.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserID.Location = New System.Drawing.Point(16, 30)
        Me.lblUserID.Name = "lblUserID"
        Me.lblUserID.Size = New System.Drawing.Size(80, 20)
        Me.lblUserID.TabIndex = 36
        Me.lblUserID.Text = "User ID :"
        Me.lblUserID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.BackColor = System.Drawing.Color.Transparent
        Me.lblTo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTo.Location = New System.Drawing.Point(177, 124)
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
        Me.lblPermitApprovedDate2.Location = New System.Drawing.Point(332, 128)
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
        Me.lblFrom.Location = New System.Drawing.Point(177, 98)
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
        Me.lblPermitApprovedDate1.Location = New System.Drawing.Point(332, 102)
        Me.lblPermitApprovedDate1.Name = "lblPermitApprovedDate1"
        Me.lblPermitApprovedDate1.Size = New System.Drawing.Size(77, 14)
        Me.lblPermitApprovedDate1.TabIndex = 42
        Me.lblPermitApprovedDate1.Text = "(YYYYMMDD)"
        '
        'lblPermitApprovedDate
        '
        Me.lblPermitApprovedDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblPermitApprovedDate.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPermitApprovedDate.Location = New System.Drawing.Point(16, 104)
        Me.lblPermitApprovedDate.Name = "lblPermitApprovedDate"
        Me.lblPermitApprovedDate.Size = New System.Drawing.Size(137, 20)
        Me.lblPermitApprovedDate.TabIndex = 40
        Me.lblPermitApprovedDate.Text = "Permit Approved Date :"
        Me.lblPermitApprovedDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMessageType
        '
        Me.lblMessageType.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblMessageType.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessageType.Location = New System.Drawing.Point(16, 63)
        Me.lblMessageType.Name = "lblMessageType"
        Me.lblMessageType.Size = New System.Drawing.Size(93, 20)
        Me.lblMessageType.TabIndex = 38
        Me.lblMessageType.Text = "MessageType :"
        Me.lblMessageType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Search"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(966, 18)
        Me.PaneCaption1.TabIndex = 47
        '
        'cmbMessageType
        '
        Me.cmbMessageType.BackColor = System.Drawing.Color.Yellow
        Me.cmbMessageType.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Flat
        Me.cmbMessageType.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbMessageType.ColumnNum = 2
        Me.cmbMessageType.ColumnWidth = "60;120"
        Me.cmbMessageType.DisplayMember = "Text"
        Me.cmbMessageType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbMessageType.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbMessageType.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbMessageType.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.AutoComplete
        Me.cmbMessageType.DropDownWidth = 410
        Me.cmbMessageType.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbMessageType.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMessageType.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbMessageType.GridLineHorizontal = True
        Me.cmbMessageType.GridLineVertical = True
        Me.cmbMessageType.IntegralHeight = False
        Me.cmbMessageType.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbMessageType.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.None
        Me.cmbMessageType.Location = New System.Drawing.Point(180, 62)
        Me.cmbMessageType.ManagingFastMouseMoving = True
        Me.cmbMessageType.ManagingFastMouseMovingInterval = 30
        Me.cmbMessageType.Mandatory = True
        Me.cmbMessageType.MaxLength = 6
        Me.cmbMessageType.Name = "cmbMessageType"
        Me.cmbMessageType.Size = New System.Drawing.Size(150, 21)
        Me.cmbMessageType.TabIndex = 2
        Me.cmbMessageType.TabStop = False
        '
        'cmbUserID
        '
        Me.cmbUserID.BackColor = System.Drawing.Color.Yellow
        Me.cmbUserID.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Flat
        Me.cmbUserID.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbUserID.ColumnNum = 2
        Me.cmbUserID.ColumnWidth = "60;100"
        Me.cmbUserID.DisplayMember = "Text"
        Me.cmbUserID.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbUserID.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbUserID.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbUserID.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.AutoComplete
        Me.cmbUserID.DropDownWidth = 410
        Me.cmbUserID.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbUserID.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbUserID.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbUserID.GridLineHorizontal = True
        Me.cmbUserID.GridLineVertical = True
        Me.cmbUserID.IntegralHeight = False
        Me.cmbUserID.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbUserID.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.None
        Me.cmbUserID.Location = New System.Drawing.Point(180, 30)
        Me.cmbUserID.ManagingFastMouseMoving = True
        Me.cmbUserID.ManagingFastMouseMovingInterval = 30
        Me.cmbUserID.Mandatory = True
        Me.cmbUserID.MaxLength = 20
        Me.cmbUserID.Name = "cmbUserID"
        Me.cmbUserID.Size = New System.Drawing.Size(150, 21)
        Me.cmbUserID.TabIndex = 1
        '
        'pnlDeletionSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.Controls.Add(Me.cmbMessageType)
        Me.Controls.Add(Me.cmbUserID)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.dtpToPermitApprovedDate)
        Me.Controls.Add(Me.dtpFromPermitApprovedDate)
        Me.Controls.Add(Me.lblUserID)
        Me.Controls.Add(Me.lblTo)
        Me.Controls.Add(Me.lblPermitApprovedDate2)
        Me.Controls.Add(Me.lblFrom)
        Me.Controls.Add(Me.lblPermitApprovedDate1)
        Me.Controls.Add(Me.lblPermitApprovedDate)
        Me.Controls.Add(Me.lblMessageType)
        Me.Name = "pnlDeletionSearch"
        Me.Size = New System.Drawing.Size(966, 155)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dtpToPermitApprovedDate As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents dtpFromPermitApprovedDate As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents lblUserID As System.Windows.Forms.Label
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents lblPermitApprovedDate2 As System.Windows.Forms.Label
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents lblPermitApprovedDate1 As System.Windows.Forms.Label
    Friend WithEvents lblPermitApprovedDate As System.Windows.Forms.Label
    Friend WithEvents lblMessageType As System.Windows.Forms.Label
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents cmbMessageType As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbUserID As CalnoRix.Windows.Control.Base.CalnoRixComboBox

End Class
