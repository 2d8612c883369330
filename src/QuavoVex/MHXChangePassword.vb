''' <summary>
''' Changes the password of the user's mailbox at the mail exchange, which asks for a new one every
''' 90 days, through the mail-exchange client in the communication directory.
''' </summary>
Public Class MHXChangePassword

    Private mstrMailbox As String
    Private mstrCommunicationDirectory As String

    Public Sub New(ByVal strMailbox As String)
        InitializeComponent()
        mstrMailbox = strMailbox
        txtMailbox.Text = strMailbox
    End Sub

    Private Sub MHXChangePassword_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mstrCommunicationDirectory = MHXClient.CommunicationDirectory()
        If mstrCommunicationDirectory Is Nothing Then
            MessageBox.Show("MHAccess program was not installed or MHAccess path was not set in System Configuration.", "Change 90 Days Password", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The new password must be given twice alike. The window closes once the client has taken it,
    ''' and stays open with the client's error otherwise.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim strError As String = "No answer from MHAccess."
        If txtNewPassword.Text = "" OrElse txtNewPassword.Text <> txtConfirmPassword.Text Then
            MessageBox.Show("Please enter the new password twice alike.", "Change 90 Days Password", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Try
            For Each strLine As String In MHXClient.RunClient(mstrCommunicationDirectory, "pwd.msg", "Command=ChangePassword|old_pwd=" & txtOldPassword.Text & "|new_pwd=" & txtNewPassword.Text, mstrMailbox)
                strError = If(MHXClient.FieldOf(strLine, "ErrorMsg") = "null", "", MHXClient.FieldOf(strLine, "ErrorMsg"))
            Next
        Catch ex As Exception
            strError = ex.Message
        End Try
        If strError <> "" Then
            MessageBox.Show("MHAccess Error : " & strError, "Change 90 Days Password", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
