<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InTransport01A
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
        Me.components = New System.ComponentModel.Container
        Me.lblArrivalDate = New System.Windows.Forms.Label
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.lblArrivalDateFormat = New System.Windows.Forms.Label
        Me.dtpArrivalDate = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.erpmain = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.tbxArrivalDateValidator = New System.Windows.Forms.TextBox
        CType(Me.erpmain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblArrivalDate
        '
        Me.lblArrivalDate.AutoSize = True
        Me.lblArrivalDate.BackColor = System.Drawing.Color.Transparent
        Me.lblArrivalDate.Location = New System.Drawing.Point(5, 24)
        Me.lblArrivalDate.Name = "lblArrivalDate"
        Me.lblArrivalDate.Size = New System.Drawing.Size(76, 14)
        Me.lblArrivalDate.TabIndex = 4
        Me.lblArrivalDate.Text = "Arrival Date :"
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Arrival Date"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(810, 18)
        Me.PaneCaption1.TabIndex = 15
        '
        'lblArrivalDateFormat
        '
        Me.lblArrivalDateFormat.AutoSize = True
        Me.lblArrivalDateFormat.BackColor = System.Drawing.Color.Transparent
        Me.lblArrivalDateFormat.Location = New System.Drawing.Point(211, 24)
        Me.lblArrivalDateFormat.Name = "lblArrivalDateFormat"
        Me.lblArrivalDateFormat.Size = New System.Drawing.Size(77, 14)
        Me.lblArrivalDateFormat.TabIndex = 6
        Me.lblArrivalDateFormat.Text = "(YYYYMMDD)"
        '
        'dtpArrivalDate
        '
        Me.dtpArrivalDate.CustomFormat = "yyyyMMdd"
        Me.dtpArrivalDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpArrivalDate.Location = New System.Drawing.Point(114, 22)
        Me.dtpArrivalDate.Mandatory = False
        Me.dtpArrivalDate.MinDate = New Date(1901, 1, 1, 0, 0, 0, 0)
        Me.dtpArrivalDate.Name = "dtpArrivalDate"
        Me.dtpArrivalDate.Size = New System.Drawing.Size(82, 20)
        Me.dtpArrivalDate.TabIndex = 0
        Me.dtpArrivalDate.Value = New Date(2007, 5, 2, 19, 11, 59, 562)
        '
        'erpmain
        '
        Me.erpmain.ContainerControl = Me
        '
        'tbxArrivalDateValidator
        '
        Me.tbxArrivalDateValidator.BackColor = System.Drawing.Color.Yellow
        Me.tbxArrivalDateValidator.Location = New System.Drawing.Point(108, 17)
        Me.tbxArrivalDateValidator.Multiline = True
        Me.tbxArrivalDateValidator.Name = "tbxArrivalDateValidator"
        Me.tbxArrivalDateValidator.Size = New System.Drawing.Size(96, 29)
        Me.tbxArrivalDateValidator.TabIndex = 19
        Me.tbxArrivalDateValidator.Visible = False
        '
        'InTransport01A
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.dtpArrivalDate)
        Me.Controls.Add(Me.lblArrivalDateFormat)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.lblArrivalDate)
        Me.Controls.Add(Me.tbxArrivalDateValidator)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "InTransport01A"
        Me.Size = New System.Drawing.Size(810, 47)
        CType(Me.erpmain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblArrivalDate As System.Windows.Forms.Label
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents lblArrivalDateFormat As System.Windows.Forms.Label
    Friend WithEvents dtpArrivalDate As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Protected WithEvents erpmain As System.Windows.Forms.ErrorProvider
    Friend WithEvents tbxArrivalDateValidator As System.Windows.Forms.TextBox
End Class
