' A pane that edits one invoice's number and date, taken from a BindingSource of invoices.
' Bind_Controls copies the source's current invoice into the text box and nullable date picker,
' binds the text box, then asks the DeclarationField rules object to recompute field states from
' header and cargo codes. The rules object answers through StateChange with "Control=State"
' strings, which State_Change applies to the controls and records in the two state flags. The
' Validated handlers write edits back into the current invoice and commit them to the binding
' source, and they refuse input while no invoice is available.
Option Explicit On

Imports QuareVel.UC
Imports TradEConnectDC
Imports QuareVel.Business.Rules
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Utilities
Imports System.Windows.Forms

Public Class Invoice02
    Inherits PaneCaption
#Region "Variable Declaration"

    ''' <summary>
    ''' The invoice being edited. It is set by the constructor or property, and Bind_Controls
    ''' replaces it with the binding source's current item whenever the source has rows.
    ''' </summary>
    Private mobjCurrentInvoice As Global.QuareVel.UC.Invoice
    ''' <summary>
    ''' Supplies the message and declaration types to the rules in Check_State_Fields. That method
    ''' reads it whenever cargo and the rules object are set, so it must be assigned by then.
    ''' </summary>
    Private mobjHeader As Header
    Private mobjCargo As Cargo
    Private mbsInvoices As BindingSource
    ''' <summary>
    ''' Declared WithEvents so that State_Change receives this object's StateChange events,
    ''' including after a new object is assigned through DeclarationField.
    ''' </summary>
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
    Private mbolListLoaded As Boolean = False

    Private mdteInvoiceDate As String

    ''' <summary>
    ''' True only when the last state reported for the invoice number was exactly "Mandatory"; the
    ''' flag on the next line does the same for the date.
    ''' </summary>
    Private mbolInvoiceNumberState As Boolean
    Private mbolInvoiceDateState As Boolean

#End Region

#Region "Constructors"
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Keeps the given invoice as current. Bind_Controls overwrites it when the binding source is
    ''' not empty.
    ''' </summary>
    Public Sub New(ByRef objInvoice As Global.QuareVel.UC.Invoice)
        InitializeComponent()
        mobjCurrentInvoice = objInvoice
    End Sub

#End Region

