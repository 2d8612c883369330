<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Item09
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
        Me.txtEndUseDescription1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtEndUseDescription3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtEndUseDescription2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblNumber1 = New System.Windows.Forms.Label
        Me.lblNumber2 = New System.Windows.Forms.Label
        Me.lblNumber3 = New System.Windows.Forms.Label
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.SuspendLayout()
        '
        'txtEndUseDescription1
        '
        Me.txtEndUseDescription1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtEndUseDescription1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtEndUseDescription1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtEndUseDescription1.Location = New System.Drawing.Point(21, 25)
        Me.txtEndUseDescription1.Mandatory = False
        Me.txtEndUseDescription1.MaxLength = 35
        Me.txtEndUseDescription1.Name = "txtEndUseDescription1"
        Me.txtEndUseDescription1.Size = New System.Drawing.Size(375, 20)
        Me.txtEndUseDescription1.TabIndex = 2
        '
        'txtEndUseDescription3
        '
        Me.txtEndUseDescription3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtEndUseDescription3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtEndUseDescription3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtEndUseDescription3.Location = New System.Drawing.Point(421, 25)
        Me.txtEndUseDescription3.Mandatory = False
        Me.txtEndUseDescription3.MaxLength = 35
        Me.txtEndUseDescription3.Name = "txtEndUseDescription3"
        Me.txtEndUseDescription3.Size = New System.Drawing.Size(375, 20)
        Me.txtEndUseDescription3.TabIndex = 6
        '
        'txtEndUseDescription2
        '
        Me.txtEndUseDescription2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtEndUseDescription2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtEndUseDescription2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtEndUseDescription2.Location = New System.Drawing.Point(21, 48)
        Me.txtEndUseDescription2.Mandatory = False
        Me.txtEndUseDescription2.MaxLength = 35
        Me.txtEndUseDescription2.Name = "txtEndUseDescription2"
        Me.txtEndUseDescription2.Size = New System.Drawing.Size(375, 20)
        Me.txtEndUseDescription2.TabIndex = 4
        '
        'lblNumber1
        '
        Me.lblNumber1.AutoSize = True
        Me.lblNumber1.BackColor = System.Drawing.Color.Transparent
        Me.lblNumber1.Location = New System.Drawing.Point(5, 28)
        Me.lblNumber1.Name = "lblNumber1"
        Me.lblNumber1.Size = New System.Drawing.Size(13, 14)
        Me.lblNumber1.TabIndex = 1
        Me.lblNumber1.Text = "1"
        '
        'lblNumber2
        '
        Me.lblNumber2.AutoSize = True
        Me.lblNumber2.BackColor = System.Drawing.Color.Transparent
        Me.lblNumber2.Location = New System.Drawing.Point(5, 51)
        Me.lblNumber2.Name = "lblNumber2"
        Me.lblNumber2.Size = New System.Drawing.Size(13, 14)
        Me.lblNumber2.TabIndex = 3
        Me.lblNumber2.Text = "2"
        '
        'lblNumber3
        '
        Me.lblNumber3.AutoSize = True
        Me.lblNumber3.BackColor = System.Drawing.Color.Transparent
        Me.lblNumber3.Location = New System.Drawing.Point(405, 28)
        Me.lblNumber3.Name = "lblNumber3"
        Me.lblNumber3.Size = New System.Drawing.Size(13, 14)
        Me.lblNumber3.TabIndex = 5
        Me.lblNumber3.Text = "3"
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "End Use Description"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(810, 18)
        Me.PaneCaption1.TabIndex = 7
        '
        'Item09
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.lblNumber3)
        Me.Controls.Add(Me.lblNumber2)
        Me.Controls.Add(Me.lblNumber1)
        Me.Controls.Add(Me.txtEndUseDescription2)
        Me.Controls.Add(Me.txtEndUseDescription3)
        Me.Controls.Add(Me.txtEndUseDescription1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Item09"
        Me.Size = New System.Drawing.Size(810, 71)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtEndUseDescription1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtEndUseDescription3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtEndUseDescription2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblNumber1 As System.Windows.Forms.Label
    Friend WithEvents lblNumber2 As System.Windows.Forms.Label
    Friend WithEvents lblNumber3 As System.Windows.Forms.Label
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption

End Class
