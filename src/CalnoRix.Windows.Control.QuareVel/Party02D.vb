' Provides an entry panel for three trading parties of a declaration (outward carrier, exporter
' and consignee) and keeps each one in a Party object taken from a Parties collection. The
' constructor resolves the three Party objects through GetParty using a key built from the header.
' The Load event fills the lookup combo boxes once, and Bind_Controls then runs the state rules
' and copies the Party values into the controls. After that, each Validated handler writes the
' edited value back into its Party, and the code, CR number and name handlers look the party up
' through PartyTraderDC to fill the related fields. DropDown handlers and the Add buttons reload
' the lookup lists, and State_Change enables, disables or clears each party group when the
' attached DeclarationField raises StateChange. Callers read the edited Party objects back through
' the three read-only Permit properties.
Imports TradEConnectShared.Interfaces
Imports CalnoRix.Windows.Control.Base
Imports System.ComponentModel
Imports QuareVel.Business.Rules
Imports QuareVel.Business.Rules.Field
Imports TradEConnectDC
Imports TradEConnectShared.Structures
Imports QuareVel.UC
Imports TradEConnectDC.GlobalDC

''' <summary>
''' The cmb and txt controls and the btnAdd buttons used throughout this class are created by
''' InitializeComponent. The class keeps no copy of the party data apart from the three Party
''' references below, so the controls and those objects are the only places edits live.
''' </summary>
Public Class Party02D
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

#Region "Declarations"
    ''' <summary>
    ''' Supplies JobNumber, CRNumber and UserID for the lookup keys in GetParty, and MessageType,
    ''' DeclarationType and the indicator flags for the state rules. It must be set before GetParty
    ''' or Check_State_Fields runs, because both dereference it without a Nothing check.
    ''' </summary>
    Private mobjHeader As Header
    ''' <summary>
    ''' Read only for OutTransportMode in Check_State_Fields. When a DeclarationField is attached,
    ''' it must be assigned through PermitTransports before Bind_Controls.
    ''' </summary>
    Private mobjTransports As Transports
    ''' <summary>
    ''' Read for its storage, release and receipt location codes, and only in the non-COO branch of
    ''' Check_State_Fields. COO message types pass empty strings instead and do not touch it.
    ''' </summary>
    Private mobjCargo As Cargo
    ''' <summary>
    ''' The collection the constructor hands to GetParty. Replacing it through PermitParties does
    ''' not refetch the three Party objects; that happens only when GetParty is called again.
    ''' </summary>
    Private mobjParties As Parties
    Private mobjItems As Items
    ''' <summary>
    ''' The three Party fields are shared by reference. Handlers write edits straight into these
    ''' objects, and the Permit read-only properties return the same instances, so a caller holding
    ''' one sees later edits without a separate save step.
    ''' </summary>
    Private mobjPartyOutCarrier As Party
    Private mobjPartyExporter As Party
    Private mobjPartyConsignee As Party

    'Party
    Private mtblParty As DataTable
    ''' <summary>
    ''' Parallel string arrays assigned as SourceDataString on the short-code, CR-number and name
    ''' combo boxes. They are passed to CalnoRixComboBox unchanged. Each lookup box of the same
    ''' kind, whichever party it belongs to, receives the same array.
    ''' </summary>
    Private mastrPartyShortCode() As String
    Private mastrPartyCRNumber() As String
    Private mastrPartyName() As String

    'Initialization
    Private WithEvents mobjDeclarationField As DeclarationField
    ''' <summary>
    ''' Set to True after the first full list load in Load_List_Choices, and nothing in this class
    ''' sets it back to False. Once it is True, later calls only reset the selection and do not
    ''' rebind the lists.
    ''' </summary>
    Private mbolListLoaded As Boolean = False

#End Region

#Region "Constructors"
    ''' <summary>
    ''' Leaves the header and the three Party objects unset. Before Bind_Controls can read party
    ''' fields, the header must be assigned through PermitHeader and GetParty must then be called.
    ''' </summary>
    Public Sub New()
        'default c'tor for the designer
        '   MUST be public
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The header is stored before GetParty runs because GetParty builds its lookup keys from
    ''' mobjHeader. objParties is declared ByRef, but only its reference is copied into the field,
    ''' and the caller's variable is not reassigned here.
    ''' </summary>
    Public Sub New(ByVal objHeader As Header, ByRef objParties As Parties)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        mobjHeader = objHeader
        mobjParties = objParties

        ' With an empty collection this creates three new Party objects stamped with the header's
        ' identifiers instead of looking them up.
        GetParty(mobjParties)
    End Sub

#End Region

#Region "Properties"
    ''' <summary>
    ''' The setters in this region only store references. None of them reruns binding or the state
    ''' rules, so callers assign them before Bind_Controls.
    ''' </summary>
    Public WriteOnly Property PermitHeader() As Header
        Set(ByVal value As Header)
            mobjHeader = value
        End Set
    End Property

    Public WriteOnly Property PermitCargo() As Cargo
        Set(ByVal value As Cargo)
            mobjCargo = value
        End Set
    End Property

    Public WriteOnly Property PermitTransports() As Transports
        Set(ByVal value As Transports)
            mobjTransports = value
        End Set
    End Property

    Public WriteOnly Property PermitParties() As Parties
        Set(ByVal value As Parties)
            mobjParties = value
        End Set
    End Property

    Public WriteOnly Property PermitItems() As Items
        Set(ByVal value As Items)
            mobjItems = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the live outward-carrier Party. It is Nothing on an instance built with the
    ''' parameterless constructor until GetParty has run.
    ''' </summary>
    Public ReadOnly Property PermitPartyOutCarrier() As Party
        Get
            Return mobjPartyOutCarrier
        End Get
    End Property

    ''' <summary>
    ''' Returns the live exporter Party, the same object that the exporter Validated handlers and
    ''' Clear_Values_ExporterParty modify.
    ''' </summary>
    Public ReadOnly Property PermitPartyExporter() As Party
        Get
            Return mobjPartyExporter
        End Get
    End Property

    ''' <summary>
    ''' Returns the live consignee Party, the same object that the consignee Validated handlers and
    ''' Clear_Values_ConsigneeParty modify.
    ''' </summary>
    Public ReadOnly Property PermitPartyConsignee() As Party
        Get
            Return mobjPartyConsignee
        End Get
    End Property

    'Initialization
    Public WriteOnly Property PartyDataTable() As DataTable
        Set(ByVal value As DataTable)
            ' Read by Load_List_Choices only on its first full load. A table set after that is not
            ' bound by Load_List_Choices, and btnAdd_Click overwrites this field with a freshly
            ' loaded table.
            mtblParty = value
        End Set
    End Property

    Public WriteOnly Property PartyShortCodeDataString() As String()
        Set(ByVal value As String())
            ' Bound to the three short-code boxes, both in the first load and whenever a
            ' short-code list is rebuilt by DropDown or btnAdd_Click.
            mastrPartyShortCode = value
        End Set
    End Property

    Public WriteOnly Property PartyCRNumberDataString() As String()
        Set(ByVal value As String())
            mastrPartyCRNumber = value
        End Set
    End Property

    Public WriteOnly Property PartyNameDataString() As String()
        Set(ByVal value As String())
            mastrPartyName = value
        End Set
    End Property

    ''' <summary>
    ''' Stored in a WithEvents field. Assigning a new DeclarationField detaches State_Change from
    ''' the previous object and attaches it to this one. Assigning Nothing makes Check_State_Fields
    ''' skip the rules altogether.
    ''' </summary>
    Public WriteOnly Property DeclarationField() As DeclarationField
        Set(ByVal value As DeclarationField)
            mobjDeclarationField = value
        End Set
    End Property

#End Region

#Region "General Subs"
    ''' <summary>
    ''' Errors from the first list load are shown to the user and written to ErrorDatabase. The
    ''' CalnoRixExceptionEvent log is used as well when the Windows user is in the Administrator
    ''' role. The exception is not rethrown, so the control still finishes loading.
    ''' </summary>
    Private Sub Party02_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Load_List_Choices()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The first call binds the eight lookup combo boxes to the string arrays and, when mtblParty
    ''' is supplied, to that table; there is no consignee CR-number box. Later calls only clear the
    ''' selection. When mtblParty is Nothing, each box's SourceDataTable is left as it was.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            ' The lists are already loaded, so setting SelectedIndex to -1 drops the current
            ' selection without rebinding. Repeated Bind_Controls calls therefore do not reload
            ' the data.
            If mbolListLoaded Then
                cmbOutCarrierShortCode.SelectedIndex = -1
                cmbOutCarrierCRNumber.SelectedIndex = -1
                cmbOutCarrierName1.SelectedIndex = -1

                cmbExporterShortCode.SelectedIndex = -1
                cmbExporterCRNumber.SelectedIndex = -1
                cmbExporterName1.SelectedIndex = -1

                cmbConsigneeShortCode.SelectedIndex = -1
                cmbConsigneeName1.SelectedIndex = -1
            Else
                ' Each box goes through the same sequence: drop the selection, clear the items,
                ' switch LoadingType to DataBinding, then assign SourceDataString before
                ' SourceDataTable. btnAdd_Click and the DropDown handlers repeat this sequence, so
                ' a change to it here usually belongs there as well.
                cmbOutCarrierShortCode.SelectedIndex = -1
                cmbOutCarrierShortCode.Items.Clear()
                cmbOutCarrierShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataBinding
                cmbOutCarrierShortCode.SourceDataString = mastrPartyShortCode
                If Not mtblParty Is Nothing Then
                    cmbOutCarrierShortCode.SourceDataTable = mtblParty
                End If

                cmbOutCarrierCRNumber.SelectedIndex = -1
                cmbOutCarrierCRNumber.Items.Clear()
                cmbOutCarrierCRNumber.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataBinding
                cmbOutCarrierCRNumber.SourceDataString = mastrPartyCRNumber
                If Not mtblParty Is Nothing Then
                    cmbOutCarrierCRNumber.SourceDataTable = mtblParty
                End If

                cmbOutCarrierName1.SelectedIndex = -1
                cmbOutCarrierName1.Items.Clear()
                cmbOutCarrierName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataBinding
                cmbOutCarrierName1.SourceDataString = mastrPartyName
                If Not mtblParty Is Nothing Then
                    cmbOutCarrierName1.SourceDataTable = mtblParty
                End If

                ' The exporter boxes get the same arrays and table as the carrier boxes, so both
                ' parties choose from one shared party list.
                cmbExporterShortCode.SelectedIndex = -1
                cmbExporterShortCode.Items.Clear()
                cmbExporterShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataBinding
                cmbExporterShortCode.SourceDataString = mastrPartyShortCode
                If Not mtblParty Is Nothing Then
                    cmbExporterShortCode.SourceDataTable = mtblParty
                End If

                cmbExporterCRNumber.SelectedIndex = -1
                cmbExporterCRNumber.Items.Clear()
                cmbExporterCRNumber.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataBinding
                cmbExporterCRNumber.SourceDataString = mastrPartyCRNumber
                If Not mtblParty Is Nothing Then
                    cmbExporterCRNumber.SourceDataTable = mtblParty
                End If

                cmbExporterName1.SelectedIndex = -1
                cmbExporterName1.Items.Clear()
                cmbExporterName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataBinding
                cmbExporterName1.SourceDataString = mastrPartyName
                If Not mtblParty Is Nothing Then
                    cmbExporterName1.SourceDataTable = mtblParty
                End If

                ' The consignee has only short-code and name lookups; this panel has no consignee
                ' CR-number box.
                cmbConsigneeShortCode.SelectedIndex = -1
                cmbConsigneeShortCode.Items.Clear()
                cmbConsigneeShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataBinding
                cmbConsigneeShortCode.SourceDataString = mastrPartyShortCode
                If Not mtblParty Is Nothing Then
                    cmbConsigneeShortCode.SourceDataTable = mtblParty
                End If

                cmbConsigneeName1.SelectedIndex = -1
                cmbConsigneeName1.Items.Clear()
                cmbConsigneeName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataBinding
                cmbConsigneeName1.SourceDataString = mastrPartyName
                If Not mtblParty Is Nothing Then
                    cmbConsigneeName1.SourceDataTable = mtblParty
                End If

                ' Set only after all eight boxes are bound. An exception earlier in the block
                ' leaves it False, so the next call tries the full load again.
                mbolListLoaded = True
            End If
        Catch ex As Exception
            ' Rethrown to the caller, which is Party02_Load or Bind_Controls, and that caller
            ' decides how to report it.
            Throw ex
        End Try
    End Sub
