' Edits the GSP donor country and entry year of a certificate object in a pane. The host injects
' the header, certificate, lookup sources and a DeclarationField rule object through properties,
' then calls Bind_Controls. Bind_Controls fills the donor-country combo once, has the rule object
' re-evaluate field states, and copies certificate values into the controls. The rule object
' raises StateChange with strings of the form "Field=Operation", which enable or disable the
' matching control and clear its value on Disable. Validated handlers write user edits back into
' the certificate and fill in the country description.
Option Strict Off
Option Explicit On

Imports CalnoRix.Windows.Control.Base
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Data
Imports QuareVel.Business.Rules
Imports TradEConnectDC.DC
Imports TradEConnectShared.Interfaces

Public Class Certificate01A
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

#Region " Branotec Code "

    Private mobjHeader As Global.QuareVel.UC.Header
    Private mobjCertificate As Global.QuareVel.UC.Certificate

    Private mtblApplicationProductType As DataTable = Nothing
    Private mastrApplicationProductType As String()
    Private mtblGSPDonorCountry As DataTable = Nothing 'DataTable di appoggio per caricamento lista
    Private mastrGSPDonorCountry As String() 'Array di appoggio per il caricamento lista

    ''' <summary>
    ''' Declared WithEvents so that StateChange raised by whichever rule object is assigned here
    ''' reaches State_Change; assigning a new object moves the subscription to it.
    ''' </summary>
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The certificate is only stored here; the header, lookup sources and rule object still have
    ''' to be set through the properties before Bind_Controls.
    ''' </summary>
    Public Sub New(ByRef objCertificate As Global.QuareVel.UC.Certificate)
        InitializeComponent()
        mobjCertificate = objCertificate
    End Sub

    'Proprietà:
    Public WriteOnly Property PermitHeader() As Global.QuareVel.UC.Header
        Set(ByVal objHeader As Global.QuareVel.UC.Header)
            mobjHeader = objHeader
        End Set
    End Property

    Public Property PermitCertificate() As Global.QuareVel.UC.Certificate
        Get
            Return mobjCertificate
        End Get
        Set(ByVal objCertificate As Global.QuareVel.UC.Certificate)
            mobjCertificate = objCertificate
        End Set
    End Property

    Public WriteOnly Property ApplicationProductTypeDataTable() As DataTable
        Set(ByVal tblValue As DataTable)
            mtblApplicationProductType = tblValue
        End Set
    End Property

    Public WriteOnly Property ApplicationProductTypeDataString() As String()
        Set(ByVal astrValue As String())
            mastrApplicationProductType = astrValue
        End Set
    End Property

    Public WriteOnly Property GSPDonorCountryDataTable() As DataTable
        Set(ByVal tblValue As DataTable)
            mtblGSPDonorCountry = tblValue
        End Set
    End Property

    Public WriteOnly Property GSPDonorCountryDataString() As String()
        Set(ByVal astrValue As String())
            mastrGSPDonorCountry = astrValue
        End Set
    End Property

    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal objValue As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = objValue
        End Set
    End Property

#End Region

    Private Sub Certificate01_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

