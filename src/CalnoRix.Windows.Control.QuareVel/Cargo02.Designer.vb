<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Cargo02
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
        Me.lblSupplyIndicator = New System.Windows.Forms.Label
        Me.lblExhibitionTemporaryImportPeriod = New System.Windows.Forms.Label
        Me.cbxSupplyIndicator = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.lblDateFormat = New System.Windows.Forms.Label
        Me.dtpExhibitionTemporaryImportPeriod = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.dtpExhibitionTemporaryImportPeriodStart = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.tbxStartDateValidator = New System.Windows.Forms.TextBox
        Me.tbxEndDateValidator = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'lblSupplyIndicator
        '
        Me.lblSupplyIndicator.AutoSize = True
        Me.lblSupplyIndicator.BackColor = System.Drawing.Color.Transparent
        Me.lblSupplyIndicator.Location = New System.Drawing.Point(3, 26)
        Me.lblSupplyIndicator.Name = "lblSupplyIndicator"
        Me.lblSupplyIndicator.Size = New System.Drawing.Size(101, 14)
        Me.lblSupplyIndicator.TabIndex = 4
        Me.lblSupplyIndicator.Text = "Supply Indicator :"
        '
        'lblExhibitionTemporaryImportPeriod
        '
        Me.lblExhibitionTemporaryImportPeriod.AutoSize = True
        Me.lblExhibitionTemporaryImportPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblExhibitionTemporaryImportPeriod.Location = New System.Drawing.Point(370, 59)
        Me.lblExhibitionTemporaryImportPeriod.Name = "lblExhibitionTemporaryImportPeriod"
        Me.lblExhibitionTemporaryImportPeriod.Size = New System.Drawing.Size(234, 14)
        Me.lblExhibitionTemporaryImportPeriod.TabIndex = 6
        Me.lblExhibitionTemporaryImportPeriod.Text = "End Date of Exhibition/Temporary Import :"
        '
        'cbxSupplyIndicator
        '
        Me.cbxSupplyIndicator.AutoSize = True
        Me.cbxSupplyIndicator.BackColor = System.Drawing.Color.White
        Me.cbxSupplyIndicator.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxSupplyIndicator.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxSupplyIndicator.Location = New System.Drawing.Point(150, 25)
        Me.cbxSupplyIndicator.Mandatory = False
        Me.cbxSupplyIndicator.Name = "cbxSupplyIndicator"
        Me.cbxSupplyIndicator.Size = New System.Drawing.Size(123, 18)
        Me.cbxSupplyIndicator.TabIndex = 0
        Me.cbxSupplyIndicator.Text = "There Is A Supply"
        Me.cbxSupplyIndicator.UseVisualStyleBackColor = False
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Cargo Other Information"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(810, 18)
        Me.PaneCaption1.TabIndex = 9
        '
        'lblDateFormat
        '
        Me.lblDateFormat.AutoSize = True
        Me.lblDateFormat.BackColor = System.Drawing.Color.Transparent
        Me.lblDateFormat.Location = New System.Drawing.Point(714, 59)
        Me.lblDateFormat.Name = "lblDateFormat"
        Me.lblDateFormat.Size = New System.Drawing.Size(77, 14)
        Me.lblDateFormat.TabIndex = 8
        Me.lblDateFormat.Text = "(YYYYMMDD)"
        '
        'dtpExhibitionTemporaryImportPeriod
        '
        Me.dtpExhibitionTemporaryImportPeriod.CustomFormat = "yyyyMMdd"
        Me.dtpExhibitionTemporaryImportPeriod.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpExhibitionTemporaryImportPeriod.Location = New System.Drawing.Point(616, 56)
        Me.dtpExhibitionTemporaryImportPeriod.Mandatory = False
        Me.dtpExhibitionTemporaryImportPeriod.MinDate = New Date(1901, 1, 1, 0, 0, 0, 0)
        Me.dtpExhibitionTemporaryImportPeriod.Name = "dtpExhibitionTemporaryImportPeriod"
        Me.dtpExhibitionTemporaryImportPeriod.Size = New System.Drawing.Size(82, 20)
        Me.dtpExhibitionTemporaryImportPeriod.TabIndex = 2
        Me.dtpExhibitionTemporaryImportPeriod.Value = New Date(2007, 3, 13, 20, 18, 57, 250)
        '
        'dtpExhibitionTemporaryImportPeriodStart
        '
        Me.dtpExhibitionTemporaryImportPeriodStart.CustomFormat = "yyyyMMdd"
        Me.dtpExhibitionTemporaryImportPeriodStart.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpExhibitionTemporaryImportPeriodStart.Location = New System.Drawing.Point(616, 24)
        Me.dtpExhibitionTemporaryImportPeriodStart.Mandatory = False
        Me.dtpExhibitionTemporaryImportPeriodStart.MinDate = New Date(1901, 1, 1, 0, 0, 0, 0)
        Me.dtpExhibitionTemporaryImportPeriodStart.Name = "dtpExhibitionTemporaryImportPeriodStart"
        Me.dtpExhibitionTemporaryImportPeriodStart.Size = New System.Drawing.Size(82, 20)
        Me.dtpExhibitionTemporaryImportPeriodStart.TabIndex = 1
        Me.dtpExhibitionTemporaryImportPeriodStart.Value = New Date(2007, 3, 13, 20, 18, 57, 250)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(714, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 14)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "(YYYYMMDD)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(319, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(284, 14)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Start Date of Blanket/Exhibition/Temporary Import :"
        '
        'tbxStartDateValidator
        '
        Me.tbxStartDateValidator.BackColor = System.Drawing.Color.Yellow
        Me.tbxStartDateValidator.Location = New System.Drawing.Point(610, 20)
        Me.tbxStartDateValidator.Multiline = True
        Me.tbxStartDateValidator.Name = "tbxStartDateValidator"
        Me.tbxStartDateValidator.Size = New System.Drawing.Size(95, 28)
        Me.tbxStartDateValidator.TabIndex = 3
        Me.tbxStartDateValidator.Visible = False
        '
        'tbxEndDateValidator
        '
        Me.tbxEndDateValidator.BackColor = System.Drawing.Color.Yellow
        Me.tbxEndDateValidator.Location = New System.Drawing.Point(610, 52)
        Me.tbxEndDateValidator.Multiline = True
        Me.tbxEndDateValidator.Name = "tbxEndDateValidator"
        Me.tbxEndDateValidator.Size = New System.Drawing.Size(95, 28)
        Me.tbxEndDateValidator.TabIndex = 4
        Me.tbxEndDateValidator.Visible = False
        '
        'Cargo02
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.dtpExhibitionTemporaryImportPeriodStart)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.dtpExhibitionTemporaryImportPeriod)
        Me.Controls.Add(Me.lblDateFormat)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.cbxSupplyIndicator)
        Me.Controls.Add(Me.lblExhibitionTemporaryImportPeriod)
        Me.Controls.Add(Me.lblSupplyIndicator)
        Me.Controls.Add(Me.tbxStartDateValidator)
        Me.Controls.Add(Me.tbxEndDateValidator)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Cargo02"
        Me.Size = New System.Drawing.Size(810, 82)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSupplyIndicator As System.Windows.Forms.Label
    Friend WithEvents lblExhibitionTemporaryImportPeriod As System.Windows.Forms.Label
    Friend WithEvents cbxSupplyIndicator As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents lblDateFormat As System.Windows.Forms.Label
    Friend WithEvents dtpExhibitionTemporaryImportPeriod As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents dtpExhibitionTemporaryImportPeriodStart As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbxStartDateValidator As System.Windows.Forms.TextBox
    Friend WithEvents tbxEndDateValidator As System.Windows.Forms.TextBox

End Class
