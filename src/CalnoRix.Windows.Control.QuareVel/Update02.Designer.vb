<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Update02
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    'Control overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Control Designer
    ' It can be modified using the Control Designer.  
    ' Do not modify it using the Control Editor or the Code Editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtAdditionalRecipientID3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtAdditionalRecipientID2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtAdditionalRecipientID1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblAdditionalRecipientID1 = New System.Windows.Forms.Label
        Me.txtReason = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.cmbReason = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblReason = New System.Windows.Forms.Label
        Me.txtReplacementPermitNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblReplacementPermitNumber = New System.Windows.Forms.Label
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.cbxMarkCompleteIndicator = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        Me.cbxConfirmDeclaration = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnViewReplacePermit = New System.Windows.Forms.Button
        Me.cmbReplacementPermitNumber = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.SuspendLayout()
        '
        'txtAdditionalRecipientID3
        '
        Me.txtAdditionalRecipientID3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAdditionalRecipientID3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtAdditionalRecipientID3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtAdditionalRecipientID3.Location = New System.Drawing.Point(572, 67)
        Me.txtAdditionalRecipientID3.Mandatory = False
        Me.txtAdditionalRecipientID3.MaxLength = 17
        Me.txtAdditionalRecipientID3.Name = "txtAdditionalRecipientID3"
        Me.txtAdditionalRecipientID3.Size = New System.Drawing.Size(225, 20)
        Me.txtAdditionalRecipientID3.TabIndex = 6
        '
        'txtAdditionalRecipientID2
        '
        Me.txtAdditionalRecipientID2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAdditionalRecipientID2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtAdditionalRecipientID2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtAdditionalRecipientID2.Location = New System.Drawing.Point(572, 45)
        Me.txtAdditionalRecipientID2.Mandatory = False
        Me.txtAdditionalRecipientID2.MaxLength = 17
        Me.txtAdditionalRecipientID2.Name = "txtAdditionalRecipientID2"
        Me.txtAdditionalRecipientID2.Size = New System.Drawing.Size(225, 20)
        Me.txtAdditionalRecipientID2.TabIndex = 5
        '
        'txtAdditionalRecipientID1
        '
        Me.txtAdditionalRecipientID1.BackColor = System.Drawing.SystemColors.Window
        Me.txtAdditionalRecipientID1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAdditionalRecipientID1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtAdditionalRecipientID1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtAdditionalRecipientID1.Location = New System.Drawing.Point(572, 23)
        Me.txtAdditionalRecipientID1.Mandatory = False
        Me.txtAdditionalRecipientID1.MaxLength = 17
        Me.txtAdditionalRecipientID1.Name = "txtAdditionalRecipientID1"
        Me.txtAdditionalRecipientID1.Size = New System.Drawing.Size(225, 20)
        Me.txtAdditionalRecipientID1.TabIndex = 4
        '
        'lblAdditionalRecipientID1
        '
        Me.lblAdditionalRecipientID1.AutoSize = True
        Me.lblAdditionalRecipientID1.BackColor = System.Drawing.Color.Transparent
        Me.lblAdditionalRecipientID1.Location = New System.Drawing.Point(407, 26)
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
        Me.txtReason.Location = New System.Drawing.Point(219, 48)
        Me.txtReason.Mandatory = False
        Me.txtReason.Name = "txtReason"
        Me.txtReason.ReadOnly = True
        Me.txtReason.Size = New System.Drawing.Size(182, 20)
        Me.txtReason.TabIndex = 3
        Me.txtReason.TabStop = False
        '
        'cmbReason
        '
        Me.cmbReason.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.FixedSingle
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
        Me.cmbReason.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbReason.Location = New System.Drawing.Point(176, 48)
        Me.cmbReason.ManagingFastMouseMoving = True
        Me.cmbReason.ManagingFastMouseMovingInterval = 30
        Me.cmbReason.Mandatory = False
        Me.cmbReason.MaxLength = 3
        Me.cmbReason.Name = "cmbReason"
        Me.cmbReason.Size = New System.Drawing.Size(42, 21)
        Me.cmbReason.TabIndex = 2
        '
        'lblReason
        '
        Me.lblReason.AutoSize = True
        Me.lblReason.BackColor = System.Drawing.Color.Transparent
        Me.lblReason.Location = New System.Drawing.Point(3, 52)
        Me.lblReason.Name = "lblReason"
        Me.lblReason.Size = New System.Drawing.Size(124, 14)
        Me.lblReason.TabIndex = 3
        Me.lblReason.Text = "Cancellation Reason :"
        '
        'txtReplacementPermitNumber
        '
        Me.txtReplacementPermitNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtReplacementPermitNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtReplacementPermitNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtReplacementPermitNumber.Location = New System.Drawing.Point(194, 141)
        Me.txtReplacementPermitNumber.Mandatory = False
        Me.txtReplacementPermitNumber.MaxLength = 11
        Me.txtReplacementPermitNumber.Name = "txtReplacementPermitNumber"
        Me.txtReplacementPermitNumber.Size = New System.Drawing.Size(225, 20)
        Me.txtReplacementPermitNumber.TabIndex = 1
        Me.txtReplacementPermitNumber.TabStop = False
        Me.txtReplacementPermitNumber.Visible = False
        '
        'lblReplacementPermitNumber
        '
        Me.lblReplacementPermitNumber.AutoSize = True
        Me.lblReplacementPermitNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblReplacementPermitNumber.Location = New System.Drawing.Point(3, 26)
        Me.lblReplacementPermitNumber.Name = "lblReplacementPermitNumber"
        Me.lblReplacementPermitNumber.Size = New System.Drawing.Size(172, 14)
        Me.lblReplacementPermitNumber.TabIndex = 1
        Me.lblReplacementPermitNumber.Text = "Replacement Permit Number :"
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
        'cbxMarkCompleteIndicator
        '
        Me.cbxMarkCompleteIndicator.AutoSize = True
        Me.cbxMarkCompleteIndicator.BackColor = System.Drawing.Color.Transparent
        Me.cbxMarkCompleteIndicator.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxMarkCompleteIndicator.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxMarkCompleteIndicator.Location = New System.Drawing.Point(572, 90)
        Me.cbxMarkCompleteIndicator.Mandatory = False
        Me.cbxMarkCompleteIndicator.Name = "cbxMarkCompleteIndicator"
        Me.cbxMarkCompleteIndicator.Size = New System.Drawing.Size(196, 18)
        Me.cbxMarkCompleteIndicator.TabIndex = 7
        Me.cbxMarkCompleteIndicator.Text = "Mark as complete declaration?"
        Me.cbxMarkCompleteIndicator.UseVisualStyleBackColor = False
        '
        'cbxConfirmDeclaration
        '
        Me.cbxConfirmDeclaration.AutoSize = True
        Me.cbxConfirmDeclaration.BackColor = System.Drawing.Color.Transparent
        Me.cbxConfirmDeclaration.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxConfirmDeclaration.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxConfirmDeclaration.Location = New System.Drawing.Point(8, 89)
        Me.cbxConfirmDeclaration.Mandatory = False
        Me.cbxConfirmDeclaration.Name = "cbxConfirmDeclaration"
        Me.cbxConfirmDeclaration.Size = New System.Drawing.Size(411, 18)
        Me.cbxConfirmDeclaration.TabIndex = 8
        Me.cbxConfirmDeclaration.Text = "I/We declare that all the particulars in this Permit are  true and correct."
        Me.cbxConfirmDeclaration.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.Sienna
        Me.Label1.Location = New System.Drawing.Point(407, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 14)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "(eg :  abc1.abc1001)"
        '
        'btnViewReplacePermit
        '
        Me.btnViewReplacePermit.ForeColor = System.Drawing.Color.Sienna
        Me.btnViewReplacePermit.Location = New System.Drawing.Point(304, 22)
        Me.btnViewReplacePermit.Name = "btnViewReplacePermit"
        Me.btnViewReplacePermit.Size = New System.Drawing.Size(97, 23)
        Me.btnViewReplacePermit.TabIndex = 1
        Me.btnViewReplacePermit.Text = "Check Permit"
        Me.btnViewReplacePermit.UseVisualStyleBackColor = True
        '
        'cmbReplacementPermitNumber
        '
        Me.cmbReplacementPermitNumber.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.FixedSingle
        Me.cmbReplacementPermitNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbReplacementPermitNumber.ColumnNum = 2
        Me.cmbReplacementPermitNumber.ColumnWidth = "120;130"
        Me.cmbReplacementPermitNumber.DisplayMember = "Text"
        Me.cmbReplacementPermitNumber.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbReplacementPermitNumber.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbReplacementPermitNumber.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbReplacementPermitNumber.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownList
        Me.cmbReplacementPermitNumber.DropDownWidth = 270
        Me.cmbReplacementPermitNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbReplacementPermitNumber.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbReplacementPermitNumber.GridLineHorizontal = True
        Me.cmbReplacementPermitNumber.GridLineVertical = True
        Me.cmbReplacementPermitNumber.IntegralHeight = False
        Me.cmbReplacementPermitNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbReplacementPermitNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbReplacementPermitNumber.Location = New System.Drawing.Point(176, 22)
        Me.cmbReplacementPermitNumber.ManagingFastMouseMoving = True
        Me.cmbReplacementPermitNumber.ManagingFastMouseMovingInterval = 30
        Me.cmbReplacementPermitNumber.Mandatory = False
        Me.cmbReplacementPermitNumber.MaxLength = 35
        Me.cmbReplacementPermitNumber.Name = "cmbReplacementPermitNumber"
        Me.cmbReplacementPermitNumber.Size = New System.Drawing.Size(120, 21)
        Me.cmbReplacementPermitNumber.TabIndex = 0
        '
        'Update02
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.btnViewReplacePermit)
        Me.Controls.Add(Me.cmbReplacementPermitNumber)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbxMarkCompleteIndicator)
        Me.Controls.Add(Me.cbxConfirmDeclaration)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtAdditionalRecipientID3)
        Me.Controls.Add(Me.txtAdditionalRecipientID2)
        Me.Controls.Add(Me.txtAdditionalRecipientID1)
        Me.Controls.Add(Me.lblReplacementPermitNumber)
        Me.Controls.Add(Me.lblAdditionalRecipientID1)
        Me.Controls.Add(Me.lblReason)
        Me.Controls.Add(Me.txtReason)
        Me.Controls.Add(Me.txtReplacementPermitNumber)
        Me.Controls.Add(Me.cmbReason)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Update02"
        Me.Size = New System.Drawing.Size(810, 112)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblReplacementPermitNumber As System.Windows.Forms.Label
    Friend WithEvents txtReplacementPermitNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblReason As System.Windows.Forms.Label
    Friend WithEvents cmbReason As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtReason As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblAdditionalRecipientID1 As System.Windows.Forms.Label
    Friend WithEvents txtAdditionalRecipientID3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtAdditionalRecipientID2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtAdditionalRecipientID1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents cbxMarkCompleteIndicator As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents cbxConfirmDeclaration As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnViewReplacePermit As System.Windows.Forms.Button
    Friend WithEvents cmbReplacementPermitNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox
End Class
