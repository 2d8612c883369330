<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Summary01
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
        Me.lblTotalNumberOfItems = New System.Windows.Forms.Label
        Me.lblTotalCIFFOBValue = New System.Windows.Forms.Label
        Me.lblTotalOuterPack = New System.Windows.Forms.Label
        Me.cmbTotalOuterPack = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblTotalGrossWeight = New System.Windows.Forms.Label
        Me.cmbTotalGrossWeight = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.cbxConfirmDeclaration = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        Me.txtTotalNumberOfItems = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtTotalCIFFOBValue = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtTotalOuterPack = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtTotalGrossWeight = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.lblLSPValue = New System.Windows.Forms.Label
        Me.txtTotalLSPValue = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.cbxMarkCompleteIndicator = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        Me.cbxConfirmDeclaration1 = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        Me.SuspendLayout()
        '
        'lblTotalNumberOfItems
        '
        Me.lblTotalNumberOfItems.AutoSize = True
        Me.lblTotalNumberOfItems.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalNumberOfItems.Location = New System.Drawing.Point(5, 26)
        Me.lblTotalNumberOfItems.Name = "lblTotalNumberOfItems"
        Me.lblTotalNumberOfItems.Size = New System.Drawing.Size(137, 14)
        Me.lblTotalNumberOfItems.TabIndex = 1
        Me.lblTotalNumberOfItems.Text = "Total Number Of Items :"
        '
        'lblTotalCIFFOBValue
        '
        Me.lblTotalCIFFOBValue.AutoSize = True
        Me.lblTotalCIFFOBValue.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalCIFFOBValue.Location = New System.Drawing.Point(5, 71)
        Me.lblTotalCIFFOBValue.Name = "lblTotalCIFFOBValue"
        Me.lblTotalCIFFOBValue.Size = New System.Drawing.Size(118, 14)
        Me.lblTotalCIFFOBValue.TabIndex = 3
        Me.lblTotalCIFFOBValue.Text = "Total CIF/FOB Value :"
        '
        'lblTotalOuterPack
        '
        Me.lblTotalOuterPack.AutoSize = True
        Me.lblTotalOuterPack.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalOuterPack.Location = New System.Drawing.Point(405, 26)
        Me.lblTotalOuterPack.Name = "lblTotalOuterPack"
        Me.lblTotalOuterPack.Size = New System.Drawing.Size(103, 14)
        Me.lblTotalOuterPack.TabIndex = 5
        Me.lblTotalOuterPack.Text = "Total Outer Pack :"
        '
        'cmbTotalOuterPack
        '
        Me.cmbTotalOuterPack.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fisso_3D
        Me.cmbTotalOuterPack.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbTotalOuterPack.ColumnNum = 2
        Me.cmbTotalOuterPack.ColumnWidth = "40;100"
        Me.cmbTotalOuterPack.DisplayMember = "Text"
        Me.cmbTotalOuterPack.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbTotalOuterPack.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbTotalOuterPack.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbTotalOuterPack.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbTotalOuterPack.DropDownWidth = 200
        Me.cmbTotalOuterPack.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbTotalOuterPack.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbTotalOuterPack.GridLineHorizontal = True
        Me.cmbTotalOuterPack.GridLineVertical = True
        Me.cmbTotalOuterPack.IntegralHeight = False
        Me.cmbTotalOuterPack.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbTotalOuterPack.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Nessuno
        Me.cmbTotalOuterPack.Location = New System.Drawing.Point(674, 23)
        Me.cmbTotalOuterPack.ManagingFastMouseMoving = True
        Me.cmbTotalOuterPack.ManagingFastMouseMovingInterval = 30
        Me.cmbTotalOuterPack.Mandatory = False
        Me.cmbTotalOuterPack.MaxLength = 3
        Me.cmbTotalOuterPack.Name = "cmbTotalOuterPack"
        Me.cmbTotalOuterPack.Size = New System.Drawing.Size(62, 21)
        Me.cmbTotalOuterPack.TabIndex = 7
        '
        'lblTotalGrossWeight
        '
        Me.lblTotalGrossWeight.AutoSize = True
        Me.lblTotalGrossWeight.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalGrossWeight.Location = New System.Drawing.Point(406, 49)
        Me.lblTotalGrossWeight.Name = "lblTotalGrossWeight"
        Me.lblTotalGrossWeight.Size = New System.Drawing.Size(118, 14)
        Me.lblTotalGrossWeight.TabIndex = 8
        Me.lblTotalGrossWeight.Text = "Total Gross Weight :"
        '
        'cmbTotalGrossWeight
        '
        Me.cmbTotalGrossWeight.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fisso_3D
        Me.cmbTotalGrossWeight.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbTotalGrossWeight.ColumnNum = 2
        Me.cmbTotalGrossWeight.ColumnWidth = "40;100"
        Me.cmbTotalGrossWeight.DisplayMember = "Text"
        Me.cmbTotalGrossWeight.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbTotalGrossWeight.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbTotalGrossWeight.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbTotalGrossWeight.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbTotalGrossWeight.DropDownWidth = 200
        Me.cmbTotalGrossWeight.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbTotalGrossWeight.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbTotalGrossWeight.GridLineHorizontal = True
        Me.cmbTotalGrossWeight.GridLineVertical = True
        Me.cmbTotalGrossWeight.IntegralHeight = False
        Me.cmbTotalGrossWeight.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbTotalGrossWeight.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Nessuno
        Me.cmbTotalGrossWeight.Location = New System.Drawing.Point(674, 46)
        Me.cmbTotalGrossWeight.ManagingFastMouseMoving = True
        Me.cmbTotalGrossWeight.ManagingFastMouseMovingInterval = 30
        Me.cmbTotalGrossWeight.Mandatory = False
        Me.cmbTotalGrossWeight.MaxLength = 3
        Me.cmbTotalGrossWeight.Name = "cmbTotalGrossWeight"
        Me.cmbTotalGrossWeight.Size = New System.Drawing.Size(62, 21)
        Me.cmbTotalGrossWeight.TabIndex = 10
        '
        'cbxConfirmDeclaration
        '
        Me.cbxConfirmDeclaration.BackColor = System.Drawing.Color.Transparent
        Me.cbxConfirmDeclaration.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxConfirmDeclaration.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxConfirmDeclaration.Location = New System.Drawing.Point(3, 94)
        Me.cbxConfirmDeclaration.Mandatory = False
        Me.cbxConfirmDeclaration.Name = "cbxConfirmDeclaration"
        Me.cbxConfirmDeclaration.Size = New System.Drawing.Size(794, 43)
        Me.cbxConfirmDeclaration.TabIndex = 11
        Me.cbxConfirmDeclaration.Text = "I/We declare that all the particulars in this Application are true and correct."
        Me.cbxConfirmDeclaration.UseVisualStyleBackColor = False
        '
        'txtTotalNumberOfItems
        '
        Me.txtTotalNumberOfItems.BackColor = System.Drawing.SystemColors.Window
        Me.txtTotalNumberOfItems.DecimalPosition = 0
        Me.txtTotalNumberOfItems.Enabled = False
        Me.txtTotalNumberOfItems.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtTotalNumberOfItems.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtTotalNumberOfItems.Location = New System.Drawing.Point(148, 23)
        Me.txtTotalNumberOfItems.Mandatory = False
        Me.txtTotalNumberOfItems.MaxLength = 2
        Me.txtTotalNumberOfItems.Name = "txtTotalNumberOfItems"
        Me.txtTotalNumberOfItems.Size = New System.Drawing.Size(28, 20)
        Me.txtTotalNumberOfItems.TabIndex = 2
        Me.txtTotalNumberOfItems.TabStop = False
        Me.txtTotalNumberOfItems.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalCIFFOBValue
        '
        Me.txtTotalCIFFOBValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtTotalCIFFOBValue.DecimalPosition = 2
        Me.txtTotalCIFFOBValue.Enabled = False
        Me.txtTotalCIFFOBValue.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtTotalCIFFOBValue.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtTotalCIFFOBValue.Location = New System.Drawing.Point(148, 68)
        Me.txtTotalCIFFOBValue.Mandatory = False
        Me.txtTotalCIFFOBValue.MaxLength = 16
        Me.txtTotalCIFFOBValue.Name = "txtTotalCIFFOBValue"
        Me.txtTotalCIFFOBValue.Size = New System.Drawing.Size(142, 20)
        Me.txtTotalCIFFOBValue.TabIndex = 4
        Me.txtTotalCIFFOBValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalOuterPack
        '
        Me.txtTotalOuterPack.DecimalPosition = 0
        Me.txtTotalOuterPack.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtTotalOuterPack.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtTotalOuterPack.Location = New System.Drawing.Point(530, 23)
        Me.txtTotalOuterPack.Mandatory = False
        Me.txtTotalOuterPack.MaxLength = 8
        Me.txtTotalOuterPack.Name = "txtTotalOuterPack"
        Me.txtTotalOuterPack.Size = New System.Drawing.Size(142, 20)
        Me.txtTotalOuterPack.TabIndex = 6
        Me.txtTotalOuterPack.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalGrossWeight
        '
        Me.txtTotalGrossWeight.DecimalPosition = 3
        Me.txtTotalGrossWeight.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtTotalGrossWeight.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtTotalGrossWeight.Location = New System.Drawing.Point(530, 46)
        Me.txtTotalGrossWeight.Mandatory = False
        Me.txtTotalGrossWeight.MaxLength = 15
        Me.txtTotalGrossWeight.Name = "txtTotalGrossWeight"
        Me.txtTotalGrossWeight.Size = New System.Drawing.Size(142, 20)
        Me.txtTotalGrossWeight.TabIndex = 9
        Me.txtTotalGrossWeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Declaration Information"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(810, 18)
        Me.PaneCaption1.TabIndex = 12
        '
        'lblLSPValue
        '
        Me.lblLSPValue.AutoSize = True
        Me.lblLSPValue.BackColor = System.Drawing.Color.Transparent
        Me.lblLSPValue.Location = New System.Drawing.Point(5, 49)
        Me.lblLSPValue.Name = "lblLSPValue"
        Me.lblLSPValue.Size = New System.Drawing.Size(98, 14)
        Me.lblLSPValue.TabIndex = 13
        Me.lblLSPValue.Text = "Total LSP Value :"
        '
        'txtTotalLSPValue
        '
        Me.txtTotalLSPValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtTotalLSPValue.DecimalPosition = 2
        Me.txtTotalLSPValue.Enabled = False
        Me.txtTotalLSPValue.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtTotalLSPValue.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtTotalLSPValue.Location = New System.Drawing.Point(148, 46)
        Me.txtTotalLSPValue.Mandatory = False
        Me.txtTotalLSPValue.MaxLength = 16
        Me.txtTotalLSPValue.Name = "txtTotalLSPValue"
        Me.txtTotalLSPValue.Size = New System.Drawing.Size(142, 20)
        Me.txtTotalLSPValue.TabIndex = 14
        Me.txtTotalLSPValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cbxMarkCompleteIndicator
        '
        Me.cbxMarkCompleteIndicator.AutoSize = True
        Me.cbxMarkCompleteIndicator.BackColor = System.Drawing.Color.Transparent
        Me.cbxMarkCompleteIndicator.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxMarkCompleteIndicator.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxMarkCompleteIndicator.Location = New System.Drawing.Point(3, 207)
        Me.cbxMarkCompleteIndicator.Mandatory = False
        Me.cbxMarkCompleteIndicator.Name = "cbxMarkCompleteIndicator"
        Me.cbxMarkCompleteIndicator.Size = New System.Drawing.Size(196, 18)
        Me.cbxMarkCompleteIndicator.TabIndex = 12
        Me.cbxMarkCompleteIndicator.Text = "Mark as complete declaration?"
        Me.cbxMarkCompleteIndicator.UseVisualStyleBackColor = False
        Me.cbxMarkCompleteIndicator.Visible = False
        '
        'cbxConfirmDeclaration1
        '
        Me.cbxConfirmDeclaration1.BackColor = System.Drawing.Color.Transparent
        Me.cbxConfirmDeclaration1.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxConfirmDeclaration1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxConfirmDeclaration1.Location = New System.Drawing.Point(3, 135)
        Me.cbxConfirmDeclaration1.Mandatory = False
        Me.cbxConfirmDeclaration1.Name = "cbxConfirmDeclaration1"
        Me.cbxConfirmDeclaration1.Size = New System.Drawing.Size(794, 37)
        Me.cbxConfirmDeclaration1.TabIndex = 15
        Me.cbxConfirmDeclaration1.Text = "I/We declare that all the product(s) to be exported in this Application has/have " & _
            "been registered with the TTSB of Singapore Customs and qualify(s) for the respect" & _
            "ive Certificates applied for."
        Me.cbxConfirmDeclaration1.UseVisualStyleBackColor = False
        '
        'Summary01
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.cbxConfirmDeclaration1)
        Me.Controls.Add(Me.cbxMarkCompleteIndicator)
        Me.Controls.Add(Me.txtTotalLSPValue)
        Me.Controls.Add(Me.lblLSPValue)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtTotalGrossWeight)
        Me.Controls.Add(Me.txtTotalOuterPack)
        Me.Controls.Add(Me.txtTotalCIFFOBValue)
        Me.Controls.Add(Me.txtTotalNumberOfItems)
        Me.Controls.Add(Me.cbxConfirmDeclaration)
        Me.Controls.Add(Me.cmbTotalGrossWeight)
        Me.Controls.Add(Me.lblTotalGrossWeight)
        Me.Controls.Add(Me.cmbTotalOuterPack)
        Me.Controls.Add(Me.lblTotalOuterPack)
        Me.Controls.Add(Me.lblTotalCIFFOBValue)
        Me.Controls.Add(Me.lblTotalNumberOfItems)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Summary01"
        Me.Size = New System.Drawing.Size(810, 175)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTotalNumberOfItems As System.Windows.Forms.Label
    Friend WithEvents lblTotalCIFFOBValue As System.Windows.Forms.Label
    Friend WithEvents lblTotalOuterPack As System.Windows.Forms.Label
    Friend WithEvents cmbTotalOuterPack As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblTotalGrossWeight As System.Windows.Forms.Label
    Friend WithEvents cmbTotalGrossWeight As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cbxConfirmDeclaration As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents txtTotalNumberOfItems As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtTotalCIFFOBValue As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtTotalOuterPack As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtTotalGrossWeight As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents lblLSPValue As System.Windows.Forms.Label
    Friend WithEvents txtTotalLSPValue As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents cbxMarkCompleteIndicator As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents cbxConfirmDeclaration1 As CalnoRix.Windows.Control.Base.CalnoRixCheckBox

End Class
