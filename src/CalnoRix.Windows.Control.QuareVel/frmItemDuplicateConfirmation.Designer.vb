<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmItemDuplicateConfirmation
    Inherits CalnoRix.Windows.Control.Base.frmEditBase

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
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.lblInvoiceNumber = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtCurrentItemCount = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtItemNumber = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtHSCode = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtItemDuplicateCount = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        CType(Me.erpMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(308, 152)
        Me.btnOK.TabIndex = 2
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(396, 152)
        Me.btnCancel.TabIndex = 3
        '
        'btnRules
        '
        Me.btnRules.Location = New System.Drawing.Point(8, 152)
        Me.btnRules.TabIndex = 4
        Me.btnRules.TabStop = False
        '
        'PaneCaption1
        '
        Me.PaneCaption1.BackColor = System.Drawing.Color.Lavender
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PaneCaption1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.PaneCaption1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(476, 181)
        Me.PaneCaption1.TabIndex = 3
        '
        'lblInvoiceNumber
        '
        Me.lblInvoiceNumber.AutoSize = True
        Me.lblInvoiceNumber.BackColor = System.Drawing.Color.Lavender
        Me.lblInvoiceNumber.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblInvoiceNumber.Location = New System.Drawing.Point(24, 66)
        Me.lblInvoiceNumber.Name = "lblInvoiceNumber"
        Me.lblInvoiceNumber.Size = New System.Drawing.Size(102, 14)
        Me.lblInvoiceNumber.TabIndex = 0
        Me.lblInvoiceNumber.Text = "No Of Duplicates: " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Lavender
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(24, 93)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(204, 14)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Maximum No Of Duplicates Allowed:"
        '
        'txtCurrentItemCount
        '
        Me.txtCurrentItemCount.BackColor = System.Drawing.SystemColors.Window
        Me.txtCurrentItemCount.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCurrentItemCount.Location = New System.Drawing.Point(243, 87)
        Me.txtCurrentItemCount.MaxLength = 3
        Me.txtCurrentItemCount.Name = "txtCurrentItemCount"
        Me.txtCurrentItemCount.ReadOnly = True
        Me.txtCurrentItemCount.Size = New System.Drawing.Size(70, 20)
        Me.txtCurrentItemCount.TabIndex = 1
        Me.txtCurrentItemCount.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Lavender
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.Brown
        Me.Label2.Location = New System.Drawing.Point(24, 130)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(242, 14)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Note : Maximum (50) Items Per Declaration."
        '
        'txtItemNumber
        '
        Me.txtItemNumber.BackColor = System.Drawing.Color.LightYellow
        Me.txtItemNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtItemNumber.Location = New System.Drawing.Point(243, 11)
        Me.txtItemNumber.MaxLength = 2
        Me.txtItemNumber.Name = "txtItemNumber"
        Me.txtItemNumber.ReadOnly = True
        Me.txtItemNumber.Size = New System.Drawing.Size(70, 20)
        Me.txtItemNumber.TabIndex = 0
        Me.txtItemNumber.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Lavender
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(24, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 14)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Item Number:"
        '
        'txtHSCode
        '
        Me.txtHSCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtHSCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtHSCode.Location = New System.Drawing.Point(243, 37)
        Me.txtHSCode.MaxLength = 20
        Me.txtHSCode.Name = "txtHSCode"
        Me.txtHSCode.ReadOnly = True
        Me.txtHSCode.Size = New System.Drawing.Size(99, 20)
        Me.txtHSCode.TabIndex = 0
        Me.txtHSCode.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Lavender
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label4.Location = New System.Drawing.Point(24, 37)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 14)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "HS Code:"
        '
        'txtItemDuplicateCount
        '
        Me.txtItemDuplicateCount.DecimalPosition = 0
        Me.txtItemDuplicateCount.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtItemDuplicateCount.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtItemDuplicateCount.Location = New System.Drawing.Point(243, 63)
        Me.txtItemDuplicateCount.Mandatory = False
        Me.txtItemDuplicateCount.MaxLength = 2
        Me.txtItemDuplicateCount.Name = "txtItemDuplicateCount"
        Me.txtItemDuplicateCount.Size = New System.Drawing.Size(70, 20)
        Me.txtItemDuplicateCount.TabIndex = 0
        '
        'frmItemDuplicateConfirmation
        '
        Me.ClientSize = New System.Drawing.Size(476, 181)
        Me.Controls.Add(Me.txtItemDuplicateCount)
        Me.Controls.Add(Me.txtHSCode)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtItemNumber)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtCurrentItemCount)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblInvoiceNumber)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Name = "frmItemDuplicateConfirmation"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Item Duplicate"
        Me.Controls.SetChildIndex(Me.PaneCaption1, 0)
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Controls.SetChildIndex(Me.btnRules, 0)
        Me.Controls.SetChildIndex(Me.lblInvoiceNumber, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.txtCurrentItemCount, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.txtItemNumber, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.txtHSCode, 0)
        Me.Controls.SetChildIndex(Me.txtItemDuplicateCount, 0)
        CType(Me.erpMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents lblInvoiceNumber As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCurrentItemCount As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtItemNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtHSCode As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtItemDuplicateCount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
End Class
