<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OutTransport01B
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
        Me.lblDepartureDate = New System.Windows.Forms.Label
        Me.lblDepartureDateFormat = New System.Windows.Forms.Label
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.dtpDepartureDate = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.tbxDepatureDateValidator = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'lblDepartureDate
        '
        Me.lblDepartureDate.AutoSize = True
        Me.lblDepartureDate.BackColor = System.Drawing.Color.Transparent
        Me.lblDepartureDate.Location = New System.Drawing.Point(5, 24)
        Me.lblDepartureDate.Name = "lblDepartureDate"
        Me.lblDepartureDate.Size = New System.Drawing.Size(95, 14)
        Me.lblDepartureDate.TabIndex = 4
        Me.lblDepartureDate.Text = "Departure Date :"
        '
        'lblDepartureDateFormat
        '
        Me.lblDepartureDateFormat.AutoSize = True
        Me.lblDepartureDateFormat.BackColor = System.Drawing.Color.Transparent
        Me.lblDepartureDateFormat.Location = New System.Drawing.Point(220, 24)
        Me.lblDepartureDateFormat.Name = "lblDepartureDateFormat"
        Me.lblDepartureDateFormat.Size = New System.Drawing.Size(77, 14)
        Me.lblDepartureDateFormat.TabIndex = 6
        Me.lblDepartureDateFormat.Text = "(YYYYMMDD)"
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Departure Date"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(810, 18)
        Me.PaneCaption1.TabIndex = 16
        '
        'dtpDepartureDate
        '
        Me.dtpDepartureDate.CustomFormat = "yyyyMMdd"
        Me.dtpDepartureDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDepartureDate.Location = New System.Drawing.Point(124, 23)
        Me.dtpDepartureDate.Mandatory = False
        Me.dtpDepartureDate.MinDate = New Date(1901, 1, 1, 0, 0, 0, 0)
        Me.dtpDepartureDate.Name = "dtpDepartureDate"
        Me.dtpDepartureDate.Size = New System.Drawing.Size(82, 20)
        Me.dtpDepartureDate.TabIndex = 0
        Me.dtpDepartureDate.Value = New Date(2007, 3, 14, 14, 13, 4, 265)
        '
        'tbxDepatureDateValidator
        '
        Me.tbxDepatureDateValidator.BackColor = System.Drawing.Color.Yellow
        Me.tbxDepatureDateValidator.Location = New System.Drawing.Point(118, 18)
        Me.tbxDepatureDateValidator.Multiline = True
        Me.tbxDepatureDateValidator.Name = "tbxDepatureDateValidator"
        Me.tbxDepatureDateValidator.Size = New System.Drawing.Size(94, 29)
        Me.tbxDepatureDateValidator.TabIndex = 20
        Me.tbxDepatureDateValidator.Visible = False
        '
        'OutTransport01B
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.dtpDepartureDate)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.lblDepartureDateFormat)
        Me.Controls.Add(Me.lblDepartureDate)
        Me.Controls.Add(Me.tbxDepatureDateValidator)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "OutTransport01B"
        Me.Size = New System.Drawing.Size(810, 48)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDepartureDate As System.Windows.Forms.Label
    Friend WithEvents lblDepartureDateFormat As System.Windows.Forms.Label
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents dtpDepartureDate As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents tbxDepatureDateValidator As System.Windows.Forms.TextBox

End Class
