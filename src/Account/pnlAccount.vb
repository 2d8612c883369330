Imports TradEConnectDC
Imports TradEConnectUC
Imports TradEConnectShared
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Utilities

''' <summary>
''' Panel that edits one account. Each field writes back to the account on its Validated event, and
''' Bind_Controls fills the fields and applies the editing rights.
''' </summary>
Public Class pnlAccount
    Private WithEvents mobjAccount As TradEConnectUC.Account
    Private mtblRole As DataTable
    Private mastrRole As String()
    Private mtblNationality As DataTable
    Private mstrNationality As String()
    Private mtblSequenceRangeType As DataTable
    Private mastrSequenceRangeType As String()
    Private mobjDc As New TradEConnectDC.MenuDC
    Private mastrCurrentAccountType As String
    Private mastrCurrentUserID As String
    Private IsSPVCreated As Boolean

#Region " Properties "

    Public Property CodeAccount() As TradEConnectUC.Account
        Get
            Return mobjAccount
        End Get
        Set(ByVal Value As TradEConnectUC.Account)
            mobjAccount = Value
        End Set
    End Property

    Public WriteOnly Property RoleDataTable() As DataTable
        Set(ByVal Value As DataTable)
            mtblRole = Value
        End Set
    End Property

    Public WriteOnly Property RoleDataString() As String()
        Set(ByVal Value As String())
            mastrRole = Value
        End Set
    End Property

    Public WriteOnly Property NationalityDataTable() As DataTable
        Set(ByVal Value As DataTable)
            mtblNationality = Value
        End Set
    End Property

    Public WriteOnly Property NationalityDataString() As String()
        Set(ByVal Value As String())
            mstrNationality = Value
        End Set
    End Property

    Public WriteOnly Property SequenceRangeTypeDataTable() As DataTable
        Set(ByVal Value As DataTable)
            mtblSequenceRangeType = Value
        End Set
    End Property

    Public WriteOnly Property SequenceRangeTypeDataString() As String()
        Set(ByVal Value As String())
            mastrSequenceRangeType = Value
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



