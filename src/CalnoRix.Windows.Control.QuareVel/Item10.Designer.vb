<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Item10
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
        Me.lblItemCertificateQuantity1 = New System.Windows.Forms.Label
        Me.cmbItemCertificateQuantity = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblItemValue = New System.Windows.Forms.Label
        Me.txtItemCertificateQuantity = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtItemValue = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.SuspendLayout()
        '
        'lblItemCertificateQuantity1
        '
        Me.lblItemCertificateQuantity1.AutoSize = True
        Me.lblItemCertificateQuantity1.BackColor = System.Drawing.Color.Transparent
        Me.lblItemCertificateQuantity1.Location = New System.Drawing.Point(5, 26)
        Me.lblItemCertificateQuantity1.Name = "lblItemCertificateQuantity1"
        Me.lblItemCertificateQuantity1.Size = New System.Drawing.Size(146, 14)
        Me.lblItemCertificateQuantity1.TabIndex = 1
        Me.lblItemCertificateQuantity1.Text = "Item Certificate Quantity :"
        '
        'cmbItemCertificateQuantity
        '
        Me.cmbItemCertificateQuantity.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fisso
        Me.cmbItemCertificateQuantity.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbItemCertificateQuantity.ColumnNum = 2
        Me.cmbItemCertificateQuantity.ColumnWidth = "40;100"
        Me.cmbItemCertificateQuantity.DisplayMember = "Text"
        Me.cmbItemCertificateQuantity.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbItemCertificateQuantity.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbItemCertificateQuantity.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbItemCertificateQuantity.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.StandardStyle
        Me.cmbItemCertificateQuantity.DropDownWidth = 200
        Me.cmbItemCertificateQuantity.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbItemCertificateQuantity.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbItemCertificateQuantity.GridLineHorizontal = True
        Me.cmbItemCertificateQuantity.GridLineVertical = True
        Me.cmbItemCertificateQuantity.IntegralHeight = False
        Me.cmbItemCertificateQuantity.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbItemCertificateQuantity.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
        Me.cmbItemCertificateQuantity.Location = New System.Drawing.Point(302, 23)
        Me.cmbItemCertificateQuantity.ManagingFastMouseMoving = True
        Me.cmbItemCertificateQuantity.ManagingFastMouseMovingInterval = 30
        Me.cmbItemCertificateQuantity.Mandatory = False
        Me.cmbItemCertificateQuantity.MaxLength = 3
        Me.cmbItemCertificateQuantity.Name = "cmbItemCertificateQuantity"
        Me.cmbItemCertificateQuantity.Size = New System.Drawing.Size(67, 21)
        Me.cmbItemCertificateQuantity.TabIndex = 3
        '
        'lblItemValue
        '
        Me.lblItemValue.AutoSize = True
        Me.lblItemValue.BackColor = System.Drawing.Color.Transparent
        Me.lblItemValue.Location = New System.Drawing.Point(405, 26)
        Me.lblItemValue.Name = "lblItemValue"
        Me.lblItemValue.Size = New System.Drawing.Size(96, 14)
        Me.lblItemValue.TabIndex = 4
        Me.lblItemValue.Text = "Item FOB Value :"
        '
        'txtItemCertificateQuantity
        '
        Me.txtItemCertificateQuantity.DecimalPosition = 4
        Me.txtItemCertificateQuantity.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtItemCertificateQuantity.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtItemCertificateQuantity.Location = New System.Drawing.Point(157, 23)
        Me.txtItemCertificateQuantity.Mandatory = False
        Me.txtItemCertificateQuantity.MaxLength = 16
        Me.txtItemCertificateQuantity.Name = "txtItemCertificateQuantity"
        Me.txtItemCertificateQuantity.Size = New System.Drawing.Size(142, 20)
        Me.txtItemCertificateQuantity.TabIndex = 2
        Me.txtItemCertificateQuantity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtItemValue
        '
        Me.txtItemValue.DecimalPosition = 2
        Me.txtItemValue.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtItemValue.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtItemValue.Location = New System.Drawing.Point(507, 23)
        Me.txtItemValue.Mandatory = False
        Me.txtItemValue.MaxLength = 16
        Me.txtItemValue.Name = "txtItemValue"
        Me.txtItemValue.Size = New System.Drawing.Size(142, 20)
        Me.txtItemValue.TabIndex = 5
        Me.txtItemValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Item Certificate (Printed on Certificate of Origin)"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(810, 18)
        Me.PaneCaption1.TabIndex = 6
        '
        'Item10
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtItemValue)
        Me.Controls.Add(Me.txtItemCertificateQuantity)
        Me.Controls.Add(Me.lblItemValue)
        Me.Controls.Add(Me.cmbItemCertificateQuantity)
        Me.Controls.Add(Me.lblItemCertificateQuantity1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Item10"
        Me.Size = New System.Drawing.Size(810, 46)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblItemCertificateQuantity1 As System.Windows.Forms.Label
    Friend WithEvents cmbItemCertificateQuantity As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblItemValue As System.Windows.Forms.Label
    Friend WithEvents txtItemCertificateQuantity As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtItemValue As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption

End Class
