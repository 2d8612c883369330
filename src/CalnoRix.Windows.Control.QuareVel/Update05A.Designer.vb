<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Update05A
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
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.txtCustomsDutyAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtExciseDutyAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtGSTAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.lblGSTRefundAmount = New System.Windows.Forms.Label
        Me.lblExerciseDutyRefundAmount = New System.Windows.Forms.Label
        Me.lblCustomsDutyRefundAmount = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Tariff Refund"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(810, 18)
        Me.PaneCaption1.TabIndex = 30
        '
        'txtCustomsDutyAmount
        '
        Me.txtCustomsDutyAmount.DecimalPosition = 2
        Me.txtCustomsDutyAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCustomsDutyAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCustomsDutyAmount.Location = New System.Drawing.Point(476, 53)
        Me.txtCustomsDutyAmount.Mandatory = False
        Me.txtCustomsDutyAmount.MaxLength = 16
        Me.txtCustomsDutyAmount.Name = "txtCustomsDutyAmount"
        Me.txtCustomsDutyAmount.Size = New System.Drawing.Size(113, 20)
        Me.txtCustomsDutyAmount.TabIndex = 14
        Me.txtCustomsDutyAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtExciseDutyAmount
        '
        Me.txtExciseDutyAmount.DecimalPosition = 2
        Me.txtExciseDutyAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtExciseDutyAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtExciseDutyAmount.Location = New System.Drawing.Point(476, 27)
        Me.txtExciseDutyAmount.Mandatory = False
        Me.txtExciseDutyAmount.MaxLength = 16
        Me.txtExciseDutyAmount.Name = "txtExciseDutyAmount"
        Me.txtExciseDutyAmount.Size = New System.Drawing.Size(113, 20)
        Me.txtExciseDutyAmount.TabIndex = 12
        Me.txtExciseDutyAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtGSTAmount
        '
        Me.txtGSTAmount.BackColor = System.Drawing.SystemColors.Window
        Me.txtGSTAmount.DecimalPosition = 2
        Me.txtGSTAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtGSTAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtGSTAmount.Location = New System.Drawing.Point(134, 27)
        Me.txtGSTAmount.Mandatory = False
        Me.txtGSTAmount.MaxLength = 16
        Me.txtGSTAmount.Name = "txtGSTAmount"
        Me.txtGSTAmount.Size = New System.Drawing.Size(113, 20)
        Me.txtGSTAmount.TabIndex = 10
        Me.txtGSTAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblGSTRefundAmount
        '
        Me.lblGSTRefundAmount.AutoSize = True
        Me.lblGSTRefundAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblGSTRefundAmount.Location = New System.Drawing.Point(4, 30)
        Me.lblGSTRefundAmount.Name = "lblGSTRefundAmount"
        Me.lblGSTRefundAmount.Size = New System.Drawing.Size(124, 14)
        Me.lblGSTRefundAmount.TabIndex = 9
        Me.lblGSTRefundAmount.Text = "GST Refund Amount :"
        '
        'lblExerciseDutyRefundAmount
        '
        Me.lblExerciseDutyRefundAmount.AutoSize = True
        Me.lblExerciseDutyRefundAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblExerciseDutyRefundAmount.Location = New System.Drawing.Point(287, 30)
        Me.lblExerciseDutyRefundAmount.Name = "lblExerciseDutyRefundAmount"
        Me.lblExerciseDutyRefundAmount.Size = New System.Drawing.Size(164, 14)
        Me.lblExerciseDutyRefundAmount.TabIndex = 11
        Me.lblExerciseDutyRefundAmount.Text = "Excise Duty Refund Amount :"
        '
        'lblCustomsDutyRefundAmount
        '
        Me.lblCustomsDutyRefundAmount.AutoSize = True
        Me.lblCustomsDutyRefundAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblCustomsDutyRefundAmount.Location = New System.Drawing.Point(286, 56)
        Me.lblCustomsDutyRefundAmount.Name = "lblCustomsDutyRefundAmount"
        Me.lblCustomsDutyRefundAmount.Size = New System.Drawing.Size(180, 14)
        Me.lblCustomsDutyRefundAmount.TabIndex = 13
        Me.lblCustomsDutyRefundAmount.Text = "Customs Duty Refund Amount :"
        '
        'Update05A
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.lblCustomsDutyRefundAmount)
        Me.Controls.Add(Me.lblExerciseDutyRefundAmount)
        Me.Controls.Add(Me.lblGSTRefundAmount)
        Me.Controls.Add(Me.txtCustomsDutyAmount)
        Me.Controls.Add(Me.txtExciseDutyAmount)
        Me.Controls.Add(Me.txtGSTAmount)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Update05A"
        Me.Size = New System.Drawing.Size(810, 82)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents txtCustomsDutyAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtExciseDutyAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtGSTAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents lblGSTRefundAmount As System.Windows.Forms.Label
    Friend WithEvents lblExerciseDutyRefundAmount As System.Windows.Forms.Label
    Friend WithEvents lblCustomsDutyRefundAmount As System.Windows.Forms.Label
End Class
