' Edits three certificate fields on a shared certificate object: application product type, GSP
' donor country and entry year. The caller first assigns the header, certificate, lookup tables or
' arrays and the declaration rule object through the write-only properties, then calls
' Bind_Controls. Bind_Controls loads the combo choices once, asks the rule object to recompute
' field states, copies the certificate values into the controls and runs the validation handlers
' to fill the description boxes. Each Validated handler writes its control value back into the
' certificate. The rule object reports state changes as "Name=State" strings, which State_Change
' uses to clear and re-enable or disable the matching control.
Imports System.Windows.Forms
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Utilities
Imports TradEConnectShared.Interfaces
Imports QuareVel.UC

Public Class Certificate01
    Inherits PaneCaption

    ''' <summary>
    ''' Read once per instance. It is concatenated directly with "ApplicationProductType.xml" and no
    ''' separator is added, so the directory value must already end with one.
    ''' </summary>
    Dim mstrXMLPath As String = CalnoRixRegReader.getXMLDirectory()

#Region "Declaration of Variables/Objects"
    Private mobjHeader As Global.QuareVel.UC.Header
    Private mobjCertificate As Global.QuareVel.UC.Certificate

    Private mtblApplicationProductType As DataTable = Nothing
    Private mastrApplicationProductType() As String
    Private mtblGSPDonorCountry As DataTable = Nothing
    Private mastrGSPDonorCountry() As String

    ''' <summary>
    ''' Declared WithEvents so that State_Change receives this object's StateChange events.
    ''' Assigning a different object through DeclarationField moves the handler to that object.
    ''' </summary>
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
    ''' <summary>
    ''' Set after the first list load, so later binds only reset the selection. Lookup data assigned
    ''' after that first load is never pushed into the combos.
    ''' </summary>
    Private mbolListLoaded As Boolean = False
#End Region

#Region "Constructors"

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The certificate is held by reference, not copied, so edits made by the Validated handlers
    ''' land in the caller's object.
    ''' </summary>
    Public Sub New(ByRef objCertificate As Global.QuareVel.UC.Certificate)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        mobjCertificate = objCertificate
    End Sub

#End Region

#Region "Set Objects/Data Tables"

    Public WriteOnly Property PermitHeader() As Global.QuareVel.UC.Header
        Set(ByVal Value As Global.QuareVel.UC.Header)
            mobjHeader = Value
        End Set
    End Property

    Public Property PermitCertificate() As Global.QuareVel.UC.Certificate
        Set(ByVal Value As Global.QuareVel.UC.Certificate)
            mobjCertificate = Value
        End Set
        Get
            Return mobjCertificate
        End Get
    End Property

    Public WriteOnly Property ApplicationProductTypeDataTable() As DataTable
        Set(ByVal Value As DataTable)
            mtblApplicationProductType = Value
        End Set
    End Property

    Public WriteOnly Property ApplicationProductTypeDataString() As String()
        Set(ByVal Value As String())
            mastrApplicationProductType = Value
        End Set
    End Property

    Public WriteOnly Property GSPDonorCountryDataTable() As DataTable
        Set(ByVal Value As DataTable)
            mtblGSPDonorCountry = Value
        End Set
    End Property

    Public WriteOnly Property GSPDonorCountryDataString() As String()
        Set(ByVal Value As String())
            mastrGSPDonorCountry = Value
        End Set
    End Property

    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal Value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = Value
        End Set
    End Property

#End Region

    Private Sub Certificate01_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    End Sub

