' Loads every account row from the data layer into a List of Account objects and answers lookups
' on it. It can find a user ID ignoring case, return a separate copy of one account, and check
' whether another user already holds a mailbox sequence type or a menu account type. The
' constructor or Refresh calls Load, which reads the first table of the DataSet from
' TradEConnectDC.AccountDC. The two checks compare against whatever the last Load produced, so
' call Refresh first if the rows may have changed. Exceptions in each method are passed on to the
' caller.
Imports System.ComponentModel
Imports TradEConnectShared
Imports TradEConnectShared.Interfaces

Public Class Accounts
    Inherits List(Of Account)

    ''' <summary>
    ''' False leaves the list empty without touching the data layer.
    ''' </summary>
    Public Sub New(Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load()
        End If
    End Sub

    ''' <summary>
    ''' Rows are added in table order. An exception partway leaves the earlier rows in the list and
    ''' propagates from the Catch below.
    ''' </summary>
    Private Sub Load()
        Dim dr As DataRow
        Dim oDataSet As DataSet
        Dim mobjAccount As Account

        Try
            Dim account As IAccount = New TradEConnectDC.AccountDC
            oDataSet = account.LoadProxy
            account = Nothing

            For Each dr In oDataSet.Tables(0).Rows
                mobjAccount = New Account(Convert.ToString(dr("User_ID")))
                With mobjAccount
                    ' Text columns holding DBNull come through Convert.ToString as empty strings
                    ' before Trim.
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
                    ' Null date columns become CalnoRixConstant.MinDate. Password_Change_Count and
                    ' User_Login_Status must hold a value, since Convert.ToInt32 throws on DBNull.
                    If IsDBNull(dr("Password_Change_Date")) Then
                        .PasswordChangeDate = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .PasswordChangeDate = Convert.ToDateTime(dr("Password_Change_Date"))
                    End If
                    .PasswordChangeCount = Convert.ToInt32(dr("Password_Change_Count"))
                    .Role = Convert.ToString(dr("Role")).Trim
                    .Department = Convert.ToString(dr("Department")).Trim
                    .Nationality = Convert.ToString(dr("Nationality")).Trim
                    .ICNumber = Convert.ToString(dr("IC_Number")).Trim
                    .MailboxID = Convert.ToString(dr("Mailbox_ID")).Trim
                    .MailboxTypeForSequence = Convert.ToString(dr("Mailbox_Type_For_Sequence")).Trim
                    If IsDBNull(dr("Registration_Date")) Then
                        .RegistrationDate = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .RegistrationDate = Convert.ToDateTime(dr("Registration_Date"))
                    End If
                    .CRNumber = Convert.ToString(dr("CR_Number")).Trim
                    .AccountTypeForMenu = Convert.ToString(dr("Account_Type_For_Menu")).Trim
                    .SerialKey = Convert.ToString(dr("Serial_Key")).Trim
                    .UserLoginStatus = Convert.ToInt32(dr("User_Login_Status"))
                    If IsDBNull(dr("User_Last_Login_DateTime")) Then
                        .UserLastLoginDateTime = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .UserLastLoginDateTime = Convert.ToDateTime(dr("User_Last_Login_DateTime"))
                    End If
                    ' Host name and IP are stored untrimmed, unlike the other text fields.
                    .UserLastLoginHostName = Convert.ToString(dr("User_Last_Login_HostName"))
                    .UserLastLoginHostIP = Convert.ToString(dr("User_Last_Login_HostIP"))
                    If IsDBNull(dr("User_Last_Logout_DateTime")) Then
                        .UserLastLogoutDateTime = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .UserLastLogoutDateTime = Convert.ToDateTime(dr("User_Last_Logout_DateTime"))
                    End If
                End With
                Add(mobjAccount)
            Next
            oDataSet = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Refresh()
        ' Clear must come first, otherwise Load appends a second copy of every account.
        Clear()
        Load()
    End Sub

    'This is for the DataGridView
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Returns the index of the first account whose UserID equals key ignoring case, or -1; prop is
    ''' not used. For key "ABC01" and UserIDs "x", "abc01", the result is 1. A Nothing key makes
    ''' ToLower throw.
    ''' </summary>
    Protected Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        'Let's search for the object with a matching UserID
        Dim i As Integer = 0
        Try
            Do While i < Count
                If Me.Item(i).UserID.ToLower = CType(key, String).ToLower Then
                    Return i
                End If
                i += 1
            Loop
            'No match, so return -1
            Return -1

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    'Do not return any reference, just return a new account object
    'with same value so that your account object used as database
    'access, will not cause corruption to any control that bind to
    'account entity object itsel
    Public Function GetItem(ByVal key As Object) As Account
        'Let's search for the object with a matching UserID
        Dim objAccount As New Account
        Try
            ' Stops at the first case-insensitive UserID match. If nothing matches, the new
            ' Account created above is returned as constructed, never Nothing.
            For Each Account In Me
                If Account.UserID.ToLower = CStr(key).ToLower Then
                    With Account
                        ' Every property is copied onto the separate object, with strings trimmed
                        ' again, so editing the result does not alter the listed account.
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
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns True when some other user already holds strMailbox as its mailbox sequence type.
    ''' Accounts whose value is blank or "0" are skipped, so those values never count as taken.
    ''' Example: if user "U2" holds "3", then ("U1","3") gives True, and ("U2","3") gives False
    ''' because the only holder is the asking user.
    ''' </summary>
    Public Function SequenceIsPreviouslyUsed(ByVal strUserID As String, ByVal strMailbox As String) As Boolean
        Dim blnPreviouslyUsed As Boolean = False
        Try
            For Each Account In Me
                If Account.MailboxTypeForSequence.Trim <> "0" And Len(Account.MailboxTypeForSequence.Trim) > 0 Then
                    ' Both comparisons are exact and case-sensitive, unlike the UserID search
                    ' above. Stored values were trimmed by Load, so a padded strMailbox never
                    ' matches.
                    If Account.MailboxTypeForSequence = strMailbox And Account.UserID <> strUserID Then
                        blnPreviouslyUsed = True
                        Exit For
                    End If
                End If
            Next
            Return blnPreviouslyUsed
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Applies the same test to AccountTypeForMenu: it returns True only when a different user
    ''' already has strType, and accounts with a blank type are skipped. Unlike the sequence check,
    ''' "0" counts as an ordinary value here.
    ''' </summary>
    Public Function AccountTypeIsPreviouslyUsed(ByVal strUserID As String, ByVal strType As String) As Boolean
        Dim blnPreviouslyUsed As Boolean = False
        Try
            For Each Account In Me
                If Len(Account.AccountTypeForMenu.Trim) > 0 Then
                    ' The strType and UserID comparisons are exact and case-sensitive.
                    If Account.AccountTypeForMenu = strType And Account.UserID <> strUserID Then
                        blnPreviouslyUsed = True
                        Exit For
                    End If
                End If
            Next
            Return blnPreviouslyUsed
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
