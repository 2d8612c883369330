<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Update08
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
        Me.cbxPermitValidityExtensionIndicator = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.SuspendLayout()
        '
        'cbxPermitValidityExtensionIndicator
        '
        Me.cbxPermitValidityExtensionIndicator.AutoSize = True
        Me.cbxPermitValidityExtensionIndicator.BackColor = System.Drawing.Color.Transparent
        Me.cbxPermitValidityExtensionIndicator.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxPermitValidityExtensionIndicator.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxPermitValidityExtensionIndicator.Location = New System.Drawing.Point(3, 24)
        Me.cbxPermitValidityExtensionIndicator.Mandatory = False
        Me.cbxPermitValidityExtensionIndicator.Name = "cbxPermitValidityExtensionIndicator"
        Me.cbxPermitValidityExtensionIndicator.Size = New System.Drawing.Size(214, 18)
        Me.cbxPermitValidityExtensionIndicator.TabIndex = 11
        Me.cbxPermitValidityExtensionIndicator.Text = "Permit Validity Extension Indicator"
        Me.cbxPermitValidityExtensionIndicator.UseVisualStyleBackColor = False
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Permit Validity"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(810, 18)
        Me.PaneCaption1.TabIndex = 12
        '
        'Update08
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.cbxPermitValidityExtensionIndicator)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Update08"
        Me.Size = New System.Drawing.Size(810, 41)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbxPermitValidityExtensionIndicator As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption

End Class
