' Edits one TradEConnectUC.Account passed into the constructor, showing it across general,
' account, permission and login panels that share that same object. The constructor picks an
' account-type XML lookup file from the account's AccountTypeForMenu value, and Load fills the
' panels with nationality, role, account-type and sequence-range tables before calling each
' panel's Bind_Controls. The CR number, current account type and current user ID must be set
' through the write-only properties before the form loads, because Load and the OK handler read
' them. Leaving the user account tab reloads the account-type table to match the account's role.
' OK checks required fields and that the role agrees with the account-type prefix, then saves a
' new account or updates an existing one, and the account's BrokenRule event switches the OK
' button on and off.
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports TradEConnectUC
Public Class frmAccount
    Inherits frmEditBase

#Region "Variables"
    ''' <summary>
    ''' Created for each file read; ChangeAccountTypeData replaces the account-type reader on later
    ''' tab changes. The constructor leaves the account-type reader unset when AccountTypeForMenu
    ''' matches none of its three cases.
    ''' </summary>
    Protected daNationality As CalnoRixDataAccess
    Protected daRole As CalnoRixDataAccess
    Protected daAccountType As CalnoRixDataAccess
    Protected mdsAccessRights As DataSet
    ''' <summary>
    ''' Declared WithEvents so mobjAccount_BrokenRule receives the account's BrokenRule event. The
    ''' same object is handed to all four panels, so their edits land on it before Save or Update.
    ''' </summary>
    Private WithEvents mobjAccount As TradEConnectUC.Account
    Private mobjCheckAccounts As Accounts
    ''' <summary>
    ''' Set by the role and account-type prefix check in btnOK_Click, and decides whether the
    ''' account is saved and the form closed. It keeps its value between clicks.
    ''' </summary>
    Private mblnErrors As Boolean = False
    ''' <summary>
    ''' Created lazily in Load and handed to the permission panel.
    ''' </summary>
    Private mbsAccessRights As BindingSource
    Private mobjAccessRights As UIMenus
    Private mbolRequiredMandatory As Boolean = False
    Private mdsAccountType As DataSet
    Private mtblAccountType As DataTable
    ''' <summary>
    ''' Used in Load to load sequence ranges and written to a new account's CRNumber when it is
    ''' saved.
    ''' </summary>
    Private mstrAccountCRNumber As String
    Private mobjDc As New MenuDC
    ''' <summary>
    ''' An empty value, the default, counts as neither SPV1 nor ADMIN, so Load disables the
    ''' restricted controls.
    ''' </summary>
    Private mastrCurrentAccountType As String = ""
    Private mastrCurrentUserID As String = ""
    Private mstrStatus As String = ""

#End Region

    Public WriteOnly Property AccountCRNumber() As String
        Set(ByVal Value As String)
            mstrAccountCRNumber = Value
        End Set
    End Property

    Public WriteOnly Property Status() As String
        Set(ByVal Value As String)
            mstrStatus = Value
        End Set
    End Property

    Public WriteOnly Property CurrentAccountType() As String

        Set(ByVal Value As String)
            mastrCurrentAccountType = Value
        End Set
    End Property

    Public WriteOnly Property CurrentUserID() As String

        Set(ByVal Value As String)
            mastrCurrentUserID = Value
        End Set
    End Property

