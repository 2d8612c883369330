Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures

''' <summary>
''' AccountDC reads and writes TTEC_ACCOUNT rows, keyed by User_ID, on whichever of MySQL,
''' SQL Server or SQLite getDatabaseType names, through DCDatabase.
''' </summary>
Public Class AccountDC
    Inherits MarshalByRefObject
    Implements IAccount

#Region " Methods "
    Public Function GetBusinessRules() As Business.Rules.Base.Errors.BusinessErrors Implements IAccount.GetBusinessRules
        Return Business.Rules.Base.Validate.Validation.GetBusinessRules(Me)
    End Function

    Public Function LoadProxy() As DataSet Implements IAccount.LoadProxy
        Return DCDatabase.GetData("Account", "SELECT * FROM TTEC_ACCOUNT ORDER BY User_ID ASC", "Load Account")
    End Function

    Public Function LoadRecords(ByVal strCRNumber As String) As DataSet Implements IAccount.LoadRecords
        Return DCDatabase.GetData("Account", "SELECT * FROM TTEC_ACCOUNT WHERE (CR_Number = @CR_Number) ORDER BY User_ID ASC", "Load Account", _
                       "CR_Number", strCRNumber)
    End Function

    Public Function LoadUserAccount(ByVal strCRNumber As String) As DataSet Implements IAccount.LoadUserAccount
        Return DCDatabase.GetData("Account", "SELECT User_ID, Name_1, Account_Type_For_Menu FROM TTEC_ACCOUNT WHERE (CR_Number = @CR_Number) ORDER BY User_ID ASC", _
                       "Load User Account", "CR_Number", strCRNumber)
    End Function

    ''' <summary>
    ''' Returns an empty structure when no row has this User_ID.
    ''' </summary>
    Public Function LoadRecord(ByVal strUserID As String) As structAccount Implements IAccount.LoadRecord
        Dim dsTemp As DataSet = DCDatabase.GetData("Account", "SELECT * FROM TTEC_ACCOUNT WHERE (User_ID = @User_ID)", "Load Account", "User_ID", strUserID)
        Dim sAccount As New structAccount
        If dsTemp.Tables.Count > 0 AndAlso dsTemp.Tables(0).Rows.Count > 0 Then
            With dsTemp.Tables(0).Rows(0)
                sAccount.UserID = Convert.ToString(.Item("User_ID"))
                sAccount.Name1 = Convert.ToString(.Item("Name_1"))
                sAccount.Name2 = Convert.ToString(.Item("Name_2"))
                sAccount.Name3 = Convert.ToString(.Item("Name_3"))
                sAccount.Address1 = Convert.ToString(.Item("Address_1"))
                sAccount.Address2 = Convert.ToString(.Item("Address_2"))
                sAccount.TelephoneNumber = Convert.ToString(.Item("Telephone_Number"))
                sAccount.FaxNumber = Convert.ToString(.Item("Fax_Number"))
                sAccount.Email = Convert.ToString(.Item("Email"))
                sAccount.Password = Convert.ToString(.Item("Password"))
                sAccount.PasswordChangeDate = DCDatabase.ToDate(.Item("Password_Change_Date"))
                If Not IsDBNull(.Item("Password_Change_Count")) Then sAccount.PasswordChangeCount = Convert.ToInt32(.Item("Password_Change_Count"))
                sAccount.Role = Convert.ToString(.Item("Role"))
                sAccount.Department = Convert.ToString(.Item("Department"))
                sAccount.Nationality = Convert.ToString(.Item("Nationality"))
                sAccount.ICNumber = Convert.ToString(.Item("IC_Number"))
                sAccount.MailboxID = Convert.ToString(.Item("Mailbox_ID"))
                sAccount.MailboxTypeForSequence = Convert.ToString(.Item("Mailbox_Type_For_Sequence"))
                sAccount.RegistrationDate = DCDatabase.ToDate(.Item("Registration_Date"))
                sAccount.CRNumber = Convert.ToString(.Item("CR_Number"))
                sAccount.AccountTypeForMenu = Convert.ToString(.Item("Account_Type_For_Menu"))
                sAccount.SerialKey = Convert.ToString(.Item("Serial_Key"))
                sAccount.DBExtPath = Convert.ToString(.Item("DB_Ext_Path"))
                sAccount.TimeStamp = DCDatabase.ToDate(.Item("Time_Stamp"))
                If Not IsDBNull(.Item("User_Login_Status")) Then sAccount.UserLoginStatus = Convert.ToInt32(.Item("User_Login_Status"))
                sAccount.UserLastLoginDateTime = DCDatabase.ToDate(.Item("User_Last_Login_DateTime"))
                sAccount.UserLastLogoutDateTime = DCDatabase.ToDate(.Item("User_Last_Logout_DateTime"))
                sAccount.UserLastLoginHostName = Convert.ToString(.Item("User_Last_Login_HostName"))
                sAccount.UserLastLoginHostIP = Convert.ToString(.Item("User_Last_Login_HostIP"))
            End With
        End If
        Return sAccount
    End Function

    ''' <summary>
    ''' Inserts a new row. The login fields start from the structure (status 0, no login yet).
    ''' </summary>
    Public Sub Save(ByVal sAccount As structAccount, ByRef strUserID As String) Implements IAccount.Save
        DCDatabase.Execute("Account", "INSERT INTO TTEC_ACCOUNT (User_ID, Name_1, Name_2, Name_3, Address_1, Address_2, Telephone_Number, Fax_Number, Email, " & _
                "Password, Password_Change_Date, Password_Change_Count, Role, Department, Nationality, IC_Number, Mailbox_ID, " & _
                "Mailbox_Type_For_Sequence, Registration_Date, CR_Number, Account_Type_For_Menu, Serial_Key, DB_Ext_Path, Time_Stamp, " & _
                "User_Login_Status) VALUES (@User_ID, @Name_1, @Name_2, @Name_3, @Address_1, @Address_2, @Telephone_Number, @Fax_Number, " & _
                "@Email, @Password, @Password_Change_Date, @Password_Change_Count, @Role, @Department, @Nationality, @IC_Number, " & _
                "@Mailbox_ID, @Mailbox_Type_For_Sequence, @Registration_Date, @CR_Number, @Account_Type_For_Menu, @Serial_Key, " & _
                "@DB_Ext_Path, @Time_Stamp, @User_Login_Status)", "Save Account", _
                "User_ID", sAccount.UserID, _
                "Name_1", sAccount.Name1, "Name_2", sAccount.Name2, "Name_3", sAccount.Name3, _
                "Address_1", sAccount.Address1, "Address_2", sAccount.Address2, _
                "Telephone_Number", sAccount.TelephoneNumber, "Fax_Number", sAccount.FaxNumber, "Email", sAccount.Email, _
                "Password", sAccount.Password, "Password_Change_Date", sAccount.PasswordChangeDate, _
                "Password_Change_Count", sAccount.PasswordChangeCount, "Role", sAccount.Role, "Department", sAccount.Department, _
                "Nationality", sAccount.Nationality, "IC_Number", sAccount.ICNumber, "Mailbox_ID", sAccount.MailboxID, _
                "Mailbox_Type_For_Sequence", sAccount.MailboxTypeForSequence, "Registration_Date", sAccount.RegistrationDate, _
                "CR_Number", sAccount.CRNumber, "Account_Type_For_Menu", sAccount.AccountTypeForMenu, _
                "Serial_Key", sAccount.SerialKey, "DB_Ext_Path", sAccount.DBExtPath, "Time_Stamp", Date.Now, _
                "User_Login_Status", sAccount.UserLoginStatus)
    End Sub

    ''' <summary>
    ''' Rewrites the row whose User_ID is strUserID. The login fields are left to
    ''' UpdateUserLoginStatus.
    ''' </summary>
    Public Sub Update(ByVal sAccount As structAccount, ByRef strUserID As String) Implements IAccount.Update
        DCDatabase.Execute("Account", "UPDATE TTEC_ACCOUNT SET Name_1 = @Name_1, Name_2 = @Name_2, Name_3 = @Name_3, Address_1 = @Address_1, " & _
                "Address_2 = @Address_2, Telephone_Number = @Telephone_Number, Fax_Number = @Fax_Number, Email = @Email, " & _
                "Password = @Password, Password_Change_Date = @Password_Change_Date, Password_Change_Count = @Password_Change_Count, " & _
                "Role = @Role, Department = @Department, Nationality = @Nationality, IC_Number = @IC_Number, Mailbox_ID = @Mailbox_ID, " & _
                "Mailbox_Type_For_Sequence = @Mailbox_Type_For_Sequence, Registration_Date = @Registration_Date, CR_Number = @CR_Number, " & _
                "Account_Type_For_Menu = @Account_Type_For_Menu, Serial_Key = @Serial_Key, DB_Ext_Path = @DB_Ext_Path, " & _
                "Time_Stamp = @Time_Stamp WHERE (User_ID = @User_ID)", "Update Account", _
                "Name_1", sAccount.Name1, "Name_2", sAccount.Name2, "Name_3", sAccount.Name3, _
                "Address_1", sAccount.Address1, "Address_2", sAccount.Address2, _
                "Telephone_Number", sAccount.TelephoneNumber, "Fax_Number", sAccount.FaxNumber, "Email", sAccount.Email, _
                "Password", sAccount.Password, "Password_Change_Date", sAccount.PasswordChangeDate, _
                "Password_Change_Count", sAccount.PasswordChangeCount, "Role", sAccount.Role, "Department", sAccount.Department, _
                "Nationality", sAccount.Nationality, "IC_Number", sAccount.ICNumber, "Mailbox_ID", sAccount.MailboxID, _
                "Mailbox_Type_For_Sequence", sAccount.MailboxTypeForSequence, "Registration_Date", sAccount.RegistrationDate, _
                "CR_Number", sAccount.CRNumber, "Account_Type_For_Menu", sAccount.AccountTypeForMenu, _
                "Serial_Key", sAccount.SerialKey, "DB_Ext_Path", sAccount.DBExtPath, "Time_Stamp", Date.Now, _
                "User_ID", strUserID)
    End Sub

    ''' <summary>
    ''' Stores the new password, dates the change now and counts it.
    ''' </summary>
    Public Sub ChangePassword(ByVal strUserID As String, ByVal strPassword As String) Implements IAccount.ChangePassword
        DCDatabase.Execute("Account", "UPDATE TTEC_ACCOUNT SET Password = @Password, Password_Change_Date = @Password_Change_Date, " & _
                "Password_Change_Count = IFNULL(Password_Change_Count, 0) + 1, Time_Stamp = @Time_Stamp WHERE (User_ID = @User_ID)", _
                "Change Password", "Password", strPassword, "Password_Change_Date", Date.Now, "Time_Stamp", Date.Now, "User_ID", strUserID)
    End Sub

    ''' <summary>
    ''' strAction "LOGOUT" records the logout time; any other action records a login with its host.
    ''' </summary>
    Public Sub UpdateUserLoginStatus(ByVal strAction As String, ByVal strUserID As String, ByVal intUserLoginStatus As Integer, _
                                     ByVal strUserLastLoginHostName As String, ByVal strUserLastLoginHostIP As String, _
                                     ByVal dtLogonDateTime As DateTime) Implements IAccount.UpdateUserLoginStatus
        If UCase(Trim(strAction)) = "LOGOUT" Then
            DCDatabase.Execute("Account", "UPDATE TTEC_ACCOUNT SET User_Login_Status = @User_Login_Status, User_Last_Logout_DateTime = @Logon_DateTime " & _
                    "WHERE (User_ID = @User_ID)", "Update Login Status", _
                    "User_Login_Status", intUserLoginStatus, "Logon_DateTime", dtLogonDateTime, "User_ID", strUserID)
        Else
            DCDatabase.Execute("Account", "UPDATE TTEC_ACCOUNT SET User_Login_Status = @User_Login_Status, User_Last_Login_DateTime = @Logon_DateTime, " & _
                    "User_Last_Login_HostName = @HostName, User_Last_Login_HostIP = @HostIP WHERE (User_ID = @User_ID)", "Update Login Status", _
                    "User_Login_Status", intUserLoginStatus, "Logon_DateTime", dtLogonDateTime, _
                    "HostName", strUserLastLoginHostName, "HostIP", strUserLastLoginHostIP, "User_ID", strUserID)
        End If
    End Sub

    Public Sub Delete(ByVal strUserID As String) Implements IAccount.Delete
        DCDatabase.Execute("Account", "DELETE FROM TTEC_ACCOUNT WHERE (User_ID = @User_ID)", "Delete Account", "User_ID", strUserID)
    End Sub

    ''' <summary>
    ''' Removes every account, with no condition. Callers ask first.
    ''' </summary>
    Public Sub DeleteProxy() Implements IAccount.DeleteProxy
        DCDatabase.Execute("Account", "DELETE FROM TTEC_ACCOUNT", "Delete All Accounts")
    End Sub
#End Region

End Class
