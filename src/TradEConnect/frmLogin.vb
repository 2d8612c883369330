Imports CalnoRix.Utilities
Imports TradEConnectUC

''' <summary>
''' The sign-in at the start of the program: a user ID and password checked against the account
''' (the password compared in its CalnoRixPassword form, as the user screens store it). A good
''' sign-in fills AppPublicVariables for the screens and records the login on the account; a
''' wrong one is refused here and the dialog stays open.
''' </summary>
Public Class frmLogin
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblUserID As System.Windows.Forms.Label
    Friend WithEvents txtUserID As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblUserID = New System.Windows.Forms.Label
        Me.txtUserID = New System.Windows.Forms.TextBox
        Me.lblPassword = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.lblMessage = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblUserID.Text = "User ID"
        Me.lblUserID.SetBounds(12, 15, 80, 20)
        Me.txtUserID.Name = "txtUserID"
        Me.txtUserID.MaxLength = 20
        Me.txtUserID.SetBounds(100, 12, 170, 20)
        Me.lblPassword.Text = "Password"
        Me.lblPassword.SetBounds(12, 45, 80, 20)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.UseSystemPasswordChar = True
        Me.txtPassword.SetBounds(100, 42, 170, 20)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.ForeColor = System.Drawing.Color.Red
        Me.lblMessage.SetBounds(12, 72, 258, 20)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Text = "OK"
        Me.btnOK.SetBounds(114, 98, 75, 25)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.SetBounds(195, 98, 75, 25)
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(284, 135)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblUserID, Me.txtUserID, Me.lblPassword, Me.txtPassword, Me.lblMessage, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "iTradeConnect Login"
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim objAccount As New TradEConnectUC.Account(txtUserID.Text.Trim)
        Dim objPassword As New CalnoRixPassword
        Try
            objAccount.LoadRecord()
            objPassword.PasswordToEncrypt = txtPassword.Text
            If Len(objAccount.UserID) = 0 OrElse objAccount.Password <> objPassword.EncryptPassword Then
                lblMessage.Text = "Invalid User ID or Password."
                txtPassword.Clear()
                txtPassword.Focus()
                Exit Sub
            End If

            AppPublicVariables.pstrUserID = objAccount.UserID
            AppPublicVariables.pstrCRNumber = objAccount.CRNumber
            AppPublicVariables.pstrMailboxID = objAccount.MailboxID
            AppPublicVariables.pstrAccountType = objAccount.AccountTypeForMenu
            objAccount.UpdateUserLoginStatus("LOGIN", objAccount.UserID, 1, System.Net.Dns.GetHostName(), frmDatabaseConfiguration.GetIPAddress(), Now)
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Catch ex As Exception
            lblMessage.Text = "Sign-in failed: " & ex.Message
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

End Class
