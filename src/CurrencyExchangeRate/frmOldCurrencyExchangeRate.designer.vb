<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmOldCurrencyExchangeRate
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
        Me.pnlCurrencyExchangeRate = New CurrencyExchangeRate.pnlCurrencyExchangeRate
        CType(Me.erpMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(474, 337)
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(569, 337)
        '
        'btnRules
        '
        Me.btnRules.Location = New System.Drawing.Point(12, 337)
        '
        'pnlCurrencyExchangeRate
        '
        Me.pnlCurrencyExchangeRate.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.pnlCurrencyExchangeRate.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.pnlCurrencyExchangeRate.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.pnlCurrencyExchangeRate.Location = New System.Drawing.Point(5, 7)
        Me.pnlCurrencyExchangeRate.Name = "pnlCurrencyExchangeRate"
        Me.pnlCurrencyExchangeRate.Size = New System.Drawing.Size(667, 362)
        Me.pnlCurrencyExchangeRate.TabIndex = 3
        '
        'frmOldCurrencyExchangeRate
        '
        Me.ClientSize = New System.Drawing.Size(675, 364)
        Me.Controls.Add(Me.pnlCurrencyExchangeRate)
        Me.Name = "frmOldCurrencyExchangeRate"
        Me.Text = "Old Exchange Rate"
        Me.Controls.SetChildIndex(Me.pnlCurrencyExchangeRate, 0)
        Me.Controls.SetChildIndex(Me.btnRules, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        CType(Me.erpMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlCurrencyExchangeRate As CurrencyExchangeRate.pnlCurrencyExchangeRate
End Class
