Option Explicit On
Option Strict On

Imports CalnoRix.Utilities
Imports TradEConnectShared
Imports TradEConnectShared.Interfaces

''' <summary>
''' Shared keyed store with one entry per trimmed UserID. Entries sit in the Hashtable behind
''' DictionaryBase, so key lookups are case-sensitive.
''' </summary>
Public Class AccountMgr
    Inherits System.Collections.DictionaryBase

    Private Shared mobjAccountMgr As AccountMgr

    Public Shared Function GetInstance() As AccountMgr
        'the caller do not needs to use object
        'to instantiate AccountMgr class
        'instead, caller can call this static function
        'to get an instance of AccountMgr
        If mobjAccountMgr Is Nothing Then
            ' Construction runs Load, so the first call reaches the data service. If that throws,
            ' the field stays Nothing and the next call tries again.
            mobjAccountMgr = New AccountMgr
        End If
        Return mobjAccountMgr
    End Function

    Protected Sub New()
        'To ensure a client can only get
        'AccountMgr instance via GetInstance()
        'remove any publicly defined Sub New
        'this Sub New() shall be made private
        'in Base class
        'all derived class shall made their own
        'Sub New at protected level in their 
        'derived class so that its derived class
        'shall not be able to inherit singleton property
        'by making its constructor visible as public
        'The lowest level in a class hierarchy
        'shall have their Sub New() in Private level

        Load()

    End Sub

    Public Sub Add(ByVal obj As Account)
        ' The key is the UserID as trimmed by Load. A second account with the same UserID throws
        ' ArgumentException and stops the load.
        Dictionary.Add(obj.UserID, obj)
    End Sub

    ''' <summary>
    ''' Returns Nothing when the key is absent. The key must equal the stored UserID exactly,
    ''' including case.
    ''' </summary>
    Public Function Item(ByVal Key As Object) As Account
        ' The Item property is called when you attempt to return an object
        ' by using the Item method of the collection. The Key parameter
        ' that you pass in should match the Key argument that was used
        ' to set the object reference when you used the Add method to 
        ' add the object to the collection.
        'this key will come from a text box and must
        'first convert into real actual type which could
        'be either a string, an integer or an object
        'for the key to add to collection.
        Return DirectCast(Dictionary(Key), Account)
    End Function

    ''' <summary>
    ''' Removing a key that is not present does nothing.
    ''' </summary>
    Public Sub Remove(ByVal Key As Object)
        ' The Remove method removes an object from the collection.
        ' The Key parameter that you pass in should be the same as
        ' the Key argument that was used to set the object reference
        ' when you used the Add method to add the object to the 
        ' collection.
        'this key will come from a text box and must
        'first convert into real actual type which could
        'be either a string, an integer or an object
        'for the key to add to collection
        Dictionary.Remove(Key)
    End Sub

    Private Sub Load()
        Dim dr As DataRow
        Dim oDataSet As DataSet

        Dim account As IAccount = New TradEConnectDC.AccountDC
        oDataSet = account.LoadProxy
        account = Nothing

        Dim mobjAccount As Account
        ' Only the first table of the returned DataSet is read.
        For Each dr In oDataSet.Tables(0).Rows
            ' The constructor gets the untrimmed User_ID, while the key used by Add comes from the
            ' trimmed UserID set below.
            mobjAccount = New Account(Convert.ToString(dr("User_ID")))
            With mobjAccount
                ' Every property assignment for the row stays between Loading = True and Loading =
                ' False; keep new fields inside this bracket.
                .Loading = True
                ' Convert.ToString turns DBNull into an empty string, so these Trim calls never
                ' see Nothing.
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
                If IsDBNull(dr("Password_Change_Date")) Then
                    .PasswordChangeDate = CalnoRixConstant.MinDate
                Else
                    .PasswordChangeDate = Convert.ToDateTime(dr("Password_Change_Date"))
                End If
                ' Must hold a value, since Convert.ToInt32 throws InvalidCastException on DBNull.
                .PasswordChangeCount = Convert.ToInt32(dr("Password_Change_Count"))
                .Role = Convert.ToString(dr("Role")).Trim
                .Department = Convert.ToString(dr("Department")).Trim
                .Nationality = Convert.ToString(dr("Nationality")).Trim
                .ICNumber = Convert.ToString(dr("IC_Number")).Trim
                .MailboxID = Convert.ToString(dr("Mailbox_ID")).Trim
                .MailboxTypeForSequence = Convert.ToString(dr("Mailbox_Type_For_Sequence")).Trim
                If IsDBNull(dr("Registration_Date")) Then
                    .RegistrationDate = CalnoRixConstant.MinDate
                Else
                    .RegistrationDate = Convert.ToDateTime(dr("Registration_Date"))
                End If
                .CRNumber = Convert.ToString(dr("CR_Number")).Trim
                .AccountTypeForMenu = Convert.ToString(dr("Account_Type_For_Menu")).Trim
                .SerialKey = Convert.ToString(dr("Serial_Key")).Trim
                .UserLoginStatus = Convert.ToInt32(dr("User_Login_Status"))
                If IsDBNull(dr("User_Last_Login_DateTime")) Then
                    .UserLastLoginDateTime = CalnoRixConstant.MinDate
                Else
                    .UserLastLoginDateTime = Convert.ToDateTime(dr("User_Last_Login_DateTime"))
                End If
                .UserLastLoginHostName = Convert.ToString(dr("User_Last_Login_HostName"))
                .UserLastLoginHostIP = Convert.ToString(dr("User_Last_Login_HostIP"))
                If IsDBNull(dr("User_Last_Logout_DateTime")) Then
                    .UserLastLogoutDateTime = CalnoRixConstant.MinDate
                Else
                    .UserLastLogoutDateTime = Convert.ToDateTime(dr("User_Last_Logout_DateTime"))
                End If
                .Loading = False
            End With
            Add(mobjAccount)
        Next
        oDataSet = Nothing
    End Sub

    Public Sub Refresh()
        ' The store is emptied before reloading, so a failing Load leaves it empty or partly
        ' filled.
        Dictionary.Clear()
        Load()
    End Sub

    ''' <summary>
    ''' Always builds a new instance and reloads. Callers still holding an earlier instance keep its
    ''' old data.
    ''' </summary>
    Public Shared Function GetInstanceRefresh() As AccountMgr
        'the caller do not needs to use object
        'to instantiate AccountMgr class
        'instead, caller can call this static function
        'to get an instance of AccountMgr
        mobjAccountMgr = New AccountMgr
        Return mobjAccountMgr
    End Function
End Class
