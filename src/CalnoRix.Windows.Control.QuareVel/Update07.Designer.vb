<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Update07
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
        Me.txtReference = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblReference = New System.Windows.Forms.Label
        Me.txtPermitNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblPermitNumber = New System.Windows.Forms.Label
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.lblAmendmentRequestNumber = New System.Windows.Forms.Label
        Me.txtAmendmentRequestNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblAdditionalRecipientID1 = New System.Windows.Forms.Label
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
        Me.txtAdditionalRecipientID3.TabIndex = 9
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
        Me.txtAdditionalRecipientID2.TabIndex = 8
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
        Me.txtAdditionalRecipientID1.TabIndex = 7
        '
        'txtReference
        '
        Me.txtReference.BackColor = System.Drawing.SystemColors.Window
        Me.txtReference.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtReference.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtReference.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtReference.Location = New System.Drawing.Point(193, 46)
        Me.txtReference.Mandatory = False
        Me.txtReference.Name = "txtReference"
        Me.txtReference.ReadOnly = True
        Me.txtReference.Size = New System.Drawing.Size(180, 20)
        Me.txtReference.TabIndex = 5
        Me.txtReference.TabStop = False
        '
        'lblReference
        '
        Me.lblReference.AutoSize = True
        Me.lblReference.BackColor = System.Drawing.Color.Transparent
        Me.lblReference.Location = New System.Drawing.Point(5, 48)
        Me.lblReference.Name = "lblReference"
        Me.lblReference.Size = New System.Drawing.Size(70, 14)
        Me.lblReference.TabIndex = 3
        Me.lblReference.Text = "Reference :"
        '
        'txtPermitNumber
        '
        Me.txtPermitNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtPermitNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPermitNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtPermitNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtPermitNumber.Location = New System.Drawing.Point(193, 24)
        Me.txtPermitNumber.Mandatory = False
        Me.txtPermitNumber.MaxLength = 11
        Me.txtPermitNumber.Name = "txtPermitNumber"
        Me.txtPermitNumber.ReadOnly = True
        Me.txtPermitNumber.Size = New System.Drawing.Size(180, 20)
        Me.txtPermitNumber.TabIndex = 2
        '
        'lblPermitNumber
        '
        Me.lblPermitNumber.AutoSize = True
        Me.lblPermitNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblPermitNumber.Location = New System.Drawing.Point(5, 26)
        Me.lblPermitNumber.Name = "lblPermitNumber"
        Me.lblPermitNumber.Size = New System.Drawing.Size(97, 14)
        Me.lblPermitNumber.TabIndex = 1
        Me.lblPermitNumber.Text = "Permit Number :"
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
        'lblAmendmentRequestNumber
        '
        Me.lblAmendmentRequestNumber.AutoSize = True
        Me.lblAmendmentRequestNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblAmendmentRequestNumber.Location = New System.Drawing.Point(5, 70)
        Me.lblAmendmentRequestNumber.Name = "lblAmendmentRequestNumber"
        Me.lblAmendmentRequestNumber.Size = New System.Drawing.Size(178, 14)
        Me.lblAmendmentRequestNumber.TabIndex = 15
        Me.lblAmendmentRequestNumber.Text = "Amendment Request Number :"
        '
        'txtAmendmentRequestNumber
        '
        Me.txtAmendmentRequestNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtAmendmentRequestNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAmendmentRequestNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtAmendmentRequestNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtAmendmentRequestNumber.Location = New System.Drawing.Point(193, 67)
        Me.txtAmendmentRequestNumber.Mandatory = False
        Me.txtAmendmentRequestNumber.MaxLength = 11
        Me.txtAmendmentRequestNumber.Name = "txtAmendmentRequestNumber"
        Me.txtAmendmentRequestNumber.ReadOnly = True
        Me.txtAmendmentRequestNumber.Size = New System.Drawing.Size(180, 20)
        Me.txtAmendmentRequestNumber.TabIndex = 16
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.Sienna
        Me.Label1.Location = New System.Drawing.Point(405, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 14)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "(eg :  abc1.abc1001)"
        '
        'lblAdditionalRecipientID1
        '
        Me.lblAdditionalRecipientID1.AutoSize = True
        Me.lblAdditionalRecipientID1.BackColor = System.Drawing.Color.Transparent
        Me.lblAdditionalRecipientID1.Location = New System.Drawing.Point(405, 26)
        Me.lblAdditionalRecipientID1.Name = "lblAdditionalRecipientID1"
        Me.lblAdditionalRecipientID1.Size = New System.Drawing.Size(135, 14)
        Me.lblAdditionalRecipientID1.TabIndex = 17
        Me.lblAdditionalRecipientID1.Text = "Additional Recipient ID :"
        '
        'Update07
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblAdditionalRecipientID1)
        Me.Controls.Add(Me.txtAmendmentRequestNumber)
        Me.Controls.Add(Me.lblAmendmentRequestNumber)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtAdditionalRecipientID3)
        Me.Controls.Add(Me.txtAdditionalRecipientID2)
        Me.Controls.Add(Me.txtAdditionalRecipientID1)
        Me.Controls.Add(Me.lblPermitNumber)
        Me.Controls.Add(Me.lblReference)
        Me.Controls.Add(Me.txtReference)
        Me.Controls.Add(Me.txtPermitNumber)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Update07"
        Me.Size = New System.Drawing.Size(810, 89)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblPermitNumber As System.Windows.Forms.Label
    Friend WithEvents txtPermitNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblReference As System.Windows.Forms.Label
    Friend WithEvents txtReference As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtAdditionalRecipientID3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtAdditionalRecipientID2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtAdditionalRecipientID1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents lblAmendmentRequestNumber As System.Windows.Forms.Label
    Friend WithEvents txtAmendmentRequestNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblAdditionalRecipientID1 As System.Windows.Forms.Label

End Class
