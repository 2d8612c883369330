<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Update02B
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
        Me.txtReason = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.cmbReason = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblReasonCode = New System.Windows.Forms.Label
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.lblReason = New System.Windows.Forms.Label
        Me.txtReason1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtReason2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtReason3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtReason4 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.SuspendLayout()
        '
        'txtReason
        '
        Me.txtReason.BackColor = System.Drawing.SystemColors.Window
        Me.txtReason.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtReason.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtReason.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtReason.Location = New System.Drawing.Point(219, 23)
        Me.txtReason.Mandatory = False
        Me.txtReason.Name = "txtReason"
        Me.txtReason.ReadOnly = True
        Me.txtReason.Size = New System.Drawing.Size(180, 20)
        Me.txtReason.TabIndex = 5
        Me.txtReason.TabStop = False
        '
        'cmbReason
        '
        Me.cmbReason.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.FlatNoNascondiCorto
        Me.cmbReason.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbReason.ColumnNum = 2
        Me.cmbReason.ColumnWidth = "30;220"
        Me.cmbReason.DisplayMember = "Text"
        Me.cmbReason.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbReason.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbReason.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbReason.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownList
        Me.cmbReason.DropDownWidth = 270
        Me.cmbReason.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbReason.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbReason.GridLineHorizontal = True
        Me.cmbReason.GridLineVertical = True
        Me.cmbReason.IntegralHeight = False
        Me.cmbReason.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbReason.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DaDataTable
        Me.cmbReason.Location = New System.Drawing.Point(176, 23)
        Me.cmbReason.ManagingFastMouseMoving = True
        Me.cmbReason.ManagingFastMouseMovingInterval = 30
        Me.cmbReason.Mandatory = False
        Me.cmbReason.MaxLength = 3
        Me.cmbReason.Name = "cmbReason"
        Me.cmbReason.Size = New System.Drawing.Size(42, 21)
        Me.cmbReason.TabIndex = 4
        '
        'lblReasonCode
        '
        Me.lblReasonCode.AutoSize = True
        Me.lblReasonCode.BackColor = System.Drawing.Color.Transparent
        Me.lblReasonCode.Location = New System.Drawing.Point(5, 26)
        Me.lblReasonCode.Name = "lblReasonCode"
        Me.lblReasonCode.Size = New System.Drawing.Size(86, 14)
        Me.lblReasonCode.TabIndex = 3
        Me.lblReasonCode.Text = "Reason Code :"
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Refund Information"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(810, 18)
        Me.PaneCaption1.TabIndex = 11
        '
        'lblReason
        '
        Me.lblReason.AutoSize = True
        Me.lblReason.BackColor = System.Drawing.Color.Transparent
        Me.lblReason.Location = New System.Drawing.Point(5, 56)
        Me.lblReason.Name = "lblReason"
        Me.lblReason.Size = New System.Drawing.Size(54, 14)
        Me.lblReason.TabIndex = 12
        Me.lblReason.Text = "Reason :"
        '
        'txtReason1
        '
        Me.txtReason1.BackColor = System.Drawing.SystemColors.Window
        Me.txtReason1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtReason1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtReason1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtReason1.Location = New System.Drawing.Point(176, 50)
        Me.txtReason1.Mandatory = False
        Me.txtReason1.MaxLength = 70
        Me.txtReason1.Name = "txtReason1"
        Me.txtReason1.ReadOnly = True
        Me.txtReason1.Size = New System.Drawing.Size(570, 20)
        Me.txtReason1.TabIndex = 13
        Me.txtReason1.TabStop = False
        '
        'txtReason2
        '
        Me.txtReason2.BackColor = System.Drawing.SystemColors.Window
        Me.txtReason2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtReason2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtReason2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtReason2.Location = New System.Drawing.Point(176, 72)
        Me.txtReason2.Mandatory = False
        Me.txtReason2.MaxLength = 70
        Me.txtReason2.Name = "txtReason2"
        Me.txtReason2.ReadOnly = True
        Me.txtReason2.Size = New System.Drawing.Size(570, 20)
        Me.txtReason2.TabIndex = 14
        Me.txtReason2.TabStop = False
        '
        'txtReason3
        '
        Me.txtReason3.BackColor = System.Drawing.SystemColors.Window
        Me.txtReason3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtReason3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtReason3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtReason3.Location = New System.Drawing.Point(176, 94)
        Me.txtReason3.Mandatory = False
        Me.txtReason3.MaxLength = 70
        Me.txtReason3.Name = "txtReason3"
        Me.txtReason3.ReadOnly = True
        Me.txtReason3.Size = New System.Drawing.Size(570, 20)
        Me.txtReason3.TabIndex = 15
        Me.txtReason3.TabStop = False
        '
        'txtReason4
        '
        Me.txtReason4.BackColor = System.Drawing.SystemColors.Window
        Me.txtReason4.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtReason4.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtReason4.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtReason4.Location = New System.Drawing.Point(176, 116)
        Me.txtReason4.Mandatory = False
        Me.txtReason4.MaxLength = 70
        Me.txtReason4.Name = "txtReason4"
        Me.txtReason4.ReadOnly = True
        Me.txtReason4.Size = New System.Drawing.Size(570, 20)
        Me.txtReason4.TabIndex = 16
        Me.txtReason4.TabStop = False
        '
        'Update02B
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.txtReason4)
        Me.Controls.Add(Me.txtReason3)
        Me.Controls.Add(Me.txtReason2)
        Me.Controls.Add(Me.txtReason1)
        Me.Controls.Add(Me.lblReason)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.lblReasonCode)
        Me.Controls.Add(Me.txtReason)
        Me.Controls.Add(Me.cmbReason)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Update02B"
        Me.Size = New System.Drawing.Size(810, 142)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblReasonCode As System.Windows.Forms.Label
    Friend WithEvents cmbReason As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtReason As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents lblReason As System.Windows.Forms.Label
    Friend WithEvents txtReason1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtReason2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtReason3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtReason4 As CalnoRix.Windows.Control.Base.CalnoRixTextBox

End Class
