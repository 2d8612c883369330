<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Certificate01
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    'Component overrides dispose to clean up the component list.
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
        Me.lblApplicationProductType = New System.Windows.Forms.Label
        Me.cmbApplicationProductType = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.txtApplicationProductType = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblEntryYear = New System.Windows.Forms.Label
        Me.lblGSPDonorCountry = New System.Windows.Forms.Label
        Me.cmbGSPDonorCountry = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.txtGSPDonorCountry = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtEntryYear = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.SuspendLayout()
        '
        'lblApplicationProductType
        '
        Me.lblApplicationProductType.AutoSize = True
        Me.lblApplicationProductType.BackColor = System.Drawing.Color.Transparent
        Me.lblApplicationProductType.Location = New System.Drawing.Point(5, 24)
        Me.lblApplicationProductType.Name = "lblApplicationProductType"
        Me.lblApplicationProductType.Size = New System.Drawing.Size(150, 14)
        Me.lblApplicationProductType.TabIndex = 1
        Me.lblApplicationProductType.Text = "Application Product Type :"
        '
        'cmbApplicationProductType
        '
        Me.cmbApplicationProductType.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fisso
        Me.cmbApplicationProductType.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbApplicationProductType.ColumnNum = 2
        Me.cmbApplicationProductType.ColumnWidth = "60;250"
        Me.cmbApplicationProductType.DisplayMember = "Text"
        Me.cmbApplicationProductType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbApplicationProductType.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbApplicationProductType.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbApplicationProductType.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Classico
        Me.cmbApplicationProductType.DropDownWidth = 330
        Me.cmbApplicationProductType.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbApplicationProductType.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbApplicationProductType.GridLineHorizontal = True
        Me.cmbApplicationProductType.GridLineVertical = True
        Me.cmbApplicationProductType.IntegralHeight = False
        Me.cmbApplicationProductType.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbApplicationProductType.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbApplicationProductType.Location = New System.Drawing.Point(161, 21)
        Me.cmbApplicationProductType.ManagingFastMouseMoving = True
        Me.cmbApplicationProductType.ManagingFastMouseMovingInterval = 30
        Me.cmbApplicationProductType.Mandatory = False
        Me.cmbApplicationProductType.MaxLength = 2
        Me.cmbApplicationProductType.Name = "cmbApplicationProductType"
        Me.cmbApplicationProductType.Size = New System.Drawing.Size(48, 21)
        Me.cmbApplicationProductType.TabIndex = 2
        '
        'txtApplicationProductType
        '
        Me.txtApplicationProductType.BackColor = System.Drawing.SystemColors.Window
        Me.txtApplicationProductType.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtApplicationProductType.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtApplicationProductType.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtApplicationProductType.Location = New System.Drawing.Point(212, 21)
        Me.txtApplicationProductType.Mandatory = False
        Me.txtApplicationProductType.Name = "txtApplicationProductType"
        Me.txtApplicationProductType.ReadOnly = True
        Me.txtApplicationProductType.Size = New System.Drawing.Size(180, 20)
        Me.txtApplicationProductType.TabIndex = 3
        Me.txtApplicationProductType.TabStop = False
        '
        'lblEntryYear
        '
        Me.lblEntryYear.AutoSize = True
        Me.lblEntryYear.BackColor = System.Drawing.Color.Transparent
        Me.lblEntryYear.Location = New System.Drawing.Point(398, 48)
        Me.lblEntryYear.Name = "lblEntryYear"
        Me.lblEntryYear.Size = New System.Drawing.Size(69, 14)
        Me.lblEntryYear.TabIndex = 4
        Me.lblEntryYear.Text = "Entry Year :"
        '
        'lblGSPDonorCountry
        '
        Me.lblGSPDonorCountry.AutoSize = True
        Me.lblGSPDonorCountry.BackColor = System.Drawing.Color.Transparent
        Me.lblGSPDonorCountry.Location = New System.Drawing.Point(5, 48)
        Me.lblGSPDonorCountry.Name = "lblGSPDonorCountry"
        Me.lblGSPDonorCountry.Size = New System.Drawing.Size(118, 14)
        Me.lblGSPDonorCountry.TabIndex = 6
        Me.lblGSPDonorCountry.Text = "GSP Donor Country :"
        '
        'cmbGSPDonorCountry
        '
        Me.cmbGSPDonorCountry.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fisso
        Me.cmbGSPDonorCountry.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbGSPDonorCountry.ColumnNum = 2
        Me.cmbGSPDonorCountry.ColumnWidth = "60;250"
        Me.cmbGSPDonorCountry.DisplayMember = "Text"
        Me.cmbGSPDonorCountry.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbGSPDonorCountry.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbGSPDonorCountry.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbGSPDonorCountry.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Classico
        Me.cmbGSPDonorCountry.DropDownWidth = 330
        Me.cmbGSPDonorCountry.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbGSPDonorCountry.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbGSPDonorCountry.GridLineHorizontal = True
        Me.cmbGSPDonorCountry.GridLineVertical = True
        Me.cmbGSPDonorCountry.IntegralHeight = False
        Me.cmbGSPDonorCountry.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbGSPDonorCountry.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbGSPDonorCountry.Location = New System.Drawing.Point(161, 45)
        Me.cmbGSPDonorCountry.ManagingFastMouseMoving = True
        Me.cmbGSPDonorCountry.ManagingFastMouseMovingInterval = 30
        Me.cmbGSPDonorCountry.Mandatory = False
        Me.cmbGSPDonorCountry.MaxLength = 2
        Me.cmbGSPDonorCountry.Name = "cmbGSPDonorCountry"
        Me.cmbGSPDonorCountry.Size = New System.Drawing.Size(48, 21)
        Me.cmbGSPDonorCountry.TabIndex = 7
        '
        'txtGSPDonorCountry
        '
        Me.txtGSPDonorCountry.BackColor = System.Drawing.SystemColors.Window
        Me.txtGSPDonorCountry.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtGSPDonorCountry.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtGSPDonorCountry.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtGSPDonorCountry.Location = New System.Drawing.Point(212, 45)
        Me.txtGSPDonorCountry.Mandatory = False
        Me.txtGSPDonorCountry.Name = "txtGSPDonorCountry"
        Me.txtGSPDonorCountry.ReadOnly = True
        Me.txtGSPDonorCountry.Size = New System.Drawing.Size(180, 20)
        Me.txtGSPDonorCountry.TabIndex = 8
        Me.txtGSPDonorCountry.TabStop = False
        '
        'txtEntryYear
        '
        Me.txtEntryYear.DecimalPosition = 0
        Me.txtEntryYear.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtEntryYear.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtEntryYear.Location = New System.Drawing.Point(473, 45)
        Me.txtEntryYear.Mandatory = False
        Me.txtEntryYear.MaxLength = 4
        Me.txtEntryYear.Name = "txtEntryYear"
        Me.txtEntryYear.Size = New System.Drawing.Size(62, 20)
        Me.txtEntryYear.TabIndex = 5
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Certificate Other Information"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(810, 18)
        Me.PaneCaption1.TabIndex = 9
        '
        'Certificate01
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtEntryYear)
        Me.Controls.Add(Me.txtGSPDonorCountry)
        Me.Controls.Add(Me.cmbGSPDonorCountry)
        Me.Controls.Add(Me.lblGSPDonorCountry)
        Me.Controls.Add(Me.lblEntryYear)
        Me.Controls.Add(Me.txtApplicationProductType)
        Me.Controls.Add(Me.cmbApplicationProductType)
        Me.Controls.Add(Me.lblApplicationProductType)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Certificate01"
        Me.Size = New System.Drawing.Size(810, 71)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblApplicationProductType As System.Windows.Forms.Label
    Friend WithEvents cmbApplicationProductType As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtApplicationProductType As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblEntryYear As System.Windows.Forms.Label
    Friend WithEvents lblGSPDonorCountry As System.Windows.Forms.Label
    Friend WithEvents cmbGSPDonorCountry As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtGSPDonorCountry As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtEntryYear As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption

End Class
