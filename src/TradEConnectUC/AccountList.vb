' Loads every account row from the data layer into a bindable list of Account objects, and lets
' bound controls find or copy an account by user ID. The constructor or Refresh calls Load, which
' asks TradEConnectDC.AccountDC for a DataSet and turns each row of its first table into an
' Account. The class derives from BindingList, so each Add and Clear raises the list-change
' notifications that a bound grid follows. FindCore serves BindingList.Find, while GetItem hands
' back a separate copy.
Imports System.ComponentModel
Imports CalnoRix.Utilities
Imports TradEConnectShared
Imports TradEConnectShared.Interfaces

Public Class AccountList
    Inherits BindingList(Of Account)

    ''' <summary>
    ''' Passing False gives an empty list without touching the data layer, so the caller can fill it
    ''' or call Refresh later.
    ''' </summary>
    Public Sub New(Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load()
        End If
    End Sub

    Private Sub Load()
        Dim dr As DataRow
        Dim oDataSet As DataSet

        Dim account As IAccount = New TradEConnectDC.AccountDC
        oDataSet = account.LoadProxy
        account = Nothing

        Dim mobjAccount As Account
        For Each dr In oDataSet.Tables(0).Rows
            mobjAccount = New Account(Convert.ToString(dr("User_ID")))
            With mobjAccount
                ' Text columns holding DBNull come through Convert.ToString as empty strings, so
                ' Trim always has a string to work on.
                .UserID = Convert.ToString(dr("User_ID")).Trim
                .Name1 = Convert.ToString(dr("Name_1")).Trim
                .Name2 = Convert.ToString(dr("Name_2")).Trim
                .Name3 = Convert.ToString(dr("Name_3")).Trim
                .Address1 = Convert.ToString(dr("Address_1")).Trim
                .Address2 = Convert.ToString(dr("Address_2")).Trim
                .TelephoneNumber = Convert.ToString(dr("Telephone_Number")).Trim
                .FaxNumber = Convert.ToString(dr("Fax_Number")).Trim
                .Email = Convert.ToString(dr("Email")).Trim
                .Password = Convert.ToString(dr("Password")).Trim
                ' Password_Change_Date, Password_Change_Count, Registration_Date and
                ' User_Login_Status are converted without a DBNull check, unlike the login and
                ' logout times. Those columns must hold values, or the conversion throws an
                ' InvalidCastException and stops the load.
                .PasswordChangeDate = Convert.ToDateTime(dr("Password_Change_Date"))
                .PasswordChangeCount = Convert.ToInt32(dr("Password_Change_Count"))
                .Role = Convert.ToString(dr("Role")).Trim
                .Department = Convert.ToString(dr("Department")).Trim
                .Nationality = Convert.ToString(dr("Nationality")).Trim
                .ICNumber = Convert.ToString(dr("IC_Number")).Trim
                .MailboxID = Convert.ToString(dr("Mailbox_ID")).Trim
                .MailboxTypeForSequence = Convert.ToString(dr("Mailbox_Type_For_Sequence")).Trim
                .RegistrationDate = Convert.ToDateTime(dr("Registration_Date"))
                .CRNumber = Convert.ToString(dr("CR_Number")).Trim
                .AccountTypeForMenu = Convert.ToString(dr("Account_Type_For_Menu")).Trim
                .SerialKey = Convert.ToString(dr("Serial_Key")).Trim
                .UserLoginStatus = Convert.ToInt32(dr("User_Login_Status"))
                ' A missing login time is stored as CalnoRixConstant.MinDate so the property
                ' always holds a date. The logout time below gets the same substitution.
                If IsDBNull(dr("User_Last_Login_DateTime")) Then
                    .UserLastLoginDateTime = CalnoRixConstant.MinDate
                Else
                    .UserLastLoginDateTime = Convert.ToDateTime(dr("User_Last_Login_DateTime"))
                End If
                ' Host name and IP are kept untrimmed, unlike the other text fields.
                .UserLastLoginHostName = Convert.ToString(dr("User_Last_Login_HostName"))
                .UserLastLoginHostIP = Convert.ToString(dr("User_Last_Login_HostIP"))
                If IsDBNull(dr("User_Last_Logout_DateTime")) Then
                    .UserLastLogoutDateTime = CalnoRixConstant.MinDate
                Else
                    .UserLastLogoutDateTime = Convert.ToDateTime(dr("User_Last_Logout_DateTime"))
                End If
            End With
            Me.Add(mobjAccount)
        Next
        oDataSet = Nothing
    End Sub

    Public Sub Refresh()
        ' Clear raises a reset notification, so bound controls empty before Load re-adds each
        ' account from a fresh query.
        Me.Clear()
        Load()
    End Sub

    'This is for the DataGridView
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' BindingList.Find calls this because SupportsSearchingCore returns True. prop is ignored and
    ''' only UserID is compared, ignoring case. For key "ABC01" and UserIDs "x", "y", "abc01", the
    ''' result is 2. key must not be Nothing, since its ToLower would throw.
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        'Let's search for the object with a matching UserID
        Dim i As Integer = 0
        Do While i < Me.Count
            If Items(i).UserID.ToLower = CType(key, String).ToLower Then
                Return i
            End If
            i += 1
        Loop

        'No match, so return -1
        Return -1
    End Function

    'Do not return any reference, just return a new account object
    'with same value so that your account object used as database
    'access, will not cause corruption to any control that bind to
    'account entity object itsel
    Public Function GetItem(ByVal key As Object) As Account
        'Let's search for the object with a matching UserID
        Dim objAccount As Account = New Account
        ' Matching follows the same case-insensitive UserID rule as FindCore and stops at the
        ' first hit. With no hit, the new Account built above is returned as constructed rather
        ' than Nothing.
        For Each Account In Me
            If Account.UserID.ToLower = CStr(key).ToLower Then
                With Account
                    ' Each property is copied onto the separate object, so edits to the result do
                    ' not reach the account a bound control shows.
                    objAccount.UserID = .UserID.Trim
                    objAccount.Name1 = .Name1.Trim
                    objAccount.Name2 = .Name2.Trim
                    objAccount.Name3 = .Name3.Trim
                    objAccount.Address1 = .Address1.Trim
                    objAccount.Address2 = .Address2.Trim
                    objAccount.TelephoneNumber = .TelephoneNumber.Trim
                    objAccount.FaxNumber = .FaxNumber.Trim
                    objAccount.Email = .Email.Trim
                    objAccount.Password = .Password.Trim
                    objAccount.PasswordChangeDate = .PasswordChangeDate
                    objAccount.PasswordChangeCount = .PasswordChangeCount
                    objAccount.Role = .Role.Trim
                    objAccount.Department = .Department.Trim
                    objAccount.Nationality = .Nationality.Trim
                    objAccount.ICNumber = .ICNumber.Trim
                    objAccount.MailboxID = .MailboxID.Trim
                    objAccount.MailboxTypeForSequence = .MailboxTypeForSequence.Trim
                    objAccount.RegistrationDate = .RegistrationDate
                    objAccount.CRNumber = .CRNumber.Trim
                    objAccount.AccountTypeForMenu = .AccountTypeForMenu.Trim
                    objAccount.SerialKey = .SerialKey.Trim
                    objAccount.UserLoginStatus = .UserLoginStatus
                    objAccount.UserLastLoginDateTime = .UserLastLoginDateTime
                    objAccount.UserLastLoginHostName = .UserLastLoginHostName
                    objAccount.UserLastLoginHostIP = .UserLastLoginHostIP
                    objAccount.UserLastLogoutDateTime = .UserLastLogoutDateTime
                End With
                Exit For
            End If
        Next
        Return objAccount
    End Function

End Class
