''' <summary>
''' Shows an account's login details (status, last login time, host name and host IP) in a caption
''' panel and lets the status be edited. The account comes from the constructor or CodeAccount and
''' must be set before Bind_Controls copies its values into the text boxes. While the status is
''' typed, TextChanged keeps it to numbers up to 1, and Validated writes it back to the account as
''' an integer.
''' </summary>
Public Class pnlLoginInfo : Inherits CalnoRix.Windows.Control.Base.PaneCaption
    Private WithEvents mobjAccount As TradEConnectUC.Account
    Private mastrCurrentUserID As String = ""
    Public Sub New()
        MyBase.New()
        'Add any initialization after the InitializeComponent() call.
        InitializeComponent()
    End Sub
    Public Sub New(ByRef objAccount As TradEConnectUC.Account)
        MyBase.New()

        'Add any initialization after the InitializeComponent() call.
        InitializeComponent()
        mobjAccount = objAccount
    End Sub
    Public Property CodeAccount() As TradEConnectUC.Account
        Get
            Return mobjAccount
        End Get
        Set(ByVal objAccount As TradEConnectUC.Account)
            mobjAccount = objAccount
        End Set
    End Property
    Public WriteOnly Property CurrentUserID() As String
        Set(ByVal astrUserID As String)
            mastrCurrentUserID = astrUserID
        End Set
    End Property
    Private Sub GeneralInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
    ''' <summary>
    ''' Needs mobjAccount to be set first; any failure while reading it is passed on to the caller.
    ''' </summary>
    Sub Bind_Controls()
        Try
            With mobjAccount
                txtLoginStatus.Text = .UserLoginStatus
                txtLoginDateTime.Text = .UserLastLoginDateTime
                txtLoginHostName.Text = .UserLastLoginHostName
                txtLoginHostIP.Text = .UserLastLoginHostIP
                ' Puts the caret at the start so the bound status text does not show as selected.
                txtLoginStatus.Select(0, 0)
            End With
        Catch exp As Exception
            Throw exp
        End Try
    End Sub
    Private Sub txtLoginStatus_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLoginStatus.TextChanged
        Dim txtStatus As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        txtStatus = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)

        Try

            ' For example, "2" becomes "0", "1" or "-3" is kept as typed, and "abc" is cleared.
            If IsNumeric(Trim(txtStatus.Text)) Then
                If Trim(txtStatus.Text) = "" Or Val(Trim(txtStatus.Text)) > 1 Then
                    txtStatus.Text = "0"
                    txtLoginStatus.Text = "0"
                    txtStatus.Focus()
                    Exit Sub
                End If
            Else
                txtStatus.Text = ""
                txtLoginStatus.Text = ""
                txtStatus.Focus()
                Exit Sub
            End If

        Catch exp As Exception
            ' The user sees the error, and it is always logged to the error database; LogNoPrompt
            ' also runs only for users in the Administrator role.
            MessageBox.Show("User Login Status: " & exp.Message & ". Error has been logged", "Account")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exp)
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub
    Private Sub txtLoginStatus_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLoginStatus.Validated
        Dim txtStatus As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        txtStatus = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)
        Try
            ' An empty box is saved as 0 so that CInt gets a number.
            If Trim(txtStatus.Text) = "" Then
                txtStatus.Text = "0"
            End If
            ' CInt rounds decimal text, so "0.5" is stored as 0.
            mobjAccount.UserLoginStatus = CInt(txtStatus.Text)
        Catch exp As Exception
            MessageBox.Show("User Login Status: " & exp.Message & ". Error has been logged", "Account")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exp)
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub
End Class