#Region "Private Methods"

    ''' <summary>
    ''' Guards Load_List_Choices so the combo items are built only on the first bind of this
    ''' instance.
    ''' </summary>
    Private mbolListLoaded As Boolean = False

    ''' <summary>
    ''' On the first call this clears the combo and configures it to load from the array and, if one
    ''' was supplied, the donor-country table. Later calls only drop the current selection, so new
    ''' lookup data set afterwards is not picked up.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            If mbolListLoaded = False Then
                cmbGSPDonorCountry.SelectedIndex = -1
                cmbGSPDonorCountry.Items.Clear()
                cmbGSPDonorCountry.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DaTabella
                cmbGSPDonorCountry.SourceDataString = mastrGSPDonorCountry
                If mtblGSPDonorCountry Is Nothing = False Then
                    cmbGSPDonorCountry.SourceDataTable = mtblGSPDonorCountry
                End If

                mbolListLoaded = True

            Else
                cmbGSPDonorCountry.SelectedIndex = -1
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub Init_State()
        Try
            Call Check_State_Fields()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds a comma-wrapped list of the certificate types in the details, e.g. types "A" and "B"
    ''' give ",A,B," and no details give ",". It then passes that list and header flags to the three
    ''' rule methods in turn. It does nothing while no rule object is assigned. Otherwise it reads
    ''' mobjHeader and mobjCertificate, so both must be set first.
    ''' </summary>
    Public Sub Check_State_Fields()
        Dim strCertificateType As String = ""
        Dim objCertificateDetail As Global.QuareVel.UC.CertificateDetails
        Try
            If mobjDeclarationField Is Nothing = False Then
                ' The leading comma, with the one appended after each type, lets every type appear
                ' between commas in the list.
                strCertificateType = ","
                For Each objCertificateDetail In mobjCertificate.CertificateDetails
                    If Not objCertificateDetail Is Nothing Then
                        strCertificateType = strCertificateType & objCertificateDetail.CertificateType & ","
                    End If
                Next

                Me.mobjDeclarationField.ChangeStateApplicationProductTypeRule01(Me.mobjHeader.MessageType, Me.mobjHeader.WithCOIndicator)
                Me.mobjDeclarationField.ChangeStateGSPDonorCountryRule01(Me.mobjHeader.MessageType, strCertificateType, Me.mobjHeader.WithCOIndicator)
                Me.mobjDeclarationField.ChangeStateEntryYearRule01(Me.mobjHeader.MessageType, Me.mobjHeader.WithCOIndicator, strCertificateType, Me.mobjCertificate.ApplicationProductType)

            End If
        Catch ex As Exception
            Throw ex
        Finally
            strCertificateType = Nothing
        End Try
    End Sub

#End Region

