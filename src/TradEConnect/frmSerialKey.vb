''' <summary>
''' Asks for the activation (serial) key; frmMain.LoadActivationKey reads SerialKey and checks it.
''' </summary>
Public Class frmSerialKey
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblSerialKey As System.Windows.Forms.Label
    Friend WithEvents txtSerialKey As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        Me.lblSerialKey = New System.Windows.Forms.Label
        Me.txtSerialKey = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblSerialKey.Text = "Serial Key"
        Me.lblSerialKey.SetBounds(12, 15, 70, 20)
        Me.txtSerialKey.Name = "txtSerialKey"
        Me.txtSerialKey.MaxLength = 50
        Me.txtSerialKey.SetBounds(85, 12, 285, 20)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Text = "OK"
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.SetBounds(214, 45, 75, 25)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.SetBounds(295, 45, 75, 25)
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(384, 82)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblSerialKey, Me.txtSerialKey, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSerialKey"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Activation Key"
    End Sub

    Public ReadOnly Property SerialKey() As String
        Get
            Return txtSerialKey.Text.Trim
        End Get
    End Property

End Class
