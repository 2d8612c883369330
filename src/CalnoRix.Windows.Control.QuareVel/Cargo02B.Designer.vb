<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Cargo02B
    Inherits Control.Base.PaneCaption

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
        Me.lblRemovalStartDate = New System.Windows.Forms.Label
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.lblDateFormat = New System.Windows.Forms.Label
        Me.dtpRemovalStartDate = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.tbxRemovalDateValidator = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'lblRemovalStartDate
        '
        Me.lblRemovalStartDate.AutoSize = True
        Me.lblRemovalStartDate.BackColor = System.Drawing.Color.Transparent
        Me.lblRemovalStartDate.Location = New System.Drawing.Point(3, 28)
        Me.lblRemovalStartDate.Name = "lblRemovalStartDate"
        Me.lblRemovalStartDate.Size = New System.Drawing.Size(116, 14)
        Me.lblRemovalStartDate.TabIndex = 6
        Me.lblRemovalStartDate.Text = "Removal Start Date :"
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
        Me.lblDateFormat.Location = New System.Drawing.Point(238, 28)
        Me.lblDateFormat.Name = "lblDateFormat"
        Me.lblDateFormat.Size = New System.Drawing.Size(77, 14)
        Me.lblDateFormat.TabIndex = 2
        Me.lblDateFormat.Text = "(YYYYMMDD)"
        '
        'dtpRemovalStartDate
        '
        Me.dtpRemovalStartDate.CustomFormat = "yyyyMMdd"
        Me.dtpRemovalStartDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpRemovalStartDate.Location = New System.Drawing.Point(125, 25)
        Me.dtpRemovalStartDate.Mandatory = False
        Me.dtpRemovalStartDate.MinDate = New Date(1901, 1, 1, 0, 0, 0, 0)
        Me.dtpRemovalStartDate.Name = "dtpRemovalStartDate"
        Me.dtpRemovalStartDate.Size = New System.Drawing.Size(100, 20)
        Me.dtpRemovalStartDate.TabIndex = 0
        Me.dtpRemovalStartDate.Value = New Date(2007, 3, 13, 20, 18, 57, 250)
        '
        'tbxRemovalDateValidator
        '
        Me.tbxRemovalDateValidator.BackColor = System.Drawing.Color.Yellow
        Me.tbxRemovalDateValidator.Location = New System.Drawing.Point(120, 21)
        Me.tbxRemovalDateValidator.Multiline = True
        Me.tbxRemovalDateValidator.Name = "tbxRemovalDateValidator"
        Me.tbxRemovalDateValidator.Size = New System.Drawing.Size(112, 29)
        Me.tbxRemovalDateValidator.TabIndex = 1
        Me.tbxRemovalDateValidator.Visible = False
        '
        'Cargo02B
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.dtpRemovalStartDate)
        Me.Controls.Add(Me.lblDateFormat)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.lblRemovalStartDate)
        Me.Controls.Add(Me.tbxRemovalDateValidator)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Cargo02B"
        Me.Size = New System.Drawing.Size(810, 52)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblRemovalStartDate As System.Windows.Forms.Label
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents lblDateFormat As System.Windows.Forms.Label
    Friend WithEvents dtpRemovalStartDate As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents tbxRemovalDateValidator As System.Windows.Forms.TextBox

End Class
