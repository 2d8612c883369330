' Holds one user account as a business object. Each property setter stores its value and, unless
' the base class reports Loading, calls Validate with the property's own name, so the string
' passed must match the property. Data moves through two copies of structAccount: LoadRecord fills
' msAccount from the AccountDC data component and LoadObject copies it into the fields, while Save
' and Update copy the fields into sAccount and pass it back to AccountDC. Writes happen only when
' mobjRules is empty and mblnDirty is set, and each successful write raises a change event and
' clears the dirty flag. ChangePassword and UpdateUserLoginStatus ignore the object's state and
' pass their arguments straight to the data component.
Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports TradEConnectDC
Imports TradEConnectShared
Imports TradEConnectShared.Errors
Imports Business.Rules.Base.Errors
Imports TradEConnectShared.Structures


''' <summary>
''' DebuggerStepThrough makes the debugger step over this class's members rather than into them
''' while stepping through calling code.
''' </summary>
<System.Diagnostics.DebuggerStepThrough()> Public Class Account
    Inherits BusinessBase
    Public Event Errs(ByVal obj As BusinessErrors)

#Region "Variable Declaration"

    ''' <summary>
    ''' Copy last read by LoadRecord. LoadObject and Rollback read from it, and Save and Update
    ''' never write to it, so Rollback returns to the loaded values even after a save.
    ''' </summary>
    Private msAccount As structAccount
    Private mstrUserID As String = ""
    Private mstrName1 As String = ""
    Private mstrName2 As String = ""
    Private mstrName3 As String = ""
    Private mstrAddress1 As String = ""
    Private mstrAddress2 As String = ""
    Private mstrTelephoneNumber As String = ""
    Private mstrFaxNumber As String = ""
    Private mstrEmail As String = ""
    Private mstrPassword As String = ""
    Private mstrConfirmPassword As String = ""
    ''' <summary>
    ''' A VB Date set to Nothing holds its default value, DateTime.MinValue, so any date never
    ''' assigned is compared and saved as that minimum.
    ''' </summary>
    Private mdtePasswordChangeDate As Date = Nothing
    Private mintPasswordChangeCount As Integer = 0
    Private mstrRole As String = ""
    Private mstrDepartment As String = ""
    Private mstrNationality As String = ""
    Private mstrICNumber As String = ""
    Private mstrMailboxID As String = ""
    Private mstrMailboxTypeForSequence As String = ""
    Private mstrCRNumber As String = ""
    Private mdteRegistrationDate As Date = Nothing
    Private mstrAccountTypeForMenu As String = ""
    Private mstrSerialKey As String = ""
    Private mdteTimeStamp As Date = Nothing
    ''' <summary>
    ''' The only backing field whose property setter never calls Validate.
    ''' </summary>
    Private mstrDBExtPath As String = ""
    Private mintUserLoginStatus As Integer = 0
    Private mdteUserLastLoginDateTime As Date = Nothing
    Private mdteUserLastLogoutDateTime As Date = Nothing
    Private mstrUserLastLoginHostName As String = ""
    Private mstrUserLastLoginHostIP As String = ""
    ''' <summary>
    ''' Outgoing buffer for Save and Update. It is a field, so values written by one call stay in it
    ''' for the next; for example, the UserID written by Save is still there when Update runs,
    ''' because Update does not assign it.
    ''' </summary>
    Private sAccount As structAccount
#End Region

