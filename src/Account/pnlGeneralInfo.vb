' Shows and edits the general details of one TradEConnectUC.Account on a captioned pane. A caller
' hands over the account through the constructor or CodeAccount, sets CurrentUserID and
' CurrentAccountType, then calls Bind_Controls. Bind_Controls copies the account's fields into the
' controls and enables or disables the editable ones. After that, each control's Validated handler
' writes its text straight back into the same account object, so the pane and its caller work on
' one live instance. Errors from those writes are shown to the user and logged rather than thrown,
' and hovering over Label1 builds a balloon tooltip about the account name.
#Region "Import"
Imports System
Imports System.Data.OleDb
Imports CalnoRix.Windows.Control.Base
Imports System.Windows.Forms
Imports System.Windows.Forms.Form
#End Region

Public Class pnlGeneralInfo
    Inherits PaneCaption

#Region "Class Member Declarations"

#Region " Class Scope Variables "
    ''' <summary>
    ''' The account the controls read from in Bind_Controls and write to in every Validated handler;
    ''' it must be set, by constructor or CodeAccount, before Bind_Controls runs, since the With
    ''' block dereferences it.
    ''' </summary>
    Private WithEvents mobjAccount As TradEConnectUC.Account
    ''' <summary>
    ''' Created with the pane and used here only to read the getSPVCreated flag during
    ''' Bind_Controls.
    ''' </summary>
    Private mobjDc As New TradEConnectDC.MenuDC
    ''' <summary>
    ''' Compared with the account's UserID to decide whether the viewer may edit; when never set it
    ''' stays the empty string, so it then matches only an account whose UserID is empty.
    ''' </summary>
    Private mastrCurrentUserID As String = ""
    ''' <summary>
    ''' Compared with "SPV1" exactly and with "ADMIN" ignoring case; either match unlocks editing of
    ''' any account.
    ''' </summary>
    Private mastrCurrentAccountType As String = ""
    Private IsSPVCreated As Boolean = False
#End Region

#End Region
#Region " Constructor & finalizer "
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Takes the account to show; Bind_Controls still has to be called before the controls hold its
    ''' values.
    ''' </summary>
    Public Sub New(ByRef objAccount As TradEConnectUC.Account)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        mobjAccount = objAccount
    End Sub
#End Region
#Region " Access Methods "
    Public Property CodeAccount() As TradEConnectUC.Account
        Get
            Return mobjAccount
        End Get
        Set(ByVal value As TradEConnectUC.Account)
            mobjAccount = value
        End Set
    End Property
    Public WriteOnly Property CurrentUserID() As String 'allow spv type to edit all
        Set(ByVal value As String)
            mastrCurrentUserID = value
        End Set
    End Property
    Public WriteOnly Property CurrentAccountType() As String 'allow spv type to edit all
        Set(ByVal value As String)
            mastrCurrentAccountType = value
        End Set
    End Property
#End Region
#Region " Form Events "
    Private Sub GeneralInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
#End Region
#Region " Methods "
    Private Sub Load_List_Choices()

    End Sub
    ''' <summary>
    ''' Fills the controls from mobjAccount, then applies the edit rule. Call it after the account
    ''' and both current-user properties are set, and again after swapping accounts, because the
    ''' Validated handlers write to whichever account is held at that moment.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            Call Load_List_Choices()
            With mobjAccount
                Me.txtUserID.Text = .UserID
                Me.txtName1.Text = .Name1
                Me.txtName2.Text = .Name2
                Me.txtName3.Text = .Name3
                Me.txtAddress1.Text = .Address1
                Me.txtAddress2.Text = .Address2
                Me.txtTelephoneNumber.Text = .TelephoneNumber
                Me.txtFaxNumber.Text = .FaxNumber
                Me.txtEmail.Text = .Email
                ' MinDate means no date here: a custom format of a single space makes the picker
                ' look blank while it still holds a value, and dtpRegistrationDate_Validated turns
                ' that blank text back into MinDate.
                If .RegistrationDate = Me.dtpRegistrationDate.MinDate Then
                    Me.dtpRegistrationDate.Format = DateTimePickerFormat.Custom
                    Me.dtpRegistrationDate.CustomFormat = " "
                Else
                    Me.dtpRegistrationDate.Format = DateTimePickerFormat.Custom
                    ' Eight digits, year then month then day, with no separators.
                    Me.dtpRegistrationDate.CustomFormat = "yyyyMMdd"
                    ' A new account's date (Nothing) lies below the picker's range; the picker keeps today.
                    If .RegistrationDate > Me.dtpRegistrationDate.MinDate Then Me.dtpRegistrationDate.Value = .RegistrationDate
                End If
                ' Only these two fields are flagged mandatory; txtUserID is left out of the enable
                ' and disable lists, so its Enabled state is never changed here.
                Me.txtUserID.Mandatory = True
                Me.txtName1.Mandatory = True
                ' Puts the caret at the start of the user ID box with nothing selected.
                Me.txtUserID.Select(0, 0)
            End With
            ' The flag is stored, but both branches below run the same test, so its value does not
            ' change which controls end up enabled.
            IsSPVCreated = mobjDc.getSPVCreated
            If IsSPVCreated = False Then
                ' And does not short-circuit, so all three parts are evaluated; editing is locked
                ' only when the account belongs to someone else and the viewer is neither SPV1 nor
                ' ADMIN. Example: type "admin" on another user's account becomes "ADMIN" after
                ' ToUpper, so fields stay enabled, while "spv1" is not matched because that
                ' comparison keeps case.
                If mobjAccount.UserID <> mastrCurrentUserID And mastrCurrentAccountType <> "SPV1" And mastrCurrentAccountType.ToUpper <> "ADMIN" Then
                    Call StateChangeDisable()
                Else
                    Call StateChangeEnable()
                End If
            Else
                If mobjAccount.UserID <> mastrCurrentUserID And mastrCurrentAccountType <> "SPV1" And mastrCurrentAccountType.ToUpper <> "ADMIN" Then
                    Call StateChangeDisable()
                Else
                    Call StateChangeEnable()
                End If
            End If
        Catch ex As Exception
            ' Any failure while binding goes to the caller instead of being shown here.
            Throw ex
        End Try
    End Sub
#End Region
#Region " Control Events "
    ''' <summary>
    ''' Runs after the box loses focus and passes validation; the text goes straight into the
    ''' account, and any exception from that assignment is caught below.
    ''' </summary>
    Private Sub txtUserID_Validated(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles txtUserID.Validated
        Dim oControl As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            mobjAccount.UserID = oControl.Text
        Catch ex As Exception
            ' The user sees the message, the detailed log is written only when the Windows user is
            ' in the built-in Administrators role, and the error database entry is attempted every
            ' time; each handler below repeats this pattern with its own field label.
            MessageBox.Show("User ID: " & ex.Message & ". Error has been logged", "Account")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub txtName1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles txtName1.Validated
        Dim oControl As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            mobjAccount.Name1 = oControl.Text
        Catch ex As Exception
            MessageBox.Show("Name 1: " & ex.Message & ". Error has been logged", "Account")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub txtName2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles txtName2.Validated
        Dim oControl As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            mobjAccount.Name2 = oControl.Text
        Catch ex As Exception
            MessageBox.Show("Name 2: " & ex.Message & ". Error has been logged", "Account")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub txtName3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles txtName3.Validated
        Dim oControl As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            mobjAccount.Name3 = oControl.Text
        Catch ex As Exception
            MessageBox.Show("Name 3: " & ex.Message & ". Error has been logged", "Account")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub txtAddress1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles txtAddress1.Validated
        Dim oControl As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            mobjAccount.Address1 = oControl.Text
        Catch ex As Exception
            MessageBox.Show("Address 1: " & ex.Message & ". Error has been logged", "Account")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub txtAddress2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles txtAddress2.Validated
        Dim oControl As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            mobjAccount.Address2 = oControl.Text
        Catch ex As Exception
            MessageBox.Show("Address 2: " & ex.Message & ". Error has been logged", "Account")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub txtTelephoneNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles txtTelephoneNumber.Validated
        ' Telephone and fax use the numeric box, but its Text is still assigned as a string.
        Dim oControl As CalnoRixNumericTextBox = CType(sender, CalnoRixNumericTextBox)
        Try
            mobjAccount.TelephoneNumber = oControl.Text
        Catch ex As Exception
            MessageBox.Show("Telephone Number: " & ex.Message & ". Error has been logged", "Account")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub txtFaxNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles txtFaxNumber.Validated
        Dim oControl As CalnoRixNumericTextBox = CType(sender, CalnoRixNumericTextBox)
        Try
            mobjAccount.FaxNumber = oControl.Text
        Catch ex As Exception
            MessageBox.Show("Fax Number: " & ex.Message & ". Error has been logged", "Account")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub txtEmail_Validated(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles txtEmail.Validated
        Dim oControl As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            mobjAccount.Email = oControl.Text
        Catch ex As Exception
            MessageBox.Show("Email: " & ex.Message & ". Error has been logged", "Account")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub dtpRegistrationDate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles dtpRegistrationDate.Validated
        Dim oControl As CalnoRixDateTimePicker = CType(sender, CalnoRixDateTimePicker)
        Try
            ' A blank picker shows the single-space custom format, which trims to length zero, so
            ' MinDate is written back and the account keeps its no-date value; any other text
            ' means the picker's Value is stored.
            If Len(oControl.Text.Trim) = 0 Then
                mobjAccount.RegistrationDate = oControl.MinDate
            Else
                mobjAccount.RegistrationDate = oControl.Value
            End If
        Catch ex As Exception
            MessageBox.Show("Registration Date: " & ex.Message & ". Error has been logged", "Account")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region
#Region " Custom Methods"
    ''' <summary>
    ''' Enables every editable field except the user ID box; StateChangeDisable holds the same list,
    ''' so a field added to one belongs in the other too.
    ''' </summary>
    Private Sub StateChangeEnable()
        Me.txtName1.Enabled = True
        Me.txtName2.Enabled = True
        Me.txtName3.Enabled = True
        Me.txtAddress1.Enabled = True
        Me.txtAddress2.Enabled = True
        Me.txtTelephoneNumber.Enabled = True
        Me.txtFaxNumber.Enabled = True
        Me.txtEmail.Enabled = True
        Me.dtpRegistrationDate.Enabled = True
    End Sub

    Private Sub StateChangeDisable()
        Me.txtName1.Enabled = False
        Me.txtName2.Enabled = False
        Me.txtName3.Enabled = False
        Me.txtAddress1.Enabled = False
        Me.txtAddress2.Enabled = False
        Me.txtTelephoneNumber.Enabled = False
        Me.txtFaxNumber.Enabled = False
        Me.txtEmail.Enabled = False
        Me.dtpRegistrationDate.Enabled = False
    End Sub

    ''' <summary>
    ''' Rebuilds the tooltip on every hover so its balloon settings are applied afresh; any
    ''' exception is swallowed, so a tooltip failure never interrupts the user.
    ''' </summary>
    Private Sub Label1_MouseHover(sender As Object, e As System.EventArgs) Handles Label1.MouseHover
        Dim oControl As Label = CType(sender, Label)
        Dim tipText As String = "Account Name used for as Declarant Party Name."
        Try
            ' The previous instance is disposed before the field is replaced, so repeated hovers
            ' do not pile up tooltip objects.
            If ToolTip1 IsNot Nothing Then ToolTip1.Dispose()
            ToolTip1 = New ToolTip
            ToolTip1.Active = True
            ToolTip1.AutomaticDelay = 0
            ' Set after AutomaticDelay because assigning AutomaticDelay recalculates the other
            ' delays and would overwrite this value.
            ToolTip1.AutoPopDelay = 0
            ToolTip1.IsBalloon = True
            ToolTip1.UseFading = True
            ToolTip1.UseAnimation = True
            ToolTip1.ShowAlways = True
            ToolTip1.StripAmpersands = True
            ToolTip1.ToolTipIcon = ToolTipIcon.Info
            ToolTip1.ToolTipTitle = "Field Info [Declarant Party]:"
            ToolTip1.SetToolTip(oControl, tipText)
        Catch exp As Exception

        End Try
    End Sub
#End Region

End Class
