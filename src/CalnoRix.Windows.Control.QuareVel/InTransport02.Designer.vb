<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InTransport02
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
        Me.lblVesselName = New System.Windows.Forms.Label
        Me.txtVesselName = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.SuspendLayout()
        '
        'lblVesselName
        '
        Me.lblVesselName.AutoSize = True
        Me.lblVesselName.BackColor = System.Drawing.Color.Transparent
        Me.lblVesselName.Location = New System.Drawing.Point(5, 25)
        Me.lblVesselName.Name = "lblVesselName"
        Me.lblVesselName.Size = New System.Drawing.Size(248, 14)
        Me.lblVesselName.TabIndex = 1
        Me.lblVesselName.Text = "Transport Identifier/Vessel/Aircraft Reg No :"
        '
        'txtVesselName
        '
        Me.txtVesselName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtVesselName.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtVesselName.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtVesselName.Location = New System.Drawing.Point(264, 22)
        Me.txtVesselName.Mandatory = False
        Me.txtVesselName.MaxLength = 35
        Me.txtVesselName.Name = "txtVesselName"
        Me.txtVesselName.Size = New System.Drawing.Size(303, 20)
        Me.txtVesselName.TabIndex = 0
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Transport Identifier Information"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(810, 18)
        Me.PaneCaption1.TabIndex = 0
        '
        'InTransport02
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtVesselName)
        Me.Controls.Add(Me.lblVesselName)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "InTransport02"
        Me.Size = New System.Drawing.Size(810, 45)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblVesselName As System.Windows.Forms.Label
    Friend WithEvents txtVesselName As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption

End Class
