<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Update06A
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblTotalCustomDutyRefundAmount = New System.Windows.Forms.Label
        Me.lblTotalExerciseDutyRefundAmount = New System.Windows.Forms.Label
        Me.txtTotalCustomDutyRefundAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtTotalExerciseDutyRefundAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.lblGSTRefundAmount = New System.Windows.Forms.Label
        Me.txtTotalGSTRefundAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.SuspendLayout()
        '
        'lblTotalCustomDutyRefundAmount
        '
        Me.lblTotalCustomDutyRefundAmount.AutoSize = True
        Me.lblTotalCustomDutyRefundAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalCustomDutyRefundAmount.Location = New System.Drawing.Point(405, 49)
        Me.lblTotalCustomDutyRefundAmount.Name = "lblTotalCustomDutyRefundAmount"
        Me.lblTotalCustomDutyRefundAmount.Size = New System.Drawing.Size(203, 14)
        Me.lblTotalCustomDutyRefundAmount.TabIndex = 3
        Me.lblTotalCustomDutyRefundAmount.Text = "Total Custom Duty Refund Amount :"
        '
        'lblTotalExerciseDutyRefundAmount
        '
        Me.lblTotalExerciseDutyRefundAmount.AutoSize = True
        Me.lblTotalExerciseDutyRefundAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalExerciseDutyRefundAmount.Location = New System.Drawing.Point(405, 27)
        Me.lblTotalExerciseDutyRefundAmount.Name = "lblTotalExerciseDutyRefundAmount"
        Me.lblTotalExerciseDutyRefundAmount.Size = New System.Drawing.Size(194, 14)
        Me.lblTotalExerciseDutyRefundAmount.TabIndex = 5
        Me.lblTotalExerciseDutyRefundAmount.Text = "Total Excise Duty Refund Amount :"
        '
        'txtTotalCustomDutyRefundAmount
        '
        Me.txtTotalCustomDutyRefundAmount.DecimalPosition = 2
        Me.txtTotalCustomDutyRefundAmount.Enabled = False
        Me.txtTotalCustomDutyRefundAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtTotalCustomDutyRefundAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtTotalCustomDutyRefundAmount.Location = New System.Drawing.Point(617, 46)
        Me.txtTotalCustomDutyRefundAmount.Mandatory = False
        Me.txtTotalCustomDutyRefundAmount.MaxLength = 16
        Me.txtTotalCustomDutyRefundAmount.Name = "txtTotalCustomDutyRefundAmount"
        Me.txtTotalCustomDutyRefundAmount.Size = New System.Drawing.Size(142, 20)
        Me.txtTotalCustomDutyRefundAmount.TabIndex = 4
        Me.txtTotalCustomDutyRefundAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalExerciseDutyRefundAmount
        '
        Me.txtTotalExerciseDutyRefundAmount.DecimalPosition = 4
        Me.txtTotalExerciseDutyRefundAmount.Enabled = False
        Me.txtTotalExerciseDutyRefundAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtTotalExerciseDutyRefundAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtTotalExerciseDutyRefundAmount.Location = New System.Drawing.Point(617, 24)
        Me.txtTotalExerciseDutyRefundAmount.Mandatory = False
        Me.txtTotalExerciseDutyRefundAmount.MaxLength = 16
        Me.txtTotalExerciseDutyRefundAmount.Name = "txtTotalExerciseDutyRefundAmount"
        Me.txtTotalExerciseDutyRefundAmount.Size = New System.Drawing.Size(142, 20)
        Me.txtTotalExerciseDutyRefundAmount.TabIndex = 6
        Me.txtTotalExerciseDutyRefundAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Total Tariff Refund"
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
        Me.lblGSTRefundAmount.Location = New System.Drawing.Point(0, 26)
        Me.lblGSTRefundAmount.Name = "lblGSTRefundAmount"
        Me.lblGSTRefundAmount.Size = New System.Drawing.Size(154, 14)
        Me.lblGSTRefundAmount.TabIndex = 13
        Me.lblGSTRefundAmount.Text = "Total GST Refund Amount :"
        '
        'txtTotalGSTRefundAmount
        '
        Me.txtTotalGSTRefundAmount.DecimalPosition = 2
        Me.txtTotalGSTRefundAmount.Enabled = False
        Me.txtTotalGSTRefundAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtTotalGSTRefundAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtTotalGSTRefundAmount.Location = New System.Drawing.Point(163, 23)
        Me.txtTotalGSTRefundAmount.Mandatory = False
        Me.txtTotalGSTRefundAmount.MaxLength = 16
        Me.txtTotalGSTRefundAmount.Name = "txtTotalGSTRefundAmount"
        Me.txtTotalGSTRefundAmount.Size = New System.Drawing.Size(142, 20)
        Me.txtTotalGSTRefundAmount.TabIndex = 14
        Me.txtTotalGSTRefundAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Update06A
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.txtTotalGSTRefundAmount)
        Me.Controls.Add(Me.lblGSTRefundAmount)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtTotalExerciseDutyRefundAmount)
        Me.Controls.Add(Me.txtTotalCustomDutyRefundAmount)
        Me.Controls.Add(Me.lblTotalExerciseDutyRefundAmount)
        Me.Controls.Add(Me.lblTotalCustomDutyRefundAmount)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Update06A"
        Me.Size = New System.Drawing.Size(810, 71)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTotalCustomDutyRefundAmount As System.Windows.Forms.Label
    Friend WithEvents lblTotalExerciseDutyRefundAmount As System.Windows.Forms.Label
    Friend WithEvents txtTotalCustomDutyRefundAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtTotalExerciseDutyRefundAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents lblGSTRefundAmount As System.Windows.Forms.Label
    Friend WithEvents txtTotalGSTRefundAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
End Class
