<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Update02A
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
        Me.txtAdditionalRecipientID3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtAdditionalRecipientID2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtAdditionalRecipientID1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblAdditionalRecipientID1 = New System.Windows.Forms.Label
        Me.txtReason = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.cmbReason = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblReasonCode = New System.Windows.Forms.Label
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.lblReason = New System.Windows.Forms.Label
        Me.txtReason1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtReason2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtReason3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtReason4 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'txtAdditionalRecipientID3
        '
        Me.txtAdditionalRecipientID3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAdditionalRecipientID3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtAdditionalRecipientID3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtAdditionalRecipientID3.Location = New System.Drawing.Point(596, 47)
        Me.txtAdditionalRecipientID3.Mandatory = False
        Me.txtAdditionalRecipientID3.MaxLength = 17
        Me.txtAdditionalRecipientID3.Name = "txtAdditionalRecipientID3"
        Me.txtAdditionalRecipientID3.Size = New System.Drawing.Size(196, 20)
        Me.txtAdditionalRecipientID3.TabIndex = 8
        '
        'txtAdditionalRecipientID2
        '
        Me.txtAdditionalRecipientID2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAdditionalRecipientID2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtAdditionalRecipientID2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtAdditionalRecipientID2.Location = New System.Drawing.Point(394, 47)
        Me.txtAdditionalRecipientID2.Mandatory = False
        Me.txtAdditionalRecipientID2.MaxLength = 17
        Me.txtAdditionalRecipientID2.Name = "txtAdditionalRecipientID2"
        Me.txtAdditionalRecipientID2.Size = New System.Drawing.Size(196, 20)
        Me.txtAdditionalRecipientID2.TabIndex = 7
        '
        'txtAdditionalRecipientID1
        '
        Me.txtAdditionalRecipientID1.BackColor = System.Drawing.SystemColors.Window
        Me.txtAdditionalRecipientID1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAdditionalRecipientID1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtAdditionalRecipientID1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtAdditionalRecipientID1.Location = New System.Drawing.Point(192, 47)
        Me.txtAdditionalRecipientID1.Mandatory = False
        Me.txtAdditionalRecipientID1.MaxLength = 17
        Me.txtAdditionalRecipientID1.Name = "txtAdditionalRecipientID1"
        Me.txtAdditionalRecipientID1.Size = New System.Drawing.Size(196, 20)
        Me.txtAdditionalRecipientID1.TabIndex = 6
        '
        'lblAdditionalRecipientID1
        '
        Me.lblAdditionalRecipientID1.AutoSize = True
        Me.lblAdditionalRecipientID1.BackColor = System.Drawing.Color.Transparent
        Me.lblAdditionalRecipientID1.Location = New System.Drawing.Point(3, 47)
        Me.lblAdditionalRecipientID1.Name = "lblAdditionalRecipientID1"
        Me.lblAdditionalRecipientID1.Size = New System.Drawing.Size(135, 14)
        Me.lblAdditionalRecipientID1.TabIndex = 6
        Me.lblAdditionalRecipientID1.Text = "Additional Recipient ID :"
        '
        'txtReason
        '
        Me.txtReason.BackColor = System.Drawing.SystemColors.Window
        Me.txtReason.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtReason.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtReason.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtReason.Location = New System.Drawing.Point(192, 20)
        Me.txtReason.Mandatory = False
        Me.txtReason.Name = "txtReason"
        Me.txtReason.ReadOnly = True
        Me.txtReason.Size = New System.Drawing.Size(398, 20)
        Me.txtReason.TabIndex = 5
        Me.txtReason.TabStop = False
        '
        'cmbReason
        '
        Me.cmbReason.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.TwoDColor
        Me.cmbReason.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbReason.ColumnNum = 2
        Me.cmbReason.ColumnWidth = "40;400"
        Me.cmbReason.DisplayMember = "Text"
        Me.cmbReason.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbReason.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbReason.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbReason.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownList
        Me.cmbReason.DropDownWidth = 460
        Me.cmbReason.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbReason.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbReason.GridLineHorizontal = True
        Me.cmbReason.GridLineVertical = True
        Me.cmbReason.IntegralHeight = False
        Me.cmbReason.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbReason.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
        Me.cmbReason.Location = New System.Drawing.Point(134, 20)
        Me.cmbReason.ManagingFastMouseMoving = True
        Me.cmbReason.ManagingFastMouseMovingInterval = 30
        Me.cmbReason.Mandatory = False
        Me.cmbReason.MaxLength = 3
        Me.cmbReason.Name = "cmbReason"
        Me.cmbReason.Size = New System.Drawing.Size(52, 21)
        Me.cmbReason.TabIndex = 4
        '
        'lblReasonCode
        '
        Me.lblReasonCode.AutoSize = True
        Me.lblReasonCode.BackColor = System.Drawing.Color.Transparent
        Me.lblReasonCode.Location = New System.Drawing.Point(3, 23)
        Me.lblReasonCode.Name = "lblReasonCode"
        Me.lblReasonCode.Size = New System.Drawing.Size(86, 14)
        Me.lblReasonCode.TabIndex = 3
        Me.lblReasonCode.Text = "Reason Code :"
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Other Information"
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
        Me.lblReason.Location = New System.Drawing.Point(3, 78)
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
        Me.txtReason1.Location = New System.Drawing.Point(192, 78)
        Me.txtReason1.Mandatory = False
        Me.txtReason1.MaxLength = 70
        Me.txtReason1.Name = "txtReason1"
        Me.txtReason1.Size = New System.Drawing.Size(600, 20)
        Me.txtReason1.TabIndex = 9
        '
        'txtReason2
        '
        Me.txtReason2.BackColor = System.Drawing.SystemColors.Window
        Me.txtReason2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtReason2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtReason2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtReason2.Location = New System.Drawing.Point(192, 100)
        Me.txtReason2.Mandatory = False
        Me.txtReason2.MaxLength = 70
        Me.txtReason2.Name = "txtReason2"
        Me.txtReason2.Size = New System.Drawing.Size(600, 20)
        Me.txtReason2.TabIndex = 10
        '
        'txtReason3
        '
        Me.txtReason3.BackColor = System.Drawing.SystemColors.Window
        Me.txtReason3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtReason3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtReason3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtReason3.Location = New System.Drawing.Point(192, 122)
        Me.txtReason3.Mandatory = False
        Me.txtReason3.MaxLength = 70
        Me.txtReason3.Name = "txtReason3"
        Me.txtReason3.Size = New System.Drawing.Size(600, 20)
        Me.txtReason3.TabIndex = 11
        '
        'txtReason4
        '
        Me.txtReason4.BackColor = System.Drawing.SystemColors.Window
        Me.txtReason4.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtReason4.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtReason4.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtReason4.Location = New System.Drawing.Point(192, 145)
        Me.txtReason4.Mandatory = False
        Me.txtReason4.MaxLength = 70
        Me.txtReason4.Name = "txtReason4"
        Me.txtReason4.Size = New System.Drawing.Size(600, 20)
        Me.txtReason4.TabIndex = 12
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.Sienna
        Me.Label1.Location = New System.Drawing.Point(2, 59)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 14)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "(eg :  abc1.abc1001)"
        '
        'Update02A
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtReason4)
        Me.Controls.Add(Me.txtReason3)
        Me.Controls.Add(Me.txtReason2)
        Me.Controls.Add(Me.txtReason1)
        Me.Controls.Add(Me.lblReason)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtAdditionalRecipientID3)
        Me.Controls.Add(Me.txtAdditionalRecipientID2)
        Me.Controls.Add(Me.txtAdditionalRecipientID1)
        Me.Controls.Add(Me.lblAdditionalRecipientID1)
        Me.Controls.Add(Me.lblReasonCode)
        Me.Controls.Add(Me.txtReason)
        Me.Controls.Add(Me.cmbReason)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Update02A"
        Me.Size = New System.Drawing.Size(810, 169)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblReasonCode As System.Windows.Forms.Label
    Friend WithEvents cmbReason As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtReason As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblAdditionalRecipientID1 As System.Windows.Forms.Label
    Friend WithEvents txtAdditionalRecipientID3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtAdditionalRecipientID2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtAdditionalRecipientID1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents lblReason As System.Windows.Forms.Label
    Friend WithEvents txtReason1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtReason2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtReason3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtReason4 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
