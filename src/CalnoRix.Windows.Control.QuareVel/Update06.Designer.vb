<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Update06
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
        Me.lblTotalNumberOfItems = New System.Windows.Forms.Label
        Me.lblTotalCustomDutyRefundAmount = New System.Windows.Forms.Label
        Me.lblTotalExerciseDutyRefundAmount = New System.Windows.Forms.Label
        Me.cbxConfirmDeclaration = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        Me.txtTotalNumberOfItems = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtTotalCustomDutyRefundAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtTotalExerciseDutyRefundAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.lblGSTRefundAmount = New System.Windows.Forms.Label
        Me.txtTotalGSTRefundAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.cbxMarkCompleteIndicator = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        Me.txtTotalOtherTaxRefundAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblTotalNumberOfItems
        '
        Me.lblTotalNumberOfItems.AutoSize = True
        Me.lblTotalNumberOfItems.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalNumberOfItems.Location = New System.Drawing.Point(5, 26)
        Me.lblTotalNumberOfItems.Name = "lblTotalNumberOfItems"
        Me.lblTotalNumberOfItems.Size = New System.Drawing.Size(137, 14)
        Me.lblTotalNumberOfItems.TabIndex = 1
        Me.lblTotalNumberOfItems.Text = "Total Number Of Items :"
        '
        'lblTotalCustomDutyRefundAmount
        '
        Me.lblTotalCustomDutyRefundAmount.AutoSize = True
        Me.lblTotalCustomDutyRefundAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalCustomDutyRefundAmount.Location = New System.Drawing.Point(330, 49)
        Me.lblTotalCustomDutyRefundAmount.Name = "lblTotalCustomDutyRefundAmount"
        Me.lblTotalCustomDutyRefundAmount.Size = New System.Drawing.Size(203, 14)
        Me.lblTotalCustomDutyRefundAmount.TabIndex = 7
        Me.lblTotalCustomDutyRefundAmount.Text = "Total Custom Duty Refund Amount :"
        '
        'lblTotalExerciseDutyRefundAmount
        '
        Me.lblTotalExerciseDutyRefundAmount.AutoSize = True
        Me.lblTotalExerciseDutyRefundAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalExerciseDutyRefundAmount.Location = New System.Drawing.Point(330, 29)
        Me.lblTotalExerciseDutyRefundAmount.Name = "lblTotalExerciseDutyRefundAmount"
        Me.lblTotalExerciseDutyRefundAmount.Size = New System.Drawing.Size(194, 14)
        Me.lblTotalExerciseDutyRefundAmount.TabIndex = 5
        Me.lblTotalExerciseDutyRefundAmount.Text = "Total Excise Duty Refund Amount :"
        '
        'cbxConfirmDeclaration
        '
        Me.cbxConfirmDeclaration.AutoSize = True
        Me.cbxConfirmDeclaration.BackColor = System.Drawing.Color.Transparent
        Me.cbxConfirmDeclaration.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxConfirmDeclaration.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxConfirmDeclaration.Location = New System.Drawing.Point(3, 93)
        Me.cbxConfirmDeclaration.Mandatory = False
        Me.cbxConfirmDeclaration.Name = "cbxConfirmDeclaration"
        Me.cbxConfirmDeclaration.Size = New System.Drawing.Size(411, 18)
        Me.cbxConfirmDeclaration.TabIndex = 9
        Me.cbxConfirmDeclaration.Text = "I/We declare that all the particulars in this Permit are  true and correct."
        Me.cbxConfirmDeclaration.UseVisualStyleBackColor = False
        '
        'txtTotalNumberOfItems
        '
        Me.txtTotalNumberOfItems.BackColor = System.Drawing.SystemColors.Window
        Me.txtTotalNumberOfItems.DecimalPosition = 0
        Me.txtTotalNumberOfItems.Enabled = False
        Me.txtTotalNumberOfItems.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtTotalNumberOfItems.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtTotalNumberOfItems.Location = New System.Drawing.Point(165, 24)
        Me.txtTotalNumberOfItems.Mandatory = False
        Me.txtTotalNumberOfItems.MaxLength = 2
        Me.txtTotalNumberOfItems.Name = "txtTotalNumberOfItems"
        Me.txtTotalNumberOfItems.Size = New System.Drawing.Size(28, 20)
        Me.txtTotalNumberOfItems.TabIndex = 2
        Me.txtTotalNumberOfItems.TabStop = False
        Me.txtTotalNumberOfItems.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalCustomDutyRefundAmount
        '
        Me.txtTotalCustomDutyRefundAmount.DecimalPosition = 2
        Me.txtTotalCustomDutyRefundAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtTotalCustomDutyRefundAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtTotalCustomDutyRefundAmount.Location = New System.Drawing.Point(539, 46)
        Me.txtTotalCustomDutyRefundAmount.Mandatory = False
        Me.txtTotalCustomDutyRefundAmount.MaxLength = 16
        Me.txtTotalCustomDutyRefundAmount.Name = "txtTotalCustomDutyRefundAmount"
        Me.txtTotalCustomDutyRefundAmount.Size = New System.Drawing.Size(142, 20)
        Me.txtTotalCustomDutyRefundAmount.TabIndex = 8
        Me.txtTotalCustomDutyRefundAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalExerciseDutyRefundAmount
        '
        Me.txtTotalExerciseDutyRefundAmount.DecimalPosition = 2
        Me.txtTotalExerciseDutyRefundAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtTotalExerciseDutyRefundAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtTotalExerciseDutyRefundAmount.Location = New System.Drawing.Point(539, 24)
        Me.txtTotalExerciseDutyRefundAmount.Mandatory = False
        Me.txtTotalExerciseDutyRefundAmount.MaxLength = 16
        Me.txtTotalExerciseDutyRefundAmount.Name = "txtTotalExerciseDutyRefundAmount"
        Me.txtTotalExerciseDutyRefundAmount.Size = New System.Drawing.Size(142, 20)
        Me.txtTotalExerciseDutyRefundAmount.TabIndex = 6
        Me.txtTotalExerciseDutyRefundAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Summary Information"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(810, 18)
        Me.PaneCaption1.TabIndex = 12
        '
        'lblGSTRefundAmount
        '
        Me.lblGSTRefundAmount.AutoSize = True
        Me.lblGSTRefundAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblGSTRefundAmount.Location = New System.Drawing.Point(5, 49)
        Me.lblGSTRefundAmount.Name = "lblGSTRefundAmount"
        Me.lblGSTRefundAmount.Size = New System.Drawing.Size(154, 14)
        Me.lblGSTRefundAmount.TabIndex = 3
        Me.lblGSTRefundAmount.Text = "Total GST Refund Amount :"
        '
        'txtTotalGSTRefundAmount
        '
        Me.txtTotalGSTRefundAmount.DecimalPosition = 2
        Me.txtTotalGSTRefundAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtTotalGSTRefundAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtTotalGSTRefundAmount.Location = New System.Drawing.Point(165, 46)
        Me.txtTotalGSTRefundAmount.Mandatory = False
        Me.txtTotalGSTRefundAmount.MaxLength = 16
        Me.txtTotalGSTRefundAmount.Name = "txtTotalGSTRefundAmount"
        Me.txtTotalGSTRefundAmount.Size = New System.Drawing.Size(142, 20)
        Me.txtTotalGSTRefundAmount.TabIndex = 4
        Me.txtTotalGSTRefundAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cbxMarkCompleteIndicator
        '
        Me.cbxMarkCompleteIndicator.AutoSize = True
        Me.cbxMarkCompleteIndicator.BackColor = System.Drawing.Color.Transparent
        Me.cbxMarkCompleteIndicator.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxMarkCompleteIndicator.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxMarkCompleteIndicator.Location = New System.Drawing.Point(539, 93)
        Me.cbxMarkCompleteIndicator.Mandatory = False
        Me.cbxMarkCompleteIndicator.Name = "cbxMarkCompleteIndicator"
        Me.cbxMarkCompleteIndicator.Size = New System.Drawing.Size(196, 18)
        Me.cbxMarkCompleteIndicator.TabIndex = 10
        Me.cbxMarkCompleteIndicator.Text = "Mark as complete declaration?"
        Me.cbxMarkCompleteIndicator.UseVisualStyleBackColor = False
        Me.cbxMarkCompleteIndicator.Visible = False
        '
        'txtTotalOtherTaxRefundAmount
        '
        Me.txtTotalOtherTaxRefundAmount.DecimalPosition = 2
        Me.txtTotalOtherTaxRefundAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtTotalOtherTaxRefundAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtTotalOtherTaxRefundAmount.Location = New System.Drawing.Point(539, 68)
        Me.txtTotalOtherTaxRefundAmount.Mandatory = False
        Me.txtTotalOtherTaxRefundAmount.MaxLength = 16
        Me.txtTotalOtherTaxRefundAmount.Name = "txtTotalOtherTaxRefundAmount"
        Me.txtTotalOtherTaxRefundAmount.Size = New System.Drawing.Size(142, 20)
        Me.txtTotalOtherTaxRefundAmount.TabIndex = 9
        Me.txtTotalOtherTaxRefundAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(330, 71)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(185, 14)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Total Other Tax Refund Amount :"
        '
        'Update06
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.txtTotalOtherTaxRefundAmount)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbxMarkCompleteIndicator)
        Me.Controls.Add(Me.txtTotalGSTRefundAmount)
        Me.Controls.Add(Me.lblGSTRefundAmount)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtTotalExerciseDutyRefundAmount)
        Me.Controls.Add(Me.txtTotalCustomDutyRefundAmount)
        Me.Controls.Add(Me.txtTotalNumberOfItems)
        Me.Controls.Add(Me.cbxConfirmDeclaration)
        Me.Controls.Add(Me.lblTotalExerciseDutyRefundAmount)
        Me.Controls.Add(Me.lblTotalCustomDutyRefundAmount)
        Me.Controls.Add(Me.lblTotalNumberOfItems)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Update06"
        Me.Size = New System.Drawing.Size(810, 116)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTotalNumberOfItems As System.Windows.Forms.Label
    Friend WithEvents lblTotalCustomDutyRefundAmount As System.Windows.Forms.Label
    Friend WithEvents lblTotalExerciseDutyRefundAmount As System.Windows.Forms.Label
    Friend WithEvents cbxConfirmDeclaration As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents txtTotalNumberOfItems As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtTotalCustomDutyRefundAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtTotalExerciseDutyRefundAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents lblGSTRefundAmount As System.Windows.Forms.Label
    Friend WithEvents txtTotalGSTRefundAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents cbxMarkCompleteIndicator As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents txtTotalOtherTaxRefundAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
