<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Update11A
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
        Me.lblAmendmentNote = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblAmendmentNote
        '
        Me.lblAmendmentNote.AutoSize = True
        Me.lblAmendmentNote.BackColor = System.Drawing.Color.LightPink
        Me.lblAmendmentNote.Location = New System.Drawing.Point(3, 6)
        Me.lblAmendmentNote.Name = "lblAmendmentNote"
        Me.lblAmendmentNote.Size = New System.Drawing.Size(468, 14)
        Me.lblAmendmentNote.TabIndex = 2
        Me.lblAmendmentNote.Text = "Note : Mandatory to fill-in either or both Amendment Reasons or Extension Reasons" & _
            ""
        '
        'Update11A
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ActiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Controls.Add(Me.lblAmendmentNote)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.InactiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Name = "Update11A"
        Me.Size = New System.Drawing.Size(810, 24)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblAmendmentNote As System.Windows.Forms.Label

End Class
