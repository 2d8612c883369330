<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Summary02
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
        Me.lblTotalGSTAmount = New System.Windows.Forms.Label
        Me.lblTotalExciseDutyAmount = New System.Windows.Forms.Label
        Me.lblTotalCustomsDutyAmount = New System.Windows.Forms.Label
        Me.lblAmountPayable = New System.Windows.Forms.Label
        Me.txtTotalGSTAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtTotalExciseDutyAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtTotalCustomsDutyAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtTotalAmountPayable = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.txtTotalOtherTaxAmount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblTotalGSTAmount
        '
        Me.lblTotalGSTAmount.AutoSize = True
        Me.lblTotalGSTAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalGSTAmount.Location = New System.Drawing.Point(5, 27)
        Me.lblTotalGSTAmount.Name = "lblTotalGSTAmount"
        Me.lblTotalGSTAmount.Size = New System.Drawing.Size(112, 14)
        Me.lblTotalGSTAmount.TabIndex = 1
        Me.lblTotalGSTAmount.Text = "Total GST Amount :"
        '
        'lblTotalExciseDutyAmount
        '
        Me.lblTotalExciseDutyAmount.AutoSize = True
        Me.lblTotalExciseDutyAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalExciseDutyAmount.Location = New System.Drawing.Point(5, 49)
        Me.lblTotalExciseDutyAmount.Name = "lblTotalExciseDutyAmount"
        Me.lblTotalExciseDutyAmount.Size = New System.Drawing.Size(152, 14)
        Me.lblTotalExciseDutyAmount.TabIndex = 3
        Me.lblTotalExciseDutyAmount.Text = "Total Excise Duty Amount :"
        '
        'lblTotalCustomsDutyAmount
        '
        Me.lblTotalCustomsDutyAmount.AutoSize = True
        Me.lblTotalCustomsDutyAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalCustomsDutyAmount.Location = New System.Drawing.Point(405, 27)
        Me.lblTotalCustomsDutyAmount.Name = "lblTotalCustomsDutyAmount"
        Me.lblTotalCustomsDutyAmount.Size = New System.Drawing.Size(168, 14)
        Me.lblTotalCustomsDutyAmount.TabIndex = 5
        Me.lblTotalCustomsDutyAmount.Text = "Total Customs Duty Amount :"
        '
        'lblAmountPayable
        '
        Me.lblAmountPayable.AutoSize = True
        Me.lblAmountPayable.BackColor = System.Drawing.Color.Transparent
        Me.lblAmountPayable.Location = New System.Drawing.Point(405, 72)
        Me.lblAmountPayable.Name = "lblAmountPayable"
        Me.lblAmountPayable.Size = New System.Drawing.Size(132, 14)
        Me.lblAmountPayable.TabIndex = 7
        Me.lblAmountPayable.Text = "Total Amount Payable :"
        '
        'txtTotalGSTAmount
        '
        Me.txtTotalGSTAmount.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtTotalGSTAmount.DecimalPosition = 2
        Me.txtTotalGSTAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtTotalGSTAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtTotalGSTAmount.Location = New System.Drawing.Point(164, 24)
        Me.txtTotalGSTAmount.Mandatory = False
        Me.txtTotalGSTAmount.MaxLength = 16
        Me.txtTotalGSTAmount.Name = "txtTotalGSTAmount"
        Me.txtTotalGSTAmount.Size = New System.Drawing.Size(176, 20)
        Me.txtTotalGSTAmount.TabIndex = 2
        Me.txtTotalGSTAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalExciseDutyAmount
        '
        Me.txtTotalExciseDutyAmount.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtTotalExciseDutyAmount.DecimalPosition = 2
        Me.txtTotalExciseDutyAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtTotalExciseDutyAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtTotalExciseDutyAmount.Location = New System.Drawing.Point(164, 46)
        Me.txtTotalExciseDutyAmount.Mandatory = False
        Me.txtTotalExciseDutyAmount.MaxLength = 16
        Me.txtTotalExciseDutyAmount.Name = "txtTotalExciseDutyAmount"
        Me.txtTotalExciseDutyAmount.Size = New System.Drawing.Size(176, 20)
        Me.txtTotalExciseDutyAmount.TabIndex = 4
        Me.txtTotalExciseDutyAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalCustomsDutyAmount
        '
        Me.txtTotalCustomsDutyAmount.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtTotalCustomsDutyAmount.DecimalPosition = 2
        Me.txtTotalCustomsDutyAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtTotalCustomsDutyAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtTotalCustomsDutyAmount.Location = New System.Drawing.Point(574, 24)
        Me.txtTotalCustomsDutyAmount.Mandatory = False
        Me.txtTotalCustomsDutyAmount.MaxLength = 16
        Me.txtTotalCustomsDutyAmount.Name = "txtTotalCustomsDutyAmount"
        Me.txtTotalCustomsDutyAmount.Size = New System.Drawing.Size(176, 20)
        Me.txtTotalCustomsDutyAmount.TabIndex = 6
        Me.txtTotalCustomsDutyAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalAmountPayable
        '
        Me.txtTotalAmountPayable.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtTotalAmountPayable.DecimalPosition = 2
        Me.txtTotalAmountPayable.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtTotalAmountPayable.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtTotalAmountPayable.Location = New System.Drawing.Point(574, 70)
        Me.txtTotalAmountPayable.Mandatory = False
        Me.txtTotalAmountPayable.MaxLength = 16
        Me.txtTotalAmountPayable.Name = "txtTotalAmountPayable"
        Me.txtTotalAmountPayable.Size = New System.Drawing.Size(176, 20)
        Me.txtTotalAmountPayable.TabIndex = 8
        Me.txtTotalAmountPayable.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Total Tariff"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(810, 18)
        Me.PaneCaption1.TabIndex = 9
        '
        'txtTotalOtherTaxAmount
        '
        Me.txtTotalOtherTaxAmount.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtTotalOtherTaxAmount.DecimalPosition = 2
        Me.txtTotalOtherTaxAmount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtTotalOtherTaxAmount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtTotalOtherTaxAmount.Location = New System.Drawing.Point(574, 47)
        Me.txtTotalOtherTaxAmount.Mandatory = False
        Me.txtTotalOtherTaxAmount.MaxLength = 16
        Me.txtTotalOtherTaxAmount.Name = "txtTotalOtherTaxAmount"
        Me.txtTotalOtherTaxAmount.Size = New System.Drawing.Size(176, 20)
        Me.txtTotalOtherTaxAmount.TabIndex = 7
        Me.txtTotalOtherTaxAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(405, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(143, 14)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Total Other Tax Amount :"
        '
        'Summary02
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.txtTotalOtherTaxAmount)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtTotalAmountPayable)
        Me.Controls.Add(Me.txtTotalCustomsDutyAmount)
        Me.Controls.Add(Me.txtTotalExciseDutyAmount)
        Me.Controls.Add(Me.txtTotalGSTAmount)
        Me.Controls.Add(Me.lblAmountPayable)
        Me.Controls.Add(Me.lblTotalCustomsDutyAmount)
        Me.Controls.Add(Me.lblTotalExciseDutyAmount)
        Me.Controls.Add(Me.lblTotalGSTAmount)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Summary02"
        Me.Size = New System.Drawing.Size(810, 95)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTotalGSTAmount As System.Windows.Forms.Label
    Friend WithEvents lblTotalExciseDutyAmount As System.Windows.Forms.Label
    Friend WithEvents lblTotalCustomsDutyAmount As System.Windows.Forms.Label
    Friend WithEvents lblAmountPayable As System.Windows.Forms.Label
    Friend WithEvents txtTotalGSTAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtTotalExciseDutyAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtTotalCustomsDutyAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtTotalAmountPayable As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents txtTotalOtherTaxAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