#End Region

    Private Sub Account_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Inizializzazione delle liste
        Load_List_Choices()
        ' Set after Load_List_Choices, which clears the items and resets the selection and would
        ' otherwise wipe these values.
        cmbRole.Text = mobjAccount.Role
        cmbNationality.Text = mobjAccount.Nationality
        cmbSequenceRangeType.Text = mobjAccount.MailboxTypeForSequence
        If Len(cmbSequenceRangeType.Text.Trim) <> 0 Then
            ' Runs the range lookup by hand because Validated fires only after the user leaves the
            ' combo. The lookup also writes the type back to the account and can show the "already
            ' used" message while the panel loads.
            cmbSequenceRangeType_Validated(cmbSequenceRangeType, System.EventArgs.Empty)

        End If
        
    End Sub


    ''' <summary>
    ''' Fills the role, nationality and sequence range combos in manual mode, overriding the
    ''' designer's automatic loading. Items are cleared first, so calling this from both Load and
    ''' Bind_Controls does not duplicate entries. The string list is always assigned, and the table
    ''' only when one was supplied.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            'Caricamento della combo Role
            cmbRole.SelectedIndex = -1
            cmbRole.Items.Clear()
            cmbRole.LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
            cmbRole.SourceDataString = mastrRole
            If mtblRole IsNot Nothing Then
                cmbRole.SourceDataTable = mtblRole
            End If


            'Caricamento della combo Nationality
            cmbNationality.SelectedIndex = -1
            cmbNationality.Items.Clear()
            cmbNationality.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
            cmbNationality.SourceDataString = mstrNationality
            If mtblNationality IsNot Nothing Then
                cmbNationality.SourceDataTable = mtblNationality
            End If

            'Caricamento della combo Sequence Range Type
            cmbSequenceRangeType.SelectedIndex = -1
            cmbSequenceRangeType.Items.Clear()
            cmbSequenceRangeType.LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
            cmbSequenceRangeType.SourceDataString = mastrSequenceRangeType
            If mtblSequenceRangeType IsNot Nothing Then
                cmbSequenceRangeType.SourceDataTable = mtblSequenceRangeType
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    Public Sub Bind_Controls()
        Try
            Load_List_Choices()
            With mobjAccount
                txtPassword.Text = .Password
                ' Both boxes get the same stored value, so password and confirmation match until
                ' the user changes one.
                txtConfirmPassword.Text = .Password
                txtDepartment.Text = .Department
                txtICNumber.Text = .ICNumber
                txtMailboxID.Text = .MailboxID
            End With

            ' Skips the range lookup when no sequence range type is chosen, leaving start and end
            ' as they were.
            If Len(cmbSequenceRangeType.Text.Trim) <> 0 Then
                cmbSequenceRangeType_Validated(cmbSequenceRangeType, System.EventArgs.Empty)
            End If

            ' Compares only the first three characters, so any account type starting with "GEN"
            ' locks role and sequence range type.
            If Mid(mastrCurrentAccountType, 1, 3) = "GEN" Then
                cmbRole.Enabled = False
                cmbSequenceRangeType.Enabled = False
            End If

            ' Editing is kept only for the account's own user or a current account type of "SPV1"
            ' or "ADMIN". "SPV1" must match case exactly, while "ADMIN" is compared in upper case.
            IsSPVCreated = mobjDc.getSPVCreated
            If IsSPVCreated = False Then
                If (mobjAccount.UserID <> mastrCurrentUserID) And (mastrCurrentAccountType <> "SPV1") _
                    And (mastrCurrentAccountType.ToUpper <> "ADMIN") Then
                    ' Exit Sub skips StateChangeEnable, so the Mandatory flags keep their designer
                    ' values. The role and sequence range combos are not disabled here.
                    StateChangeDisable()
                    Exit Sub
                End If
            Else
                If (mobjAccount.UserID <> mastrCurrentUserID) And (mastrCurrentAccountType <> "SPV1") _
                    And (mastrCurrentAccountType.ToUpper <> "ADMIN") Then
                    StateChangeDisable()
                    Exit Sub
                End If
            End If


            


            StateChangeEnable()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Only the encrypted form is written to the account. If encryption fails, the account keeps
    ''' its previous password.
    ''' </summary>
    Private Sub txtPassword_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassword.Validated
        Dim objTextBox As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)
        Dim objPassword As New CalnoRix.Utilities.CalnoRixPassword
        Dim strPassword As String = ""
        Try
            If objTextBox.Text = mobjAccount.Password Then
                Exit Sub
            End If
            objPassword.PasswordToEncrypt = objTextBox.Text
            strPassword = objPassword.EncryptPassword
            mobjAccount.Password = strPassword
        Catch ExPassword As Exception
            MessageBox.Show("Password: " & ExPassword.Message & ". Error has been logged", "Account")
            ' Logs to the local exception log only when the Windows user is an administrator. The
            ' error database always gets the exception.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ExPassword)
            End If
            ErrorDatabase.LogException(ExPassword)
        End Try
    End Sub


    Private Sub txtConfirmPassword_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtConfirmPassword.Validated
        Dim objTextBox As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)
        Dim objPassword As New CalnoRix.Utilities.CalnoRixPassword
        Dim strPassword As String = ""
        Try
            If objTextBox.Text = mobjAccount.Password Then
                mobjAccount.ConfirmPassword = objTextBox.Text
                Exit Sub
            End If
            objPassword.PasswordToEncrypt = objTextBox.Text
            strPassword = objPassword.EncryptPassword
            mobjAccount.ConfirmPassword = strPassword
        Catch ExPassword As Exception
            MessageBox.Show("Confirm Password: " & ExPassword.Message & ". Error has been logged", "Account")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ExPassword)
            End If
            ErrorDatabase.LogException(ExPassword)
        End Try
    End Sub


    Private Sub cmbRole_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbRole.Validated
        Dim ObjComboBox As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try
            mobjAccount.Role = ObjComboBox.Text
            ' Matches exact text. "SPV" clears the shown range and "GEN" keeps it. Both re-enable
            ' the range controls, and any other role leaves them unchanged.
            Select Case ObjComboBox.Text
                Case "SPV"

                    cmbSequenceRangeType.Enabled = True
                    txtStartSequence.Text = ""
                    txtEndSequence.Text = ""
                    btnSequenceRangeType.Enabled = True

                Case "GEN"
                    cmbSequenceRangeType.Enabled = True
                    btnSequenceRangeType.Enabled = True

            End Select

        Catch ExRole As Exception
            MessageBox.Show("Role: " & ExRole.Message & ". Error has been logged", "Account")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ExRole)
            End If
            ErrorDatabase.LogException(ExRole)
        End Try
    End Sub


    Private Sub txtDepartment_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDepartment.Validated
        Dim objTextBox As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)
        Try
            mobjAccount.Department = objTextBox.Text

        Catch ExDepartment As Exception
            MessageBox.Show("Departure : " & ExDepartment.Message & ". Error has been logged", "Account")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ExDepartment)
            End If
            ErrorDatabase.LogException(ExDepartment)
        End Try
    End Sub


    Private Sub cmbNationality_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbNationality.Validated
        Dim ObjComboBox As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try
            mobjAccount.Nationality = ObjComboBox.Text

        Catch ExNationality As Exception
            MessageBox.Show("Nationality: " & ExNationality.Message & ". Error has been logged", "Account")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ExNationality)
            End If
            ErrorDatabase.LogException(ExNationality)
        End Try
    End Sub


    Private Sub txtICNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtICNumber.Validated
        Dim objTextBox As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)
        Try
            mobjAccount.ICNumber = objTextBox.Text

        Catch ExIC As Exception
            MessageBox.Show("IC Number: " & ExIC.Message & ". Error has been logged", "Account")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ExIC)
            End If
            ErrorDatabase.LogException(ExIC)
        End Try
    End Sub


    Private Sub txtMailboxID_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMailboxID.Validated
        Dim objTextBox As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)
        Try
            mobjAccount.MailboxID = objTextBox.Text

        Catch ExMailbox As Exception
            MessageBox.Show("Mailbox ID: " & ExMailbox.Message & ". Error has been logged", "Account")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ExMailbox)
            End If
            ErrorDatabase.LogException(ExMailbox)
        End Try
    End Sub


    Private Sub cmbSequenceRangeType_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSequenceRangeType.Validated
        Dim ObjComboBox As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim data As CalnoRixData
        Dim ret_start As String = ""
        Dim ret_end As String = ""
        Dim isused As Boolean = False
        Dim sequenceaccounts As TradEConnectUC.Accounts
        Dim ds As DataSet
        Dim sequence As TradEConnectShared.Interfaces.ISequenceNumber

        Try
            data = New CalnoRixData()

            isused = False


            ' The type is stored on the account only after the duplicate check, so a rejected type
            ' is not kept on the account.
            sequenceaccounts = New Accounts(True)
            isused = sequenceaccounts.SequenceIsPreviouslyUsed(mobjAccount.UserID, cmbSequenceRangeType.Text)

            If isused = True Then
                MessageBox.Show("Sequence Range Type already used.  Please select another value.", "Sequence Range Type", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Leaving here keeps the start and end boxes showing the previous type's range.
                Exit Sub
            End If
            mobjAccount.MailboxTypeForSequence = cmbSequenceRangeType.Text

            'call function in dataserver to get sequence
            sequence = New TradEConnectDC.SequenceNumberDC()
            ' Sequence ranges are loaded for the account's CRNumber, so the range shown depends on
            ' that number, not on the user.
            ds = sequence.LoadRecords(mobjAccount.CRNumber)
            ' The start and end lookups differ only in the third argument: 2 for the start and 3
            ' for the end.
            ret_start = data.GetValue(cmbSequenceRangeType.Text, 1, 2, "", ds, "Integer")
            ret_end = data.GetValue(cmbSequenceRangeType.Text, 1, 3, "", ds, "Integer")

            txtStartSequence.Text = ret_start
            txtEndSequence.Text = ret_end

           

        Catch ExNationality As Exception
            MessageBox.Show("Sequence Range Type: " & ExNationality.Message & ". Error has been logged", "Account")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ExNationality)
            End If
            ErrorDatabase.LogException(ExNationality)
        Finally
            data = Nothing
            ret_start = Nothing
            sequence = Nothing
            ds = Nothing
            sequenceaccounts = Nothing
            isused = False
        End Try
    End Sub

    Private Sub btnSequenceRangeType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSequenceRangeType.Click
        LoadSequenceNumber()
    End Sub

    ''' <summary>
    ''' Opens the sequence range dialog modally for the account's CRNumber. Errors are logged
    ''' without a message box, and the cursor is always reset.
    ''' </summary>
    Private Sub LoadSequenceNumber()
        Dim frm As SequenceNumber.frmSequenceNumber
        Try
            Cursor = Cursors.WaitCursor
            frm = New SequenceNumber.frmSequenceNumber(mobjAccount.CRNumber)
            frm.ShowDialog()
            frm.Close()
            frm.Dispose()
        Catch ex As Exception

            frm = Nothing
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.Log(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            frm = Nothing
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Only marks fields as mandatory. Fields disabled earlier are not re-enabled here.
    ''' </summary>
    Private Sub StateChangeEnable()
        txtPassword.Mandatory = True
        txtConfirmPassword.Mandatory = True
        cmbRole.Mandatory = True
        cmbNationality.Mandatory = True
        txtICNumber.Mandatory = True
        txtMailboxID.Mandatory = True
        cmbSequenceRangeType.Mandatory = True
    End Sub

    Private Sub StateChangeDisable()
        txtPassword.Enabled = False
        txtConfirmPassword.Enabled = False
        cmbNationality.Enabled = False
        txtICNumber.Enabled = False
        txtMailboxID.Enabled = False
        txtDepartment.Enabled = False
    End Sub

End Class