#Region "Load Form Data"

    ''' <summary>
    ''' On the first call each combo is cleared, switched to automatic loading and given the string
    ''' array. The DataTable is also assigned, but only when one was supplied.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            If Not mbolListLoaded Then
                Me.cmbApplicationProductType.SelectedIndex = -1
                Me.cmbApplicationProductType.Items.Clear()
                Me.cmbApplicationProductType.LoadingType = CalnoRixComboBox.CaricamentoCombo.Automatico
                Me.cmbApplicationProductType.SourceDataString = mastrApplicationProductType
                If mtblApplicationProductType IsNot Nothing Then
                    Me.cmbApplicationProductType.SourceDataTable = mtblApplicationProductType
                End If

                Me.cmbGSPDonorCountry.SelectedIndex = -1
                Me.cmbGSPDonorCountry.Items.Clear()
                Me.cmbGSPDonorCountry.LoadingType = CalnoRixComboBox.CaricamentoCombo.Automatico
                Me.cmbGSPDonorCountry.SourceDataString = mastrGSPDonorCountry
                If mtblGSPDonorCountry IsNot Nothing Then
                    Me.cmbGSPDonorCountry.SourceDataTable = mtblGSPDonorCountry
                End If
                mbolListLoaded = True
            Else
                Me.cmbApplicationProductType.SelectedIndex = -1
                Me.cmbGSPDonorCountry.SelectedIndex = -1
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub Init_State()
        Try
            Check_State_Fields()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds a comma-wrapped list of certificate types that starts and ends with a comma, so each
    ''' code has commas on both sides. For example, types A and B give ",A,B,", while no details
    ''' give ",". Nothing entries are skipped. When a rule object is set, mobjCertificate and
    ''' mobjHeader must also be set, or the loop and calls throw.
    ''' </summary>
    Public Sub Check_State_Fields()
        Dim strCertificateType As String = ""

        Try
            If mobjDeclarationField IsNot Nothing Then
                Dim objCertificateDetail As CertificateDetails

                strCertificateType = ","

                For Each objCertificateDetail In mobjCertificate.CertificateDetails
                    If objCertificateDetail IsNot Nothing Then
                        strCertificateType += objCertificateDetail.CertificateType & ","
                    End If
                Next

                mobjDeclarationField.ChangeStateApplicationProductTypeRule01(mobjHeader.MessageType, mobjHeader.WithCOIndicator)
                mobjDeclarationField.ChangeStateGSPDonorCountryRule01(mobjHeader.MessageType, strCertificateType, mobjHeader.WithCOIndicator)
                ' The entry-year rule also receives the product type currently stored on the
                ' certificate. This means it depends on that value at the moment
                ' Check_State_Fields runs.
                mobjDeclarationField.ChangeStateEntryYearRule01(mobjHeader.MessageType, mobjHeader.WithCOIndicator, strCertificateType, mobjCertificate.ApplicationProductType)
            End If

        Catch ex As Exception
            Throw ex
        Finally
            strCertificateType = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Lists are loaded before any Text is assigned so the text can match an item. The state rules
    ''' run before the values are copied, so a field cleared through State_Change during those calls
    ''' is read back from the certificate as already blank.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            Load_List_Choices()
            Init_State()

            Me.cmbApplicationProductType.Text = mobjCertificate.ApplicationProductType
            ' Setting Text does not raise Validated, so the handler is called directly. It fills
            ' the description box and writes the combo text back to the certificate.
            cmbApplicationProductType_Validated(Me.cmbApplicationProductType, EventArgs.Empty)

            Me.cmbGSPDonorCountry.Text = mobjCertificate.GSPDonorCountry
            cmbGSPDonorCountry_Validated(Me.cmbGSPDonorCountry, EventArgs.Empty)

            ' A stored year of 0 is shown as a blank.
            Me.txtEntryYear.Text = If(mobjCertificate.EntryYear = 0, "", mobjCertificate.EntryYear.ToString)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Data Validations"

    ''' <summary>
    ''' Stores the combo text on the certificate, even when empty, and then looks up its description
    ''' in the XML file. Errors are shown to the user and always written to the error database, but
    ''' they are logged locally only for administrators. The exception is not rethrown, so
    ''' validation continues.
    ''' </summary>
    Private Sub cmbApplicationProductType_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbApplicationProductType.Validated
        Dim objcmbApplicationProductType As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objData As New CalnoRixData
        Dim strApplicationProductTypeDescription As String = ""

        Try
            mobjCertificate.ApplicationProductType = objcmbApplicationProductType.Text
            strApplicationProductTypeDescription = objData.GetDescription(objcmbApplicationProductType.Text, mstrXMLPath & "ApplicationProductType.xml", Nothing, 1)
            Me.txtApplicationProductType.Text = strApplicationProductTypeDescription
        Catch ex As Exception
            MessageBox.Show("Application Product Type: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A blank or all-space entry skips the lookup and blanks the description. Otherwise the full
    ''' country data set is loaded through the proxy on every validation, and a Nothing description
    ''' is shown as blank.
    ''' </summary>
    Private Sub cmbGSPDonorCountry_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbGSPDonorCountry.Validated
        Dim objcmbGSPDonorCountry As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim adoDataSet As DataSet
        Dim objData As New CalnoRixData
        Dim objCountry As ICountry
        Dim strCountryDescription As String = ""

        Try
            mobjCertificate.GSPDonorCountry = objcmbGSPDonorCountry.Text

            If Len(objcmbGSPDonorCountry.Text.Trim) <> 0 Then
                objCountry = New TradEConnectDC.CountryDC
                adoDataSet = objCountry.LoadProxy
                objCountry = Nothing

                strCountryDescription = objData.GetDescription(objcmbGSPDonorCountry.Text, "", adoDataSet, 1)
                If strCountryDescription IsNot Nothing Then
                    Me.txtGSPDonorCountry.Text = strCountryDescription
                Else
                    Me.txtGSPDonorCountry.Text = ""
                End If

                objData = Nothing
            Else
                Me.txtGSPDonorCountry.Text = ""
            End If
        Catch ex As Exception
            MessageBox.Show("GSP Donor Country: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Non-numeric text is cleared and stored as 0, the same value Bind_Controls shows as blank.
    ''' For example, "abc" becomes "" with year 0, and "2024" is stored as 2024. IsNumeric accepts
    ''' "1.5", which CInt rounds to 2. A numeric value beyond Int32 range makes CInt throw, and that
    ''' error is reported by the Catch block.
    ''' </summary>
    Private Sub txtEntryYear_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEntryYear.Validated
        Dim objEntryYear As CalnoRixNumericTextBox = CType(sender, CalnoRixNumericTextBox)

        Try
            If IsNumeric(txtEntryYear.Text) Then
                mobjCertificate.EntryYear = CInt(txtEntryYear.Text)
            Else
                txtEntryYear.Text = ""
                mobjCertificate.EntryYear = 0
            End If
        Catch ex As Exception
            MessageBox.Show("Entry Year: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

#End Region

#Region "State Change"

    ''' <summary>
    ''' The sender is a string of the form "FieldName=State". For "EntryYear=Disable", InStr returns
    ''' the 1-based position 10, so Substring(10) gives "Disable" and Substring(0, 9) gives
    ''' "EntryYear". A non-blank string with no "=" makes InStr return 0, and Substring(0, -1) then
    ''' throws into the Catch block.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Dim strFieldName As String
        Dim strTemp As String
        Dim strFieldValue As String

        Try
            strTemp = CType(sender, String)
            strFieldName = ""
            strFieldValue = ""
            If Len(Trim(strTemp)) > 0 Then
                strFieldValue = strTemp.Substring(InStr(1, strTemp, "="))
                strFieldName = strTemp.Substring(0, InStr(1, strTemp, "=") - 1)
            End If

            ' Names other than the three listed are ignored.
            Select Case strFieldName
                Case "ApplicationProductType"
                    ' Disabling first clears both the control and the certificate field, so a
                    ' disabled field keeps no stale value.
                    If strFieldValue = "Disable" Then Clear_Values_ApplicationProductType()
                    Field.ChangeState(cmbApplicationProductType, strFieldValue)
                Case "GSPDonorCountry"
                    If strFieldValue = "Disable" Then Clear_Values_GSPDonorCounty()
                    Field.ChangeState(cmbGSPDonorCountry, strFieldValue)
                Case "EntryYear"
                    If strFieldValue = "Disable" Then Clear_Values_EntryYear()
                    Field.ChangeState(txtEntryYear, strFieldValue)
            End Select

            strFieldValue = Nothing
            strFieldName = Nothing

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Certificate01-StateChange: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

#End Region

#Region "Clear Values"

    ''' <summary>
    ''' The certificate check allows a state change to arrive before any certificate has been
    ''' assigned.
    ''' </summary>
    Private Sub Clear_Values_ApplicationProductType()
        Me.cmbApplicationProductType.Text = ""
        Me.txtApplicationProductType.Text = ""
        If mobjCertificate IsNot Nothing Then
            mobjCertificate.ApplicationProductType = ""
        End If
    End Sub

    Private Sub Clear_Values_GSPDonorCounty()
        Me.cmbGSPDonorCountry.Text = ""
        Me.txtGSPDonorCountry.Text = ""
        If mobjCertificate IsNot Nothing Then
            mobjCertificate.GSPDonorCountry = ""
        End If
    End Sub

    ''' <summary>
    ''' A year of 0 on the certificate is the blank value, which Bind_Controls and
    ''' txtEntryYear_Validated both use.
    ''' </summary>
    Private Sub Clear_Values_EntryYear()
        Me.txtEntryYear.Text = ""
        If mobjCertificate IsNot Nothing Then
            mobjCertificate.EntryYear = 0
        End If
    End Sub

#End Region

End Class
