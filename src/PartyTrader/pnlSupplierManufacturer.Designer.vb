<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlSupplierManufacturer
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
        Me.txtSupplierManufacturerCode = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblSupplierManufacturerCode = New System.Windows.Forms.Label
        Me.lblSupplierImporterRelationship = New System.Windows.Forms.Label
        Me.cmbSupplierImporterRelationship = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.SuspendLayout()
        '
        'txtSupplierManufacturerCode
        '
        Me.txtSupplierManufacturerCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSupplierManufacturerCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtSupplierManufacturerCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtSupplierManufacturerCode.Location = New System.Drawing.Point(213, 62)
        Me.txtSupplierManufacturerCode.Mandatory = False
        Me.txtSupplierManufacturerCode.MaxLength = 17
        Me.txtSupplierManufacturerCode.Name = "txtSupplierManufacturerCode"
        Me.txtSupplierManufacturerCode.Size = New System.Drawing.Size(283, 20)
        Me.txtSupplierManufacturerCode.TabIndex = 1
        '
        'lblSupplierManufacturerCode
        '
        Me.lblSupplierManufacturerCode.BackColor = System.Drawing.Color.Transparent
        Me.lblSupplierManufacturerCode.Location = New System.Drawing.Point(17, 62)
        Me.lblSupplierManufacturerCode.Name = "lblSupplierManufacturerCode"
        Me.lblSupplierManufacturerCode.Size = New System.Drawing.Size(190, 20)
        Me.lblSupplierManufacturerCode.TabIndex = 54
        Me.lblSupplierManufacturerCode.Text = "Supplier/Manufacturer Code :"
        Me.lblSupplierManufacturerCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSupplierImporterRelationship
        '
        Me.lblSupplierImporterRelationship.BackColor = System.Drawing.Color.Transparent
        Me.lblSupplierImporterRelationship.Location = New System.Drawing.Point(17, 30)
        Me.lblSupplierImporterRelationship.Name = "lblSupplierImporterRelationship"
        Me.lblSupplierImporterRelationship.Size = New System.Drawing.Size(190, 20)
        Me.lblSupplierImporterRelationship.TabIndex = 52
        Me.lblSupplierImporterRelationship.Text = "Supplier/Importer Relationship :"
        Me.lblSupplierImporterRelationship.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbSupplierImporterRelationship
        '
        Me.cmbSupplierImporterRelationship.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Standard
        Me.cmbSupplierImporterRelationship.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbSupplierImporterRelationship.ColumnNum = 2
        Me.cmbSupplierImporterRelationship.ColumnWidth = "30;240"
        Me.cmbSupplierImporterRelationship.DisplayMember = "Text"
        Me.cmbSupplierImporterRelationship.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbSupplierImporterRelationship.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbSupplierImporterRelationship.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbSupplierImporterRelationship.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownList
        Me.cmbSupplierImporterRelationship.DropDownWidth = 290
        Me.cmbSupplierImporterRelationship.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbSupplierImporterRelationship.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbSupplierImporterRelationship.GridLineHorizontal = True
        Me.cmbSupplierImporterRelationship.GridLineVertical = True
        Me.cmbSupplierImporterRelationship.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbSupplierImporterRelationship.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.TuttoAlCaricamento
        Me.cmbSupplierImporterRelationship.Location = New System.Drawing.Point(213, 30)
        Me.cmbSupplierImporterRelationship.ManagingFastMouseMoving = True
        Me.cmbSupplierImporterRelationship.ManagingFastMouseMovingInterval = 30
        Me.cmbSupplierImporterRelationship.Mandatory = False
        Me.cmbSupplierImporterRelationship.MaxLength = 2
        Me.cmbSupplierImporterRelationship.Name = "cmbSupplierImporterRelationship"
        Me.cmbSupplierImporterRelationship.Size = New System.Drawing.Size(146, 21)
        Me.cmbSupplierImporterRelationship.TabIndex = 0
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Supplier/Manufacturer Info"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(646, 18)
        Me.PaneCaption1.TabIndex = 56
        '
        'pnlSupplierManufacturer
        '
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtSupplierManufacturerCode)
        Me.Controls.Add(Me.lblSupplierManufacturerCode)
        Me.Controls.Add(Me.lblSupplierImporterRelationship)
        Me.Controls.Add(Me.cmbSupplierImporterRelationship)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "pnlSupplierManufacturer"
        Me.Size = New System.Drawing.Size(646, 256)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtSupplierManufacturerCode As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblSupplierManufacturerCode As System.Windows.Forms.Label
    Friend WithEvents lblSupplierImporterRelationship As System.Windows.Forms.Label
    Friend WithEvents cmbSupplierImporterRelationship As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption

End Class
