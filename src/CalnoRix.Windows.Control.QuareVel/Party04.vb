' Edits one manufacturer party, a Party object taken from the header's Parties collection under
' the key JobNumber & CRNumber & UserID & "MF". The constructor stores the header and collection
' and resolves the party through GetParty. The host then supplies the list sources, certificate
' and declaration field, and calls Bind_Controls, which loads the combo lists, applies the
' field-state rule and copies the party into the controls. After that, Validated handlers write
' each control straight back into the same Party object, and the short code, CR number and name 1
' handlers also look up a trader record to fill or blank the other fields. StateChange events from
' the declaration field arrive as "Name=Value" strings and switch the controls between states,
' clearing everything on "Disable".
Imports TradEConnectShared
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports TradEConnectDC
Imports QuareVel.UC
Imports QuareVel.Business.Rules

''' <summary>
''' Holds no separate copy of the party's values: every Validated handler writes into
''' mobjPartyManufacturer itself, so a caller reading PermitPartyManufacturer sees edits as soon as
''' the control that holds them has validated.
''' </summary>
Public Class Party04
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

#Region "Party04 Variables"

    ''' <summary>
    ''' Supplies JobNumber, CRNumber and UserID for the party key in GetParty, and MessageType and
    ''' WithCOIndicator for the state rule. GetParty and Check_State_Fields dereference it without a
    ''' check, so it must be set before either runs.
    ''' </summary>
    Private mobjHeader As Header
    ''' <summary>
    ''' Collection received from the constructor; within this class it is read only by GetParty.
    ''' </summary>
    Private mobjParties As Parties
    ''' <summary>
    ''' The party being edited; it stays Nothing until GetParty runs. Most handlers dereference it
    ''' with no null check; only the two country code handlers and Clear_Values_ManufacturerParty
    ''' test it first.
    ''' </summary>
    Private mobjPartyManufacturer As Party
    ''' <summary>
    ''' Its detail certificate types are joined into the list passed to the state rule; while it is
    ''' Nothing, Check_State_Fields applies no rule at all.
    ''' </summary>
    Private mobjCertificate As Certificate

    ''' <summary>
    ''' Declared WithEvents so that State_Change receives its StateChange events; assigning a new
    ''' object through the DeclarationField property moves the handler from the old object to the
    ''' new one.
    ''' </summary>
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField

    ''' <summary>
    ''' Table bound to the three party combos by Load_List_Choices; btnAdd1_Click replaces it with a
    ''' freshly loaded table.
    ''' </summary>
    Private mtblParty As DataTable
    ''' <summary>
    ''' This array and the two below are handed to the combos as SourceDataString next to a table,
    ''' the same role mastrCountry plays for the country combo with its two entries.
    ''' </summary>
    Private mastrPartyShortCode() As String
    Private mastrPartyCRNumber() As String
    Private mastrPartyName() As String

    Private mtblCountry As DataTable
    ''' <summary>
    ''' Created on the first country drop-down and reused on every later drop-down.
    ''' </summary>
    Private mastrCountry() As String

    ''' <summary>
    ''' Makes Load_List_Choices bind the list sources once; later calls only clear the selections.
    ''' </summary>
    Private mbolListLoaded As Boolean = False

#End Region

#Region "Constructors"
    ''' <summary>
    ''' Leaves the party Nothing; before Bind_Controls the caller must set PermitHeader and call
    ''' GetParty, because those steps are what create or fetch the party.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The header is stored before GetParty runs because GetParty builds the lookup key from it and
    ''' copies its identity fields into a blank party.
    ''' </summary>
    Public Sub New(ByVal objHeader As Header, ByRef objParties As Parties)
        InitializeComponent()
        mobjHeader = objHeader
        mobjParties = objParties
        Call GetParty(mobjParties)
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Replacing the header does not re-resolve the party; call GetParty again if the key fields
    ''' change.
    ''' </summary>
    Public Property PermitHeader() As Header
        Get
            Return mobjHeader
        End Get
        Set(ByVal Value As Header)
            mobjHeader = Value
        End Set
    End Property

    ''' <summary>
    ''' Like PermitHeader, setting this does not refresh mobjPartyManufacturer; GetParty reads
    ''' whatever collection it is passed.
    ''' </summary>
    Public Property PermitParties() As Parties
        Get
            Return mobjParties
        End Get
        Set(ByVal Value As Parties)
            mobjParties = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the live object the handlers mutate, not a snapshot, so the values reflect whatever
    ''' the controls last wrote.
    ''' </summary>
    Public ReadOnly Property PermitPartyManufacturer() As Party
        Get
            Return mobjPartyManufacturer
        End Get
    End Property

    ''' <summary>
    ''' Read only by Check_State_Fields, so it must be set before Bind_Controls for the certificate
    ''' types to reach the state rule.
    ''' </summary>
    Public WriteOnly Property PermitCertificate() As Certificate
        Set(ByVal Value As Certificate)
            mobjCertificate = Value
        End Set
    End Property

    ''' <summary>
    ''' Bound only on the first Load_List_Choices call; setting it after that has no effect on the
    ''' combos until btnAdd1_Click rebinds them.
    ''' </summary>
    Public WriteOnly Property PartyDataTable() As DataTable
        Set(ByVal Value As DataTable)
            mtblParty = Value
        End Set
    End Property

    ''' <summary>
    ''' Also reused by the short code drop-down and btnAdd1_Click whenever they rebind that combo.
    ''' </summary>
    Public WriteOnly Property PartyShortCodeDataString() As String()
        Set(ByVal Value As String())
            mastrPartyShortCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Also reused by the CR number drop-down and btnAdd1_Click.
    ''' </summary>
    Public WriteOnly Property PartyCRNumberDataString() As String()
        Set(ByVal Value As String())
            mastrPartyCRNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Also reused by the name 1 drop-down and btnAdd1_Click.
    ''' </summary>
    Public WriteOnly Property PartyNameDataString() As String()
        Set(ByVal Value As String())
            mastrPartyName = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting this also changes which object's StateChange events reach State_Change, because the
    ''' backing field is declared WithEvents.
    ''' </summary>
    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal Value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = Value
        End Set
    End Property

#End Region

#Region "Load Events"

    ''' <summary>
    ''' Binding does not happen here; the host drives it by calling Bind_Controls.
    ''' </summary>
    Private Sub Party04_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' On the first call, each party combo has its selection and items cleared, LoadingType set to
    ''' 1 and its string array and table attached. Every later call only clears the three
    ''' selections, so the list sources bound the first time remain in place.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            If mbolListLoaded = False Then

                cmbManufacturerShortCode.SelectedIndex = -1
                cmbManufacturerShortCode.Items.Clear()
                cmbManufacturerShortCode.LoadingType = 1
                cmbManufacturerShortCode.SourceDataString = mastrPartyShortCode
                ' When no table was supplied, SourceDataTable is not assigned and keeps whatever
                ' it already held.
                If mtblParty IsNot Nothing Then cmbManufacturerShortCode.SourceDataTable = mtblParty

                cmbManufacturerCRNumber.SelectedIndex = -1
                cmbManufacturerCRNumber.Items.Clear()
                cmbManufacturerCRNumber.LoadingType = 1
                cmbManufacturerCRNumber.SourceDataString = mastrPartyCRNumber
                If mtblParty IsNot Nothing Then cmbManufacturerCRNumber.SourceDataTable = mtblParty

                cmbManufacturerName1.SelectedIndex = -1
                cmbManufacturerName1.Items.Clear()
                cmbManufacturerName1.LoadingType = 1
                cmbManufacturerName1.SourceDataString = mastrPartyName
                If mtblParty IsNot Nothing Then cmbManufacturerName1.SourceDataTable = mtblParty

                ' The flag is set only after all three combos are bound, so an exception partway
                ' through leaves it False and the next call repeats the full load.
                mbolListLoaded = True
            Else
                ' A repeat call, such as a second Bind_Controls, lands here and drops any previous
                ' selection before the party values are written into Text.
                cmbManufacturerShortCode.SelectedIndex = -1
                cmbManufacturerCRNumber.SelectedIndex = -1
                cmbManufacturerName1.SelectedIndex = -1

            End If
        Catch ex As Exception
            ' Passes the failure up to Bind_Controls, which rethrows it to the host; unlike the
            ' event handlers below, this routine neither shows nor logs anything.
            Throw ex
        End Try
    End Sub