#Region "Constructor"
    Dim IsSPVCreated As Boolean = False
    ''' <summary>
    ''' The OK button starts disabled for an invalid account, and BrokenRule events can re-enable it
    ''' later.
    ''' </summary>
    Public Sub New(ByRef objAccount As TradEConnectUC.Account)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
        Me.mobjAccount = objAccount
        If Not Me.mobjAccount.IsValid Then Me.btnOK.Enabled = False
        daNationality = New CalnoRixDataAccess
        daNationality.XMLFileName = CalnoRixRegReader.getXMLDirectory() & "Nationality.xml"
        daRole = New CalnoRixDataAccess
        daRole.XMLFileName = CalnoRixRegReader.getXMLDirectory() & "Role.xml"
        ' Worked cases: "GEN01" starts with GEN and loads AccountTypeGen.xml. Only the exact value
        ' "SPV1" loads AccountTypeSpv.xml. "admin" matches ADMIN in any letter case and loads
        ' AccountTypeAdm.xml. "SPV2" matches none of these.
        If Mid(mobjAccount.AccountTypeForMenu, 1, 3) = "GEN" Then
            daAccountType = New CalnoRixDataAccess
            daAccountType.XMLFileName = CalnoRixRegReader.getXMLDirectory() & "AccountTypeGen.xml"
        ElseIf mobjAccount.AccountTypeForMenu = "SPV1" Then
            daAccountType = New CalnoRixDataAccess
            daAccountType.XMLFileName = CalnoRixRegReader.getXMLDirectory() & "AccountTypeSpv.xml"
        ElseIf mobjAccount.AccountTypeForMenu.ToUpper = "ADMIN" Then
            daAccountType = New CalnoRixDataAccess
            daAccountType.XMLFileName = CalnoRixRegReader.getXMLDirectory() & "AccountTypeAdm.xml"
        End If
        ' An account that already has a user ID is being edited, so the ID is locked. btnOK_Click
        ' reads this Enabled state to choose between add and edit.
        If Not Me.mobjAccount.UserID.Length = 0 Then
            Me.PnlGeneralInfo1.txtUserID.Enabled = False
        Else
            Me.PnlGeneralInfo1.txtUserID.Enabled = True
        End If
    End Sub
#End Region

#Region "Event handlers"

#Region "Form"

    Private Sub frmAccountEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objAccountDS As DataSet
        Dim objRoleDS As DataSet
        Dim strRoleFields() As String
        Dim strNationalityFields() As String
        Dim strAccountTypeFields() As String
        Dim strSequenceRangeTypeFields() As String

        Dim tblNationality As DataTable
        Dim tblRole As DataTable
        Dim tblSequenceRangeType As DataTable

        Dim clSequenceNumber As TradEConnectUC.SequenceNumber
        Dim dsSequenceRangeType As DataSet

        Try
            ' Panels get the current user context before Bind_Controls runs below, so binding can
            ' use it.
            PnlAccount1.CurrentAccountType = mastrCurrentAccountType
            PnlAccount1.CurrentUserID = mastrCurrentUserID
            PnlGeneralInfo1.CurrentUserID = mastrCurrentUserID
            PnlGeneralInfo1.CurrentAccountType = mastrCurrentAccountType
            PnlLoginInfo1.CurrentUserID = mastrCurrentUserID

            ' Sequence ranges are loaded per CR number, so AccountCRNumber must already be set.
            ' Each range row supplies a type plus start and end permit sequences.
            clSequenceNumber = New TradEConnectUC.SequenceNumber()
            objAccountDS = GetNationalityData()
            tblNationality = objAccountDS.Tables(0)
            ' New String(1) has upper bound 1, so it holds two names: the value column and the
            ' display column.
            strNationalityFields = New String(1) {"Nationality_Code", "Nationality_Description"}
            objRoleDS = GetRoleData()
            tblRole = objRoleDS.Tables(0)
            strRoleFields = New String(1) {"Role_Code", "Role_Description"}
            mdsAccountType = GetAccountTypeData()
            mtblAccountType = mdsAccountType.Tables(0)
            strAccountTypeFields = New String(1) {"AccountType_Code", "AccountType_Description"}
            dsSequenceRangeType = clSequenceNumber.LoadRecords(mstrAccountCRNumber)
            tblSequenceRangeType = dsSequenceRangeType.Tables(0)
            strSequenceRangeTypeFields = New String(2) {"Sequence_Range_Type", "Permit_Start_Sequence", "Permit_End_Sequence"}
            clSequenceNumber = Nothing

            ' A binding source created on an earlier load is kept rather than replaced.
            If mbsAccessRights Is Nothing Then
                mbsAccessRights = New BindingSource()
            End If
            ' Each panel receives the account and its lookup tables first and is then bound.
            ' Bind_Controls depends on those settings, so they must come first.
            PnlGeneralInfo1.CodeAccount = mobjAccount
            PnlGeneralInfo1.Bind_Controls()
            PnlAccount1.CodeAccount = mobjAccount
            PnlAccount1.RoleDataTable = tblRole
            PnlAccount1.RoleDataString = strRoleFields
            PnlAccount1.NationalityDataTable = tblNationality
            PnlAccount1.NationalityDataString = strNationalityFields
            PnlAccount1.SequenceRangeTypeDataTable = tblSequenceRangeType
            PnlAccount1.SequenceRangeTypeDataString = strSequenceRangeTypeFields
            PnlAccount1.Bind_Controls()
            PnlPermissionList1.CodeAccount = mobjAccount
            PnlPermissionList1.AccountTypeDataAccess = daAccountType
            PnlPermissionList1.BindingSourceAccessRights = mbsAccessRights
            PnlPermissionList1.AccountTypeDataTable = mtblAccountType
            PnlPermissionList1.AccountTypeDataString = strAccountTypeFields
            PnlPermissionList1.Bind_Controls()
            PnlLoginInfo1.CodeAccount = mobjAccount
            PnlLoginInfo1.Bind_Controls()

            ' Whatever getSPVCreated returns, a user whose current account type is neither "SPV1"
            ' nor "ADMIN" (ignoring case) cannot change the account type, sequence range type or
            ' registration date.
            IsSPVCreated = mobjDc.getSPVCreated

            If IsSPVCreated = False Then
                If Not (mastrCurrentAccountType = "SPV1") And Not (mastrCurrentAccountType.ToUpper = "ADMIN") Then
                    Me.PnlPermissionList1.cmbAccountType.Enabled = False
                    Me.PnlPermissionList1.btnAccountType.Enabled = False
                    Me.PnlAccount1.btnSequenceRangeType.Enabled = False
                    Me.PnlGeneralInfo1.dtpRegistrationDate.Enabled = False
                End If
            Else
                If Not (mastrCurrentAccountType = "SPV1") And Not (mastrCurrentAccountType.ToUpper = "ADMIN") Then
                    Me.PnlPermissionList1.cmbAccountType.Enabled = False
                    Me.PnlPermissionList1.btnAccountType.Enabled = False
                    Me.PnlAccount1.btnSequenceRangeType.Enabled = False
                    Me.PnlGeneralInfo1.dtpRegistrationDate.Enabled = False
                End If
            End If

        Catch oException As Exception
            ' Every handler in this form reports the same way: it shows the message, writes to the
            ' local exception log only when the Windows user is an administrator, and always logs
            ' to the error database.
            MessageBox.Show("TradEConnect Error: " & oException.Message & ". Error has been logged")
            'Log Error
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(oException)
            End If
            TradEConnectDC.ErrorDatabase.LogException(oException)
        End Try
    End Sub