#Region "Properties"

    ''' <summary>
    ''' UserID and Name1 assign and validate on every set, even when the value is unchanged. Most
    ''' other setters skip equal values.
    ''' </summary>
    <NotEmpty(), MaxLength(20), Attributes.NotNull(), Attributes.DisplayName("User ID")> Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            mstrUserID = Value
            If Not Loading Then
                Validate("UserID")
            End If
        End Set
    End Property

    <NotEmpty(), MaxLength(100), Attributes.NotNull(), Attributes.DisplayName("Name 1")> Public Property Name1() As String
        Get
            Return mstrName1
        End Get
        Set(ByVal Value As String)
            mstrName1 = Value
            If Not Loading Then
                Validate("Name1")
            End If
        End Set
    End Property

    <MaxLength(35), Attributes.DisplayName("Name 2")> Public Property Name2() As String
        Get
            Return mstrName2
        End Get
        Set(ByVal Value As String)
            ' Only the stored value is trimmed before comparing. For example, with "Main St "
            ' stored, setting "Main St" compares equal, so nothing is assigned or validated and
            ' the trailing space stays. With "Main St" stored, setting "Main St " differs and is
            ' stored. The other trimmed setters below follow the same rule.
            If mstrName2.Trim <> Value Then
                mstrName2 = Value
                If Not Loading Then
                    Validate("Name2")
                End If
            End If
        End Set
    End Property

    <MaxLength(35), Attributes.DisplayName("Name 3")> Public Property Name3() As String
        Get
            Return mstrName3
        End Get
        Set(ByVal Value As String)
            If mstrName3.Trim <> Value Then
                mstrName3 = Value
                If Not Loading Then
                    Validate("Name3")
                End If
            End If
        End Set
    End Property

    <Attributes.DisplayName("Address 1"), MaxLength(70)> Public Property Address1() As String
        Get
            Return mstrAddress1
        End Get
        Set(ByVal Value As String)
            If mstrAddress1.Trim <> Value Then
                mstrAddress1 = Value
                If Not Loading Then
                    Validate("Address1")
                End If
            End If
        End Set
    End Property

    <MaxLength(70), Attributes.DisplayName("Address 2")> Public Property Address2() As String
        Get
            Return mstrAddress2
        End Get
        Set(ByVal Value As String)
            If mstrAddress2.Trim <> Value Then
                mstrAddress2 = Value
                If Not Loading Then
                    Validate("Address2")
                End If
            End If
        End Set
    End Property

    <MaxLength(25), Attributes.DisplayName("Telephone Number")> Public Property TelephoneNumber() As String
        Get
            Return mstrTelephoneNumber
        End Get
        Set(ByVal Value As String)
            If mstrTelephoneNumber.Trim <> Value Then
                mstrTelephoneNumber = Value
                If Not Loading Then
                    Validate("TelephoneNumber")
                End If
            End If
        End Set
    End Property

    <Attributes.DisplayName("Fax Number"), MaxLength(25)> Public Property FaxNumber() As String
        Get
            Return mstrFaxNumber
        End Get
        Set(ByVal Value As String)
            If mstrFaxNumber.Trim <> Value Then
                mstrFaxNumber = Value
                If Not Loading Then
                    Validate("FaxNumber")
                End If
            End If
        End Set
    End Property

    <MaxLength(50), Attributes.DisplayName("Email")> Public Property Email() As String
        Get
            Return mstrEmail
        End Get
        Set(ByVal Value As String)
            If mstrEmail.Trim <> Value Then
                mstrEmail = Value
                If Not Loading Then
                    Validate("Email")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Set Password before ConfirmPassword, because the ConfirmPassword setter compares against
    ''' whatever mstrPassword holds at that moment.
    ''' </summary>
    <Attributes.DisplayName("Password"), MaxLength(500)> Public Property Password() As String
        Get
            Return mstrPassword
        End Get
        Set(ByVal Value As String)
            If mstrPassword.Trim <> Value Then
                mstrPassword = Value
                If Not Loading Then
                    Validate("Password")
                End If
            End If
        End Set
    End Property

    <Attributes.DisplayName("Confirm Password"), MaxLength(500)> Public Property ConfirmPassword() As String
        Get
            Return mstrConfirmPassword
        End Get
        Set(ByVal Value As String)
            Try
                ' On a mismatch, the thrown exception goes straight to the Catch block. That block
                ' flags "Confirm Password" in mobjRules, stores the value anyway, marks the object
                ' dirty and rethrows. The caller therefore sees the exception, and Save and Update
                ' stay blocked while the entry is flagged.
                If Value <> mstrPassword Then
                    Throw New PasswordDoesntMatchConfirm
                Else
                    ' A match clears the same entry. Its key is "Confirm Password" with a space,
                    ' which is a different string from the "ConfirmPassword" name passed to
                    ' Validate below.
                    mobjRules.BrokenRule("Confirm Password", False)
                End If
                If mstrConfirmPassword.Trim <> Value Then
                    mstrConfirmPassword = Value
                    If Not Loading Then
                        Validate("ConfirmPassword")
                    End If
                End If
            Catch e As Exception
                mobjRules.BrokenRule("Confirm Password", True)
                ' The mismatching value is stored and the dirty flag set whether or not Loading is
                ' true, because this path does not check Loading.
                mstrConfirmPassword = Value
                mblnDirty = True
                Throw e
            End Try
        End Set
    End Property

    <Attributes.DisplayName("Password Change Date")> Public Property PasswordChangeDate() As Date
        Get
            Return mdtePasswordChangeDate
        End Get
        Set(ByVal Value As Date)
            If mdtePasswordChangeDate <> Value Then
                mdtePasswordChangeDate = Value
                If Not Loading Then
                    Validate("PasswordChangeDate")
                End If
            End If
        End Set
    End Property

    <Attributes.DisplayName("Password Change Count")> Public Property PasswordChangeCount() As Integer
        Get
            Return mintPasswordChangeCount
        End Get
        Set(ByVal Value As Integer)
            If mintPasswordChangeCount <> Value Then
                mintPasswordChangeCount = Value
                If Not Loading Then
                    Validate("PasswordChangeCount")
                End If
            End If
        End Set
    End Property

    <Attributes.DisplayName("Role"), MaxLength(3)> Public Property Role() As String
        Get
            Return mstrRole
        End Get
        Set(ByVal Value As String)
            ' From Role onward, setters compare without Trim, so only an exact match skips the
            ' assignment.
            If mstrRole <> Value Then
                mstrRole = Value
                If Not Loading Then
                    Validate("Role")
                End If
            End If
        End Set
    End Property

    <Attributes.DisplayName("Department"), MaxLength(35)> Public Property Department() As String
        Get
            Return mstrDepartment
        End Get
        Set(ByVal Value As String)
            If mstrDepartment <> Value Then
                mstrDepartment = Value
                If Not Loading Then
                    Validate("Department")
                End If
            End If
        End Set
    End Property

    <MaxLength(20), Attributes.DisplayName("Nationality")> Public Property Nationality() As String
        Get
            Return mstrNationality
        End Get
        Set(ByVal Value As String)
            If mstrNationality <> Value Then
                mstrNationality = Value
                If Not Loading Then
                    Validate("Nationality")
                End If
            End If
        End Set
    End Property

    <Attributes.DisplayName("IC Number"), MaxLength(17)> Public Property ICNumber() As String
        Get
            Return mstrICNumber
        End Get
        Set(ByVal Value As String)
            If mstrICNumber <> Value Then
                mstrICNumber = Value
                If Not Loading Then
                    Validate("ICNumber")
                End If
            End If
        End Set
    End Property

    <Attributes.DisplayName("Mailbox ID"), MaxLength(20)> Public Property MailboxID() As String
        Get
            Return mstrMailboxID
        End Get
        Set(ByVal Value As String)
            If mstrMailboxID <> Value Then
                mstrMailboxID = Value
                If Not Loading Then
                    Validate("MailboxID")
                End If
            End If
        End Set
    End Property

    <MaxLength(10), Attributes.DisplayName("Mailbox Type For Sequence")> Public Property MailboxTypeForSequence() As String
        Get
            Return mstrMailboxTypeForSequence
        End Get
        Set(ByVal Value As String)
            If mstrMailboxTypeForSequence <> Value Then
                mstrMailboxTypeForSequence = Value
                If Not Loading Then
                    Validate("MailboxTypeForSequence")
                End If
            End If
        End Set
    End Property

    <MaxLength(20), Attributes.DisplayName("CR Number")> Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            If mstrCRNumber <> Value Then
                mstrCRNumber = Value
                If Not Loading Then
                    Validate("CRNumber")
                End If
            End If
        End Set
    End Property

    <Attributes.DisplayName("Registration Date")> Public Property RegistrationDate() As Date
        Get
            Return mdteRegistrationDate
        End Get
        Set(ByVal Value As Date)
            If mdteRegistrationDate <> Value Then
                mdteRegistrationDate = Value
                If Not Loading Then
                    Validate("RegistrationDate")
                End If
            End If
        End Set
    End Property

    <MaxLength(10), Attributes.DisplayName("Account Type For Menu")> Public Property AccountTypeForMenu() As String
        Get
            Return mstrAccountTypeForMenu
        End Get
        Set(ByVal Value As String)
            If mstrAccountTypeForMenu <> Value Then
                mstrAccountTypeForMenu = Value
                If Not Loading Then
                    Validate("AccountTypeForMenu")
                End If
            End If
        End Set
    End Property

    <Attributes.DisplayName("Serial Key"), MaxLength(50)> Public Property SerialKey() As String
        Get
            Return mstrSerialKey
        End Get
        Set(ByVal Value As String)
            If mstrSerialKey <> Value Then
                mstrSerialKey = Value
                If Not Loading Then
                    Validate("SerialKey")
                End If
            End If
        End Set
    End Property

    <MaxLength(100), Attributes.DisplayName("DBExtPath")> Public Property DBExtPath() As String
        Get
            Return mstrDBExtPath
        End Get
        Set(ByVal Value As String)
            ' No Validate call here, so the MaxLength attribute on DBExtPath is not checked when
            ' the value is set.
            If mstrDBExtPath <> Value Then
                mstrDBExtPath = Value
            End If
        End Set
    End Property

    <Attributes.DisplayName("User Login Status")> Public Property UserLoginStatus() As Integer
        Get
            Return mintUserLoginStatus
        End Get
        Set(ByVal Value As Integer)
            If mintUserLoginStatus <> Value Then
                mintUserLoginStatus = Value
                If Not Loading Then
                    Validate("UserLoginStatus")
                End If
            End If
        End Set
    End Property

    <Attributes.DisplayName("User Last Login DateTime")> Public Property UserLastLoginDateTime() As Date
        Get
            Return mdteUserLastLoginDateTime
        End Get
        Set(ByVal Value As Date)
            If mdteUserLastLoginDateTime <> Value Then
                mdteUserLastLoginDateTime = Value
                If Not Loading Then
                    Validate("UserLastLoginDateTime")
                End If
            End If
        End Set
    End Property

    <Attributes.DisplayName("User Last Logout DateTime")> Public Property UserLastLogoutDateTime() As Date
        Get
            Return mdteUserLastLogoutDateTime
        End Get
        Set(ByVal Value As Date)
            If mdteUserLastLogoutDateTime <> Value Then
                mdteUserLastLogoutDateTime = Value
                If Not Loading Then
                    Validate("UserLastLogoutDateTime")
                End If
            End If
        End Set
    End Property

    <Attributes.DisplayName("User Last Login HostName")> Public Property UserLastLoginHostName() As String
        Get
            Return mstrUserLastLoginHostName
        End Get
        Set(ByVal Value As String)
            If mstrUserLastLoginHostName <> Value Then
                mstrUserLastLoginHostName = Value
                If Not Loading Then
                    Validate("UserLastLoginHostName")
                End If
            End If
        End Set
    End Property

    <Attributes.DisplayName("User Last Login HostIP")> Public Property UserLastLoginHostIP() As String
        Get
            Return mstrUserLastLoginHostIP
        End Get
        Set(ByVal Value As String)
            If mstrUserLastLoginHostIP <> Value Then
                mstrUserLastLoginHostIP = Value
                If Not Loading Then
                    Validate("UserLastLoginHostIP")
                End If
            End If
        End Set
    End Property

