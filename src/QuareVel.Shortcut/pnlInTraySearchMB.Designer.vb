<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlInTraySearchMB
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtOutFlightNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtOutVesselName = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblInFlight = New System.Windows.Forms.Label
        Me.txtInFlightNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.cmbExporterName = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblExporter = New System.Windows.Forms.Label
        Me.txtInVesselName = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblVesselName = New System.Windows.Forms.Label
        Me.cmbImporterName = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblImporter = New System.Windows.Forms.Label
        Me.lblJobNumber = New System.Windows.Forms.Label
        Me.lblPermitNumber = New System.Windows.Forms.Label
        Me.cmbSupplierManufacturerName = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblSupplierManufacturer = New System.Windows.Forms.Label
        Me.lblOutTray = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.cmbPermitNumber = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.cmbJobNumber = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(0, 316)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 14)
        Me.Label1.TabIndex = 67
        Me.Label1.Text = "Out Flight Number :"
        '
        'txtOutFlightNumber
        '
        Me.txtOutFlightNumber.AllowDrop = True
        Me.txtOutFlightNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtOutFlightNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtOutFlightNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOutFlightNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOutFlightNumber.Location = New System.Drawing.Point(114, 312)
        Me.txtOutFlightNumber.Mandatory = False
        Me.txtOutFlightNumber.MaxLength = 35
        Me.txtOutFlightNumber.Name = "txtOutFlightNumber"
        Me.txtOutFlightNumber.Size = New System.Drawing.Size(148, 20)
        Me.txtOutFlightNumber.TabIndex = 9
        '
        'txtOutVesselName
        '
        Me.txtOutVesselName.AllowDrop = True
        Me.txtOutVesselName.BackColor = System.Drawing.SystemColors.Window
        Me.txtOutVesselName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtOutVesselName.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOutVesselName.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOutVesselName.Location = New System.Drawing.Point(114, 278)
        Me.txtOutVesselName.Mandatory = False
        Me.txtOutVesselName.MaxLength = 35
        Me.txtOutVesselName.Name = "txtOutVesselName"
        Me.txtOutVesselName.Size = New System.Drawing.Size(148, 20)
        Me.txtOutVesselName.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(0, 278)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(107, 14)
        Me.Label2.TabIndex = 66
        Me.Label2.Text = "Out Vessel Name :"
        '
        'lblInFlight
        '
        Me.lblInFlight.AutoSize = True
        Me.lblInFlight.BackColor = System.Drawing.Color.Transparent
        Me.lblInFlight.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblInFlight.Location = New System.Drawing.Point(0, 243)
        Me.lblInFlight.Name = "lblInFlight"
        Me.lblInFlight.Size = New System.Drawing.Size(103, 14)
        Me.lblInFlight.TabIndex = 65
        Me.lblInFlight.Text = "In Flight Number :"
        '
        'txtInFlightNumber
        '
        Me.txtInFlightNumber.AllowDrop = True
        Me.txtInFlightNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtInFlightNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtInFlightNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtInFlightNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtInFlightNumber.Location = New System.Drawing.Point(114, 243)
        Me.txtInFlightNumber.Mandatory = False
        Me.txtInFlightNumber.MaxLength = 35
        Me.txtInFlightNumber.Name = "txtInFlightNumber"
        Me.txtInFlightNumber.Size = New System.Drawing.Size(148, 20)
        Me.txtInFlightNumber.TabIndex = 7
        '
        'cmbExporterName
        '
        Me.cmbExporterName.AllowDrop = True
        Me.cmbExporterName.BackColor = System.Drawing.SystemColors.Window
        Me.cmbExporterName.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.plain
        Me.cmbExporterName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbExporterName.ColumnNum = 3
        Me.cmbExporterName.ColumnWidth = "250;60;80"
        Me.cmbExporterName.DisplayMember = "Text"
        Me.cmbExporterName.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbExporterName.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbExporterName.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbExporterName.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownList
        Me.cmbExporterName.DropDownWidth = 410
        Me.cmbExporterName.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbExporterName.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbExporterName.GridLineHorizontal = True
        Me.cmbExporterName.GridLineVertical = True
        Me.cmbExporterName.IntegralHeight = False
        Me.cmbExporterName.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbExporterName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Chiusura_Type
        Me.cmbExporterName.Location = New System.Drawing.Point(10, 142)
        Me.cmbExporterName.ManagingFastMouseMoving = True
        Me.cmbExporterName.ManagingFastMouseMovingInterval = 30
        Me.cmbExporterName.Mandatory = False
        Me.cmbExporterName.MaxLength = 35
        Me.cmbExporterName.Name = "cmbExporterName"
        Me.cmbExporterName.Size = New System.Drawing.Size(252, 21)
        Me.cmbExporterName.Sorted = True
        Me.cmbExporterName.TabIndex = 4
        '
        'lblExporter
        '
        Me.lblExporter.AutoSize = True
        Me.lblExporter.BackColor = System.Drawing.Color.Transparent
        Me.lblExporter.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblExporter.Location = New System.Drawing.Point(0, 124)
        Me.lblExporter.Name = "lblExporter"
        Me.lblExporter.Size = New System.Drawing.Size(60, 14)
        Me.lblExporter.TabIndex = 64
        Me.lblExporter.Text = "Exporter :"
        '
        'txtInVesselName
        '
        Me.txtInVesselName.AllowDrop = True
        Me.txtInVesselName.BackColor = System.Drawing.SystemColors.Window
        Me.txtInVesselName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtInVesselName.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtInVesselName.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtInVesselName.Location = New System.Drawing.Point(114, 210)
        Me.txtInVesselName.Mandatory = False
        Me.txtInVesselName.MaxLength = 35
        Me.txtInVesselName.Name = "txtInVesselName"
        Me.txtInVesselName.Size = New System.Drawing.Size(148, 20)
        Me.txtInVesselName.TabIndex = 6
        '
        'lblVesselName
        '
        Me.lblVesselName.AutoSize = True
        Me.lblVesselName.BackColor = System.Drawing.Color.Transparent
        Me.lblVesselName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblVesselName.Location = New System.Drawing.Point(0, 210)
        Me.lblVesselName.Name = "lblVesselName"
        Me.lblVesselName.Size = New System.Drawing.Size(98, 14)
        Me.lblVesselName.TabIndex = 62
        Me.lblVesselName.Text = "In Vessel Name :"
        '
        'cmbImporterName
        '
        Me.cmbImporterName.AllowDrop = True
        Me.cmbImporterName.BackColor = System.Drawing.SystemColors.Window
        Me.cmbImporterName.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.plain
        Me.cmbImporterName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbImporterName.ColumnNum = 3
        Me.cmbImporterName.ColumnWidth = "250;60;80"
        Me.cmbImporterName.DisplayMember = "Text"
        Me.cmbImporterName.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbImporterName.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbImporterName.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbImporterName.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownList
        Me.cmbImporterName.DropDownWidth = 410
        Me.cmbImporterName.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbImporterName.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbImporterName.GridLineHorizontal = True
        Me.cmbImporterName.GridLineVertical = True
        Me.cmbImporterName.IntegralHeight = False
        Me.cmbImporterName.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbImporterName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Chiusura_Type
        Me.cmbImporterName.Location = New System.Drawing.Point(10, 100)
        Me.cmbImporterName.ManagingFastMouseMoving = True
        Me.cmbImporterName.ManagingFastMouseMovingInterval = 30
        Me.cmbImporterName.Mandatory = False
        Me.cmbImporterName.MaxLength = 35
        Me.cmbImporterName.Name = "cmbImporterName"
        Me.cmbImporterName.Size = New System.Drawing.Size(252, 21)
        Me.cmbImporterName.Sorted = True
        Me.cmbImporterName.TabIndex = 3
        '
        'lblImporter
        '
        Me.lblImporter.AutoSize = True
        Me.lblImporter.BackColor = System.Drawing.Color.Transparent
        Me.lblImporter.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblImporter.Location = New System.Drawing.Point(0, 83)
        Me.lblImporter.Name = "lblImporter"
        Me.lblImporter.Size = New System.Drawing.Size(62, 14)
        Me.lblImporter.TabIndex = 61
        Me.lblImporter.Text = "Importer :"
        '
        'lblJobNumber
        '
        Me.lblJobNumber.AutoSize = True
        Me.lblJobNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblJobNumber.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblJobNumber.Location = New System.Drawing.Point(0, 31)
        Me.lblJobNumber.Name = "lblJobNumber"
        Me.lblJobNumber.Size = New System.Drawing.Size(80, 14)
        Me.lblJobNumber.TabIndex = 60
        Me.lblJobNumber.Text = "Job Number :"
        '
        'lblPermitNumber
        '
        Me.lblPermitNumber.AutoSize = True
        Me.lblPermitNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblPermitNumber.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblPermitNumber.Location = New System.Drawing.Point(0, 57)
        Me.lblPermitNumber.Name = "lblPermitNumber"
        Me.lblPermitNumber.Size = New System.Drawing.Size(97, 14)
        Me.lblPermitNumber.TabIndex = 51
        Me.lblPermitNumber.Text = "Permit Number :"
        '
        'cmbSupplierManufacturerName
        '
        Me.cmbSupplierManufacturerName.AllowDrop = True
        Me.cmbSupplierManufacturerName.BackColor = System.Drawing.SystemColors.Window
        Me.cmbSupplierManufacturerName.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.plain
        Me.cmbSupplierManufacturerName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbSupplierManufacturerName.ColumnNum = 3
        Me.cmbSupplierManufacturerName.ColumnWidth = "250;60;80"
        Me.cmbSupplierManufacturerName.DisplayMember = "Text"
        Me.cmbSupplierManufacturerName.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbSupplierManufacturerName.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbSupplierManufacturerName.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbSupplierManufacturerName.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownList
        Me.cmbSupplierManufacturerName.DropDownWidth = 410
        Me.cmbSupplierManufacturerName.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbSupplierManufacturerName.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbSupplierManufacturerName.GridLineHorizontal = True
        Me.cmbSupplierManufacturerName.GridLineVertical = True
        Me.cmbSupplierManufacturerName.IntegralHeight = False
        Me.cmbSupplierManufacturerName.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbSupplierManufacturerName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Chiusura_Type
        Me.cmbSupplierManufacturerName.Location = New System.Drawing.Point(10, 181)
        Me.cmbSupplierManufacturerName.ManagingFastMouseMoving = True
        Me.cmbSupplierManufacturerName.ManagingFastMouseMovingInterval = 30
        Me.cmbSupplierManufacturerName.Mandatory = False
        Me.cmbSupplierManufacturerName.MaxLength = 35
        Me.cmbSupplierManufacturerName.Name = "cmbSupplierManufacturerName"
        Me.cmbSupplierManufacturerName.Size = New System.Drawing.Size(252, 21)
        Me.cmbSupplierManufacturerName.Sorted = True
        Me.cmbSupplierManufacturerName.TabIndex = 5
        '
        'lblSupplierManufacturer
        '
        Me.lblSupplierManufacturer.AutoSize = True
        Me.lblSupplierManufacturer.BackColor = System.Drawing.Color.Transparent
        Me.lblSupplierManufacturer.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblSupplierManufacturer.Location = New System.Drawing.Point(0, 164)
        Me.lblSupplierManufacturer.Name = "lblSupplierManufacturer"
        Me.lblSupplierManufacturer.Size = New System.Drawing.Size(136, 14)
        Me.lblSupplierManufacturer.TabIndex = 71
        Me.lblSupplierManufacturer.Text = "Supplier/Manufacturer :"
        '
        'lblOutTray
        '
        Me.lblOutTray.Caption = "Search Option by"
        Me.lblOutTray.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblOutTray.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblOutTray.Location = New System.Drawing.Point(-1, 0)
        Me.lblOutTray.Name = "lblOutTray"
        Me.lblOutTray.Size = New System.Drawing.Size(269, 28)
        Me.lblOutTray.TabIndex = 72
        '
        'cmbPermitNumber
        '
        Me.cmbPermitNumber.AllowDrop = True
        Me.cmbPermitNumber.BackColor = System.Drawing.SystemColors.Window
        Me.cmbPermitNumber.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.plain
        Me.cmbPermitNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbPermitNumber.ColumnNum = 2
        Me.cmbPermitNumber.ColumnWidth = "120;130"
        Me.cmbPermitNumber.DisplayMember = "Text"
        Me.cmbPermitNumber.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbPermitNumber.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbPermitNumber.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbPermitNumber.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownList
        Me.cmbPermitNumber.DropDownWidth = 300
        Me.cmbPermitNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbPermitNumber.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbPermitNumber.GridLineHorizontal = True
        Me.cmbPermitNumber.GridLineVertical = True
        Me.cmbPermitNumber.IntegralHeight = False
        Me.cmbPermitNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbPermitNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Chiusura_Type
        Me.cmbPermitNumber.Location = New System.Drawing.Point(114, 57)
        Me.cmbPermitNumber.ManagingFastMouseMoving = True
        Me.cmbPermitNumber.ManagingFastMouseMovingInterval = 30
        Me.cmbPermitNumber.Mandatory = False
        Me.cmbPermitNumber.MaxLength = 35
        Me.cmbPermitNumber.Name = "cmbPermitNumber"
        Me.cmbPermitNumber.Size = New System.Drawing.Size(148, 21)
        Me.cmbPermitNumber.TabIndex = 2
        '
        'cmbJobNumber
        '
        Me.cmbJobNumber.AllowDrop = True
        Me.cmbJobNumber.BackColor = System.Drawing.SystemColors.Window
        Me.cmbJobNumber.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.plain
        Me.cmbJobNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cmbJobNumber.ColumnNum = 2
        Me.cmbJobNumber.ColumnWidth = "130;120"
        Me.cmbJobNumber.DisplayMember = "Text"
        Me.cmbJobNumber.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbJobNumber.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbJobNumber.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbJobNumber.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownList
        Me.cmbJobNumber.DropDownWidth = 270
        Me.cmbJobNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbJobNumber.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbJobNumber.GridLineHorizontal = True
        Me.cmbJobNumber.GridLineVertical = True
        Me.cmbJobNumber.IntegralHeight = False
        Me.cmbJobNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbJobNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Chiusura_Type
        Me.cmbJobNumber.Location = New System.Drawing.Point(114, 30)
        Me.cmbJobNumber.ManagingFastMouseMoving = True
        Me.cmbJobNumber.ManagingFastMouseMovingInterval = 30
        Me.cmbJobNumber.Mandatory = False
        Me.cmbJobNumber.MaxLength = 35
        Me.cmbJobNumber.Name = "cmbJobNumber"
        Me.cmbJobNumber.Size = New System.Drawing.Size(148, 21)
        Me.cmbJobNumber.TabIndex = 1
        '
        'pnlInTraySearchMB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.Controls.Add(Me.cmbJobNumber)
        Me.Controls.Add(Me.cmbPermitNumber)
        Me.Controls.Add(Me.lblOutTray)
        Me.Controls.Add(Me.cmbSupplierManufacturerName)
        Me.Controls.Add(Me.lblSupplierManufacturer)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtOutFlightNumber)
        Me.Controls.Add(Me.txtOutVesselName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblInFlight)
        Me.Controls.Add(Me.txtInFlightNumber)
        Me.Controls.Add(Me.cmbExporterName)
        Me.Controls.Add(Me.lblExporter)
        Me.Controls.Add(Me.txtInVesselName)
        Me.Controls.Add(Me.lblVesselName)
        Me.Controls.Add(Me.cmbImporterName)
        Me.Controls.Add(Me.lblImporter)
        Me.Controls.Add(Me.lblJobNumber)
        Me.Controls.Add(Me.lblPermitNumber)
        Me.Name = "pnlInTraySearchMB"
        Me.Size = New System.Drawing.Size(269, 339)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtOutFlightNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtOutVesselName As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblInFlight As System.Windows.Forms.Label
    Friend WithEvents txtInFlightNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents cmbExporterName As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblExporter As System.Windows.Forms.Label
    Friend WithEvents txtInVesselName As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblVesselName As System.Windows.Forms.Label
    Friend WithEvents cmbImporterName As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblImporter As System.Windows.Forms.Label
    Friend WithEvents lblJobNumber As System.Windows.Forms.Label
    Friend WithEvents lblPermitNumber As System.Windows.Forms.Label
    Friend WithEvents cmbSupplierManufacturerName As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblSupplierManufacturer As System.Windows.Forms.Label
    Friend WithEvents lblOutTray As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents cmbPermitNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbJobNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox
End Class
