<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlCustomsCommonCodes
    Inherits System.Windows.Forms.UserControl

    'UserControl1 overrides dispose to clean up the component list.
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
        Me.dteReleaseTo = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.dteReleaseFrom = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.lblUserID = New System.Windows.Forms.Label
        Me.lblTo = New System.Windows.Forms.Label
        Me.lblPermitApprovedDate2 = New System.Windows.Forms.Label
        Me.lblFrom = New System.Windows.Forms.Label
        Me.lblPermitApprovedDate1 = New System.Windows.Forms.Label
        Me.lblPermitApprovedDate = New System.Windows.Forms.Label
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.cmbUserID = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.cmbCuscomTblName = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'dteReleaseTo
        '
        Me.dteReleaseTo.CustomFormat = "yyyyMMdd"
        Me.dteReleaseTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dteReleaseTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dteReleaseTo.Location = New System.Drawing.Point(217, 103)
        Me.dteReleaseTo.Mandatory = True
        Me.dteReleaseTo.MinDate = New Date(1901, 1, 1, 0, 0, 0, 0)
        Me.dteReleaseTo.Name = "dteReleaseTo"
        Me.dteReleaseTo.Size = New System.Drawing.Size(100, 20)
        Me.dteReleaseTo.TabIndex = 3
        Me.dteReleaseTo.Value = New Date(2007, 3, 14, 14, 13, 4, 265)
        '
        'dteReleaseFrom
        '
        Me.dteReleaseFrom.CustomFormat = "yyyyMMdd"
        Me.dteReleaseFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dteReleaseFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dteReleaseFrom.Location = New System.Drawing.Point(217, 77)
        Me.dteReleaseFrom.Mandatory = True
        Me.dteReleaseFrom.MinDate = New Date(1901, 1, 1, 0, 0, 0, 0)
        Me.dteReleaseFrom.Name = "dteReleaseFrom"
        Me.dteReleaseFrom.Size = New System.Drawing.Size(100, 20)
        Me.dteReleaseFrom.TabIndex = 2
        Me.dteReleaseFrom.Value = New Date(2007, 3, 14, 14, 13, 4, 265)
        '
        'lblUserID
        '
        Me.lblUserID.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblUserID.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserID.Location = New System.Drawing.Point(18, 24)
        Me.lblUserID.Name = "lblUserID"
        Me.lblUserID.Size = New System.Drawing.Size(137, 20)
        Me.lblUserID.TabIndex = 36
        Me.lblUserID.Text = "User ID :"
        Me.lblUserID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.BackColor = System.Drawing.Color.Transparent
        Me.lblTo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTo.Location = New System.Drawing.Point(167, 103)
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
        Me.lblPermitApprovedDate2.Location = New System.Drawing.Point(320, 107)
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
        Me.lblFrom.Location = New System.Drawing.Point(167, 77)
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
        Me.lblPermitApprovedDate1.Location = New System.Drawing.Point(320, 81)
        Me.lblPermitApprovedDate1.Name = "lblPermitApprovedDate1"
        Me.lblPermitApprovedDate1.Size = New System.Drawing.Size(77, 14)
        Me.lblPermitApprovedDate1.TabIndex = 42
        Me.lblPermitApprovedDate1.Text = "(YYYYMMDD)"
        '
        'lblPermitApprovedDate
        '
        Me.lblPermitApprovedDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblPermitApprovedDate.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPermitApprovedDate.Location = New System.Drawing.Point(18, 76)
        Me.lblPermitApprovedDate.Name = "lblPermitApprovedDate"
        Me.lblPermitApprovedDate.Size = New System.Drawing.Size(137, 20)
        Me.lblPermitApprovedDate.TabIndex = 40
        Me.lblPermitApprovedDate.Text = "Release Date :"
        Me.lblPermitApprovedDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        'cmbUserID
        '
        Me.cmbUserID.BackColor = System.Drawing.Color.Yellow
        Me.cmbUserID.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.NormalBorder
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
        Me.cmbUserID.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico
        Me.cmbUserID.Location = New System.Drawing.Point(167, 24)
        Me.cmbUserID.ManagingFastMouseMoving = True
        Me.cmbUserID.ManagingFastMouseMovingInterval = 30
        Me.cmbUserID.Mandatory = True
        Me.cmbUserID.MaxLength = 20
        Me.cmbUserID.Name = "cmbUserID"
        Me.cmbUserID.Size = New System.Drawing.Size(150, 21)
        Me.cmbUserID.TabIndex = 0
        '
        'cmbCuscomTblName
        '
        Me.cmbCuscomTblName.BackColor = System.Drawing.Color.LightYellow
        Me.cmbCuscomTblName.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.NormalBorder
        Me.cmbCuscomTblName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbCuscomTblName.ColumnNum = 2
        Me.cmbCuscomTblName.ColumnWidth = "60;120"
        Me.cmbCuscomTblName.DisplayMember = "Text"
        Me.cmbCuscomTblName.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbCuscomTblName.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbCuscomTblName.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbCuscomTblName.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbCuscomTblName.DropDownWidth = 410
        Me.cmbCuscomTblName.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbCuscomTblName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbCuscomTblName.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbCuscomTblName.GridLineHorizontal = True
        Me.cmbCuscomTblName.GridLineVertical = True
        Me.cmbCuscomTblName.IntegralHeight = False
        Me.cmbCuscomTblName.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbCuscomTblName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico
        Me.cmbCuscomTblName.Location = New System.Drawing.Point(167, 51)
        Me.cmbCuscomTblName.ManagingFastMouseMoving = True
        Me.cmbCuscomTblName.ManagingFastMouseMovingInterval = 30
        Me.cmbCuscomTblName.Mandatory = False
        Me.cmbCuscomTblName.MaxLength = 20
        Me.cmbCuscomTblName.Name = "cmbCuscomTblName"
        Me.cmbCuscomTblName.Size = New System.Drawing.Size(150, 21)
        Me.cmbCuscomTblName.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(18, 51)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(137, 20)
        Me.Label1.TabIndex = 49
        Me.Label1.Text = "CUSCOM Table :"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlCustomsCommonCodes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.Controls.Add(Me.cmbCuscomTblName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbUserID)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.dteReleaseTo)
        Me.Controls.Add(Me.dteReleaseFrom)
        Me.Controls.Add(Me.lblUserID)
        Me.Controls.Add(Me.lblTo)
        Me.Controls.Add(Me.lblPermitApprovedDate2)
        Me.Controls.Add(Me.lblFrom)
        Me.Controls.Add(Me.lblPermitApprovedDate1)
        Me.Controls.Add(Me.lblPermitApprovedDate)
        Me.Name = "pnlCustomsCommonCodes"
        Me.Size = New System.Drawing.Size(966, 137)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dteReleaseTo As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents dteReleaseFrom As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents lblUserID As System.Windows.Forms.Label
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents lblPermitApprovedDate2 As System.Windows.Forms.Label
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents lblPermitApprovedDate1 As System.Windows.Forms.Label
    Friend WithEvents lblPermitApprovedDate As System.Windows.Forms.Label
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents cmbUserID As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbCuscomTblName As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
