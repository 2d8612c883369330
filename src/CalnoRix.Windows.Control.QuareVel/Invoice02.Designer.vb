<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Invoice02
    Inherits CalnoRix.Windows.Control.Base.PaneCaption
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
        Me.lblInvoiceNumber = New System.Windows.Forms.Label
        Me.txtInvoiceNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblInvoiceDate = New System.Windows.Forms.Label
        Me.lblDateFormat = New System.Windows.Forms.Label
        Me.dtpInvoiceDate = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.tbxInvoiceDateValidator = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'lblInvoiceNumber
        '
        Me.lblInvoiceNumber.AutoSize = True
        Me.lblInvoiceNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblInvoiceNumber.Location = New System.Drawing.Point(5, 5)
        Me.lblInvoiceNumber.Name = "lblInvoiceNumber"
        Me.lblInvoiceNumber.Size = New System.Drawing.Size(99, 14)
        Me.lblInvoiceNumber.TabIndex = 0
        Me.lblInvoiceNumber.Text = "Invoice Number :"
        '
        'txtInvoiceNumber
        '
        Me.txtInvoiceNumber.BackColor = System.Drawing.Color.White
        Me.txtInvoiceNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtInvoiceNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtInvoiceNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtInvoiceNumber.Location = New System.Drawing.Point(110, 4)
        Me.txtInvoiceNumber.Mandatory = False
        Me.txtInvoiceNumber.MaxLength = 35
        Me.txtInvoiceNumber.Name = "txtInvoiceNumber"
        Me.txtInvoiceNumber.Size = New System.Drawing.Size(184, 20)
        Me.txtInvoiceNumber.TabIndex = 1
        '
        'lblInvoiceDate
        '
        Me.lblInvoiceDate.AutoSize = True
        Me.lblInvoiceDate.BackColor = System.Drawing.Color.Transparent
        Me.lblInvoiceDate.Location = New System.Drawing.Point(405, 5)
        Me.lblInvoiceDate.Name = "lblInvoiceDate"
        Me.lblInvoiceDate.Size = New System.Drawing.Size(79, 14)
        Me.lblInvoiceDate.TabIndex = 2
        Me.lblInvoiceDate.Text = "Invoice Date :"
        '
        'lblDateFormat
        '
        Me.lblDateFormat.AutoSize = True
        Me.lblDateFormat.BackColor = System.Drawing.Color.Transparent
        Me.lblDateFormat.Location = New System.Drawing.Point(584, 5)
        Me.lblDateFormat.Name = "lblDateFormat"
        Me.lblDateFormat.Size = New System.Drawing.Size(77, 14)
        Me.lblDateFormat.TabIndex = 4
        Me.lblDateFormat.Text = "(YYYYMMDD)"
        '
        'dtpInvoiceDate
        '
        Me.dtpInvoiceDate.CustomFormat = "yyyyMMdd"
        Me.dtpInvoiceDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpInvoiceDate.Location = New System.Drawing.Point(490, 4)
        Me.dtpInvoiceDate.Mandatory = False
        Me.dtpInvoiceDate.MinDate = New Date(1901, 1, 1, 0, 0, 0, 0)
        Me.dtpInvoiceDate.Name = "dtpInvoiceDate"
        Me.dtpInvoiceDate.Size = New System.Drawing.Size(82, 20)
        Me.dtpInvoiceDate.TabIndex = 3
        Me.dtpInvoiceDate.Value = New Date(2007, 3, 14, 10, 41, 52, 109)
        '
        'tbxInvoiceDateValidator
        '
        Me.tbxInvoiceDateValidator.BackColor = System.Drawing.Color.Yellow
        Me.tbxInvoiceDateValidator.Location = New System.Drawing.Point(485, 0)
        Me.tbxInvoiceDateValidator.Multiline = True
        Me.tbxInvoiceDateValidator.Name = "tbxInvoiceDateValidator"
        Me.tbxInvoiceDateValidator.Size = New System.Drawing.Size(93, 29)
        Me.tbxInvoiceDateValidator.TabIndex = 20
        Me.tbxInvoiceDateValidator.Visible = False
        '
        'Invoice02
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.dtpInvoiceDate)
        Me.Controls.Add(Me.lblDateFormat)
        Me.Controls.Add(Me.lblInvoiceDate)
        Me.Controls.Add(Me.txtInvoiceNumber)
        Me.Controls.Add(Me.lblInvoiceNumber)
        Me.Controls.Add(Me.tbxInvoiceDateValidator)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Invoice02"
        Me.Size = New System.Drawing.Size(810, 30)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblInvoiceNumber As System.Windows.Forms.Label
    Friend WithEvents txtInvoiceNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblInvoiceDate As System.Windows.Forms.Label
    Friend WithEvents lblDateFormat As System.Windows.Forms.Label
    Friend WithEvents dtpInvoiceDate As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents tbxInvoiceDateValidator As System.Windows.Forms.TextBox

End Class
