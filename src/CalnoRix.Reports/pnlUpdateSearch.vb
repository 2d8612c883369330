' Edits a shared UpdateReportSearch object: Bind_Controls copies its fields into the combos, text
' boxes and nullable date pickers, and each control's Validated handler writes the edited value
' back. The user ID and message type combos rebuild their lists on every drop-down, one from an
' account proxy load and the other from an XML file in the configured XML directory. Bind_Controls
' and the handlers need the search object to be set first, through the second constructor or
' MyReportSearch. Handler errors are shown in a message box, logged without a prompt for
' administrators, and written to the error database for every user.
Option Explicit On
Option Infer Off

Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.Base.Others
Imports CalnoRix.Utilities
Imports TradEConnectDC

Public Class pnlUpdateSearch
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    ''' <summary>
    ''' Read once when the panel is built; the message type file name is appended directly to it,
    ''' with no separator added.
    ''' </summary>
    Private mstrXMLPath As String = CalnoRix.Utilities.CalnoRixRegReader.getXMLDirectory

    ''' <summary>
    ''' The panel keeps only this reference, so edits made by the Validated handlers land in the
    ''' object the caller supplied.
    ''' </summary>
    Private WithEvents mobjReportSearch As UpdateReportSearch

    ''' <summary>
    ''' Column names for the user combo, created on the first drop-down and reused after that.
    ''' </summary>
    Private mastrAccount() As String

    ''' <summary>
    ''' Column names for the message type combo, created on the first drop-down and reused after
    ''' that.
    ''' </summary>
    Private mastrMessageType() As String

    ''' <summary>
    ''' Leaves mobjReportSearch as Nothing, so MyReportSearch must be set before Bind_Controls runs
    ''' or any control is validated.
    ''' </summary>
    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' ByRef changes nothing here; the panel stores the same object reference that the caller
    ''' passed in.
    ''' </summary>
    Public Sub New(ByRef objReportSearch As UpdateReportSearch)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        mobjReportSearch = objReportSearch
    End Sub

    Public Property MyReportSearch() As UpdateReportSearch
        Get
            Return mobjReportSearch
        End Get
        Set(ByVal value As UpdateReportSearch)
            mobjReportSearch = value
        End Set
    End Property

    ''' <summary>
    ''' Copies the search into the controls, so call it after the search object is assigned.
    ''' Exceptions go back to the caller rather than being shown here.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            With mobjReportSearch
                cmbUserID.Text = .UserID
                cmbMessageType.Text = .MessageType
                txtPermitNumber.Text = .PermitNumber
                txtJobNumberReference.Text = .JobNumberReference

                ' CalnoRixConstant.MinDate() means "no date". Both pickers are shown empty for it,
                ' and the Validated handlers below store it back when a picker is cleared.
                If .PermitApprovalDateTo = CalnoRixConstant.MinDate() Then
                    Me.dtpToPermitApprovedDate.Value = DBNull.Value
                Else
                    Me.dtpToPermitApprovedDate.Value = .PermitApprovalDateTo
                End If

                If .PermitApprovalDateFrom = CalnoRixConstant.MinDate() Then
                    Me.dtpFromPermitApprovedDate.Value = DBNull.Value
                Else
                    Me.dtpFromPermitApprovedDate.Value = .PermitApprovalDateFrom
                End If
            End With

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub cmbUserID_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        cmbUserID.DropDown

        Dim objComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim dsCombo As DataSet
        Dim objAccount As TradEConnectShared.Interfaces.IAccount

        Dim dtAccount As DataTable

        Try
            ' Saves the typed text before the list is rebuilt. Len gives the trimmed length, and
            ' any nonzero value counts as True, so blank text leaves UserID as it was. The text is
            ' stored untrimmed here; the Validated handler stores it trimmed later.
            If Len(objComboBox.Text.Trim) Then
                Me.mobjReportSearch.UserID = objComboBox.Text
            End If

            ' Accounts are loaded fresh on every drop-down, and only the first table of the
            ' returned set is used.
            objAccount = New TradEConnectDC.AccountDC
            dsCombo = objAccount.LoadProxy()
            objAccount = Nothing

            ' dtAccount is local and starts as Nothing on each call, so this test always passes.
            If dtAccount Is Nothing Then
                dtAccount = dsCombo.Tables(0)
            End If

            If mastrAccount Is Nothing Then
                ' String(1) has an upper bound of 1, so it holds two elements: the user ID column
                ' and the name column passed to the combo.
                mastrAccount = New String(1) {"User_ID", "Name_1"}
            End If

            ' The old selection and items are removed before the new source table is assigned.
            cmbUserID.SelectedIndex = -1
            cmbUserID.Items.Clear()

            With cmbUserID
                .LoadingType = CalnoRixComboBox.CaricamentoCombo.Asincrono
                .SourceDataString = mastrAccount
                .SourceDataTable = dtAccount
                .Invalidate()
            End With

        Catch ex As Exception
            ' The error is shown to every user. Only administrators also get the no-prompt log,
            ' while the database log below runs for everyone.
            MessageBox.Show("User ID: " & ex.Message & ". Error has been logged", _
            "Update Report")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbUserID_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        cmbUserID.Validated

        Dim objComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)

        Try
            ' Stores the trimmed text, so an empty combo stores an empty string. The drop-down
            ' handler skips blank text instead.
            mobjReportSearch.UserID = Trim(objComboBox.Text)
        Catch ex As Exception
            MessageBox.Show("User ID: " & ex.Message & ". Error has been logged", _
            "Update Report")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbMessageType_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        cmbMessageType.DropDown

        Dim objComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objDataAccess As CalnoRixDataAccess
        Dim dsCombo As DataSet
        Dim dtMessageType As DataTable

        Try
            If Len(objComboBox.Text.Trim) Then
                Me.mobjReportSearch.MessageType = objComboBox.Text
            End If

            ' All three locals start as Nothing on each call, so every drop-down creates a new
            ' data access object and reads the XML file again.
            If objDataAccess Is Nothing Then
                objDataAccess = New CalnoRixDataAccess
                objDataAccess.XMLFileName = mstrXMLPath & "UpdatePermitMessageType.xml"
            End If

            If dsCombo Is Nothing Then
                dsCombo = objDataAccess.GetData()
            End If

            If dtMessageType Is Nothing Then
                dtMessageType = dsCombo.Tables(0)
            End If

            If mastrMessageType Is Nothing Then
                ' Two columns, Code and Description, are taken from the first table of the XML
                ' data.
                mastrMessageType = New String(1) {"Code", "Description"}
            End If

            cmbMessageType.SelectedIndex = -1
            cmbMessageType.Items.Clear()

            With cmbMessageType
                .LoadingType = CalnoRixComboBox.CaricamentoCombo.Asincrono
                .SourceDataString = mastrMessageType
                .SourceDataTable = dtMessageType
                .Invalidate()
            End With

        Catch ex As Exception
            ' Same error handling as the user combo, with a Message Type label in the message.
            MessageBox.Show("Message Type: " & ex.Message & ". Error has been logged", _
            "Update Report")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbMessageType_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        cmbMessageType.Validated

        Dim objComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)

        Try
            ' Stores the trimmed text even when it is empty, which replaces any earlier value.
            mobjReportSearch.MessageType = Trim(objComboBox.Text)
        Catch ex As Exception
            MessageBox.Show("Message Type: " & ex.Message & ". Error has been logged", _
            "Update Report")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtPermitNumber_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        txtPermitNumber.Validated

        Dim objtextBox As CalnoRixTextBox = CType(sender, CalnoRixTextBox)

        Try
            ' Trimmed text is stored, so a box holding only spaces stores an empty permit number.
            mobjReportSearch.PermitNumber = Trim(objtextBox.Text)
        Catch ex As Exception
            MessageBox.Show("Permit Number: " & ex.Message & ". Error has been logged", _
            "Update Report")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtJobNumberReference_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        txtJobNumberReference.Validated

        Dim objtextBox As CalnoRixTextBox = CType(sender, CalnoRixTextBox)

        Try
            ' Trimmed text is stored, so a blank box clears JobNumberReference.
            mobjReportSearch.JobNumberReference = Trim(objtextBox.Text)
        Catch ex As Exception
            MessageBox.Show("Job Number Reference: " & ex.Message & ". Error has been logged", _
            "Update Report")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub dtpToPermitApprovedDate_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
       dtpToPermitApprovedDate.Validated

        Dim objDate As CalnoRixNullableDateTimePicker = CType(sender, CalnoRixNullableDateTimePicker)

        Try
            ' Value is Nothing when the picker has been cleared, and CDate converts the boxed
            ' value otherwise. For example, clearing this picker stores MinDate, and the next
            ' Bind_Controls shows the picker empty again.
            If objDate.Value IsNot Nothing Then
                mobjReportSearch.PermitApprovalDateTo = CDate(objDate.Value)
            Else
                ' Stores the same no-date value that Bind_Controls checks for. The To date is not
                ' compared with the From date here.
                mobjReportSearch.PermitApprovalDateTo = CalnoRixConstant.MinDate()
            End If
        Catch ex As Exception
            MessageBox.Show("Permit Approval Date To: " & ex.Message & ". Error has been logged", _
            "Update Report")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub dtpFromPermitApprovedDate_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        dtpFromPermitApprovedDate.Validated

        Dim objDate As CalnoRixNullableDateTimePicker = CType(sender, CalnoRixNullableDateTimePicker)

        Try
            ' Same rule as the To picker: a cleared picker stores MinDate, and any other value is
            ' converted with CDate.
            If objDate.Value IsNot Nothing Then
                mobjReportSearch.PermitApprovalDateFrom = CDate(objDate.Value)
            Else
                mobjReportSearch.PermitApprovalDateFrom = CalnoRixConstant.MinDate()
            End If
        Catch ex As Exception
            MessageBox.Show("Permit Approval Date From: " & ex.Message & ". Error has been logged", _
            "Update Report")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            ErrorDatabase.LogException(ex)
        End Try
    End Sub

End Class
