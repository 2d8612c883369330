Imports CalnoRix.Utilities

''' <summary>
''' Changes the program password of the user set in FormUserID: the current password must match
''' the stored one and the new password must be typed twice. The password is stored in its
''' CalnoRixPassword form, as the user screens and the sign-in read it.
''' </summary>
Public Class frmChangePassword
    Inherits CalnoRix.Windows.Control.Base.frmEditBase

    Private mstrFormUserID As String = ""

    Friend WithEvents lblUserID As System.Windows.Forms.Label
    Friend WithEvents txtUserID As System.Windows.Forms.TextBox
    Friend WithEvents lblOldPassword As System.Windows.Forms.Label
    Friend WithEvents txtOldPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblNewPassword As System.Windows.Forms.Label
    Friend WithEvents txtNewPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblConfirmPassword As System.Windows.Forms.Label
    Friend WithEvents txtConfirmPassword As System.Windows.Forms.TextBox

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public WriteOnly Property FormUserID() As String
        Set(ByVal Value As String)
            mstrFormUserID = Value
        End Set
    End Property

    Private Sub InitializeComponent()
        Me.lblUserID = New System.Windows.Forms.Label
        Me.txtUserID = New System.Windows.Forms.TextBox
        Me.lblOldPassword = New System.Windows.Forms.Label
        Me.txtOldPassword = New System.Windows.Forms.TextBox
        Me.lblNewPassword = New System.Windows.Forms.Label
        Me.txtNewPassword = New System.Windows.Forms.TextBox
        Me.lblConfirmPassword = New System.Windows.Forms.Label
        Me.txtConfirmPassword = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        Me.lblUserID.Text = "User ID"
        Me.lblUserID.SetBounds(12, 15, 120, 20)
        Me.txtUserID.Name = "txtUserID"
        Me.txtUserID.Enabled = False
        Me.txtUserID.SetBounds(140, 12, 140, 20)
        Me.lblOldPassword.Text = "Current Password"
        Me.lblOldPassword.SetBounds(12, 45, 120, 20)
        Me.txtOldPassword.Name = "txtOldPassword"
        Me.txtOldPassword.UseSystemPasswordChar = True
        Me.txtOldPassword.SetBounds(140, 42, 140, 20)
        Me.lblNewPassword.Text = "New Password"
        Me.lblNewPassword.SetBounds(12, 75, 120, 20)
        Me.txtNewPassword.Name = "txtNewPassword"
        Me.txtNewPassword.UseSystemPasswordChar = True
        Me.txtNewPassword.SetBounds(140, 72, 140, 20)
        Me.lblConfirmPassword.Text = "Confirm Password"
        Me.lblConfirmPassword.SetBounds(12, 105, 120, 20)
        Me.txtConfirmPassword.Name = "txtConfirmPassword"
        Me.txtConfirmPassword.UseSystemPasswordChar = True
        Me.txtConfirmPassword.SetBounds(140, 102, 140, 20)
        Me.btnOK.Location = New System.Drawing.Point(120, 140)
        Me.btnCancel.Location = New System.Drawing.Point(205, 140)
        Me.btnRules.Visible = False
        Me.ClientSize = New System.Drawing.Size(292, 173)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblUserID, Me.txtUserID, Me.lblOldPassword, Me.txtOldPassword, _
                             Me.lblNewPassword, Me.txtNewPassword, Me.lblConfirmPassword, Me.txtConfirmPassword})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChangePassword"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Change Program Password"
        Me.ResumeLayout(False)
    End Sub

    Public Sub Bind_Controls()
        txtUserID.Text = mstrFormUserID
        txtOldPassword.Clear()
        txtNewPassword.Clear()
        txtConfirmPassword.Clear()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim objAccount As New TradEConnectUC.Account(mstrFormUserID)
        Dim objPassword As New CalnoRixPassword
        Try
            If Len(txtNewPassword.Text.Trim) = 0 Then
                MessageBox.Show("Please fill-in the new password.", "Change Program Password", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If txtNewPassword.Text <> txtConfirmPassword.Text Then
                MessageBox.Show("The new password and its confirmation differ.", "Change Program Password", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            objAccount.LoadRecord()
            objPassword.PasswordToEncrypt = txtOldPassword.Text
            If objAccount.Password <> objPassword.EncryptPassword Then
                MessageBox.Show("The current password is wrong.", "Change Program Password", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            objPassword.PasswordToEncrypt = txtNewPassword.Text
            objAccount.ChangePassword(mstrFormUserID, objPassword.EncryptPassword)
            MessageBox.Show("Password changed.", "Change Program Password", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub


End Class