#End Region

#Region "State Subs"
    ''' <summary>
    ''' Called by Bind_Controls before any values are bound, so the rule-driven field states are
    ''' applied first.
    ''' </summary>
    Private Sub Init_State()
        'set the initial state of the fields
        'based on the Message Type, Declaration Type etc.
        Check_State_Fields()
    End Sub

    ''' <summary>
    ''' Does nothing when no DeclarationField has been supplied. Otherwise it passes header,
    ''' transport and cargo values to three rule methods on the DeclarationField. No results are
    ''' read here; the control reacts to the DeclarationField's StateChange event in State_Change.
    ''' </summary>
    Public Sub Check_State_Fields()
        'run each rule
        'to determine the current state of this message
        Try
            If Not mobjDeclarationField Is Nothing Then
                ' Branches on the first three characters of MessageType. A MessageType starting
                ' with COO takes the first branch, and any other prefix takes Case Else.
                Select Case Mid(mobjHeader.MessageType, 1, 3)
                    ' For COO messages the location arguments are empty strings, so mobjCargo is
                    ' not read and may be left unset on this path.
                    Case "COO"
                        mobjDeclarationField.ChangeStateOutwardCarrierPartyRule01(mobjHeader.MessageType, _
                            mobjHeader.DeclarationType, mobjTransports.OutTransportMode, "", "", "")
                        mobjDeclarationField.ChangeStateConsigneePartyRule01(mobjHeader.MessageType, _
                            mobjHeader.DeclarationType, "", "", "", mobjTransports.OutTransportMode, _
                            mobjHeader.WithCOIndicator, mobjHeader.StrategicGoodsIndicator, mobjHeader.SeastoreGoodsIndicator)
                    ' Other message types need mobjCargo assigned, because the storage, release
                    ' and receipt location codes are read from it. The indicator flags are passed
                    ' the same way in both branches.
                    Case Else
                        mobjDeclarationField.ChangeStateOutwardCarrierPartyRule01(mobjHeader.MessageType, _
                            mobjHeader.DeclarationType, mobjTransports.OutTransportMode, _
                            mobjCargo.StorageLocationCode, "", "")
                        mobjDeclarationField.ChangeStateConsigneePartyRule01(mobjHeader.MessageType, _
                            mobjHeader.DeclarationType, mobjCargo.ReleaseLocationCode, _
                            mobjCargo.ReceiptLocationCode, mobjCargo.StorageLocationCode, _
                            mobjTransports.OutTransportMode, mobjHeader.WithCOIndicator, _
                            mobjHeader.StrategicGoodsIndicator, mobjHeader.SeastoreGoodsIndicator)
                End Select
                ' The exporter rule runs after either branch and uses only the message type and
                ' declaration type.
                mobjDeclarationField.ChangeStateExporterPartyRule01(mobjHeader.MessageType, mobjHeader.DeclarationType)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Binding Subs"
    ''' <summary>
    ''' Order matters here: the lists are loaded first, then the state rules run, then values are
    ''' written into the controls. It needs the three Party objects from GetParty and mobjHeader.
    ''' When a DeclarationField is attached, it also needs mobjTransports and, for non-COO types,
    ''' mobjCargo. Errors are passed on to the caller.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            'Load codes for Party Code
            Load_List_Choices()

            'initialize the state the fields
            'these rules are dependent on other controls
            Init_State()

            'Bind Outward Carrier Party Values
            cmbOutCarrierShortCode.Text = mobjPartyOutCarrier.ShortCode
            cmbOutCarrierCRNumber.Text = mobjPartyOutCarrier.PartyCRNumber
            cmbOutCarrierName1.Text = mobjPartyOutCarrier.PartyName1
            ' Outward-carrier values are shown in full; only the exporter and consignee names are
            ' cut to 35 characters for display.
            txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2

            'Bind Exporter Party Values

            'Evaluate the total length of Name 1 and remove from
            'the back (extra length) rather than the front

            cmbExporterShortCode.Text = mobjPartyExporter.ShortCode
            cmbExporterCRNumber.Text = mobjPartyExporter.PartyCRNumber

            ' Name1 is shortened for display only; the Party keeps the full value at this point.
            ' The cut text reaches the Party when cmbExporterName1_Validated writes the box text
            ' back. For example, a 40-character name shows its first 35 characters and loses the
            ' last 5 once validated.
            Dim strTempName1 As String = mobjPartyExporter.PartyName1

            ' Null or empty names skip the length check, so Length is never read on Nothing; an
            ' empty value is shown as is.
            If String.IsNullOrEmpty(strTempName1) = False Then
                If strTempName1.Length > 35 Then
                    strTempName1 = strTempName1.Substring(0, 35)
                End If
            End If
            cmbExporterName1.Text = strTempName1

            ' Name2 gets the same 35-character cut. txtExporterName2_Validated also caps the
            ' stored value at 35, so the display and the Party agree after validation.
            Dim strTempName2 As String = mobjPartyExporter.PartyName2
            If String.IsNullOrEmpty(strTempName2) = False Then
                If strTempName2.Length > 35 Then
                    strTempName2 = strTempName2.Substring(0, 35)
                End If
            End If
            txtExporterName2.Text = strTempName2
            ' Address lines are shown as stored, with no length cut.
            txtExporterAddress1.Text = mobjPartyExporter.PartyAddress1
            txtExporterAddress2.Text = mobjPartyExporter.PartyAddress2
            txtExporterAddress3.Text = mobjPartyExporter.PartyAddress3
            ' The exporter's city, subentity, postal and country fields are blanked in the Party
            ' itself each time this method reaches this point. Values held there from the Parties
            ' collection do not survive Bind_Controls.
            mobjPartyExporter.CityName = ""
            mobjPartyExporter.CountrySubentityCode = ""
            mobjPartyExporter.CountrySubentity = ""
            mobjPartyExporter.PostalZone = ""
            mobjPartyExporter.CountryCode = ""

            'Bind Consignee Party Values

            'Evaluate the total length of Name 1 and remove from
            'the back (extra length) rather than the front

            cmbConsigneeShortCode.Text = mobjPartyConsignee.ShortCode

            ' Consignee name handling mirrors the exporter: the display is cut to 35 characters,
            ' and the stored value changes only when the field is validated.
            Dim strTempName11 As String = mobjPartyConsignee.PartyName1()

            If String.IsNullOrEmpty(strTempName11) = False Then
                If strTempName11.Length > 35 Then
                    strTempName11 = strTempName11.Substring(0, 35)
                End If
            End If
            cmbConsigneeName1.Text = strTempName11

            ' txtConsigneeName2_Validate also caps the stored Name2 at 35 characters.
            Dim strTempName21 As String = mobjPartyConsignee.PartyName2()
            If String.IsNullOrEmpty(strTempName21) = False Then
                If strTempName21.Length > 35 Then
                    strTempName21 = strTempName21.Substring(0, 35)
                End If
            End If
            txtConsigneeName2.Text = strTempName21
            txtConsigneeAddress1.Text = mobjPartyConsignee.PartyAddress1
            txtConsigneeAddress2.Text = mobjPartyConsignee.PartyAddress2
            txtConsigneeAddress3.Text = mobjPartyConsignee.PartyAddress3
            ' As with the exporter, the consignee's location fields are cleared in the Party on
            ' each bind.
            mobjPartyConsignee.CityName = ""
            mobjPartyConsignee.CountrySubentityCode = ""
            mobjPartyConsignee.CountrySubentity = ""
            mobjPartyConsignee.PostalZone = ""
            mobjPartyConsignee.CountryCode = ""

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Resolves three Party objects from the given collection, using a key of the header's
    ''' JobNumber, CRNumber and UserID followed by a two-letter type code. For an empty collection
    ''' it creates new Party objects instead, but only for slots that are still Nothing, so repeated
    ''' calls keep objects already held. It reads the parameter, not mobjParties.
    ''' </summary>
    Public Sub GetParty(ByVal objParties As Parties)
        Try
            ' Keys are plain concatenations with no separator. For example, JobNumber J1, CRNumber
            ' C2 and UserID U3 give J1C2U3CA for the outward carrier, J1C2U3EX for the exporter
            ' and J1C2U3CN for the consignee.
            If objParties.Count <> 0 Then
                'Party Out Carrier Agent - CA
                mobjPartyOutCarrier = objParties.GetItem(mobjHeader.JobNumber & _
                    mobjHeader.CRNumber & mobjHeader.UserID & "CA")
                ' When the fetched Party has all four identity fields blank, it is stamped with
                ' the header's JobNumber, CRNumber and UserID and type CA. VB And evaluates all
                ' four Trim calls. If only some of the fields are blank, nothing is filled. The
                ' inner checks always pass here, because the outer test already required each
                ' field to be blank.
                If Len(mobjPartyOutCarrier.JobNumber.Trim) = 0 And Len(mobjPartyOutCarrier.CRNumber.Trim) = 0 _
                    And Len(mobjPartyOutCarrier.UserID.Trim) = 0 And Len(mobjPartyOutCarrier.Type.Trim) = 0 Then
                    If Len(mobjPartyOutCarrier.JobNumber.Trim) = 0 Then
                        mobjPartyOutCarrier.JobNumber = mobjHeader.JobNumber
                    End If
                    If Len(mobjPartyOutCarrier.CRNumber.Trim) = 0 Then
                        mobjPartyOutCarrier.CRNumber = mobjHeader.CRNumber
                    End If
                    If Len(mobjPartyOutCarrier.UserID.Trim) = 0 Then
                        mobjPartyOutCarrier.UserID = mobjHeader.UserID
                    End If
                    If Len(mobjPartyOutCarrier.Type.Trim) = 0 Then
                        mobjPartyOutCarrier.Type = "CA"
                    End If
                End If

                'Party Exporter - EX
                mobjPartyExporter = objParties.GetItem(mobjHeader.JobNumber & _
                    mobjHeader.CRNumber & mobjHeader.UserID & "EX")
                ' The same identity stamping for the exporter slot, with type EX.
                If Len(mobjPartyExporter.JobNumber.Trim) = 0 And Len(mobjPartyExporter.CRNumber.Trim) = 0 And _
                    Len(mobjPartyExporter.UserID.Trim) = 0 And Len(mobjPartyExporter.Type.Trim) = 0 Then
                    If Len(mobjPartyExporter.JobNumber.Trim) = 0 Then
                        mobjPartyExporter.JobNumber = mobjHeader.JobNumber
                    End If
                    If Len(mobjPartyExporter.CRNumber.Trim) = 0 Then
                        mobjPartyExporter.CRNumber = mobjHeader.CRNumber
                    End If
                    If Len(mobjPartyExporter.UserID.Trim) = 0 Then
                        mobjPartyExporter.UserID = mobjHeader.UserID
                    End If
                    If Len(mobjPartyExporter.Type.Trim) = 0 Then
                        mobjPartyExporter.Type = "EX"
                    End If
                End If

                'Party Consignee - CN
                mobjPartyConsignee = objParties.GetItem(mobjHeader.JobNumber & _
                    mobjHeader.CRNumber & mobjHeader.UserID & "CN")
                ' The same identity stamping for the consignee slot, with type CN.
                If Len(mobjPartyConsignee.JobNumber.Trim) = 0 And Len(mobjPartyConsignee.CRNumber.Trim) = 0 And _
                    Len(mobjPartyConsignee.UserID.Trim) = 0 And Len(mobjPartyConsignee.Type.Trim) = 0 Then
                    If Len(mobjPartyConsignee.JobNumber.Trim) = 0 Then
                        mobjPartyConsignee.JobNumber = mobjHeader.JobNumber
                    End If
                    If Len(mobjPartyConsignee.CRNumber.Trim) = 0 Then
                        mobjPartyConsignee.CRNumber = mobjHeader.CRNumber
                    End If
                    If Len(mobjPartyConsignee.UserID.Trim) = 0 Then
                        mobjPartyConsignee.UserID = mobjHeader.UserID
                    End If
                    If Len(mobjPartyConsignee.Type.Trim) = 0 Then
                        mobjPartyConsignee.Type = "CN"
                    End If
                End If
            Else
                ' Empty collection: a Party is created only when the slot is Nothing. A Party kept
                ' from an earlier call is left untouched, including its identity fields.
                If mobjPartyOutCarrier Is Nothing Then
                    mobjPartyOutCarrier = New Party
                    ' Each field of a new Party is tested before it is filled, so only blank
                    ' identity values take the header's values.
                    If Len(mobjPartyOutCarrier.JobNumber.Trim) = 0 Then
                        mobjPartyOutCarrier.JobNumber = mobjHeader.JobNumber
                    End If
                    If Len(mobjPartyOutCarrier.CRNumber.Trim) = 0 Then
                        mobjPartyOutCarrier.CRNumber = mobjHeader.CRNumber
                    End If
                    If Len(mobjPartyOutCarrier.UserID.Trim) = 0 Then
                        mobjPartyOutCarrier.UserID = mobjHeader.UserID
                    End If
                    If Len(mobjPartyOutCarrier.Type.Trim) = 0 Then
                        mobjPartyOutCarrier.Type = "CA"
                    End If
                End If
                If mobjPartyExporter Is Nothing Then
                    mobjPartyExporter = New Party
                    If Len(mobjPartyExporter.JobNumber.Trim) = 0 Then
                        mobjPartyExporter.JobNumber = mobjHeader.JobNumber
                    End If
                    If Len(mobjPartyExporter.CRNumber.Trim) = 0 Then
                        mobjPartyExporter.CRNumber = mobjHeader.CRNumber
                    End If
                    If Len(mobjPartyExporter.UserID.Trim) = 0 Then
                        mobjPartyExporter.UserID = mobjHeader.UserID
                    End If
                    If Len(mobjPartyExporter.Type.Trim) = 0 Then
                        mobjPartyExporter.Type = "EX"
                    End If
                End If
                If mobjPartyConsignee Is Nothing Then
                    mobjPartyConsignee = New Party
                    If Len(mobjPartyConsignee.JobNumber.Trim) = 0 Then
                        mobjPartyConsignee.JobNumber = mobjHeader.JobNumber
                    End If
                    If Len(mobjPartyConsignee.CRNumber.Trim) = 0 Then
                        mobjPartyConsignee.CRNumber = mobjHeader.CRNumber
                    End If
                    If Len(mobjPartyConsignee.UserID.Trim) = 0 Then
                        mobjPartyConsignee.UserID = mobjHeader.UserID
                    End If
                    If Len(mobjPartyConsignee.Type.Trim) = 0 Then
                        mobjPartyConsignee.Type = "CN"
                    End If
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Binding Data Subs"
    ''' <summary>
    ''' Before the list opens, non-blank text is copied into the Party's ShortCode; blank text
    ''' leaves ShortCode unchanged. The trader list is then fetched again through
    ''' PartyTraderDC.LoadProxy and rebound, so each opening shows current data. The fetched table
    ''' is local to this handler, and mtblParty is not updated.
    ''' </summary>
    Private Sub cmbOutCarrierShortCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOutCarrierShortCode.DropDown
        Dim cmbCurrent As CalnoRixComboBox
        Dim trdrDS As DataSet
        Dim tblTempTable As DataTable
        Dim trdrDC As IPartyTrader

        cmbCurrent = DirectCast(sender, CalnoRixComboBox)
        tblTempTable = Nothing
        Try
            If Len(cmbCurrent.Text.Trim) <> 0 Then
                mobjPartyOutCarrier.ShortCode = cmbCurrent.Text
            End If
            trdrDC = New PartyTraderDC
            trdrDS = trdrDC.LoadProxy
            trdrDC = Nothing
            ' tblTempTable was set to Nothing just above, so this always takes the first table of
            ' the freshly loaded DataSet.
            If tblTempTable Is Nothing Then
                tblTempTable = trdrDS.Tables(0)
            End If
            cmbOutCarrierShortCode.Items.Clear()
            cmbOutCarrierShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataBinding
            cmbOutCarrierShortCode.SourceDataString = mastrPartyShortCode
            ' Rebinding uses the same SourceDataString and SourceDataTable pair as
            ' Load_List_Choices, but with the table just fetched. Invalidate then asks the box to
            ' repaint.
            cmbOutCarrierShortCode.SourceDataTable = tblTempTable
            cmbOutCarrierShortCode.Invalidate()
        Catch ex As Exception
            ' Errors stay inside the handler. They are shown with the field name, logged to
            ' CalnoRixExceptionEvent for administrators, and written to ErrorDatabase in the catch
            ' path.
            MessageBox.Show("Out Carrier Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the text into ShortCode, then, for non-blank text, loads the trader record by short
    ''' code. A found record fills the CR number and the three names in the Party and shows CR
    ''' number, Name1 and Name2. A missing record or blank text blanks those same fields. The Party
    ''' is updated before the controls, so the controls echo the stored values.
    ''' </summary>
    Private Sub cmbOutCarrierShortCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOutCarrierShortCode.Validated
        Dim cmbCurrent As CalnoRixComboBox
        Dim trdrDC As IPartyTrader
        Dim trdrDR As structPartyTrader

        cmbCurrent = DirectCast(sender, CalnoRixComboBox)
        Try
            mobjPartyOutCarrier.ShortCode = cmbCurrent.Text
            If Len(cmbCurrent.Text.Trim) <> 0 Then
                'Retrieve information
                trdrDC = New PartyTraderDC
                trdrDR = trdrDC.LoadRecordByShCd(cmbCurrent.Text)
                trdrDC = Nothing

                ' A record whose InhouseShortCode is Nothing counts as not found; an empty-string
                ' code would count as found.
                If Not trdrDR.InhouseShortCode Is Nothing Then
                    'Retrieved values are not empty
                    'Valid (available in database)
                    mobjPartyOutCarrier.PartyCRNumber = trdrDR.CompanyCRNumber
                    mobjPartyOutCarrier.PartyName1 = trdrDR.CompanyName1
                    mobjPartyOutCarrier.PartyName2 = trdrDR.CompanyName2
                    mobjPartyOutCarrier.PartyName3 = trdrDR.CompanyName3

                    cmbOutCarrierCRNumber.Text = mobjPartyOutCarrier.PartyCRNumber
                    cmbOutCarrierName1.Text = mobjPartyOutCarrier.PartyName1
                    txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2
                Else
                    ' Not found: the typed short code stays in the Party, but the CR number and
                    ' names are emptied, so details from a previously chosen carrier do not
                    ' remain.
                    mobjPartyOutCarrier.PartyCRNumber = ""
                    mobjPartyOutCarrier.PartyName1 = ""
                    mobjPartyOutCarrier.PartyName2 = ""
                    mobjPartyOutCarrier.PartyName3 = ""

                    cmbOutCarrierCRNumber.Text = mobjPartyOutCarrier.PartyCRNumber
                    cmbOutCarrierName1.Text = mobjPartyOutCarrier.PartyName1
                    txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2
                End If
            Else
                'clear the Party values in the object
                mobjPartyOutCarrier.PartyCRNumber = ""
                mobjPartyOutCarrier.PartyName1 = ""
                mobjPartyOutCarrier.PartyName2 = ""
                mobjPartyOutCarrier.PartyName3 = ""

                'clear party value in the control
                cmbOutCarrierCRNumber.Text = mobjPartyOutCarrier.PartyCRNumber
                cmbOutCarrierName1.Text = mobjPartyOutCarrier.PartyName1
                txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2
            End If
        Catch ex As Exception
            MessageBox.Show("Out Carrier Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same refresh pattern as the carrier short-code drop-down, but writes non-blank
    ''' text to PartyCRNumber and binds the CR-number array.
    ''' </summary>
    Private Sub cmbOutCarrierCRNumber_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOutCarrierCRNumber.DropDown
        Dim cmbCurrent As CalnoRixComboBox
        Dim trdrDS As DataSet
        Dim tblTempTable As DataTable
        Dim trdrDC As IPartyTrader

        cmbCurrent = DirectCast(sender, CalnoRixComboBox)
        tblTempTable = Nothing
        Try
            If Len(cmbCurrent.Text.Trim) <> 0 Then
                mobjPartyOutCarrier.PartyCRNumber = cmbCurrent.Text
            End If
            trdrDC = New PartyTraderDC
            trdrDS = trdrDC.LoadProxy
            trdrDC = Nothing
            If tblTempTable Is Nothing Then
                tblTempTable = trdrDS.Tables(0)
            End If
            cmbOutCarrierCRNumber.Items.Clear()
            cmbOutCarrierCRNumber.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataBinding
            cmbOutCarrierCRNumber.SourceDataString = mastrPartyCRNumber
            cmbOutCarrierCRNumber.SourceDataTable = tblTempTable
            cmbOutCarrierCRNumber.Invalidate()

        Catch ex As Exception
            MessageBox.Show("Out Carrier CR Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This is the CR-number counterpart of the short-code lookup. The text is stored as
    ''' PartyCRNumber, and a found record supplies the ShortCode and names, while a miss or blank
    ''' text empties them. Setting cmbOutCarrierShortCode.Text here does not raise that box's
    ''' Validated event, so no second lookup follows.
    ''' </summary>
    Private Sub cmbOutCarrierCRNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOutCarrierCRNumber.Validated
        Dim cmbCurrent As CalnoRixComboBox
        Dim trdrDR As structPartyTrader
        Dim trdrDC As IPartyTrader

        cmbCurrent = DirectCast(sender, CalnoRixComboBox)
        Try
            mobjPartyOutCarrier.PartyCRNumber = cmbCurrent.Text
            If Len(cmbCurrent.Text.Trim) <> 0 Then
                'Retrieve information
                trdrDC = New PartyTraderDC
                trdrDR = trdrDC.LoadRecordByCRNo(cmbCurrent.Text)
                trdrDC = Nothing

                ' A record counts as found when its CompanyCRNumber is not Nothing.
                If Not trdrDR.CompanyCRNumber Is Nothing Then
                    'Retrieved values are not empty
                    'Valid (available in database)
                    mobjPartyOutCarrier.PartyName1 = trdrDR.CompanyName1
                    mobjPartyOutCarrier.PartyName2 = trdrDR.CompanyName2
                    mobjPartyOutCarrier.PartyName3 = trdrDR.CompanyName3
                    mobjPartyOutCarrier.ShortCode = trdrDR.InhouseShortCode

                    cmbOutCarrierShortCode.Text = mobjPartyOutCarrier.ShortCode
                    cmbOutCarrierName1.Text = mobjPartyOutCarrier.PartyName1
                    txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2
                Else
                    mobjPartyOutCarrier.ShortCode = ""
                    mobjPartyOutCarrier.PartyName1 = ""
                    mobjPartyOutCarrier.PartyName2 = ""
                    mobjPartyOutCarrier.PartyName3 = ""

                    cmbOutCarrierShortCode.Text = mobjPartyOutCarrier.ShortCode
                    cmbOutCarrierName1.Text = mobjPartyOutCarrier.PartyName1
                    txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2
                End If
            Else
                'clear the Party values in the object
                mobjPartyOutCarrier.ShortCode = ""
                mobjPartyOutCarrier.PartyName1 = ""
                mobjPartyOutCarrier.PartyName2 = ""
                mobjPartyOutCarrier.PartyName3 = ""

                'clear party value in the control
                cmbOutCarrierShortCode.Text = mobjPartyOutCarrier.ShortCode
                cmbOutCarrierName1.Text = mobjPartyOutCarrier.PartyName1
                txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2
            End If

        Catch ex As Exception
            MessageBox.Show("Out Carrier CR Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The carrier Name1 drop-down fetches through LoadProxy. The exporter and consignee Name1
    ''' drop-downs use LoadProxyBy35CompanyName1 instead.
    ''' </summary>
    Private Sub cmbOutCarrierName1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOutCarrierName1.DropDown
        Dim cmbCurrent As CalnoRixComboBox
        Dim trdrDS As DataSet
        Dim tblTempTable As DataTable
        Dim trdrDC As IPartyTrader

        cmbCurrent = DirectCast(sender, CalnoRixComboBox)
        tblTempTable = Nothing
        Try
            If Len(cmbCurrent.Text.Trim) <> 0 Then
                mobjPartyOutCarrier.PartyName1 = cmbCurrent.Text
            End If
            trdrDC = New PartyTraderDC
            trdrDS = trdrDC.LoadProxy
            trdrDC = Nothing
            If tblTempTable Is Nothing Then
                tblTempTable = trdrDS.Tables(0)
            End If
            cmbOutCarrierName1.Items.Clear()
            cmbOutCarrierName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataBinding
            cmbOutCarrierName1.SourceDataString = mastrPartyName
            cmbOutCarrierName1.SourceDataTable = tblTempTable
            cmbOutCarrierName1.Invalidate()
        Catch ex As Exception
            MessageBox.Show("Out Carrier Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the code and CR lookups, a name miss is not cleared silently: focus moves to Name2
    ''' and the user is asked whether this is a new party. Yes keeps the typed name and whatever the
    ''' other carrier fields hold. No blanks the carrier's code, CR number and names in both the
    ''' Party and the controls.
    ''' </summary>
    Private Sub cmbOutCarrierName1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOutCarrierName1.Validated
        Dim cmbCurrent As CalnoRixComboBox
        Dim trdrDR As structPartyTrader
        Dim trdrDC As IPartyTrader

        cmbCurrent = DirectCast(sender, CalnoRixComboBox)
        Try
            mobjPartyOutCarrier.PartyName1 = cmbCurrent.Text
            If Len(cmbCurrent.Text.Trim) <> 0 Then
                'Retrieve information
                trdrDC = New PartyTraderDC
                ' Looks the name up with LoadRecordByNam1 using the full typed text. A record
                ' whose CompanyName1 is Nothing counts as not found.
                trdrDR = trdrDC.LoadRecordByNam1(cmbCurrent.Text)
                trdrDC = Nothing

                If Not trdrDR.CompanyName1 Is Nothing Then
                    'Retrieved values are not empty
                    'Valid (available in database)
                    mobjPartyOutCarrier.PartyCRNumber = trdrDR.CompanyCRNumber
                    mobjPartyOutCarrier.PartyName2 = trdrDR.CompanyName2
                    mobjPartyOutCarrier.PartyName3 = trdrDR.CompanyName3
                    mobjPartyOutCarrier.ShortCode = trdrDR.InhouseShortCode

                    cmbOutCarrierShortCode.Text = mobjPartyOutCarrier.ShortCode
                    cmbOutCarrierCRNumber.Text = mobjPartyOutCarrier.PartyCRNumber
                    txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2
                Else
                    ' Focus moves to Name2 before the prompt, so whichever answer is given,
                    ' editing continues in the Name2 box.
                    txtOutCarrierName2.Focus()
                    If MessageBox.Show("The Party is not found in Party Code Maintenance.  Is this a new Party?", _
                        "Party Not Found", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                        ' Clearing cmbCurrent.Text inside its own Validated handler does not rerun
                        ' this handler, because Validated follows focus changes, not text changes.
                        cmbCurrent.Text = ""
                        'Clear the Party values in the object
                        mobjPartyOutCarrier.ShortCode = ""
                        mobjPartyOutCarrier.PartyCRNumber = ""
                        mobjPartyOutCarrier.PartyName1 = ""
                        mobjPartyOutCarrier.PartyName2 = ""
                        mobjPartyOutCarrier.PartyName3 = ""

                        'Clear party value in the control
                        cmbOutCarrierShortCode.Text = mobjPartyOutCarrier.ShortCode
                        cmbOutCarrierCRNumber.Text = mobjPartyOutCarrier.PartyCRNumber
                        cmbOutCarrierName1.Text = mobjPartyOutCarrier.PartyName1
                        txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2
                    End If
                End If
            Else
                'clear the Party values in the object
                mobjPartyOutCarrier.ShortCode = ""
                ' Blank name: the Party already holds the blank text from the handler's first
                ' step, so only the other carrier fields are emptied here.
                mobjPartyOutCarrier.PartyCRNumber = ""
                mobjPartyOutCarrier.PartyName2 = ""
                mobjPartyOutCarrier.PartyName3 = ""

                'clear party value in the control
                cmbOutCarrierShortCode.Text = mobjPartyOutCarrier.ShortCode
                cmbOutCarrierCRNumber.Text = mobjPartyOutCarrier.PartyCRNumber
                txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2
            End If

        Catch ex As Exception
            MessageBox.Show("Out Carrier Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Carrier Name2 is stored exactly as typed, with no 35-character cap.
    ''' </summary>
    Private Sub txtOutCarrierName2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOutCarrierName2.Validated
        Dim txtCurrent As CalnoRixTextBox
        txtCurrent = DirectCast(sender, CalnoRixTextBox)

        Try
            mobjPartyOutCarrier.PartyName2 = txtCurrent.Text
        Catch ex As Exception
            MessageBox.Show("Out Carrier Name 2: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Exporter short-code drop-down: non-blank text goes to ShortCode, then the list is refetched
    ''' through LoadProxy and rebound.
    ''' </summary>
    Private Sub cmbExporterShortCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbExporterShortCode.DropDown
        Dim cmbCurrent As CalnoRixComboBox
        Dim trdrDS As DataSet
        Dim tblTempTable As DataTable
        Dim trdrDC As IPartyTrader

        cmbCurrent = DirectCast(sender, CalnoRixComboBox)
        tblTempTable = Nothing
        Try
            If Len(cmbCurrent.Text.Trim) <> 0 Then
                mobjPartyExporter.ShortCode = cmbCurrent.Text
            End If
            trdrDC = New PartyTraderDC
            trdrDS = trdrDC.LoadProxy
            trdrDC = Nothing
            If tblTempTable Is Nothing Then
                tblTempTable = trdrDS.Tables(0)
            End If
            cmbExporterShortCode.Items.Clear()
            cmbExporterShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataBinding
            cmbExporterShortCode.SourceDataString = mastrPartyShortCode
            cmbExporterShortCode.SourceDataTable = tblTempTable
            cmbExporterShortCode.Invalidate()

        Catch ex As Exception
            MessageBox.Show("Exporter Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The exporter short-code lookup also copies the three address lines. Name1 and Name2 are
    ''' shown cut to 35 characters, while the Party keeps the record's full text. A miss or blank
    ''' code also blanks the exporter's city, subentity, postal and country fields.
    ''' </summary>
    Private Sub cmbExporterShortCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbExporterShortCode.Validated
        Dim cmbCurrent As CalnoRixComboBox
        Dim trdrDR As structPartyTrader
        Dim trdrDC As IPartyTrader

        cmbCurrent = DirectCast(sender, CalnoRixComboBox)
        Try
            mobjPartyExporter.ShortCode = cmbCurrent.Text
            If Len(cmbCurrent.Text.Trim) <> 0 Then
                'Retrieve information
                trdrDC = New PartyTraderDC
                trdrDR = trdrDC.LoadRecordByShCd(cmbCurrent.Text)
                trdrDC = Nothing

                ' A record counts as found when InhouseShortCode is not Nothing, the same rule as
                ' the carrier short code.
                If Not trdrDR.InhouseShortCode Is Nothing Then
                    'Retrieved values are not empty
                    'Valid (available in database)
                    mobjPartyExporter.PartyCRNumber = trdrDR.CompanyCRNumber
                    mobjPartyExporter.PartyName1 = trdrDR.CompanyName1
                    mobjPartyExporter.PartyName2 = trdrDR.CompanyName2
                    mobjPartyExporter.PartyAddress1 = trdrDR.CompanyAddress1
                    mobjPartyExporter.PartyAddress2 = trdrDR.CompanyAddress2
                    mobjPartyExporter.PartyAddress3 = trdrDR.CompanyAddress3

                    cmbExporterCRNumber.Text = mobjPartyExporter.PartyCRNumber

                    ' Display-only cut, the same rule as in Bind_Controls. The shortened text
                    ' reaches the Party when the name box is later validated.
                    Dim strTempName1 As String = mobjPartyExporter.PartyName1()
                    If String.IsNullOrEmpty(strTempName1) = False Then
                        If strTempName1.Length > 35 Then
                            strTempName1 = strTempName1.Substring(0, 35)
                        End If
                    End If
                    cmbExporterName1.Text = strTempName1

                    Dim strTempName2 As String = mobjPartyExporter.PartyName2()
                    If String.IsNullOrEmpty(strTempName2) = False Then
                        If strTempName2.Length > 35 Then
                            strTempName2 = strTempName2.Substring(0, 35)
                        End If
                    End If
                    txtExporterName2.Text = strTempName2
                    txtExporterAddress1.Text = mobjPartyExporter.PartyAddress1
                    txtExporterAddress2.Text = mobjPartyExporter.PartyAddress2
                    txtExporterAddress3.Text = mobjPartyExporter.PartyAddress3
                Else
                    ' Not found: the typed ShortCode stays in the Party, and the rest is emptied,
                    ' including the location fields that the found branch does not set.
                    mobjPartyExporter.PartyCRNumber = ""
                    mobjPartyExporter.PartyName1 = ""
                    mobjPartyExporter.PartyName2 = ""
                    mobjPartyExporter.PartyAddress1 = ""
                    mobjPartyExporter.PartyAddress2 = ""
                    mobjPartyExporter.PartyAddress3 = ""
                    mobjPartyExporter.CityName = ""
                    mobjPartyExporter.CountrySubentityCode = ""
                    mobjPartyExporter.CountrySubentity = ""
                    mobjPartyExporter.PostalZone = ""
                    mobjPartyExporter.CountryCode = ""

                    cmbExporterCRNumber.Text = mobjPartyExporter.PartyCRNumber
                    cmbExporterName1.Text = mobjPartyExporter.PartyName1
                    txtExporterName2.Text = mobjPartyExporter.PartyName2
                    txtExporterAddress1.Text = mobjPartyExporter.PartyAddress1
                    txtExporterAddress2.Text = mobjPartyExporter.PartyAddress2
                    txtExporterAddress3.Text = mobjPartyExporter.PartyAddress3


                End If
            Else
                'clear the Party values in the object
                mobjPartyExporter.PartyCRNumber = ""
                mobjPartyExporter.PartyName1 = ""
                mobjPartyExporter.PartyName2 = ""
                mobjPartyExporter.PartyAddress1 = ""
                mobjPartyExporter.PartyAddress2 = ""
                mobjPartyExporter.PartyAddress3 = ""
                mobjPartyExporter.CityName = ""
                mobjPartyExporter.CountrySubentityCode = ""
                mobjPartyExporter.CountrySubentity = ""
                mobjPartyExporter.PostalZone = ""
                mobjPartyExporter.CountryCode = ""

                'clear party value in the control
                cmbExporterCRNumber.Text = mobjPartyExporter.PartyCRNumber
                cmbExporterName1.Text = mobjPartyExporter.PartyName1
                txtExporterName2.Text = mobjPartyExporter.PartyName2
                txtExporterAddress1.Text = mobjPartyExporter.PartyAddress1
                txtExporterAddress2.Text = mobjPartyExporter.PartyAddress2
                txtExporterAddress3.Text = mobjPartyExporter.PartyAddress3
            End If
        Catch ex As Exception
            MessageBox.Show("Exporter Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Exporter CR-number drop-down: non-blank text goes to PartyCRNumber before the list is
    ''' refetched through LoadProxy.
    ''' </summary>
    Private Sub cmbExporterCRNumber_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbExporterCRNumber.DropDown
        Dim cmbCurrent As CalnoRixComboBox
        Dim trdrDS As DataSet
        Dim tblTempTable As DataTable
        Dim trdrDC As IPartyTrader

        cmbCurrent = DirectCast(sender, CalnoRixComboBox)
        tblTempTable = Nothing
        Try
            If Len(cmbCurrent.Text.Trim) <> 0 Then
                mobjPartyExporter.PartyCRNumber = cmbCurrent.Text
            End If
            trdrDC = New PartyTraderDC
            trdrDS = trdrDC.LoadProxy
            trdrDC = Nothing
            If tblTempTable Is Nothing Then
                tblTempTable = trdrDS.Tables(0)
            End If
            cmbExporterCRNumber.Items.Clear()
            cmbExporterCRNumber.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataBinding
            cmbExporterCRNumber.SourceDataString = mastrPartyCRNumber
            cmbExporterCRNumber.SourceDataTable = tblTempTable
            cmbExporterCRNumber.Invalidate()
        Catch ex As Exception
            MessageBox.Show("Exporter CR Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The exporter CR-number lookup has the same shape as the short-code handler, but a found
    ''' record supplies ShortCode in place of the CR number. Names are again shown cut to 35.
    ''' </summary>
    Private Sub cmbExporterCRNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbExporterCRNumber.Validated
        Dim cmbCurrent As CalnoRixComboBox
        Dim trdrDR As structPartyTrader
        Dim trdrDC As IPartyTrader

        cmbCurrent = DirectCast(sender, CalnoRixComboBox)
        Try
            mobjPartyExporter.PartyCRNumber = cmbCurrent.Text
            If Len(cmbCurrent.Text.Trim) <> 0 Then
                'Retrieve information
                trdrDC = New PartyTraderDC
                trdrDR = trdrDC.LoadRecordByCRNo(cmbCurrent.Text)
                trdrDC = Nothing

                ' A record counts as found when CompanyCRNumber is not Nothing.
                If Not trdrDR.CompanyCRNumber Is Nothing Then
                    'Retrieved values are not empty
                    'Valid (available in database)
                    mobjPartyExporter.PartyName1 = trdrDR.CompanyName1
                    mobjPartyExporter.PartyName2 = trdrDR.CompanyName2
                    mobjPartyExporter.ShortCode = trdrDR.InhouseShortCode
                    mobjPartyExporter.PartyAddress1 = trdrDR.CompanyAddress1
                    mobjPartyExporter.PartyAddress2 = trdrDR.CompanyAddress2
                    mobjPartyExporter.PartyAddress3 = trdrDR.CompanyAddress3

                    cmbExporterShortCode.Text = mobjPartyExporter.ShortCode

                    Dim strTempName1 As String = mobjPartyExporter.PartyName1()
                    If String.IsNullOrEmpty(strTempName1) = False Then
                        If strTempName1.Length > 35 Then
                            strTempName1 = strTempName1.Substring(0, 35)
                        End If
                    End If
                    cmbExporterName1.Text = strTempName1

                    Dim strTempName2 As String = mobjPartyExporter.PartyName2()
                    If String.IsNullOrEmpty(strTempName2) = False Then
                        If strTempName2.Length > 35 Then
                            strTempName2 = strTempName2.Substring(0, 35)
                        End If
                    End If
                    txtExporterName2.Text = strTempName2
                    txtExporterAddress1.Text = mobjPartyExporter.PartyAddress1
                    txtExporterAddress2.Text = mobjPartyExporter.PartyAddress2
                    txtExporterAddress3.Text = mobjPartyExporter.PartyAddress3
                Else
                    ' Not found: the typed CR number stays in the Party, and the code, names,
                    ' addresses and location fields are emptied.
                    mobjPartyExporter.PartyName1 = ""
                    mobjPartyExporter.PartyName2 = ""
                    mobjPartyExporter.ShortCode = ""
                    mobjPartyExporter.PartyAddress1 = ""
                    mobjPartyExporter.PartyAddress2 = ""
                    mobjPartyExporter.PartyAddress3 = ""
                    mobjPartyExporter.CityName = ""
                    mobjPartyExporter.CountrySubentityCode = ""
                    mobjPartyExporter.CountrySubentity = ""
                    mobjPartyExporter.PostalZone = ""
                    mobjPartyExporter.CountryCode = ""

                    cmbExporterShortCode.Text = mobjPartyExporter.ShortCode
                    cmbExporterName1.Text = mobjPartyExporter.PartyName1
                    txtExporterName2.Text = mobjPartyExporter.PartyName2
                    txtExporterAddress1.Text = mobjPartyExporter.PartyAddress1
                    txtExporterAddress2.Text = mobjPartyExporter.PartyAddress2
                    txtExporterAddress3.Text = mobjPartyExporter.PartyAddress3
                End If
            Else
                'clear the Party values in the object
                mobjPartyExporter.PartyName1 = ""
                mobjPartyExporter.PartyName2 = ""
                mobjPartyExporter.ShortCode = ""
                mobjPartyExporter.PartyAddress1 = ""
                mobjPartyExporter.PartyAddress2 = ""
                mobjPartyExporter.PartyAddress3 = ""
                mobjPartyExporter.CityName = ""
                mobjPartyExporter.CountrySubentityCode = ""
                mobjPartyExporter.CountrySubentity = ""
                mobjPartyExporter.PostalZone = ""
                mobjPartyExporter.CountryCode = ""

                'clear the Party values in the control
                cmbExporterShortCode.Text = mobjPartyExporter.ShortCode
                cmbExporterName1.Text = mobjPartyExporter.PartyName1
                txtExporterName2.Text = mobjPartyExporter.PartyName2
                txtExporterAddress1.Text = mobjPartyExporter.PartyAddress1
                txtExporterAddress2.Text = mobjPartyExporter.PartyAddress2
                txtExporterAddress3.Text = mobjPartyExporter.PartyAddress3
            End If

        Catch ex As Exception
            MessageBox.Show("Exporter CR Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fetches through LoadProxyBy35CompanyName1 rather than LoadProxy, then binds the name array.
    ''' mtblParty is not touched.
    ''' </summary>
    Private Sub cmbExporterName1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbExporterName1.DropDown
        Dim cmbCurrent As CalnoRixComboBox
        Dim trdrDS As DataSet
        Dim tblTempTable As DataTable
        Dim trdrDC As IPartyTrader

        cmbCurrent = DirectCast(sender, CalnoRixComboBox)
        tblTempTable = Nothing
        Try
            If Len(cmbCurrent.Text.Trim) <> 0 Then
                mobjPartyExporter.PartyName1 = cmbCurrent.Text
            End If
            trdrDC = New PartyTraderDC
            trdrDS = trdrDC.LoadProxyBy35CompanyName1
            trdrDC = Nothing
            Dim tblNewParty As DataTable = New DataTable
            If tblTempTable Is Nothing Then
                tblTempTable = trdrDS.Tables(0)
            End If

            cmbExporterName1.Items.Clear()
            cmbExporterName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataBinding
            cmbExporterName1.SourceDataString = mastrPartyName
            cmbExporterName1.SourceDataTable = tblTempTable
            cmbExporterName1.Invalidate()
        Catch ex As Exception
            MessageBox.Show("Exporter Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Looks the exporter name up with LoadRecordByCompanyName1. A hit copies the code, CR number,
    ''' Name2, Name3 and the addresses, and shows all of them except Name3; on this path Name2 is
    ''' shown without the 35-character cut. A miss brings up the same new-party prompt as the
    ''' carrier name handler.
    ''' </summary>
    Private Sub cmbExporterName1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbExporterName1.Validated
        Dim cmbCurrent As CalnoRixComboBox
        Dim trdrDR As structPartyTrader
        Dim trdrDC As IPartyTrader

        cmbCurrent = DirectCast(sender, CalnoRixComboBox)
        Try
            mobjPartyExporter.PartyName1 = cmbCurrent.Text
            If Len(cmbCurrent.Text.Trim) <> 0 Then
                'Retrieve information
                trdrDC = New PartyTraderDC
                trdrDR = trdrDC.LoadRecordByCompanyName1(cmbCurrent.Text)
                trdrDC = Nothing

                ' A record counts as found when CompanyName1 is not Nothing.
                If Not trdrDR.CompanyName1 Is Nothing Then
                    mobjPartyExporter.ShortCode = trdrDR.InhouseShortCode
                    mobjPartyExporter.PartyCRNumber = trdrDR.CompanyCRNumber
                    mobjPartyExporter.PartyName2 = trdrDR.CompanyName2
                    mobjPartyExporter.PartyName3 = trdrDR.CompanyName3
                    mobjPartyExporter.PartyAddress1 = trdrDR.CompanyAddress1
                    mobjPartyExporter.PartyAddress2 = trdrDR.CompanyAddress2
                    mobjPartyExporter.PartyAddress3 = trdrDR.CompanyAddress3

                    cmbExporterShortCode.Text = mobjPartyExporter.ShortCode
                    cmbExporterCRNumber.Text = mobjPartyExporter.PartyCRNumber
                    txtExporterName2.Text = mobjPartyExporter.PartyName2
                    txtExporterAddress1.Text = mobjPartyExporter.PartyAddress1
                    txtExporterAddress2.Text = mobjPartyExporter.PartyAddress2
                    txtExporterAddress3.Text = mobjPartyExporter.PartyAddress3
                Else
                    'Party not found in database
                    txtExporterName2.Focus()
                    ' No empties the name box and the exporter's code, CR number, Name2, addresses
                    ' and location fields. Yes keeps what was typed, for a party not yet in the
                    ' code list.
                    If MessageBox.Show("The Party is not found in Party Code Maintenance.  Is this a new Party?", _
                        "Party Not Found", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                        cmbCurrent.Text = ""
                        'Clear the Party values in the object
                        mobjPartyExporter.PartyName1 = ""
                        mobjPartyExporter.ShortCode = ""
                        mobjPartyExporter.PartyCRNumber = ""
                        mobjPartyExporter.PartyName2 = ""
                        mobjPartyExporter.PartyAddress1 = ""
                        mobjPartyExporter.PartyAddress2 = ""
                        mobjPartyExporter.PartyAddress3 = ""
                        mobjPartyExporter.CityName = ""
                        mobjPartyExporter.CountrySubentityCode = ""
                        mobjPartyExporter.CountrySubentity = ""
                        mobjPartyExporter.PostalZone = ""
                        mobjPartyExporter.CountryCode = ""

                        'Clear Party value in the control
                        cmbExporterShortCode.Text = mobjPartyExporter.ShortCode
                        cmbExporterCRNumber.Text = mobjPartyExporter.PartyCRNumber
                        txtExporterName2.Text = mobjPartyExporter.PartyName2
                        txtExporterAddress1.Text = mobjPartyExporter.PartyAddress1
                        txtExporterAddress2.Text = mobjPartyExporter.PartyAddress2
                        txtExporterAddress3.Text = mobjPartyExporter.PartyAddress3
                    End If
                End If
            Else
                'clear the Party values in the object
                mobjPartyExporter.ShortCode = ""
                ' Blank name: PartyName1 already holds the blank text, so the other exporter
                ' fields are emptied around it.
                mobjPartyExporter.PartyCRNumber = ""
                mobjPartyExporter.PartyName2 = ""
                mobjPartyExporter.PartyAddress1 = ""
                mobjPartyExporter.PartyAddress2 = ""
                mobjPartyExporter.PartyAddress3 = ""
                mobjPartyExporter.CityName = ""
                mobjPartyExporter.CountrySubentityCode = ""
                mobjPartyExporter.CountrySubentity = ""
                mobjPartyExporter.PostalZone = ""
                mobjPartyExporter.CountryCode = ""

                'clear the Party values in the control
                cmbExporterShortCode.Text = mobjPartyExporter.ShortCode
                cmbExporterCRNumber.Text = mobjPartyExporter.PartyCRNumber
                txtExporterName2.Text = mobjPartyExporter.PartyName2
                txtExporterAddress1.Text = mobjPartyExporter.PartyAddress1
                txtExporterAddress2.Text = mobjPartyExporter.PartyAddress2
                txtExporterAddress3.Text = mobjPartyExporter.PartyAddress3
            End If
        Catch ex As Exception
            MessageBox.Show("Exporter Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the typed Name2 and caps the stored value at 35 characters. The text box itself keeps
    ''' the longer text, so the display and the Party can differ. For example, 40 typed characters
    ''' leave 35 in PartyName2 and 40 on screen.
    ''' </summary>
    Private Sub txtExporterName2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExporterName2.Validated
        Dim txtCurrent As CalnoRixTextBox
        Dim mstrAnswer As String
        txtCurrent = DirectCast(sender, CalnoRixTextBox)
        Try
            mobjPartyExporter.PartyName2 = txtCurrent.Text

            ' Len returns 0 for Nothing, so a missing value skips the Substring call.
            If Len(mobjPartyExporter.PartyName2) > 35 Then
                mstrAnswer = mobjPartyExporter.PartyName2.Substring(0, 35)
                mobjPartyExporter.PartyName2 = mstrAnswer
            End If
        Catch ex As Exception
            MessageBox.Show("Exporter Name 2: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Address lines are stored as typed, with no length limit here.
    ''' </summary>
    Private Sub txtExporterAddress1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExporterAddress1.Validated
        Dim txtCurrent As CalnoRixTextBox
        txtCurrent = DirectCast(sender, CalnoRixTextBox)
        Try
            mobjPartyExporter.PartyAddress1 = txtCurrent.Text
        Catch ex As Exception
            MessageBox.Show("Exporter Address 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtExporterAddress2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExporterAddress2.Validated
        Dim txtCurrent As CalnoRixTextBox
        txtCurrent = DirectCast(sender, CalnoRixTextBox)
        Try
            mobjPartyExporter.PartyAddress2 = txtCurrent.Text
        Catch ex As Exception
            MessageBox.Show("Exporter Address 2: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtExporterAddress3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExporterAddress3.Validated
        Dim txtCurrent As CalnoRixTextBox
        txtCurrent = DirectCast(sender, CalnoRixTextBox)
        Try
            mobjPartyExporter.PartyAddress3 = txtCurrent.Text
        Catch ex As Exception
            MessageBox.Show("Exporter Address 3: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Consignee short-code drop-down: non-blank text goes to ShortCode before the list is
    ''' refetched through LoadProxy and rebound.
    ''' </summary>
    Private Sub cmbConsigneeShortCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbConsigneeShortCode.DropDown
        Dim cmbCurrent As CalnoRixComboBox
        Dim trdrDS As DataSet
        Dim tblTempTable As DataTable
        Dim trdrDC As IPartyTrader

        cmbCurrent = DirectCast(sender, CalnoRixComboBox)
        tblTempTable = Nothing
        Try
            If Len(cmbCurrent.Text.Trim) <> 0 Then
                mobjPartyConsignee.ShortCode = cmbCurrent.Text
            End If
            trdrDC = New PartyTraderDC
            trdrDS = trdrDC.LoadProxy
            trdrDC = Nothing
            If tblTempTable Is Nothing Then
                tblTempTable = trdrDS.Tables(0)
            End If
            cmbConsigneeShortCode.Items.Clear()
            cmbConsigneeShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataBinding
            cmbConsigneeShortCode.SourceDataString = mastrPartyShortCode
            cmbConsigneeShortCode.SourceDataTable = tblTempTable
            cmbConsigneeShortCode.Invalidate()
        Catch ex As Exception
            MessageBox.Show("Consignee Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The consignee short-code lookup copies the names and addresses but no CR number. Name1 and
    ''' Name2 are shown cut to 35, and a miss or blank code blanks the names, addresses and location
    ''' fields.
    ''' </summary>
    Private Sub cmbConsigneeShortCode_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbConsigneeShortCode.Validated
        Dim cmbCurrent As CalnoRixComboBox
        Dim trdrDC As IPartyTrader
        Dim trdrDR As structPartyTrader

        cmbCurrent = DirectCast(sender, CalnoRixComboBox)
        Try
            mobjPartyConsignee.ShortCode = cmbCurrent.Text
            If Len(cmbCurrent.Text.Trim) <> 0 Then
                'Retrieve information
                trdrDC = New PartyTraderDC
                trdrDR = trdrDC.LoadRecordByShCd(cmbCurrent.Text)
                trdrDC = Nothing

                ' A record counts as found when InhouseShortCode is not Nothing.
                If Not trdrDR.InhouseShortCode Is Nothing Then
                    'Retrieved values are not empty
                    'Valid (available in database)
                    mobjPartyConsignee.PartyName1 = trdrDR.CompanyName1
                    mobjPartyConsignee.PartyName2 = trdrDR.CompanyName2
                    mobjPartyConsignee.PartyAddress1 = trdrDR.CompanyAddress1
                    mobjPartyConsignee.PartyAddress2 = trdrDR.CompanyAddress2
                    mobjPartyConsignee.PartyAddress3 = trdrDR.CompanyAddress3

                    ' Writes the stored ShortCode back into the box it came from; the text is the
                    ' same value that was just validated.
                    cmbConsigneeShortCode.Text = mobjPartyConsignee.ShortCode

                    Dim strTempName1 As String = mobjPartyConsignee.PartyName1()
                    If String.IsNullOrEmpty(strTempName1) = False Then
                        If strTempName1.Length > 35 Then
                            strTempName1 = strTempName1.Substring(0, 35)
                        End If
                    End If
                    cmbConsigneeName1.Text = strTempName1

                    Dim strTempName2 As String = mobjPartyConsignee.PartyName2()
                    If String.IsNullOrEmpty(strTempName2) = False Then
                        If strTempName2.Length > 35 Then
                            strTempName2 = strTempName2.Substring(0, 35)
                        End If
                    End If
                    txtConsigneeName2.Text = strTempName2
                    txtConsigneeAddress1.Text = mobjPartyConsignee.PartyAddress1
                    txtConsigneeAddress2.Text = mobjPartyConsignee.PartyAddress2
                    txtConsigneeAddress3.Text = mobjPartyConsignee.PartyAddress3
                Else
                    mobjPartyConsignee.PartyName1 = ""
                    mobjPartyConsignee.PartyName2 = ""
                    mobjPartyConsignee.PartyAddress1 = ""
                    mobjPartyConsignee.PartyAddress2 = ""
                    mobjPartyConsignee.PartyAddress3 = ""
                    mobjPartyConsignee.CityName = ""
                    mobjPartyConsignee.CountrySubentityCode = ""
                    mobjPartyConsignee.CountrySubentity = ""
                    mobjPartyConsignee.PostalZone = ""
                    mobjPartyConsignee.CountryCode = ""


                    cmbConsigneeName1.Text = mobjPartyConsignee.PartyName1
                    txtConsigneeName2.Text = mobjPartyConsignee.PartyName2
                    txtConsigneeAddress1.Text = mobjPartyConsignee.PartyAddress1
                    txtConsigneeAddress2.Text = mobjPartyConsignee.PartyAddress2
                    txtConsigneeAddress3.Text = mobjPartyConsignee.PartyAddress3

                End If
            Else
                'clear the Party values in the object
                mobjPartyConsignee.PartyName1 = ""
                mobjPartyConsignee.PartyName2 = ""
                mobjPartyConsignee.PartyAddress1 = ""
                mobjPartyConsignee.PartyAddress2 = ""
                mobjPartyConsignee.PartyAddress3 = ""
                mobjPartyConsignee.CityName = ""
                mobjPartyConsignee.CountrySubentityCode = ""
                mobjPartyConsignee.CountrySubentity = ""
                mobjPartyConsignee.PostalZone = ""
                mobjPartyConsignee.CountryCode = ""

                'clear party value in the control
                cmbConsigneeName1.Text = mobjPartyConsignee.PartyName1
                txtConsigneeName2.Text = mobjPartyConsignee.PartyName2
                txtConsigneeAddress1.Text = mobjPartyConsignee.PartyAddress1
                txtConsigneeAddress2.Text = mobjPartyConsignee.PartyAddress2
                txtConsigneeAddress3.Text = mobjPartyConsignee.PartyAddress3
            End If
        Catch ex As Exception
            MessageBox.Show("Consignee Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fetches through LoadProxyBy35CompanyName1, like the exporter name drop-down, and binds the
    ''' name array.
    ''' </summary>
    Private Sub cmbConsigneeName1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbConsigneeName1.DropDown
        Dim cmbCurrent As CalnoRixComboBox
        Dim trdrDS As DataSet
        Dim tblTempTable As DataTable
        Dim trdrDC As IPartyTrader

        cmbCurrent = DirectCast(sender, CalnoRixComboBox)
        tblTempTable = Nothing
        Try
            If Len(cmbCurrent.Text.Trim) <> 0 Then
                mobjPartyConsignee.PartyName1 = cmbCurrent.Text
            End If
            trdrDC = New PartyTraderDC
            trdrDS = trdrDC.LoadProxyBy35CompanyName1
            trdrDC = Nothing
            If tblTempTable Is Nothing Then
                tblTempTable = trdrDS.Tables(0)
            End If
            cmbConsigneeName1.Items.Clear()
            cmbConsigneeName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataBinding
            cmbConsigneeName1.SourceDataString = mastrPartyName
            cmbConsigneeName1.SourceDataTable = tblTempTable
            cmbConsigneeName1.Invalidate()
        Catch ex As Exception
            MessageBox.Show("Consignee Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The consignee name lookup copies Name2, the addresses and the short code on a hit. A miss
    ''' brings up the new-party prompt, where No empties the consignee fields and Yes keeps the
    ''' typed entries.
    ''' </summary>
    Private Sub cmbConsigneeName1_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbConsigneeName1.Validated
        Dim cmbCurrent As CalnoRixComboBox
        Dim trdrDC As IPartyTrader
        Dim trdrDR As structPartyTrader

        cmbCurrent = DirectCast(sender, CalnoRixComboBox)
        Try
            mobjPartyConsignee.PartyName1 = cmbCurrent.Text

            If Len(cmbCurrent.Text.Trim) <> 0 Then
                'Retrieve information
                trdrDC = New PartyTraderDC
                ' Looks up by the full typed name; a record whose CompanyName1 is Nothing counts
                ' as not found.
                trdrDR = trdrDC.LoadRecordByCompanyName1(cmbCurrent.Text)
                trdrDC = Nothing

                If Not trdrDR.CompanyName1 Is Nothing Then
                    'Retrieved values are not empty
                    'Valid (available in database)
                    mobjPartyConsignee.PartyName2 = trdrDR.CompanyName2
                    mobjPartyConsignee.PartyAddress1 = trdrDR.CompanyAddress1
                    mobjPartyConsignee.PartyAddress2 = trdrDR.CompanyAddress2
                    mobjPartyConsignee.PartyAddress3 = trdrDR.CompanyAddress3
                    mobjPartyConsignee.ShortCode = trdrDR.InhouseShortCode

                    cmbConsigneeShortCode.Text = mobjPartyConsignee.ShortCode
                    txtConsigneeName2.Text = mobjPartyConsignee.PartyName2
                    txtConsigneeAddress1.Text = mobjPartyConsignee.PartyAddress1
                    txtConsigneeAddress2.Text = mobjPartyConsignee.PartyAddress2
                    txtConsigneeAddress3.Text = mobjPartyConsignee.PartyAddress3
                Else
                    ' Focus moves to Name2 before the prompt, as in the other name handlers.
                    txtConsigneeName2.Focus()
                    If MessageBox.Show("The Party is not found in Party Code Maintenance.  Is this a new Party?", _
                            "Party Not Found", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                        cmbCurrent.Text = ""
                        'Clear the Party values in the object
                        mobjPartyConsignee.PartyName1 = ""
                        mobjPartyConsignee.PartyName2 = ""
                        mobjPartyConsignee.PartyAddress1 = ""
                        mobjPartyConsignee.PartyAddress2 = ""
                        mobjPartyConsignee.PartyAddress3 = ""
                        mobjPartyConsignee.ShortCode = ""
                        mobjPartyConsignee.CityName = ""
                        mobjPartyConsignee.CountrySubentityCode = ""
                        mobjPartyConsignee.CountrySubentity = ""
                        mobjPartyConsignee.PostalZone = ""
                        mobjPartyConsignee.CountryCode = ""

                        'Clear party value in the control
                        cmbConsigneeShortCode.Text = mobjPartyConsignee.ShortCode

                        cmbConsigneeName1.Text = mobjPartyConsignee.PartyName1
                        txtConsigneeName2.Text = mobjPartyConsignee.PartyName2
                        txtConsigneeAddress1.Text = mobjPartyConsignee.PartyAddress1
                        txtConsigneeAddress2.Text = mobjPartyConsignee.PartyAddress2
                        txtConsigneeAddress3.Text = mobjPartyConsignee.PartyAddress3
                    End If
                End If
            Else
                'clear the Party values in the object
                mobjPartyConsignee.PartyName2 = ""
                mobjPartyConsignee.PartyAddress1 = ""
                mobjPartyConsignee.PartyAddress2 = ""
                mobjPartyConsignee.PartyAddress3 = ""
                mobjPartyConsignee.ShortCode = ""
                mobjPartyConsignee.CityName = ""
                mobjPartyConsignee.CountrySubentityCode = ""
                mobjPartyConsignee.CountrySubentity = ""
                mobjPartyConsignee.PostalZone = ""
                mobjPartyConsignee.CountryCode = ""

                'clear the Party values in the control
                cmbConsigneeShortCode.Text = mobjPartyConsignee.ShortCode
                txtConsigneeName2.Text = mobjPartyConsignee.PartyName2
                txtConsigneeAddress1.Text = mobjPartyConsignee.PartyAddress1
                txtConsigneeAddress2.Text = mobjPartyConsignee.PartyAddress2
                txtConsigneeAddress3.Text = mobjPartyConsignee.PartyAddress3
            End If

        Catch ex As Exception
            MessageBox.Show("Consignee Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Caps the text at 35 characters before storing it, while the box keeps what was typed. Len on
    ''' Nothing returns 0, so empty input is stored without a Substring call.
    ''' </summary>
    Private Sub txtConsigneeName2_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtConsigneeName2.Validated
        Dim txtCurrent As CalnoRixTextBox
        Dim strText As String

        txtCurrent = DirectCast(sender, CalnoRixTextBox)
        Try
            strText = txtCurrent.Text
            If Len(strText) > 35 Then
                strText = strText.Substring(0, 35)
            End If
            mobjPartyConsignee.PartyName2 = strText
        Catch ex As Exception
            MessageBox.Show("Consignee Name 2: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Consignee address lines are stored as typed, with no length limit.
    ''' </summary>
    Private Sub txtConsigneeAddress1_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtConsigneeAddress1.Validated
        Dim cmbCurrent As CalnoRixTextBox
        cmbCurrent = DirectCast(sender, CalnoRixTextBox)
        Try
            mobjPartyConsignee.PartyAddress1 = cmbCurrent.Text
        Catch ex As Exception
            MessageBox.Show("Consignee Address 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtConsigneeAddress2_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtConsigneeAddress2.Validated
        Dim cmbCurrent As CalnoRixTextBox
        cmbCurrent = DirectCast(sender, CalnoRixTextBox)
        Try
            mobjPartyConsignee.PartyAddress2 = cmbCurrent.Text
        Catch ex As Exception
            MessageBox.Show("Consignee Address 2: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtConsigneeAddress3_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtConsigneeAddress3.Validated
        Dim cmbCurrent As CalnoRixTextBox
        cmbCurrent = DirectCast(sender, CalnoRixTextBox)
        Try
            mobjPartyConsignee.PartyAddress3 = cmbCurrent.Text
        Catch ex As Exception
            MessageBox.Show("Consignee Address 3: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by the three Add buttons. It runs the party-trader maintenance step, reloads the
    ''' trader list, then rebuilds every lookup box while keeping the texts currently shown.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd2.Click, btnAdd3.Click, btnAdd1.Click
        Dim trdrDC As IPartyTrader
        Dim trdrDS As DataSet
        Dim strOutCarrierShortCode, strOutCarrierCRNumber, strOutCarrierName1, strOutCarrierName2 As String
        strOutCarrierShortCode = ""
        strOutCarrierCRNumber = ""
        strOutCarrierName1 = ""
        strOutCarrierName2 = ""
        Dim strExporterShortCode, strExporterCRNumber, strExporterName1, strExporterName2 As String
        strExporterShortCode = ""
        strExporterCRNumber = ""
        strExporterName1 = ""
        strExporterName2 = ""
        Dim strConsigneeShortCode, strConsigneeName1, strConsigneeName2, strConsigneeAddress1, strConsigneeAddress2, strConsigneeAddress3 As String
        strConsigneeShortCode = ""
        strConsigneeName1 = ""
        strConsigneeName2 = ""
        strConsigneeAddress1 = ""
        strConsigneeAddress2 = ""
        strConsigneeAddress3 = ""
        Try
            ' Runs LoadCodeMaintenance.Add_PartyTraders first, so the list reloaded just after
            ' reflects any change made by that step.
            LoadCodeMaintenance.Add_PartyTraders()

            trdrDC = New PartyTraderDC
            trdrDS = trdrDC.LoadProxy
            ' Replaces the table supplied through PartyDataTable. The rebinding below uses this
            ' new table.
            mtblParty = trdrDS.Tables(0)

            'store field values before clearing the list Party List Control: PartyCode
            strOutCarrierShortCode = cmbOutCarrierShortCode.Text
            ' Texts are captured before rebinding because setting SelectedIndex to -1 and clearing
            ' the items can blank a combo box's text. They are restored once the lists are
            ' rebound.
            strOutCarrierCRNumber = cmbOutCarrierCRNumber.Text
            strOutCarrierName1 = cmbOutCarrierName1.Text
            strOutCarrierName2 = txtOutCarrierName2.Text

            '-clear and populate codes for Party Code combobox
            cmbOutCarrierShortCode.SelectedIndex = -1
            cmbOutCarrierShortCode.Items.Clear()
            cmbOutCarrierShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataBinding
            cmbOutCarrierShortCode.SourceDataString = mastrPartyShortCode
            If Not mtblParty Is Nothing Then
                cmbOutCarrierShortCode.SourceDataTable = mtblParty
            End If
            cmbOutCarrierShortCode.Invalidate()

            cmbOutCarrierCRNumber.SelectedIndex = -1
            cmbOutCarrierCRNumber.Items.Clear()
            cmbOutCarrierCRNumber.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataBinding
            cmbOutCarrierCRNumber.SourceDataString = mastrPartyCRNumber
            If Not mtblParty Is Nothing Then
                cmbOutCarrierCRNumber.SourceDataTable = mtblParty
            End If
            cmbOutCarrierCRNumber.Invalidate()

            cmbOutCarrierName1.SelectedIndex = -1
            cmbOutCarrierName1.Items.Clear()
            cmbOutCarrierName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataBinding
            cmbOutCarrierName1.SourceDataString = mastrPartyName
            If Not mtblParty Is Nothing Then
                cmbOutCarrierName1.SourceDataTable = mtblParty
            End If
            cmbOutCarrierName1.Invalidate()

            ' Restoring Text does not raise Validated, so no lookup runs and the Party objects
            ' keep the values they already had.
            cmbOutCarrierShortCode.Text = strOutCarrierShortCode
            cmbOutCarrierCRNumber.Text = strOutCarrierCRNumber
            cmbOutCarrierName1.Text = strOutCarrierName1
            txtOutCarrierName2.Text = strOutCarrierName2


            strExporterShortCode = cmbExporterShortCode.Text
            strExporterCRNumber = cmbExporterCRNumber.Text
            strExporterName1 = cmbExporterName1.Text
            strExporterName2 = txtExporterName2.Text

            '-clear and populate codes for Party Code combobox
            cmbExporterShortCode.SelectedIndex = -1
            cmbExporterShortCode.Items.Clear()
            cmbExporterShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataBinding
            cmbExporterShortCode.SourceDataString = mastrPartyShortCode
            If Not mtblParty Is Nothing Then
                cmbExporterShortCode.SourceDataTable = mtblParty
            End If
            cmbExporterShortCode.Invalidate()

            cmbExporterCRNumber.SelectedIndex = -1
            cmbExporterCRNumber.Items.Clear()
            cmbExporterCRNumber.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataBinding
            cmbExporterCRNumber.SourceDataString = mastrPartyCRNumber
            If Not mtblParty Is Nothing Then
                cmbExporterCRNumber.SourceDataTable = mtblParty
            End If
            cmbExporterCRNumber.Invalidate()

            cmbExporterName1.SelectedIndex = -1
            cmbExporterName1.Items.Clear()
            cmbExporterName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataBinding
            cmbExporterName1.SourceDataString = mastrPartyName
            If Not mtblParty Is Nothing Then
                cmbExporterName1.SourceDataTable = mtblParty
            End If
            cmbExporterName1.Invalidate()


            cmbExporterShortCode.Text = strExporterShortCode
            cmbExporterCRNumber.Text = strExporterCRNumber
            cmbExporterName1.Text = strExporterName1
            txtExporterName2.Text = strExporterName2


            ' The consignee Name2 and address boxes are captured and restored together with the
            ' consignee combo texts.
            strConsigneeShortCode = cmbConsigneeShortCode.Text
            strConsigneeName1 = cmbConsigneeName1.Text
            strConsigneeName2 = txtConsigneeName2.Text
            strConsigneeAddress1 = txtConsigneeAddress1.Text
            strConsigneeAddress2 = txtConsigneeAddress2.Text
            strConsigneeAddress3 = txtConsigneeAddress3.Text


            cmbConsigneeShortCode.SelectedIndex = -1
            cmbConsigneeShortCode.Items.Clear()
            cmbConsigneeShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataBinding
            cmbConsigneeShortCode.SourceDataString = mastrPartyShortCode
            If Not mtblParty Is Nothing Then
                cmbConsigneeShortCode.SourceDataTable = mtblParty
            End If
            cmbConsigneeShortCode.Invalidate()

            cmbConsigneeName1.SelectedIndex = -1
            cmbConsigneeName1.Items.Clear()
            cmbConsigneeName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataBinding
            cmbConsigneeName1.SourceDataString = mastrPartyName
            If Not mtblParty Is Nothing Then
                cmbConsigneeName1.SourceDataTable = mtblParty
            End If
            cmbConsigneeName1.Invalidate()

            cmbConsigneeShortCode.Text = strConsigneeShortCode
            cmbConsigneeName1.Text = strConsigneeName1
            txtConsigneeName2.Text = strConsigneeName2
            txtConsigneeAddress1.Text = strConsigneeAddress1
            txtConsigneeAddress2.Text = strConsigneeAddress2
            txtConsigneeAddress3.Text = strConsigneeAddress3
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Party01-btnAdd3_Click: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            ' Clears the locals; mtblParty keeps the newly loaded table.
            trdrDC = Nothing
            trdrDS = Nothing
            strOutCarrierShortCode = Nothing
            strOutCarrierCRNumber = Nothing
            strOutCarrierName1 = Nothing
            strOutCarrierName2 = Nothing
            strExporterShortCode = Nothing
            strExporterCRNumber = Nothing
            strExporterName1 = Nothing
            strExporterName2 = Nothing
            strConsigneeShortCode = Nothing
            strConsigneeName1 = Nothing
            strConsigneeName2 = Nothing
            strConsigneeAddress1 = Nothing
            strConsigneeAddress2 = Nothing
            strConsigneeAddress3 = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The event sender carries a string of the form Field=State. Example: for
    ''' ExporterParty=Mandatory, InStr finds the equals sign at position 14 (1-based), Substring(14)
    ''' gives Mandatory and Substring(0, 13) gives ExporterParty. A blank sender leaves both parts
    ''' empty and matches no case. A non-blank sender with no equals sign makes InStr return 0, the
    ''' field Substring length becomes -1, and the exception lands in the Catch.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As EventArgs) Handles mobjDeclarationField.StateChange
        Dim strStateSetting As String
        Dim strField As String
        Dim strState As String
        Dim ex As Exception

        Try
            strStateSetting = CStr(sender)
            strField = ""
            strState = ""

            If Len(Trim(strStateSetting)) > 0 Then
                strState = strStateSetting.Substring(InStr(1, strStateSetting, "="))
                strField = strStateSetting.Substring(0, InStr(1, strStateSetting, "=") - 1)
            End If

            ' Field names that do not match a case are ignored.
            Select Case strField
                Case "OutwardCarrierParty"
                    ' Disable empties the carrier values in both the controls and the Party, then
                    ' disables the short code; Name2 is disabled directly. Any other state makes
                    ' the short code Optional and enables Name2, while the CR number and Name1
                    ' take the state itself. For example, Mandatory makes the CR number and Name1
                    ' Mandatory but leaves the short code Optional.
                    If strState = "Disable" Then
                        Clear_Values_OutCarrierParty()
                        Field.ChangeState(cmbOutCarrierShortCode, strState)
                        txtOutCarrierName2.Enabled = False
                    Else
                        Field.ChangeState(cmbOutCarrierShortCode, "Optional")
                        txtOutCarrierName2.Enabled = True
                    End If
                    Field.ChangeState(cmbOutCarrierCRNumber, strState)
                    Field.ChangeState(cmbOutCarrierName1, strState)
                    If strState = "Mandatory" Then
                        txtOutCarrierName2.Enabled = True
                    End If

                Case "ExporterParty"
                    ' The exporter follows the same pattern. Address1 changes state only for
                    ' Mandatory, so a later Optional or Disable leaves Address1 in whatever state
                    ' it last had.
                    If strState = "Disable" Then
                        Clear_Values_ExporterParty()
                        Field.ChangeState(cmbExporterShortCode, strState)
                    Else
                        Field.ChangeState(cmbExporterShortCode, "Optional")
                    End If
                    Field.ChangeState(cmbExporterCRNumber, strState)
                    Field.ChangeState(cmbExporterName1, strState)
                    If strState = "Mandatory" Then
                        Field.ChangeState(txtExporterAddress1, strState)
                    End If

                Case "ConsigneeParty"
                    ' The consignee applies the state directly to Name1 and Address1. The short
                    ' code follows the same Disable or Optional rule as the other parties.
                    If strState = "Disable" Then
                        Clear_Values_ConsigneeParty()
                        Field.ChangeState(cmbConsigneeShortCode, strState)
                    Else
                        Field.ChangeState(cmbConsigneeShortCode, "Optional")
                    End If
                    Field.ChangeState(cmbConsigneeName1, strState)
                    Field.ChangeState(txtConsigneeAddress1, strState)
            End Select
            strState = Nothing
            strField = Nothing

        Catch localException As Exception
            ex = localException
            MessageBox.Show("TradEConnect Error at Party02A-StateChange: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Empties the carrier's four controls and, when a Party exists, its code, CR number and three
    ''' names. The Nothing check covers a call made before GetParty.
    ''' </summary>
    Private Sub Clear_Values_OutCarrierParty()
        cmbOutCarrierShortCode.Text = ""
        cmbOutCarrierCRNumber.Text = ""
        cmbOutCarrierName1.Text = ""
        txtOutCarrierName2.Text = ""

        If Not mobjPartyOutCarrier Is Nothing Then
            'Clear the Party values in the object
            mobjPartyOutCarrier.ShortCode = ""
            mobjPartyOutCarrier.PartyCRNumber = ""
            mobjPartyOutCarrier.PartyName1 = ""
            mobjPartyOutCarrier.PartyName2 = ""
            mobjPartyOutCarrier.PartyName3 = ""
        End If
    End Sub

    ''' <summary>
    ''' Empties the exporter's code, CR number and name boxes, and in the Party the matching fields
    ''' plus the location fields. The address boxes and PartyAddress values are not cleared here.
    ''' </summary>
    Private Sub Clear_Values_ExporterParty()
        cmbExporterShortCode.Text = ""
        cmbExporterCRNumber.Text = ""
        cmbExporterName1.Text = ""
        txtExporterName2.Text = ""

        If Not mobjPartyExporter Is Nothing Then
            'Clear the Party values in the object
            mobjPartyExporter.ShortCode = ""
            mobjPartyExporter.PartyCRNumber = ""
            mobjPartyExporter.PartyName1 = ""
            mobjPartyExporter.PartyName2 = ""
            mobjPartyExporter.CityName = ""
            mobjPartyExporter.CountrySubentityCode = ""
            mobjPartyExporter.CountrySubentity = ""
            mobjPartyExporter.PostalZone = ""
            mobjPartyExporter.CountryCode = ""
        End If

    End Sub

    ''' <summary>
    ''' Clears the consignee's six controls. When a Party exists, it also clears the code, the Name1
    ''' and Name2 properties, the addresses and the location fields.
    ''' </summary>
    Private Sub Clear_Values_ConsigneeParty()
        cmbConsigneeShortCode.Text = ""
        cmbConsigneeName1.Text = ""
        txtConsigneeName2.Text = ""
        txtConsigneeAddress1.Text = ""
        txtConsigneeAddress2.Text = ""
        txtConsigneeAddress3.Text = ""

        If Not mobjPartyConsignee Is Nothing Then
            'Clear the Party values in the object
            mobjPartyConsignee.ShortCode = ""
            mobjPartyConsignee.Name1 = ""
            mobjPartyConsignee.Name2 = ""
            mobjPartyConsignee.PartyAddress1 = ""
            mobjPartyConsignee.PartyAddress2 = ""
            mobjPartyConsignee.PartyAddress3 = ""
            mobjPartyConsignee.CityName = ""
            mobjPartyConsignee.CountrySubentityCode = ""
            mobjPartyConsignee.CountrySubentity = ""
            mobjPartyConsignee.PostalZone = ""
            mobjPartyConsignee.CountryCode = ""
        End If

    End Sub

    ''' <summary>
    ''' Removes the items from the eight lookup boxes that have any. mbolListLoaded stays True, so
    ''' Load_List_Choices will not refill them afterwards; the DropDown handlers and btnAdd_Click
    ''' rebind them.
    ''' </summary>
    Public Sub CheckAndClear_Party02DList()
        'Party02D
        If cmbOutCarrierShortCode.Items.Count <> 0 Then
            cmbOutCarrierShortCode.Items.Clear()
        End If
        If cmbOutCarrierCRNumber.Items.Count <> 0 Then
            cmbOutCarrierCRNumber.Items.Clear()
        End If
        If cmbOutCarrierName1.Items.Count <> 0 Then
            cmbOutCarrierName1.Items.Clear()
        End If

        If cmbExporterShortCode.Items.Count <> 0 Then
            cmbExporterShortCode.Items.Clear()
        End If
        If cmbExporterCRNumber.Items.Count <> 0 Then
            cmbExporterCRNumber.Items.Clear()
        End If
        If cmbExporterName1.Items.Count <> 0 Then
            cmbExporterName1.Items.Clear()
        End If

        If cmbConsigneeShortCode.Items.Count <> 0 Then
            cmbConsigneeShortCode.Items.Clear()
        End If
        If cmbConsigneeName1.Items.Count <> 0 Then
            cmbConsigneeName1.Items.Clear()
        End If
    End Sub
#End Region

End Class