#End Region

#Region "New"
    Sub New()
        ' UserID is flagged as broken from the start, so mobjRules.Count is at least one for a
        ' new, empty object. Save and Update then do nothing until that entry is cleared.
        mobjRules = New BrokenRules()
        mobjRules.BrokenRule("UserID", True)
    End Sub

    ''' <summary>
    ''' The key is written to the field directly, bypassing the setter's validation, and no rule is
    ''' flagged. The usual next step is LoadRecord, which reads by this UserID.
    ''' </summary>
    Sub New(ByVal strUserID As String)
        mobjRules = New BrokenRules()

        mstrUserID = strUserID

    End Sub
#End Region

#Region "Methods"

    ''' <summary>
    ''' Lists and bindings that call ToString show the account's UserID.
    ''' </summary>
    Overrides Function ToString() As String
        Return mstrUserID
    End Function

    ''' <summary>
    ''' The lookup uses the current CRNumber, not UserID, so CRNumber must be set first. The empty
    ''' DataSet created here is replaced by the data component's result, and any exception is
    ''' rethrown to the caller.
    ''' </summary>
    Public Function LoadRecords() As DataSet
        'reads the data
        Dim ads As New DataSet
        Try

            Dim db As Interfaces.IAccount = New AccountDC()
            ads = db.LoadRecords(mstrCRNumber)
            db = Nothing

        Catch ex As Exception
            Throw ex
        End Try
        Return ads
    End Function


    ''' <summary>
    ''' mstrUserID must already be set, either through the constructor or the property, because it
    ''' is the only key passed. The result replaces msAccount before LoadObject copies it into the
    ''' fields.
    ''' </summary>
    Public Sub LoadRecord()
        'reads the data
        Try

            Dim db As Interfaces.IAccount = New AccountDC()
            msAccount = db.LoadRecord(mstrUserID)
            db = Nothing
            LoadObject()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The first five values are copied straight into fields, skipping setters and validation. The
    ''' rest go through the property setters, which skip unchanged values and validate unless
    ''' Loading is true. ConfirmPassword is not filled, so it keeps whatever was last set.
    ''' </summary>
    Private Sub LoadObject()
        'Fill variables
        mstrUserID = msAccount.UserID
        mstrName1 = msAccount.Name1
        mstrName2 = msAccount.Name2
        mstrName3 = msAccount.Name3
        mstrPassword = msAccount.Password
        ' From here on, assignments run the setters. A value equal to the current one is not
        ' reassigned or validated.
        ICNumber = msAccount.ICNumber
        TelephoneNumber = msAccount.TelephoneNumber
        FaxNumber = msAccount.FaxNumber
        Email = msAccount.Email
        Role = msAccount.Role
        RegistrationDate = msAccount.RegistrationDate
        PasswordChangeDate = msAccount.PasswordChangeDate
        PasswordChangeCount = msAccount.PasswordChangeCount
        Nationality = msAccount.Nationality
        MailboxID = msAccount.MailboxID
        MailboxTypeForSequence = msAccount.MailboxTypeForSequence
        Department = msAccount.Department
        Address1 = msAccount.Address1
        Address2 = msAccount.Address2
        CRNumber = msAccount.CRNumber
        AccountTypeForMenu = msAccount.AccountTypeForMenu
        SerialKey = msAccount.SerialKey
        ' The DBExtPath setter never validates, so a loaded path is accepted as is.
        DBExtPath = msAccount.DBExtPath
        ' The login-status fields are loaded here, but Save and Update never copy them into
        ' sAccount. Only UpdateUserLoginStatus sends such values to the data component.
        UserLoginStatus = msAccount.UserLoginStatus
        UserLastLoginDateTime = msAccount.UserLastLoginDateTime
        UserLastLoginHostName = msAccount.UserLastLoginHostName
        UserLastLoginHostIP = msAccount.UserLastLoginHostIP
        UserLastLogoutDateTime = msAccount.UserLastLogoutDateTime
    End Sub

    ''' <summary>
    ''' Reapplies the snapshot in msAccount from the last LoadRecord, overwriting edits made since.
    ''' Rollback itself does not change mblnDirty.
    ''' </summary>
    Public Sub Rollback()
        LoadObject()
    End Sub

    ''' <summary>
    ''' Deletes by mstrUserID only. The object's fields are left as they are, so calling Save
    ''' afterwards with the dirty flag set would send the same data again.
    ''' </summary>
    Public Sub Delete()
        'Delete the object from the database
        'call a specific data access method from a data component
        Try

            Dim db As Interfaces.IAccount = New AccountDC
            db.Delete(mstrUserID)
            db = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' DeleteProxy is called with no key, so this object's UserID plays no part in it.
    ''' </summary>
    Public Sub DeleteAll()

        'Delete all the object from the database
        'call a specific data access method from a data component
        Try

            Dim db As Interfaces.IAccount = New AccountDC
            db.DeleteProxy()
            db = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' If mobjRules has any entry, Save returns silently: no exception, no event, and mblnDirty is
    ''' unchanged. A caller needing to know whether anything was written must check the rules or the
    ''' dirty flag itself.
    ''' </summary>
    Public Sub Save()
        'Save the object to the database
        If mobjRules.Count = 0 Then
            Try
                'check if CSLA object is dirty and if it is call the Data Access Layer
                If mblnDirty Then
                    Dim strKey As String
                    Dim db As Interfaces.IAccount
                    strKey = mstrUserID
                    ' Save puts UserID inside the structure and also passes mstrUserID as a
                    ' separate argument. Update sets only the argument.
                    sAccount.UserID = mstrUserID
                    sAccount.Name1 = mstrName1
                    sAccount.Name2 = mstrName2
                    sAccount.Name3 = mstrName3
                    sAccount.Address1 = mstrAddress1
                    sAccount.Address2 = mstrAddress2
                    sAccount.TelephoneNumber = mstrTelephoneNumber
                    sAccount.FaxNumber = mstrFaxNumber
                    sAccount.Email = mstrEmail
                    sAccount.Password = mstrPassword
                    sAccount.PasswordChangeDate = mdtePasswordChangeDate
                    sAccount.PasswordChangeCount = mintPasswordChangeCount
                    sAccount.Role = mstrRole
                    sAccount.Department = mstrDepartment
                    sAccount.Nationality = mstrNationality
                    sAccount.ICNumber = mstrICNumber
                    sAccount.MailboxID = mstrMailboxID
                    sAccount.MailboxTypeForSequence = mstrMailboxTypeForSequence
                    sAccount.RegistrationDate = mdteRegistrationDate
                    sAccount.CRNumber = mstrCRNumber
                    sAccount.AccountTypeForMenu = mstrAccountTypeForMenu
                    sAccount.SerialKey = mstrSerialKey
                    sAccount.DBExtPath = mstrDBExtPath
                    db = New AccountDC
                    ' If the data component throws here, the event and the flag reset below are
                    ' skipped. mblnDirty stays True, so Save can be retried.
                    db.Save(sAccount, mstrUserID)
                    db = Nothing

                    'call the event of this class to the caller 
                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
                    'the object is no longer dirty
                    mblnDirty = False
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End If


    End Sub

    ''' <summary>
    ''' Uses the same gates as Save: no broken rules and a dirty object. It differs in leaving
    ''' sAccount.UserID unassigned and in raising an Updated change instead of Added.
    ''' </summary>
    Public Sub Update()
        If mobjRules.Count = 0 Then
            Try
                'check if CSLA object is dirty and if it is call the Data Access Layer
                If mblnDirty Then
                    Dim strKey As String
                    Dim db As Interfaces.IAccount
                    strKey = mstrUserID
                    ' sAccount.UserID is not set in this method. It keeps whatever an earlier Save
                    ' on this instance placed there, and the key reaches the data component only
                    ' as the second argument to Update.
                    sAccount.Name1 = mstrName1
                    sAccount.Name2 = mstrName2
                    sAccount.Name3 = mstrName3
                    sAccount.Address1 = mstrAddress1
                    sAccount.Address2 = mstrAddress2
                    sAccount.TelephoneNumber = mstrTelephoneNumber
                    sAccount.FaxNumber = mstrFaxNumber
                    sAccount.Email = mstrEmail
                    sAccount.Password = mstrPassword
                    sAccount.PasswordChangeDate = mdtePasswordChangeDate
                    sAccount.PasswordChangeCount = mintPasswordChangeCount
                    sAccount.Role = mstrRole
                    sAccount.Department = mstrDepartment
                    sAccount.Nationality = mstrNationality
                    sAccount.ICNumber = mstrICNumber
                    sAccount.MailboxID = mstrMailboxID
                    sAccount.MailboxTypeForSequence = mstrMailboxTypeForSequence
                    sAccount.RegistrationDate = mdteRegistrationDate
                    sAccount.CRNumber = mstrCRNumber
                    sAccount.AccountTypeForMenu = mstrAccountTypeForMenu
                    sAccount.SerialKey = mstrSerialKey
                    sAccount.DBExtPath = mstrDBExtPath

                    db = New AccountDC
                    ' On failure the lines below are skipped, so the object stays dirty and Update
                    ' can be retried.
                    db.Update(sAccount, mstrUserID)
                    db = Nothing

                    'call the event of this class to the caller 
                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))
                    'the object is no longer dirty
                    mblnDirty = False
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Works only from its arguments. It does not change mstrPassword, mobjRules or mblnDirty, and
    ''' it raises no change event, so this object's Password can differ from what the data component
    ''' stored until LoadRecord runs again.
    ''' </summary>
    Public Sub ChangePassword(ByVal strUserID As String, ByVal strPassword As String)
        Dim db As Interfaces.IAccount = New AccountDC
        db.ChangePassword(strUserID, strPassword)
        db = Nothing
    End Sub

    ''' <summary>
    ''' All six arguments go to the data component unchanged. The object's own login-status
    ''' properties are not updated, so they still show the values from the last LoadRecord.
    ''' </summary>
    Public Sub UpdateUserLoginStatus( _
                    ByVal strAction As String, _
                    ByVal strUserID As String, _
                    ByVal intUserLoginStatus As Integer, _
                    ByVal strUserLastLoginHostName As String, _
                    ByVal strUserLastLoginHostIP As String, _
                    ByVal dtLogonDateTime As Date)

        Dim db As Interfaces.IAccount = New AccountDC
        db.UpdateUserLoginStatus( _
                                strAction, _
                                strUserID, _
                                intUserLoginStatus, _
                                strUserLastLoginHostName, _
                                strUserLastLoginHostIP, dtLogonDateTime)
        db = Nothing
    End Sub

#End Region

End Class