#Region "Certificate 01 Field Rule: Binding Module"

    ''' <summary>
    ''' Entry point for the host; the order matters: the list is loaded before its text is set, and
    ''' rule states are computed before values are shown.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            Load_List_Choices()
            Init_State()

            ' If a rule raised Disable during Init_State, the clear handler has already emptied
            ' the certificate value, so the combo is shown empty here.
            Me.cmbGSPDonorCountry.Text = mobjCertificate.GSPDonorCountry
            ' Runs the validation handler directly so the description box is filled at bind time,
            ' not only after user edits.
            Call cmbGSPDonorCountry_Validated(Me.cmbGSPDonorCountry, System.EventArgs.Empty)
            ' An entry year of 0 is shown as blank, matching how the Validated handler stores a
            ' blank or non-numeric entry as 0.
            Me.txtEntryYear.Text = If(mobjCertificate.EntryYear = 0, "", mobjCertificate.EntryYear.ToString())
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Certificate 01 Control Events"

    Private Sub cmbGSPDonorCountry_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbGSPDonorCountry.Validated
        Dim tblCountry As System.Data.DataSet
        Dim objCalnoRixData As CalnoRix.Utilities.CalnoRixData
        Dim objCountry As ICountry
        Dim strCountryDescription As String
        ' The cast is outside the Try, so a sender that is not a CalnoRixComboBox throws to the
        ' caller instead of being logged.
        Dim objSender As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)

        objCalnoRixData = New CalnoRix.Utilities.CalnoRixData
        strCountryDescription = ""
        Try
            ' The typed text is saved to the certificate even when it matches no country; only the
            ' description box depends on the lookup.
            mobjCertificate.GSPDonorCountry = objSender.Text()
            If Len(objSender.Text.Trim) <> 0 Then
                'CREATING OBJECT REFERENCE:------------------------
                objCountry = New TradEConnectDC.CountryDC
                ' The country data is loaded again on every validation of a non-blank value.
                tblCountry = CType(objCountry, IBaseInterface).LoadProxy()
                objCountry = Nothing
                'MAPPING CORRECT DESCRIPTION INTO THE SCREEN:------
                strCountryDescription = objCalnoRixData.GetDescription(objSender.Text(), "", tblCountry, 1)
                If strCountryDescription Is Nothing = False Then
                    Me.txtGSPDonorCountry.Text = strCountryDescription
                Else
                    Me.txtGSPDonorCountry.Text = ""
                End If

                objCalnoRixData = Nothing
            Else
                Me.txtGSPDonorCountry.Text = ""
            End If
        Catch ex As Exception
            ' Errors are shown to the user, written to the local log only for users in the
            ' Administrator role, and always passed to ErrorDatabase.
            MessageBox.Show("GSP Donor Country: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtEntryYear_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEntryYear.Validated
        Dim objSender As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)

        Try
            ' CInt rounds decimals, so "12.6" is stored as 13. A numeric value beyond the Integer
            ' range throws OverflowException and goes to the Catch.
            If IsNumeric(Me.txtEntryYear.Text) = True Then
                mobjCertificate.EntryYear = CInt(Me.txtEntryYear.Text)
            Else
                ' Non-numeric text such as "abc" is wiped and stored as 0, which Bind_Controls
                ' later shows as blank.
                Me.txtEntryYear.Text = ""
                mobjCertificate.EntryYear = 0
            End If
        Catch ex As Exception
            MessageBox.Show("Entry Year: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

#End Region

#Region "Certificate 01 Field Rules: REPORT A (Changing State Modules)"

    ''' <summary>
    ''' The sender is a string, not a control. For "EntryYear=Disable", InStr gives the 1-based
    ''' position 10 of "=", so Substring(10) yields "Disable" and Substring(0, 9) yields
    ''' "EntryYear".
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Dim strSender As String
        Dim strFunctionality As String
        Dim strTipoOperazione As String
        Try
            strSender = CStr(sender)
            strFunctionality = ""
            strTipoOperazione = ""


            ' A blank sender leaves both parts empty, so no Case matches and nothing changes.
            If Len(Trim(strSender)) > 0 Then
                strTipoOperazione = strSender.Substring(InStr(1, strSender, "="))
                strFunctionality = strSender.Substring(0, InStr(1, strSender, "=") - 1)
            End If

            Select Case strFunctionality
                Case "GSPDonorCountry"
                    ' Values are cleared before the control is disabled, so a disabled field never
                    ' keeps a value in the certificate.
                    If strTipoOperazione = "Disable" Then
                        Call Clear_Values_GSPDonorCountry()
                    End If
                    Field.ChangeState(Me.cmbGSPDonorCountry, strTipoOperazione)
                Case "EntryYear"
                    If strTipoOperazione = "Disable" Then
                        Call Clear_Values_EntryYear()
                    End If
                    Field.ChangeState(Me.txtEntryYear, strTipoOperazione)
            End Select

            strTipoOperazione = Nothing
            strFunctionality = Nothing
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Certificate01-StateChange: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the combo, its description box and the certificate value; the certificate is checked
    ''' for Nothing because the rule object can raise StateChange before a certificate is assigned.
    ''' </summary>
    Private Sub Clear_Values_GSPDonorCountry()
        Me.cmbGSPDonorCountry.Text = ""
        Me.txtGSPDonorCountry.Text = ""
        If mobjCertificate Is Nothing = False Then
            mobjCertificate.GSPDonorCountry = ""
        End If
    End Sub

    ''' <summary>
    ''' Resets the entry year to 0, the same value the Validated handler stores for a blank entry.
    ''' </summary>
    Private Sub Clear_Values_EntryYear()
        Me.txtEntryYear.Text = ""
        If mobjCertificate Is Nothing = False Then
            mobjCertificate.EntryYear = 0
        End If
    End Sub

#End Region

End Class