#End Region

#Region "Init Events"

    Private Sub Init_State()
        ' Field states are set from the declaration-field rule before Bind_Controls writes any
        ' values.
        Call Check_State_Fields()
    End Sub

#End Region

#Region "StateChange Events"

    ''' <summary>
    ''' Builds a comma-wrapped list of certificate types, for example ",A,B," for types A and B, or
    ''' "," for a certificate with no details. It then hands the list to the declaration-field rule
    ''' together with the header's message type and WithCOIndicator. It does nothing unless both the
    ''' declaration field and the certificate are set. Any StateChange event that comes back is
    ''' handled by State_Change.
    ''' </summary>
    Public Sub Check_State_Fields()
        Dim strCertificateTypeID As String = ""
        If mobjDeclarationField IsNot Nothing Then
            If mobjCertificate IsNot Nothing Then
                strCertificateTypeID = ","
                For Each objCertificateDetails As CertificateDetails In mobjCertificate.CertificateDetails
                    ' Nothing entries are skipped, so they add no empty slot such as ",,".
                    If objCertificateDetails IsNot Nothing Then
                        strCertificateTypeID = strCertificateTypeID & objCertificateDetails.CertificateType & ","
                    End If
                Next
                mobjDeclarationField.ChangeStateManufacturerPartyRule00(mobjHeader.MessageType, mobjHeader.WithCOIndicator, strCertificateTypeID)
            End If
        End If
    End Sub

#End Region

#Region "Bind_Controls"
    ''' <summary>
    ''' Runs in three steps: load lists, set field states, then copy the party into the controls. If
    ''' a "Disable" state arrives during Init_State, Clear_Values_ManufacturerParty has already
    ''' blanked the party, so the copy below writes empty values. It requires mobjPartyManufacturer
    ''' to be non-null.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            Call Load_List_Choices()
            Call Init_State()

            ' The CR number is shown in full; only the names and address lines below are cut.
            cmbManufacturerCRNumber.Text = mobjPartyManufacturer.PartyCRNumber

            Dim Part01Name As String = mobjPartyManufacturer.PartyName1
            Dim Part01Address1, Part01Address2 As String

            ' Len returns 0 for Nothing, so a null name skips the cut. A 40-character name is
            ' shown as its first 35 characters while the party keeps all 40, until the combo
            ' validates and writes the shorter text back.
            If Len(Part01Name) > 35 Then
                Part01Name = Part01Name.Substring(0, 35)
            End If
            cmbManufacturerName1.Text = Part01Name

            Dim Part01Name2 As String = mobjPartyManufacturer.PartyName2

            If Len(Part01Name2) > 35 Then
                Part01Name2 = Part01Name2.Substring(0, 35)
            End If
            txtManufacturerName2.Text = Part01Name2

            ' The same 35-character display cut applies to both address lines; PartyAddress3 is
            ' not shown anywhere in this pane.
            Part01Address1 = mobjPartyManufacturer.PartyAddress1
            If Len(Part01Address1) > 35 Then
                Part01Address1 = Part01Address1.Substring(0, 35)
            End If
            txtManufacturerAddress1.Text = Part01Address1

            Part01Address2 = mobjPartyManufacturer.PartyAddress2
            If Len(Part01Address2) > 35 Then
                Part01Address2 = Part01Address2.Substring(0, 35)
            End If
            txtManufacturerAddress2.Text = Part01Address2

            ' City, subentity, postal zone and country code are shown as stored, without the
            ' 35-character cut.
            txtManufacturerCityName.Text = mobjPartyManufacturer.CityName
            txtManufacturerSubentityCode.Text = mobjPartyManufacturer.CountrySubentityCode
            txtManufacturerSubentity.Text = mobjPartyManufacturer.CountrySubentity
            txtManufacturerPostalZone.Text = mobjPartyManufacturer.PostalZone
            cmbManufacturerCountryCode.Text = mobjPartyManufacturer.CountryCode

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Fetches the party stored under header JobNumber &amp; CRNumber &amp; UserID &amp; "MF"; job
    ''' "J1", CR "C2" and user "U3" give the key "J1C2U3MF". When the collection is empty, a new
    ''' Party is created only if none is held yet, and it is not added to objParties here. Failures
    ''' are rethrown to the caller.
    ''' </summary>
    Public Sub GetParty(ByVal objParties As Parties)
        Try
            If objParties.Count <> 0 Then
                mobjPartyManufacturer = objParties.GetItem(mobjHeader.JobNumber & mobjHeader.CRNumber & mobjHeader.UserID & "MF")
                ' A party with all four identity fields blank is stamped with the header's job
                ' number, CR number and user ID and the type "MF". A party with any one of these
                ' set is kept as returned, so the inner tests always pass inside this block.
                If Len(mobjPartyManufacturer.JobNumber.Trim) = 0 And Len(mobjPartyManufacturer.CRNumber.Trim) = 0 And Len(mobjPartyManufacturer.UserID.Trim) = 0 And Len(mobjPartyManufacturer.Type.Trim) = 0 Then
                    If Len(mobjPartyManufacturer.JobNumber.Trim) = 0 Then mobjPartyManufacturer.JobNumber = mobjHeader.JobNumber
                    If Len(mobjPartyManufacturer.CRNumber.Trim) = 0 Then mobjPartyManufacturer.CRNumber = mobjHeader.CRNumber
                    If Len(mobjPartyManufacturer.UserID.Trim) = 0 Then mobjPartyManufacturer.UserID = mobjHeader.UserID
                    If Len(mobjPartyManufacturer.Type.Trim) = 0 Then mobjPartyManufacturer.Type = "MF"
                End If
            Else
                ' With an empty collection, an existing party is kept untouched, so calling
                ' GetParty again does not discard edits already made.
                If mobjPartyManufacturer Is Nothing Then
                    mobjPartyManufacturer = New Party
                    If Len(mobjPartyManufacturer.JobNumber.Trim) = 0 Then mobjPartyManufacturer.JobNumber = mobjHeader.JobNumber
                    If Len(mobjPartyManufacturer.CRNumber.Trim) = 0 Then mobjPartyManufacturer.CRNumber = mobjHeader.CRNumber
                    If Len(mobjPartyManufacturer.UserID.Trim) = 0 Then mobjPartyManufacturer.UserID = mobjHeader.UserID
                    If Len(mobjPartyManufacturer.Type.Trim) = 0 Then mobjPartyManufacturer.Type = "MF"
                End If
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#Region "Validation - ManufacturerParty"

    ''' <summary>
    ''' On each drop-down, a non-blank typed short code is first saved to the party, and a blank one
    ''' leaves the previous value. The handler then queries the full trader list again, so traders
    ''' added since the last drop-down appear. The local variable shadows the control field but
    ''' refers to the same combo, because this handler is wired only to that control.
    ''' </summary>
    Private Sub cmbManufacturerShortCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbManufacturerShortCode.DropDown
        Dim cmbManufacturerShortCode As Base.CalnoRixComboBox = CType(sender, Base.CalnoRixComboBox)
        Dim objDS As DataSet
        Dim objPartyTrader As IPartyTrader
        Dim tblPartyTrader As DataTable = Nothing
        Try

            If Len(cmbManufacturerShortCode.Text.Trim) <> 0 Then mobjPartyManufacturer.ShortCode = cmbManufacturerShortCode.Text

            objPartyTrader = New PartyTraderDC
            objDS = CType(objPartyTrader, IBaseInterface).LoadProxy
            ' Only the DataSet is kept; the data object is released once LoadProxy has returned.
            objPartyTrader = Nothing

            ' The local table always starts as Nothing, so the first table of the DataSet is
            ' always taken, and the DataSet must hold at least one table.
            If tblPartyTrader Is Nothing Then tblPartyTrader = objDS.Tables(0)

            cmbManufacturerShortCode.Items.Clear()
            cmbManufacturerShortCode.LoadingType = 1
            cmbManufacturerShortCode.SourceDataString = mastrPartyShortCode
            cmbManufacturerShortCode.SourceDataTable = tblPartyTrader
            ' Invalidate asks the combo to repaint with the newly attached sources.
            cmbManufacturerShortCode.Invalidate()

        Catch ex As Exception
            ' The exception is reported and swallowed rather than rethrown, so the drop-down does
            ' not fail. The extra CalnoRixExceptionEvent log happens only for users in the
            ' Administrator role, while ErrorDatabase records every failure.
            MessageBox.Show("Manufacturer Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the typed short code, blank or not, then looks up the trader by that code. A match
    ''' copies every other field into the party and the controls. No match, or a blank code, blanks
    ''' those fields but keeps the typed code. Writing a control's Text here does not raise its
    ''' Validated event, so the party is updated explicitly alongside each control.
    ''' </summary>
    Private Sub cmbManufacturerShortCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbManufacturerShortCode.Validated
        Dim cmbManufacturerShortCode As Base.CalnoRixComboBox = CType(sender, Base.CalnoRixComboBox)
        Dim objPartyTrader As IPartyTrader
        Dim structPartyTrader As structPartyTrader

        Try
            mobjPartyManufacturer.ShortCode = cmbManufacturerShortCode.Text
            If Len(cmbManufacturerShortCode.Text.Trim) <> 0 Then
                objPartyTrader = New PartyTraderDC
                structPartyTrader = objPartyTrader.LoadRecordByShCd(cmbManufacturerShortCode.Text)
                objPartyTrader = Nothing

                ' The lookup counts as a match when InhouseShortCode is not Nothing; any other
                ' state of the returned structure is treated as not found.
                If structPartyTrader.InhouseShortCode IsNot Nothing Then
                    mobjPartyManufacturer.PartyCRNumber = structPartyTrader.CompanyCRNumber
                    mobjPartyManufacturer.PartyName1 = structPartyTrader.CompanyName1
                    mobjPartyManufacturer.PartyName2 = structPartyTrader.CompanyName2
                    mobjPartyManufacturer.PartyAddress1 = structPartyTrader.CompanyAddress1
                    mobjPartyManufacturer.PartyAddress2 = structPartyTrader.CompanyAddress2
                    ' PartyAddress3 is copied into the party even though none of these handlers
                    ' displays it.
                    mobjPartyManufacturer.PartyAddress3 = structPartyTrader.CompanyAddress3
                    mobjPartyManufacturer.CityName = structPartyTrader.CityName
                    mobjPartyManufacturer.CountrySubentity = structPartyTrader.CountrySubentity
                    mobjPartyManufacturer.CountrySubentityCode = structPartyTrader.CountrySubentityCode
                    mobjPartyManufacturer.PostalZone = structPartyTrader.PostalZone
                    mobjPartyManufacturer.CountryCode = structPartyTrader.CountryCode

                    cmbManufacturerCRNumber.Text = mobjPartyManufacturer.PartyCRNumber
                    Dim Part01Name As String = mobjPartyManufacturer.PartyName1
                    Dim Part01Name2 As String = mobjPartyManufacturer.PartyName2

                    ' A 50-character company name is shown cut to 35, while the party holds all 50
                    ' until the name combo next validates and overwrites it with the visible text.
                    If Len(Part01Name) > 35 Then
                        Part01Name = Part01Name.Substring(0, 35)
                    End If
                    cmbManufacturerName1.Text = Part01Name

                    If Len(Part01Name2) > 35 Then
                        Part01Name2 = Part01Name2.Substring(0, 35)
                    End If
                    txtManufacturerName2.Text = Part01Name2

                    Dim Part01Address1 As String = mobjPartyManufacturer.PartyAddress1
                    Dim Part01Address2 As String = mobjPartyManufacturer.PartyAddress2

                    If Len(Part01Address1) > 35 Then
                        Part01Address1 = Part01Address1.Substring(0, 35)
                    End If
                    txtManufacturerAddress1.Text = Part01Address1
                    If Len(Part01Address2) > 35 Then
                        Part01Address2 = Part01Address2.Substring(0, 35)
                    End If
                    txtManufacturerAddress2.Text = Part01Address2

                    txtManufacturerCityName.Text = mobjPartyManufacturer.CityName
                    txtManufacturerSubentityCode.Text = mobjPartyManufacturer.CountrySubentityCode
                    txtManufacturerSubentity.Text = mobjPartyManufacturer.CountrySubentity
                    txtManufacturerPostalZone.Text = mobjPartyManufacturer.PostalZone
                    cmbManufacturerCountryCode.Text = mobjPartyManufacturer.CountryCode
                Else
                    ' No trader matched the typed code. The code itself stays in the party and the
                    ' combo, and everything else is emptied so that no details from a previous
                    ' party remain.
                    mobjPartyManufacturer.PartyCRNumber = ""
                    mobjPartyManufacturer.PartyName1 = ""
                    mobjPartyManufacturer.PartyName2 = ""
                    mobjPartyManufacturer.PartyAddress1 = ""
                    mobjPartyManufacturer.PartyAddress2 = ""
                    mobjPartyManufacturer.PartyAddress3 = ""
                    mobjPartyManufacturer.CityName = ""
                    mobjPartyManufacturer.CountrySubentityCode = ""
                    mobjPartyManufacturer.CountrySubentity = ""
                    mobjPartyManufacturer.PostalZone = ""
                    mobjPartyManufacturer.CountryCode = ""

                    cmbManufacturerCRNumber.Text = mobjPartyManufacturer.PartyCRNumber
                    cmbManufacturerName1.Text = mobjPartyManufacturer.PartyName1
                    txtManufacturerName2.Text = mobjPartyManufacturer.PartyName2
                    txtManufacturerAddress1.Text = mobjPartyManufacturer.PartyAddress1
                    txtManufacturerAddress2.Text = mobjPartyManufacturer.PartyAddress2
                    txtManufacturerCityName.Text = mobjPartyManufacturer.CityName
                    txtManufacturerSubentityCode.Text = mobjPartyManufacturer.CountrySubentityCode
                    txtManufacturerSubentity.Text = mobjPartyManufacturer.CountrySubentity
                    txtManufacturerPostalZone.Text = mobjPartyManufacturer.PostalZone
                    cmbManufacturerCountryCode.Text = mobjPartyManufacturer.CountryCode
                End If
            Else
                mobjPartyManufacturer.PartyCRNumber = ""
                mobjPartyManufacturer.PartyName1 = ""
                mobjPartyManufacturer.PartyName2 = ""
                mobjPartyManufacturer.PartyAddress1 = ""
                mobjPartyManufacturer.PartyAddress2 = ""
                mobjPartyManufacturer.PartyAddress3 = ""
                mobjPartyManufacturer.CityName = ""
                mobjPartyManufacturer.CountrySubentityCode = ""
                mobjPartyManufacturer.CountrySubentity = ""
                mobjPartyManufacturer.PostalZone = ""
                mobjPartyManufacturer.CountryCode = ""
                cmbManufacturerCRNumber.Text = mobjPartyManufacturer.PartyCRNumber
                cmbManufacturerName1.Text = mobjPartyManufacturer.PartyName1
                txtManufacturerName2.Text = mobjPartyManufacturer.PartyName2
                txtManufacturerAddress1.Text = mobjPartyManufacturer.PartyAddress1
                txtManufacturerAddress2.Text = mobjPartyManufacturer.PartyAddress2
                txtManufacturerCityName.Text = mobjPartyManufacturer.CityName
                txtManufacturerSubentityCode.Text = mobjPartyManufacturer.CountrySubentityCode
                txtManufacturerSubentity.Text = mobjPartyManufacturer.CountrySubentity
                txtManufacturerPostalZone.Text = mobjPartyManufacturer.PostalZone
                cmbManufacturerCountryCode.Text = mobjPartyManufacturer.CountryCode
            End If
        Catch ex As Exception
            MessageBox.Show("Manufacturer Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Works like the short code drop-down, but re-queries the trader list with the CR number array
    ''' as the string source.
    ''' </summary>
    Private Sub cmbManufacturerCRNumber_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbManufacturerCRNumber.DropDown
        Dim cmbManufacturerCRNumber As Base.CalnoRixComboBox = CType(sender, Base.CalnoRixComboBox)
        Dim objDS As DataSet
        Dim objPartyTrader As IPartyTrader
        Dim tblPartyTrader As DataTable = Nothing
        Try

            If Len(cmbManufacturerCRNumber.Text.Trim) <> 0 Then mobjPartyManufacturer.PartyCRNumber = cmbManufacturerCRNumber.Text

            objPartyTrader = New PartyTraderDC
            objDS = CType(objPartyTrader, IBaseInterface).LoadProxy
            objPartyTrader = Nothing

            If tblPartyTrader Is Nothing Then tblPartyTrader = objDS.Tables(0)

            cmbManufacturerCRNumber.Items.Clear()
            cmbManufacturerCRNumber.LoadingType = 1
            cmbManufacturerCRNumber.SourceDataString = mastrPartyCRNumber
            cmbManufacturerCRNumber.SourceDataTable = tblPartyTrader
            cmbManufacturerCRNumber.Invalidate()

        Catch ex As Exception
            MessageBox.Show("Manufacturer CRNumber: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the short code handler but looks the trader up by CR number, counts a match by a
    ''' non-Nothing CompanyCRNumber, and fills in the short code from InhouseShortCode. Without a
    ''' match, the typed CR number is kept and every other field, short code included, is blanked.
    ''' </summary>
    Private Sub cmbManufacturerCRNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbManufacturerCRNumber.Validated
        Dim cmbManufacturerCRNumber As Base.CalnoRixComboBox = CType(sender, Base.CalnoRixComboBox)
        Dim objPartyTrader As IPartyTrader
        Dim structPartyTrader As structPartyTrader

        Try
            mobjPartyManufacturer.PartyCRNumber = cmbManufacturerCRNumber.Text
            If Len(cmbManufacturerCRNumber.Text.Trim) <> 0 Then
                objPartyTrader = New PartyTraderDC
                structPartyTrader = objPartyTrader.LoadRecordByCRNo(cmbManufacturerCRNumber.Text)
                objPartyTrader = Nothing

                If structPartyTrader.CompanyCRNumber IsNot Nothing Then
                    mobjPartyManufacturer.ShortCode = structPartyTrader.InhouseShortCode
                    mobjPartyManufacturer.PartyName1 = structPartyTrader.CompanyName1
                    mobjPartyManufacturer.PartyName2 = structPartyTrader.CompanyName2
                    mobjPartyManufacturer.PartyAddress1 = structPartyTrader.CompanyAddress1
                    mobjPartyManufacturer.PartyAddress2 = structPartyTrader.CompanyAddress2
                    mobjPartyManufacturer.PartyAddress3 = structPartyTrader.CompanyAddress3
                    mobjPartyManufacturer.CityName = structPartyTrader.CityName
                    mobjPartyManufacturer.CountrySubentity = structPartyTrader.CountrySubentity
                    mobjPartyManufacturer.CountrySubentityCode = structPartyTrader.CountrySubentityCode
                    mobjPartyManufacturer.PostalZone = structPartyTrader.PostalZone
                    mobjPartyManufacturer.CountryCode = structPartyTrader.CountryCode

                    cmbManufacturerShortCode.Text = mobjPartyManufacturer.ShortCode
                    Dim Part01Name As String = mobjPartyManufacturer.PartyName1
                    Dim Part01Name2 As String = mobjPartyManufacturer.PartyName2

                    If Len(Part01Name) > 35 Then
                        ' The cut is taken from the party property itself, which holds the same
                        ' value as Part01Name here, so the result is the same first 35 characters.
                        Part01Name = mobjPartyManufacturer.PartyName1.Substring(0, 35)
                    End If
                    cmbManufacturerName1.Text = Part01Name

                    If Len(Part01Name2) > 35 Then
                        Part01Name2 = mobjPartyManufacturer.PartyName2.Substring(0, 35)
                    End If
                    txtManufacturerName2.Text = Part01Name2

                    Dim Part01Address1 As String = mobjPartyManufacturer.PartyAddress1
                    Dim Part01Address2 As String = mobjPartyManufacturer.PartyAddress2

                    If Len(Part01Address1) > 35 Then
                        Part01Address1 = Part01Address1.Substring(0, 35)
                    End If

                    txtManufacturerAddress1.Text = Part01Address1

                    If Len(Part01Address2) > 35 Then
                        Part01Address2 = Part01Address2.Substring(0, 35)
                    End If

                    txtManufacturerAddress2.Text = Part01Address2

                    txtManufacturerCityName.Text = mobjPartyManufacturer.CityName
                    txtManufacturerSubentityCode.Text = mobjPartyManufacturer.CountrySubentityCode
                    txtManufacturerSubentity.Text = mobjPartyManufacturer.CountrySubentity
                    txtManufacturerPostalZone.Text = mobjPartyManufacturer.PostalZone
                    cmbManufacturerCountryCode.Text = mobjPartyManufacturer.CountryCode
                Else
                    mobjPartyManufacturer.ShortCode = ""
                    mobjPartyManufacturer.PartyName1 = ""
                    mobjPartyManufacturer.PartyName2 = ""
                    mobjPartyManufacturer.PartyAddress1 = ""
                    mobjPartyManufacturer.PartyAddress2 = ""
                    mobjPartyManufacturer.PartyAddress3 = ""
                    mobjPartyManufacturer.CityName = ""
                    mobjPartyManufacturer.CountrySubentityCode = ""
                    mobjPartyManufacturer.CountrySubentity = ""
                    mobjPartyManufacturer.PostalZone = ""
                    mobjPartyManufacturer.CountryCode = ""

                    cmbManufacturerShortCode.Text = mobjPartyManufacturer.ShortCode
                    cmbManufacturerName1.Text = mobjPartyManufacturer.PartyName1
                    txtManufacturerName2.Text = mobjPartyManufacturer.PartyName2
                    txtManufacturerAddress1.Text = mobjPartyManufacturer.PartyAddress1
                    txtManufacturerAddress2.Text = mobjPartyManufacturer.PartyAddress2
                    txtManufacturerCityName.Text = mobjPartyManufacturer.CityName
                    txtManufacturerSubentityCode.Text = mobjPartyManufacturer.CountrySubentityCode
                    txtManufacturerSubentity.Text = mobjPartyManufacturer.CountrySubentity
                    txtManufacturerPostalZone.Text = mobjPartyManufacturer.PostalZone
                    cmbManufacturerCountryCode.Text = mobjPartyManufacturer.CountryCode
                End If
            Else
                ' A blank CR number blanks the short code as well, which unlinks the party from
                ' any trader chosen earlier.
                mobjPartyManufacturer.ShortCode = ""
                mobjPartyManufacturer.PartyName1 = ""
                mobjPartyManufacturer.PartyName2 = ""
                mobjPartyManufacturer.PartyAddress1 = ""
                mobjPartyManufacturer.PartyAddress2 = ""
                mobjPartyManufacturer.PartyAddress3 = ""
                mobjPartyManufacturer.CityName = ""
                mobjPartyManufacturer.CountrySubentityCode = ""
                mobjPartyManufacturer.CountrySubentity = ""
                mobjPartyManufacturer.PostalZone = ""
                mobjPartyManufacturer.CountryCode = ""
                cmbManufacturerShortCode.Text = ""
                cmbManufacturerName1.Text = mobjPartyManufacturer.PartyName1
                txtManufacturerName2.Text = mobjPartyManufacturer.PartyName2
                txtManufacturerAddress1.Text = mobjPartyManufacturer.PartyAddress1
                txtManufacturerAddress2.Text = mobjPartyManufacturer.PartyAddress2
                txtManufacturerCityName.Text = mobjPartyManufacturer.CityName
                txtManufacturerSubentityCode.Text = mobjPartyManufacturer.CountrySubentityCode
                txtManufacturerSubentity.Text = mobjPartyManufacturer.CountrySubentity
                txtManufacturerPostalZone.Text = mobjPartyManufacturer.PostalZone
                cmbManufacturerCountryCode.Text = mobjPartyManufacturer.CountryCode
            End If
        Catch ex As Exception
            MessageBox.Show("Manufacturer CR Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other two party drop-downs, this one loads its list through
    ''' LoadProxyBy35CompanyName1 rather than the generic LoadProxy.
    ''' </summary>
    Private Sub cmbManufacturerName1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbManufacturerName1.DropDown
        Dim cmbManufacturerName1 As Base.CalnoRixComboBox = CType(sender, Base.CalnoRixComboBox)
        Dim objDS As DataSet
        Dim objPartyTrader As IPartyTrader
        Dim tblPartyTrader As DataTable = Nothing
        Try

            If Len(cmbManufacturerName1.Text.Trim) <> 0 Then mobjPartyManufacturer.PartyName1 = cmbManufacturerName1.Text

            objPartyTrader = New PartyTraderDC
            objDS = objPartyTrader.LoadProxyBy35CompanyName1
            objPartyTrader = Nothing

            If tblPartyTrader Is Nothing Then tblPartyTrader = objDS.Tables(0)

            cmbManufacturerName1.Items.Clear()
            cmbManufacturerName1.LoadingType = 1
            cmbManufacturerName1.SourceDataString = mastrPartyName
            cmbManufacturerName1.SourceDataTable = tblPartyTrader
            cmbManufacturerName1.Invalidate()

        Catch ex As Exception
            MessageBox.Show("Manufacturer Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Looks the trader up by name 1 and counts a match by a non-Nothing CompanyName1. A match
    ''' fills short code, CR number and the rest; name 2 is shown as returned, without the
    ''' 35-character cut. With no match the user is asked whether this is a new party. Yes keeps the
    ''' typed name and leaves the other fields as they were for manual entry; No clears the name and
    ''' every other field.
    ''' </summary>
    Private Sub cmbManufacturerName1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbManufacturerName1.Validated
        Dim cmbManufacturerName1 As Base.CalnoRixComboBox = CType(sender, Base.CalnoRixComboBox)
        Dim objPartyTrader As IPartyTrader
        Dim structPartyTrader As structPartyTrader

        Try
            mobjPartyManufacturer.PartyName1 = cmbManufacturerName1.Text
            If Len(cmbManufacturerName1.Text.Trim) <> 0 Then
                objPartyTrader = New PartyTraderDC
                structPartyTrader = objPartyTrader.LoadRecordByCompanyName1(cmbManufacturerName1.Text)
                objPartyTrader = Nothing

                If structPartyTrader.CompanyName1 IsNot Nothing Then
                    mobjPartyManufacturer.ShortCode = structPartyTrader.InhouseShortCode
                    mobjPartyManufacturer.PartyCRNumber = structPartyTrader.CompanyCRNumber
                    mobjPartyManufacturer.PartyName2 = structPartyTrader.CompanyName2
                    mobjPartyManufacturer.PartyAddress1 = structPartyTrader.CompanyAddress1
                    mobjPartyManufacturer.PartyAddress2 = structPartyTrader.CompanyAddress2
                    mobjPartyManufacturer.PartyAddress3 = structPartyTrader.CompanyAddress3
                    mobjPartyManufacturer.CityName = structPartyTrader.CityName
                    mobjPartyManufacturer.CountrySubentity = structPartyTrader.CountrySubentity
                    mobjPartyManufacturer.CountrySubentityCode = structPartyTrader.CountrySubentityCode
                    mobjPartyManufacturer.PostalZone = structPartyTrader.PostalZone
                    mobjPartyManufacturer.CountryCode = structPartyTrader.CountryCode

                    cmbManufacturerShortCode.Text = mobjPartyManufacturer.ShortCode
                    cmbManufacturerCRNumber.Text = mobjPartyManufacturer.PartyCRNumber
                    txtManufacturerName2.Text = mobjPartyManufacturer.PartyName2
                    Dim Part01Address1 As String = mobjPartyManufacturer.PartyAddress1
                    Dim Part01Address2 As String = mobjPartyManufacturer.PartyAddress2

                    If Len(Part01Address1) > 35 Then
                        Part01Address1 = Part01Address1.Substring(0, 35)
                    End If
                    txtManufacturerAddress1.Text = Part01Address1

                    If Len(Part01Address2) > 35 Then
                        Part01Address2 = Part01Address2.Substring(0, 35)
                    End If
                    txtManufacturerAddress2.Text = Part01Address2

                    txtManufacturerCityName.Text = mobjPartyManufacturer.CityName
                    txtManufacturerSubentityCode.Text = mobjPartyManufacturer.CountrySubentityCode
                    txtManufacturerSubentity.Text = mobjPartyManufacturer.CountrySubentity
                    txtManufacturerPostalZone.Text = mobjPartyManufacturer.PostalZone
                    cmbManufacturerCountryCode.Text = mobjPartyManufacturer.CountryCode
                Else
                    ' Focus moves to name 2 before the prompt, so on Yes the user carries on
                    ' typing the new party's details from there.
                    Me.txtManufacturerName2.Focus()

                    If MessageBox.Show("The Party is not found in Party Code Maintenance.  Is this a new Party?", "Party Not Found", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then

                        ' On No the typed name is discarded too, both in the combo and in the
                        ' party.
                        cmbManufacturerName1.Text = ""

                        mobjPartyManufacturer.PartyName1 = ""
                        mobjPartyManufacturer.ShortCode = ""
                        mobjPartyManufacturer.PartyCRNumber = ""
                        mobjPartyManufacturer.PartyName2 = ""
                        mobjPartyManufacturer.PartyAddress1 = ""
                        mobjPartyManufacturer.PartyAddress2 = ""
                        mobjPartyManufacturer.PartyAddress3 = ""
                        mobjPartyManufacturer.CityName = ""
                        mobjPartyManufacturer.CountrySubentityCode = ""
                        mobjPartyManufacturer.CountrySubentity = ""
                        mobjPartyManufacturer.PostalZone = ""
                        mobjPartyManufacturer.CountryCode = ""

                        cmbManufacturerShortCode.Text = mobjPartyManufacturer.ShortCode
                        cmbManufacturerCRNumber.Text = mobjPartyManufacturer.PartyCRNumber
                        txtManufacturerName2.Text = mobjPartyManufacturer.PartyName2
                        txtManufacturerAddress1.Text = mobjPartyManufacturer.PartyAddress1
                        txtManufacturerAddress2.Text = mobjPartyManufacturer.PartyAddress2
                        txtManufacturerCityName.Text = mobjPartyManufacturer.CityName
                        txtManufacturerSubentityCode.Text = mobjPartyManufacturer.CountrySubentityCode
                        txtManufacturerSubentity.Text = mobjPartyManufacturer.CountrySubentity
                        txtManufacturerPostalZone.Text = mobjPartyManufacturer.PostalZone
                        cmbManufacturerCountryCode.Text = mobjPartyManufacturer.CountryCode
                    End If
                End If
            Else
                mobjPartyManufacturer.ShortCode = ""
                mobjPartyManufacturer.PartyCRNumber = ""
                mobjPartyManufacturer.PartyName2 = ""
                mobjPartyManufacturer.PartyAddress1 = ""
                mobjPartyManufacturer.PartyAddress2 = ""
                mobjPartyManufacturer.PartyAddress3 = ""
                mobjPartyManufacturer.CityName = ""
                mobjPartyManufacturer.CountrySubentityCode = ""
                mobjPartyManufacturer.CountrySubentity = ""
                mobjPartyManufacturer.PostalZone = ""
                mobjPartyManufacturer.CountryCode = ""
                cmbManufacturerShortCode.Text = mobjPartyManufacturer.ShortCode
                cmbManufacturerCRNumber.Text = mobjPartyManufacturer.PartyCRNumber
                txtManufacturerName2.Text = mobjPartyManufacturer.PartyName2
                txtManufacturerAddress1.Text = mobjPartyManufacturer.PartyAddress1
                txtManufacturerAddress2.Text = mobjPartyManufacturer.PartyAddress2
                txtManufacturerCityName.Text = mobjPartyManufacturer.CityName
                txtManufacturerSubentityCode.Text = mobjPartyManufacturer.CountrySubentityCode
                txtManufacturerSubentity.Text = mobjPartyManufacturer.CountrySubentity
                txtManufacturerPostalZone.Text = mobjPartyManufacturer.PostalZone
                cmbManufacturerCountryCode.Text = mobjPartyManufacturer.CountryCode
            End If
        Catch ex As Exception
            MessageBox.Show("Manufacturer Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the text and then cuts the party value to 35 characters, while the text box still
    ''' shows what was typed; 40 typed characters leave 35 in the party and 40 on screen.
    ''' </summary>
    Private Sub txtManufacturerName2_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtManufacturerName2.Validated
        Dim txtManufacturerName2 As Base.CalnoRixTextBox = CType(sender, Base.CalnoRixTextBox)
        Dim strText As String

        Try
            mobjPartyManufacturer.PartyName2 = txtManufacturerName2.Text
            If Len(mobjPartyManufacturer.PartyName2) > 35 Then
                strText = mobjPartyManufacturer.PartyName2.Substring(0, 35)
                mobjPartyManufacturer.PartyName2 = strText
            End If
        Catch ex As Exception
            MessageBox.Show("Manufacturer Name 2: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The address is stored exactly as typed, with no trim and no 35-character cut, unlike the
    ''' city, subentity and postal zone handlers.
    ''' </summary>
    Private Sub txtManufacturerAddress1_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtManufacturerAddress1.Validated
        Dim txtManufacturerAddress1 As Base.CalnoRixTextBox = CType(sender, Base.CalnoRixTextBox)
        Try
            mobjPartyManufacturer.PartyAddress1 = txtManufacturerAddress1.Text
        Catch ex As Exception
            MessageBox.Show("Manufacturer Address 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtManufacturerAddress2_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtManufacturerAddress2.Validated
        Dim txtManufacturerAddress2 As Base.CalnoRixTextBox = CType(sender, Base.CalnoRixTextBox)

        Try
            mobjPartyManufacturer.PartyAddress2 = txtManufacturerAddress2.Text
        Catch ex As Exception
            MessageBox.Show("Manufacturer Address 2: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The only Validated handler that tolerates a missing party. Surrounding spaces are trimmed,
    ''' and a blank entry stores String.Empty.
    ''' </summary>
    Private Sub cmbManufacturerCountryCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbManufacturerCountryCode.Validated
        Dim cmbManufacturerCountryCode As Base.CalnoRixComboBox = CType(sender, Base.CalnoRixComboBox)

        Try
            If mobjPartyManufacturer IsNot Nothing Then
                If Len(Trim(cmbManufacturerCountryCode.Text)) <> 0 Then
                    mobjPartyManufacturer.CountryCode = Trim(cmbManufacturerCountryCode.Text)
                Else
                    mobjPartyManufacturer.CountryCode = String.Empty
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Manufacturer Country Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A non-blank trimmed entry is saved before the country list is queried again from CountryDC
    ''' and rebound. With no party the combo is emptied and no list is loaded.
    ''' </summary>
    Private Sub cmbManufacturerCountryCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbManufacturerCountryCode.DropDown
        Dim cmbManufacturerCountryCode As Base.CalnoRixComboBox = CType(sender, Base.CalnoRixComboBox)
        Dim objDS As DataSet
        Dim objCountry As ICountry
        Dim tblCountry As DataTable = Nothing

        Try
            If mobjPartyManufacturer IsNot Nothing Then
                If Len(Trim(cmbManufacturerCountryCode.Text)) <> 0 Then
                    mobjPartyManufacturer.CountryCode = Trim(cmbManufacturerCountryCode.Text)
                End If

                objCountry = New CountryDC
                objDS = CType(objCountry, IBaseInterface).LoadProxy
                objCountry = Nothing
                If tblCountry Is Nothing Then tblCountry = objDS.Tables(0)

                ' Created on the first drop-down and reused afterwards, since the check keeps any
                ' array already present.
                If mastrCountry Is Nothing Then mastrCountry = New String() _
                {"Country_Code", "Country_Name"}

                cmbManufacturerCountryCode.Items.Clear()
                cmbManufacturerCountryCode.LoadingType = 1
                cmbManufacturerCountryCode.SourceDataString = mastrCountry
                cmbManufacturerCountryCode.SourceDataTable = tblCountry
                cmbManufacturerCountryCode.Invalidate()
            Else
                cmbManufacturerCountryCode.Text = ""
            End If
        Catch ex As Exception
            MessageBox.Show("Manufacturer Country Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the trimmed postal zone; a value of spaces only becomes empty.
    ''' </summary>
    Private Sub txtManufacturerPostalZone_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtManufacturerPostalZone.Validated
        Dim txtManufacturerPostalZone As Base.CalnoRixTextBox = CType(sender, Base.CalnoRixTextBox)

        Try
            mobjPartyManufacturer.PostalZone = Trim(txtManufacturerPostalZone.Text)
        Catch ex As Exception
            MessageBox.Show("Manufacturer Postal Zone: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the trimmed subentity name; the message text in the Catch is shared with the postal
    ''' zone handler.
    ''' </summary>
    Private Sub txtManufacturerSubentity_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtManufacturerSubentity.Validated
        Dim txtManufacturerSubentity As Base.CalnoRixTextBox = CType(sender, Base.CalnoRixTextBox)

        Try
            mobjPartyManufacturer.CountrySubentity = Trim(txtManufacturerSubentity.Text)
        Catch ex As Exception
            MessageBox.Show("Manufacturer Postal Zone: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the trimmed subentity code, with the same error handling as the other text boxes.
    ''' </summary>
    Private Sub txtManufacturerSubentityCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtManufacturerSubentityCode.Validated
        Dim txtManufacturerSubentityCode As Base.CalnoRixTextBox = CType(sender, Base.CalnoRixTextBox)

        Try
            mobjPartyManufacturer.CountrySubentityCode = Trim(txtManufacturerSubentityCode.Text)
        Catch ex As Exception
            MessageBox.Show("Manufacturer Postal Zone: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the trimmed city name.
    ''' </summary>
    Private Sub txtManufacturerCityName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtManufacturerCityName.Validated
        Dim txtManufacturerCityName As Base.CalnoRixTextBox = CType(sender, Base.CalnoRixTextBox)

        Try
            mobjPartyManufacturer.CityName = Trim(txtManufacturerCityName.Text)
        Catch ex As Exception
            MessageBox.Show("Manufacturer Postal Zone: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

#End Region

#Region "Click Events"
    ''' <summary>
    ''' Runs LoadCodeMaintenance.Add_PartyTraders, reloads the trader table into mtblParty and
    ''' rebinds the three party combos to it. The six visible party texts are captured first and
    ''' written back afterwards, so rebinding does not lose what the user had entered.
    ''' mbolListLoaded is left as it is.
    ''' </summary>
    Private Sub btnAdd1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd1.Click
        Dim objDS As DataSet
        Dim objPartyTrader As IPartyTrader
        Dim strPartyTraderShortCode As String = ""
        Dim strPartyTraderCRNumber As String = ""
        Dim strPartyTraderName1 As String = ""
        Dim strPartyTraderName2 As String = ""
        Dim strPartyTraderAddress1 As String = ""
        Dim strPartyTraderAddress2 As String = ""


        Try
            Call LoadCodeMaintenance.Add_PartyTraders()

            objPartyTrader = New PartyTraderDC
            objDS = CType(objPartyTrader, IBaseInterface).LoadProxy
            ' Replacing mtblParty keeps the rebinding below in step with the newly loaded table.
            mtblParty = objDS.Tables(0)

            strPartyTraderShortCode = cmbManufacturerShortCode.Text
            strPartyTraderCRNumber = cmbManufacturerCRNumber.Text
            strPartyTraderName1 = cmbManufacturerName1.Text
            strPartyTraderName2 = txtManufacturerName2.Text
            strPartyTraderAddress1 = txtManufacturerAddress1.Text
            strPartyTraderAddress2 = txtManufacturerAddress2.Text

            cmbManufacturerShortCode.SelectedIndex = -1
            cmbManufacturerShortCode.Items.Clear()
            cmbManufacturerShortCode.LoadingType = 1
            cmbManufacturerShortCode.SourceDataString = mastrPartyShortCode
            If mtblParty IsNot Nothing Then cmbManufacturerShortCode.SourceDataTable = mtblParty
            cmbManufacturerShortCode.Invalidate()

            cmbManufacturerCRNumber.SelectedIndex = -1
            cmbManufacturerCRNumber.Items.Clear()
            cmbManufacturerCRNumber.LoadingType = 1
            cmbManufacturerCRNumber.SourceDataString = mastrPartyCRNumber
            If mtblParty IsNot Nothing Then cmbManufacturerCRNumber.SourceDataTable = mtblParty
            cmbManufacturerCRNumber.Invalidate()

            cmbManufacturerName1.SelectedIndex = -1
            cmbManufacturerName1.Items.Clear()
            cmbManufacturerName1.LoadingType = 1
            cmbManufacturerName1.SourceDataString = mastrPartyName
            If mtblParty IsNot Nothing Then cmbManufacturerName1.SourceDataTable = mtblParty
            cmbManufacturerName1.Invalidate()

            ' Restoring Text does not raise Validated, so the party object keeps whatever the
            ' handlers last stored.
            cmbManufacturerShortCode.Text = strPartyTraderShortCode
            cmbManufacturerCRNumber.Text = strPartyTraderCRNumber
            cmbManufacturerName1.Text = strPartyTraderName1
            txtManufacturerName2.Text = strPartyTraderName2
            txtManufacturerAddress1.Text = strPartyTraderAddress1
            txtManufacturerAddress2.Text = strPartyTraderAddress2
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Party04-btnAdd1_Click: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        Finally
            ' Runs on success and failure alike and only drops the local references.
            objPartyTrader = Nothing
            objDS = Nothing
            strPartyTraderShortCode = Nothing
            strPartyTraderCRNumber = Nothing
            strPartyTraderName1 = Nothing
            strPartyTraderName2 = Nothing
            strPartyTraderAddress1 = Nothing
            strPartyTraderAddress2 = Nothing
        End Try
    End Sub
#End Region

#Region "Helper methods"
    ''' <summary>
    ''' The sender is a string of the form "Name=Value". For "ManufacturerParty=Mandatory", InStr
    ''' returns 18, which is 1-based, so Substring(18) gives "Mandatory" and Substring(0, 17) gives
    ''' "ManufacturerParty". A blank sender leaves both parts empty and no case matches. A non-blank
    ''' string without "=" makes the second Substring throw, which the Catch reports.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Dim strSender As String
        Dim strTemp As String
        Dim strFieldValue As String
        Try
            strSender = CStr(sender)
            strTemp = ""
            strFieldValue = ""
            If Len(Trim(strSender)) > 0 Then
                strFieldValue = strSender.Substring(InStr(1, strSender, "="))
                strTemp = strSender.Substring(0, InStr(1, strSender, "=") - 1)
            End If
            Select Case strTemp
                Case "ManufacturerParty"
                    ' On "Disable" the values are cleared first and then the short code is
                    ' disabled. For any other value the short code becomes "Optional", so it is
                    ' never made mandatory.
                    If strFieldValue = "Disable" Then
                        Clear_Values_ManufacturerParty()
                        Field.ChangeState(Me.cmbManufacturerShortCode, strFieldValue)
                    Else
                        Field.ChangeState(Me.cmbManufacturerShortCode, "Optional")
                    End If
                    Field.ChangeState(Me.cmbManufacturerCRNumber, strFieldValue)
                    Field.ChangeState(Me.cmbManufacturerName1, strFieldValue)
                    Field.ChangeState(Me.cmbManufacturerCountryCode, strFieldValue)
                    If strFieldValue = "Mandatory" Then
                        If mobjHeader IsNot Nothing Then
                            If mobjHeader.WithCOIndicator Then
                                Field.ChangeState(Me.txtManufacturerAddress1, strFieldValue)
                                Field.ChangeState(Me.cmbManufacturerCountryCode, strFieldValue)
                            Else
                                Field.ChangeState(Me.txtManufacturerAddress1, "Optional")
                                Field.ChangeState(Me.cmbManufacturerCountryCode, "Optional")
                            End If
                        End If
                    Else
                        ' For any state other than "Mandatory", address 1 simply receives that
                        ' state.
                        Field.ChangeState(Me.txtManufacturerAddress1, strFieldValue)
                    End If
            End Select
            strFieldValue = Nothing
            strTemp = Nothing
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Party04-StateChange: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Empties every control unconditionally, then the party fields if a party exists. Setting Text
    ''' raises no Validated event, so the party has to be blanked explicitly here.
    ''' </summary>
    Private Sub Clear_Values_ManufacturerParty()
        cmbManufacturerShortCode.Text = ""
        cmbManufacturerCRNumber.Text = ""
        cmbManufacturerName1.Text = ""
        txtManufacturerName2.Text = ""
        txtManufacturerAddress1.Text = ""
        txtManufacturerAddress2.Text = ""
        txtManufacturerCityName.Text = ""
        txtManufacturerSubentityCode.Text = ""
        txtManufacturerSubentity.Text = ""
        txtManufacturerPostalZone.Text = ""
        cmbManufacturerCountryCode.Text = ""

        If mobjPartyManufacturer IsNot Nothing Then
            mobjPartyManufacturer.ShortCode = ""
            mobjPartyManufacturer.PartyCRNumber = ""
            mobjPartyManufacturer.PartyName1 = ""
            mobjPartyManufacturer.PartyName2 = ""
            mobjPartyManufacturer.PartyAddress1 = ""
            mobjPartyManufacturer.PartyAddress2 = ""
            mobjPartyManufacturer.PartyAddress3 = ""
            mobjPartyManufacturer.CityName = ""
            mobjPartyManufacturer.CountrySubentityCode = ""
            mobjPartyManufacturer.CountrySubentity = ""
            mobjPartyManufacturer.PostalZone = ""
            mobjPartyManufacturer.CountryCode = ""
        End If

    End Sub

    ''' <summary>
    ''' Clears only the item lists of the three party combos, leaving their text and list sources in
    ''' place. mbolListLoaded stays True, so a later Load_List_Choices will only reset the
    ''' selections and will not attach the sources again.
    ''' </summary>
    Public Sub CheckAndClear_Party04List()
        If cmbManufacturerShortCode.Items.Count <> 0 Then cmbManufacturerShortCode.Items.Clear()
        If cmbManufacturerCRNumber.Items.Count <> 0 Then cmbManufacturerCRNumber.Items.Clear()
        If cmbManufacturerName1.Items.Count <> 0 Then cmbManufacturerName1.Items.Clear()
    End Sub
#End Region

End Class