#Region "Properties"

    Public Property PermitCurrentInvoice() As Global.QuareVel.UC.Invoice
        Get
            Return mobjCurrentInvoice
        End Get
        Set(ByVal value As Global.QuareVel.UC.Invoice)
            mobjCurrentInvoice = value
        End Set
    End Property

    Public Property PermitHeader() As Header
        Get
            Return mobjHeader
        End Get
        Set(ByVal value As Header)
            mobjHeader = value
        End Set
    End Property
    Public Property PermitCargo() As Cargo
        Get
            Return mobjCargo
        End Get
        Set(ByVal value As Cargo)
            mobjCargo = value
        End Set
    End Property

    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField

        Set(ByVal value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = value
        End Set

    End Property

    Public Property InvoicesBindingSource() As BindingSource

        Get

            Return mbsInvoices

        End Get


        Set(ByVal value As BindingSource)

            mbsInvoices = value

        End Set

    End Property

    Public ReadOnly Property InvoiceNumberState() As Boolean

        Get

            Return mbolInvoiceNumberState

        End Get

    End Property

    Public ReadOnly Property InvoiceDateState() As Boolean

        Get

            Return mbolInvoiceDateState

        End Get

    End Property

#End Region

#Region "Form Events"
    ''' <summary>
    ''' Assigning today's date and then DBNull.Value leaves the nullable picker blank. The Validated
    ''' handler uses the same two-step reset.
    ''' </summary>
    Private Sub Invoice02_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        dtpInvoiceDate.Value = Now.Date
        dtpInvoiceDate.Value = DBNull.Value

    End Sub
#End Region

#Region "Load List Choices and Initialize States"
    ''' <summary>
    ''' Only marks the list as loaded. Any exception is rethrown to Bind_Controls, which discards
    ''' it.
    ''' </summary>
    Private Sub Load_List_Choices()

        Try

            mbolListLoaded = True

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Recomputes field states through the rules object, then checks for blank mandatory fields.
    ''' </summary>
    Private Sub Init_State()     'initializes the states
        Call Check_State_Fields()
        Call Check_Mandatory()
    End Sub

    ''' <summary>
    ''' Does nothing unless both the rules object and cargo are set. Otherwise it feeds message
    ''' type, declaration type, release location code and receipt location code to both the number
    ''' rule and the date rule.
    ''' </summary>
    Public Sub Check_State_Fields()
        If mobjDeclarationField IsNot Nothing AndAlso mobjCargo IsNot Nothing Then
            mobjDeclarationField.ChangeStateInvoiceNumberRule(mobjHeader.MessageType, mobjHeader.DeclarationType, mobjCargo.ReleaseLocationCode, mobjCargo.ReceiptLocationCode)
            mobjDeclarationField.ChangeStateInvoiceDateRule(mobjHeader.MessageType, mobjHeader.DeclarationType, mobjCargo.ReleaseLocationCode, mobjCargo.ReceiptLocationCode)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' A source passed in replaces the stored one; with none, the previously assigned source is
    ''' used. Every exception is caught and discarded, so a failure part way leaves the later steps,
    ''' such as the binding and the state setup, undone without notice.
    ''' </summary>
    Public Sub Bind_Controls(Optional ByRef bsInvoices As BindingSource = Nothing)

        Try

            Call Load_List_Choices()

            If bsInvoices IsNot Nothing Then

                mbsInvoices = bsInvoices

            End If

            ' A nonzero Count converts to True, so the fields are filled only when the source has
            ' at least one row.
            If mbsInvoices.Count Then

                mobjCurrentInvoice = mbsInvoices.Current

                'INVOICE NUMBER
                txtInvoiceNumber.Text = mobjCurrentInvoice.InvoiceNumber

                'INVOICE DATE
                If mobjCurrentInvoice.InvoiceDate = CalnoRixConstant.MinDate Then
                    ' MinDate marks an invoice with no date, and it is shown as a blank picker.
                    dtpInvoiceDate.Value = DBNull.Value
                Else
                    dtpInvoiceDate.Value = mobjCurrentInvoice.InvoiceDate
                End If
            End If

            'Added to handle designer bindings, bindings should only be done once
            If txtInvoiceNumber.DataBindings.Count = 0 Then
                ' The count check keeps a designer binding or an earlier call from adding a second
                ' Text binding. The date picker is not bound and is synced by its Validated
                ' handler instead.
                txtInvoiceNumber.DataBindings.Add(New Binding("Text", mbsInvoices, "InvoiceNumber", True))
            End If

            'add the states here
            Init_State()

        Catch ex As Exception

        End Try

    End Sub

#Region "Field Validation"

    ''' <summary>
    ''' Writes the typed number into the current invoice and commits it with EndEdit. Without an
    ''' invoice, or with an empty source, it shows a reminder and clears the box.
    ''' </summary>
    Private Sub txtInvoiceNumber_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtInvoiceNumber.Validated
        Dim objControl As CalnoRixTextBox = sender

        Try

            If mobjCurrentInvoice IsNot Nothing Then
                If mbsInvoices.Count <> 0 Then

                    mobjCurrentInvoice.InvoiceNumber = objControl.Text
                    mbsInvoices.EndEdit()

                Else
                    MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Invoice Number", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    txtInvoiceNumber.Text = ""
                End If

            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Invoice Number", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                txtInvoiceNumber.Text = ""
            End If
        Catch ex As Exception
            ' Every failure is shown and logged to the error database. The extra local log happens
            ' only for users in the Administrator role.
            MessageBox.Show("Invoice Number: " & ex.Message & ". " & "Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try

    End Sub


    ''' <summary>
    ''' A blank picker (Nothing) is stored as MinDate, the same marker Bind_Controls turns back into
    ''' a blank picker. After EndEdit, ResetBindings(False) refreshes the bound controls for changed
    ''' values, not a changed schema.
    ''' </summary>
    Private Sub dtpInvoiceDate_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles dtpInvoiceDate.Validated

        Dim objControl As CalnoRixNullableDateTimePicker = sender
        Try
            If mobjCurrentInvoice IsNot Nothing Then

                If mbsInvoices.Count = 0 Then

                    MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Invoice Date", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    dtpInvoiceDate.Value = Now.Date
                    dtpInvoiceDate.Value = DBNull.Value

                Else
                    If objControl.Value IsNot Nothing Then
                        mobjCurrentInvoice.InvoiceDate = objControl.Value
                    Else
                        mobjCurrentInvoice.InvoiceDate = CalnoRixConstant.MinDate
                    End If

                    mbsInvoices.EndEdit()
                    mbsInvoices.ResetBindings(False)

                End If
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Invoice Date", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                dtpInvoiceDate.Value = Now.Date
                dtpInvoiceDate.Value = DBNull.Value
            End If

        Catch ex As Exception
            MessageBox.Show("Invoice Date: " & ex.Message & ". " & "Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try

    End Sub

#End Region

#Region "State Handling"
    ''' <summary>
    ''' Splits sender at the first "=". For "InvoiceDate=Mandatory", InStr returns the 1-based
    ''' position 12, so Substring(12) gives "Mandatory" and Substring(0, 11) gives "InvoiceDate". A
    ''' string with no "=" makes InStr return 0, so Substring(0, -1) throws and the error is shown
    ''' and logged.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange

        Try

            'the sender is a string of control name and state updated
            Dim strSender As String = sender
            Dim strControl As String = ""
            Dim strState As String = ""

            ' A blank or whitespace sender leaves the control name empty, so no case below matches
            ' and nothing changes.
            If Len(Trim(strSender)) > 0 Then
                strState = strSender.Substring(InStr(1, strSender, "="))
                strControl = strSender.Substring(0, InStr(1, strSender, "=") - 1)

            End If

            Select Case strControl

                Case "InvoiceNumber"

                    ' Applies the reported state to the text box. The flag becomes True only for
                    ' "Mandatory", and every other state clears it.
                    Field.ChangeState(txtInvoiceNumber, strState)

                    If strState = "Mandatory" Then
                        mbolInvoiceNumberState = True
                    Else
                        mbolInvoiceNumberState = False
                    End If

                Case "InvoiceDate"

                    Field.ChangeState(dtpInvoiceDate, strState)

                    Select Case strState
                        Case "Mandatory"
                            ' The validator is shown only when GetOSVersion starts with "Vista",
                            ' which that function returns for every Windows NT major version 6.
                            mbolInvoiceDateState = True
                            'the date time picker date initial state is now.date so to detect if mandatory not entered, check if not entered or the original date which is now.date
                            If CDate(dtpInvoiceDate.Value) = CalnoRixConstant.MinDate Or CStr(dtpInvoiceDate.Value) = DBNull.Value.ToString Or dtpInvoiceDate.Value Is Nothing Then
                                If Me.GetOSVersion.StartsWith("Vista") Then
                                    tbxInvoiceDateValidator.Visible = True
                                End If
                            Else

                                If Me.GetOSVersion.StartsWith("Vista") Then
                                    tbxInvoiceDateValidator.Visible = True
                                End If
                            End If

                        Case Else
                            mbolInvoiceDateState = False
                    End Select

            End Select


            strState = Nothing
            strControl = Nothing

        Catch ex As Exception

            MessageBox.Show("TradEConnect Error at Invoice02-StateChange: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Returns True if any mandatory field is blank, and both checks always run. The date counts as
    ''' blank only when its value converts to MinDate, and the number counts as blank when its
    ''' trimmed text has length zero.
    ''' </summary>
    Public Function Check_Mandatory() As Boolean
        'This function checks if there are mandatory fields that are blank

        Dim Result As Boolean = False

        If dtpInvoiceDate.Mandatory Then
            If CDate(dtpInvoiceDate.Value) = CalnoRixConstant.MinDate Then
                Result = True
            End If
        End If
        If txtInvoiceNumber.Mandatory Then
            If Len(txtInvoiceNumber.Text.Trim) = 0 Then
                Result = True
            End If
        End If

        Return Result

    End Function


#End Region

#Region "Operating System Version"
    ''' <summary>
    ''' Maps platform and version numbers to display names; Win32S returns at once, and every other
    ''' case falls through to the single return. For example, NT 5.1 gives "WinXP" and NT 6.x gives
    ''' "Vista/Win2008Server". NT 5 with a minor above 2, and any platform outside these cases,
    ''' return an empty string. Other NT majors return "Unknown".
    ''' </summary>
    Public Function GetOSVersion() As String
        Dim OSVersion As String = String.Empty

        Select Case Environment.OSVersion.Platform

            Case PlatformID.Win32S
                Return "Win 3.1"

            Case PlatformID.Win32Windows
                Select Case Environment.OSVersion.Version.Minor
                    Case 0
                        OSVersion = "Win95"
                    Case 10
                        OSVersion = "Win98"
                    Case 90
                        OSVersion = "WinME"
                    Case Else
                        OSVersion = "Unknown"
                End Select

            Case PlatformID.Win32NT
                Select Case Environment.OSVersion.Version.Major
                    Case 3
                        OSVersion = "NT 3.51"
                    Case 4
                        OSVersion = "NT 4.0"
                    Case 5
                        Select Case Environment.OSVersion.Version.Minor
                            Case 0
                                OSVersion = "Win2000"
                            Case 1
                                OSVersion = "WinXP"
                            Case 2
                                OSVersion = "Win2003"
                        End Select
                    Case 6
                        OSVersion = "Vista/Win2008Server"
                    Case Else
                        OSVersion = "Unknown"
                End Select

            Case PlatformID.WinCE
                OSVersion = "Win CE"

        End Select

        Return OSVersion
    End Function
#End Region

End Class