#Region "Buttons"

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim objAccount As TradEConnectUC.Account
        Try
            Me.Cursor = Cursors.WaitCursor
            ' Required_Mandatory returns True when any required account field is blank, so True
            ' here blocks saving.
            If Required_Mandatory() Then
                MessageBox.Show("Please fill-in required field(s)", "Save - New iTradeConnect User", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                If Me.PnlGeneralInfo1.txtUserID.Enabled = True Then
                    'add
                    If mobjAccount.IsDirty Then
                        ' Only GEN and SPV roles are checked. For any other role mblnErrors is
                        ' cleared. Mid returns the whole string when it
                        ' is shorter than three characters, so "GE" fails the GEN check.
                        Select Case mobjAccount.Role
                            Case "GEN"
                                If Mid(mobjAccount.AccountTypeForMenu, 1, 3) <> "GEN" Then
                                    MessageBox.Show("Please check Account Type. Valid Account Type starts with GEN.")
                                    mblnErrors = True
                                Else
                                    mblnErrors = False
                                End If
                            Case "SPV"
                                If Mid(mobjAccount.AccountTypeForMenu, 1, 3) <> "SPV" Then
                                    MessageBox.Show("Please check Account Type. Valid Account Type starts with SPV.")
                                    mblnErrors = True
                                Else
                                    mblnErrors = False
                                End If
                            Case Else
                                mblnErrors = False
                        End Select
                        If Not mblnErrors Then
                            mblnErrors = False
                            ' A new account gets the current time as both its password-change and
                            ' registration dates, and takes the form's CR number.
                            mobjAccount.PasswordChangeDate = Date.Now
                            mobjAccount.RegistrationDate = Date.Now
                            mobjAccount.CRNumber = mstrAccountCRNumber
                            mobjAccount.Save()
                        End If
                    End If
                    ' When the account is not dirty nothing is saved. The form then closes unless
                    ' an earlier click left mblnErrors set.
                    If Not mblnErrors Then
                        Me.Close()
                    End If
                Else
                    'edit
                    Select Case mobjAccount.Role
                        Case "GEN"
                            If Mid(mobjAccount.AccountTypeForMenu, 1, 3) <> "GEN" Then
                                MessageBox.Show("Please check Account Type. Valid Account Type starts with GEN.")
                                mblnErrors = True
                            Else
                                mblnErrors = False
                            End If
                        Case "SPV"
                            If Mid(mobjAccount.AccountTypeForMenu, 1, 3) <> "SPV" Then
                                MessageBox.Show("Please check Account Type. Valid Account Type starts with SPV.")
                                mblnErrors = True
                            Else
                                mblnErrors = False
                            End If
                        Case Else
                            mblnErrors = False
                    End Select
                    If Not mblnErrors Then
                        mobjAccount.UserID = Me.PnlGeneralInfo1.txtUserID.Text
                        mblnErrors = False
                        mobjAccount.Update()
                    End If
                    If Not mblnErrors Then
                        Me.Close()
                    End If
                End If
            End If

        Catch oException As Exception
            MessageBox.Show("TradEConnect Error: " & oException.Message & ". Error has been logged")
            'Log Error
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(oException)
            End If
            TradEConnectDC.ErrorDatabase.LogException(oException)
        Finally
            Me.Cursor = Cursors.Default
            mobjCheckAccounts = Nothing
            objAccount = Nothing
        End Try
    End Sub


#End Region

#Region "Account"


#End Region

#End Region

#Region "Retrieval from Xml"

    ''' <summary>
    ''' Any read failure propagates to the Load handler, which reports and logs it.
    ''' </summary>
    Private Function GetNationalityData() As DataSet
        Try
            Return daNationality.GetData()
        Catch oException As Exception
            Throw oException
        End Try
    End Function

    Private Function GetRoleData() As DataSet
        Try
            Return daRole.GetData()
        Catch oException As Exception
            Throw oException
        End Try
    End Function

    Private Function GetAccountTypeData() As DataSet
        Try
            Return daAccountType.GetData()
        Catch oException As Exception
            Throw oException
        End Try
    End Function

#End Region

    Private Sub tabcAccount_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabcAccount.SelectedIndexChanged
        ' Static locals are initialised on the first event, with the tab already selected at that
        ' moment. On that first change the index matches and nothing reloads. After that they hold
        ' the previous tab, so the reload runs when the user leaves tabpUserAccount for another
        ' tab.
        Static intTabPageIndex As Integer = tabcAccount.SelectedIndex
        Static strTabPageName As String = tabcAccount.SelectedTab.Name
        Try
            If tabcAccount.SelectedIndex <> intTabPageIndex Then
                Select Case strTabPageName
                    Case "tabpUserAccount"
                        'Generate Access Right
                        Select Case mobjAccount.Role
                            ' Role GEN maps to the GEN file and SPV to the SPV file. Any other
                            ' role, including an empty one, gets the admin file.
                            Case "GEN"
                                mdsAccountType = ChangeAccountTypeData("AccountTypeGen.xml")
                            Case "SPV"
                                mdsAccountType = ChangeAccountTypeData("AccountTypeSpv.xml")
                            Case Else
                                mdsAccountType = ChangeAccountTypeData("AccountTypeAdm.xml")
                        End Select
                        ' Hands the new table to the permission panel and rebuilds its
                        ' account-type choices and access-rights list to match.
                        mtblAccountType = mdsAccountType.Tables(0)
                        PnlPermissionList1.AccountTypeDataTable = mtblAccountType
                        PnlPermissionList1.Reload_Account_Type()
                        PnlPermissionList1.Refresh_Access_Rights_List()

                End Select
            End If
            ' Records the tab now shown so the next event can tell which tab was left.
            intTabPageIndex = tabcAccount.SelectedIndex
            strTabPageName = tabcAccount.SelectedTab.Name
        Catch oException As Exception
            MessageBox.Show("Account Error: " & oException.Message & ". Error has been logged")
            'Log Error
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(oException)
            End If
            TradEConnectDC.ErrorDatabase.LogException(oException)
        End Try
    End Sub

    Private Function ChangeAccountTypeData(ByVal strFileName As String) As DataSet
        Try
            ' A fresh reader is built each time, so the file name depends only on the argument and
            ' not on the constructor's choice.
            If Not daAccountType Is Nothing Then daAccountType = Nothing
            daAccountType = New CalnoRixDataAccess
            daAccountType.XMLFileName = CalnoRixRegReader.getXMLDirectory() & strFileName
            Return daAccountType.GetData()
        Catch oException As Exception
            Throw oException
        End Try
    End Function

    ''' <summary>
    ''' The account raises this whenever its validation state changes. It overrides the
    ''' constructor's initial IsValid check.
    ''' </summary>
    Private Sub mobjAccount_BrokenRule(ByVal IsBroken As Boolean) Handles mobjAccount.BrokenRule
        If IsBroken Then
            Me.btnOK.Enabled = False
        Else
            Me.btnOK.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The first six fields are trimmed, so whitespace-only values count as blank. MailboxID,
    ''' MailboxTypeForSequence and AccountTypeForMenu are not trimmed, so a single space counts as
    ''' filled. Or evaluates every operand.
    ''' </summary>
    Private Function Required_Mandatory() As Boolean
        Dim bolResult As Boolean = False
        If Len(mobjAccount.UserID.Trim) = 0 _
                    Or Len(mobjAccount.Name1.Trim()) = 0 _
                    Or Len(mobjAccount.Password.Trim()) = 0 _
                    Or Len(mobjAccount.Role.Trim()) = 0 _
                    Or Len(mobjAccount.Nationality.Trim()) = 0 _
                    Or Len(mobjAccount.ICNumber.Trim()) = 0 _
                    Or Len(mobjAccount.MailboxID) = 0 _
                    Or Len(mobjAccount.MailboxTypeForSequence) = 0 _
                    Or Len(mobjAccount.AccountTypeForMenu) = 0 Then
            bolResult = True
        End If
        Return bolResult
    End Function

    ''' <summary>
    ''' Scans only the direct children of each PaneCaption on the page; controls nested inside a
    ''' GroupBox or Panel are not visited. Only comboboxes and text boxes with Mandatory set and
    ''' empty Text raise the flag. The other listed types pass without effect.
    ''' </summary>
    Private Function RequiredMandatory(ByVal tabpageControl As TabPage) As Boolean
        mbolRequiredMandatory = False
        For Each objPaneCaption As PaneCaption In tabpageControl.Controls
            If mbolRequiredMandatory = True Then Exit For
            For Each objControl As Control In objPaneCaption.Controls
                ' Exit For inside the type check leaves only the inner loop. These flag checks
                ' then stop the remaining iterations.
                If mbolRequiredMandatory = True Then Exit For
                If TypeOf (objControl) Is CalnoRixCheckBox _
                    Or TypeOf (objControl) Is CalnoRixComboBox _
                    Or TypeOf (objControl) Is CalnoRixMaskedTextBox _
                    Or TypeOf (objControl) Is CalnoRixNumericTextBox _
                    Or TypeOf (objControl) Is CalnoRixTextBox _
                    Or TypeOf (objControl) Is GroupBox _
                    Or TypeOf (objControl) Is Panel Then
                    If TypeOf (objControl) Is CalnoRixComboBox Then
                        If CType(objControl, CalnoRixComboBox).Mandatory = True AndAlso objControl.Text = "" Then
                            mbolRequiredMandatory = True
                            Exit For
                        End If
                    ElseIf TypeOf (objControl) Is CalnoRixTextBox Then
                        If CType(objControl, CalnoRixTextBox).Mandatory = True AndAlso objControl.Text = "" Then
                            mbolRequiredMandatory = True
                            Exit For
                        End If
                    End If
                End If
            Next
        Next
        ' The result is also left in mbolRequiredMandatory and is reset to False at the start of
        ' every call.
        Return mbolRequiredMandatory
    End Function
#End Region

End Class
