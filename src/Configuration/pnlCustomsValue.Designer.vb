<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class pnlCustomsValue
    Inherits CalnoRix.Windows.Control.Base.PaneControlBase

    'UserControl overrides dispose to clean up the component list.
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
        Me.lblCompanyGSTRegNo = New System.Windows.Forms.Label
        Me.lblGSTRate = New System.Windows.Forms.Label
        Me.cmbGSTRate = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblGSTReliefAmount = New System.Windows.Forms.Label
        Me.lblIBGLimit = New System.Windows.Forms.Label
        Me.gbxCargoRemovalDuration = New System.Windows.Forms.GroupBox
        Me.txtCargoRemovalDurationExport = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtCargoRemovalDurationImport = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.lblExport = New System.Windows.Forms.Label
        Me.lblImport = New System.Windows.Forms.Label
        Me.txtCompanyGSTRegistrationNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.txtGSTReliefAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtIBGLimit = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.erpMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxCargoRemovalDuration.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblCompanyGSTRegNo
        '
        Me.lblCompanyGSTRegNo.AutoSize = True
        Me.lblCompanyGSTRegNo.Location = New System.Drawing.Point(12, 27)
        Me.lblCompanyGSTRegNo.Name = "lblCompanyGSTRegNo"
        Me.lblCompanyGSTRegNo.Size = New System.Drawing.Size(131, 14)
        Me.lblCompanyGSTRegNo.TabIndex = 0
        Me.lblCompanyGSTRegNo.Text = "Company GST Reg No :"
        '
        'lblGSTRate
        '
        Me.lblGSTRate.AutoSize = True
        Me.lblGSTRate.Location = New System.Drawing.Point(12, 54)
        Me.lblGSTRate.Name = "lblGSTRate"
        Me.lblGSTRate.Size = New System.Drawing.Size(62, 14)
        Me.lblGSTRate.TabIndex = 4
        Me.lblGSTRate.Text = "GST Rate :"
        '
        'cmbGSTRate
        '
        Me.cmbGSTRate.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Normale
        Me.cmbGSTRate.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cmbGSTRate.ColumnNum = 1
        Me.cmbGSTRate.ColumnWidth = "60"
        Me.cmbGSTRate.DisplayMember = "Text"
        Me.cmbGSTRate.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbGSTRate.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbGSTRate.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbGSTRate.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbGSTRate.DropDownWidth = 80
        Me.cmbGSTRate.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbGSTRate.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbGSTRate.GridLineHorizontal = False
        Me.cmbGSTRate.GridLineVertical = False
        Me.cmbGSTRate.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbGSTRate.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico
        Me.cmbGSTRate.Location = New System.Drawing.Point(149, 50)
        Me.cmbGSTRate.ManagingFastMouseMoving = True
        Me.cmbGSTRate.ManagingFastMouseMovingInterval = 30
        Me.cmbGSTRate.Mandatory = False
        Me.cmbGSTRate.MaxLength = 3
        Me.cmbGSTRate.Name = "cmbGSTRate"
        Me.cmbGSTRate.Size = New System.Drawing.Size(48, 21)
        Me.cmbGSTRate.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.cmbGSTRate, "Info: You may use existing rate or add New rate by enter to a list. ")
        '
        'lblGSTReliefAmount
        '
        Me.lblGSTReliefAmount.AutoSize = True
        Me.lblGSTReliefAmount.Location = New System.Drawing.Point(310, 27)
        Me.lblGSTReliefAmount.Name = "lblGSTReliefAmount"
        Me.lblGSTReliefAmount.Size = New System.Drawing.Size(116, 14)
        Me.lblGSTReliefAmount.TabIndex = 2
        Me.lblGSTReliefAmount.Text = "GST Relief Amount :"
        '
        'lblIBGLimit
        '
        Me.lblIBGLimit.AutoSize = True
        Me.lblIBGLimit.Location = New System.Drawing.Point(310, 54)
        Me.lblIBGLimit.Name = "lblIBGLimit"
        Me.lblIBGLimit.Size = New System.Drawing.Size(62, 14)
        Me.lblIBGLimit.TabIndex = 6
        Me.lblIBGLimit.Text = "IBG Limit :"
        '
        'gbxCargoRemovalDuration
        '
        Me.gbxCargoRemovalDuration.Controls.Add(Me.txtCargoRemovalDurationExport)
        Me.gbxCargoRemovalDuration.Controls.Add(Me.txtCargoRemovalDurationImport)
        Me.gbxCargoRemovalDuration.Controls.Add(Me.lblExport)
        Me.gbxCargoRemovalDuration.Controls.Add(Me.lblImport)
        Me.gbxCargoRemovalDuration.Location = New System.Drawing.Point(3, 77)
        Me.gbxCargoRemovalDuration.Name = "gbxCargoRemovalDuration"
        Me.gbxCargoRemovalDuration.Size = New System.Drawing.Size(570, 51)
        Me.gbxCargoRemovalDuration.TabIndex = 4
        Me.gbxCargoRemovalDuration.TabStop = False
        Me.gbxCargoRemovalDuration.Text = "Cargo Removal Duration"
        '
        'txtCargoRemovalDurationExport
        '
        Me.txtCargoRemovalDurationExport.DecimalPosition = 0
        Me.txtCargoRemovalDurationExport.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCargoRemovalDurationExport.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCargoRemovalDurationExport.Location = New System.Drawing.Point(361, 22)
        Me.txtCargoRemovalDurationExport.Mandatory = False
        Me.txtCargoRemovalDurationExport.MaxLength = 3
        Me.txtCargoRemovalDurationExport.Name = "txtCargoRemovalDurationExport"
        Me.txtCargoRemovalDurationExport.Size = New System.Drawing.Size(51, 20)
        Me.txtCargoRemovalDurationExport.TabIndex = 1
        '
        'txtCargoRemovalDurationImport
        '
        Me.txtCargoRemovalDurationImport.DecimalPosition = 0
        Me.txtCargoRemovalDurationImport.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCargoRemovalDurationImport.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCargoRemovalDurationImport.Location = New System.Drawing.Point(182, 22)
        Me.txtCargoRemovalDurationImport.Mandatory = False
        Me.txtCargoRemovalDurationImport.MaxLength = 3
        Me.txtCargoRemovalDurationImport.Name = "txtCargoRemovalDurationImport"
        Me.txtCargoRemovalDurationImport.Size = New System.Drawing.Size(51, 20)
        Me.txtCargoRemovalDurationImport.TabIndex = 0
        '
        'lblExport
        '
        Me.lblExport.AutoSize = True
        Me.lblExport.Location = New System.Drawing.Point(307, 25)
        Me.lblExport.Name = "lblExport"
        Me.lblExport.Size = New System.Drawing.Size(48, 14)
        Me.lblExport.TabIndex = 11
        Me.lblExport.Text = "Export :"
        '
        'lblImport
        '
        Me.lblImport.AutoSize = True
        Me.lblImport.Location = New System.Drawing.Point(126, 25)
        Me.lblImport.Name = "lblImport"
        Me.lblImport.Size = New System.Drawing.Size(50, 14)
        Me.lblImport.TabIndex = 9
        Me.lblImport.Text = "Import :"
        '
        'txtCompanyGSTRegistrationNumber
        '
        Me.txtCompanyGSTRegistrationNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyGSTRegistrationNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyGSTRegistrationNumber.Location = New System.Drawing.Point(149, 24)
        Me.txtCompanyGSTRegistrationNumber.Mandatory = False
        Me.txtCompanyGSTRegistrationNumber.MaxLength = 25
        Me.txtCompanyGSTRegistrationNumber.Name = "txtCompanyGSTRegistrationNumber"
        Me.txtCompanyGSTRegistrationNumber.Size = New System.Drawing.Size(141, 20)
        Me.txtCompanyGSTRegistrationNumber.TabIndex = 0
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Customs Value"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(576, 18)
        Me.PaneCaption1.TabIndex = 9
        '
        'txtGSTReliefAmount
        '
        Me.txtGSTReliefAmount.DecimalPosition = 4
        Me.txtGSTReliefAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtGSTReliefAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtGSTReliefAmount.Location = New System.Drawing.Point(422, 24)
        Me.txtGSTReliefAmount.Mandatory = False
        Me.txtGSTReliefAmount.MaxLength = 14
        Me.txtGSTReliefAmount.Name = "txtGSTReliefAmount"
        Me.txtGSTReliefAmount.Size = New System.Drawing.Size(142, 20)
        Me.txtGSTReliefAmount.TabIndex = 1
        '
        'txtIBGLimit
        '
        Me.txtIBGLimit.DecimalPosition = 4
        Me.txtIBGLimit.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtIBGLimit.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtIBGLimit.Location = New System.Drawing.Point(422, 51)
        Me.txtIBGLimit.Mandatory = False
        Me.txtIBGLimit.MaxLength = 14
        Me.txtIBGLimit.Name = "txtIBGLimit"
        Me.txtIBGLimit.Size = New System.Drawing.Size(142, 20)
        Me.txtIBGLimit.TabIndex = 3
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 0
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ShowAlways = True
        Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTip1.ToolTipTitle = "GSTRate"
        '
        'pnlCustomsValue
        '
        Me.BackColor = System.Drawing.Color.Lavender
        Me.Controls.Add(Me.txtIBGLimit)
        Me.Controls.Add(Me.txtGSTReliefAmount)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtCompanyGSTRegistrationNumber)
        Me.Controls.Add(Me.gbxCargoRemovalDuration)
        Me.Controls.Add(Me.lblIBGLimit)
        Me.Controls.Add(Me.lblGSTReliefAmount)
        Me.Controls.Add(Me.cmbGSTRate)
        Me.Controls.Add(Me.lblGSTRate)
        Me.Controls.Add(Me.lblCompanyGSTRegNo)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Name = "pnlCustomsValue"
        Me.Size = New System.Drawing.Size(576, 136)
        CType(Me.erpMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxCargoRemovalDuration.ResumeLayout(False)
        Me.gbxCargoRemovalDuration.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCompanyGSTRegNo As System.Windows.Forms.Label
    Friend WithEvents lblGSTRate As System.Windows.Forms.Label
    Friend WithEvents cmbGSTRate As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblGSTReliefAmount As System.Windows.Forms.Label
    Friend WithEvents lblIBGLimit As System.Windows.Forms.Label
    Friend WithEvents gbxCargoRemovalDuration As System.Windows.Forms.GroupBox
    Friend WithEvents lblExport As System.Windows.Forms.Label
    Friend WithEvents lblImport As System.Windows.Forms.Label
    Friend WithEvents txtCompanyGSTRegistrationNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents txtGSTReliefAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtIBGLimit As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtCargoRemovalDurationExport As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtCargoRemovalDurationImport As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
