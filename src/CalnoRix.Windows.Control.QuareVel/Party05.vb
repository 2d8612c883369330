''' <summary>
''' Edits the handling-agent party of a declaration on a PaneCaption-derived pane. It keeps three
''' combo boxes (short code, CR number and first name) and a second-name text box in step with one
''' Party object taken from a Parties collection. The host creates the pane with a header and the
''' collection, or sets PermitHeader and then calls GetParty. It supplies the list arrays, trader
''' table, transports, cargo and DeclarationField through the write-only properties, then calls
''' Bind_Controls, which fills the lists, applies field states and copies the party into the
''' controls. Validating any of the three combos looks the trader up and fills the other fields, or
''' blanks them when nothing matches. DeclarationField raises StateChange with a "State=Value"
''' string that sets which controls are enabled and how they are marked.
''' </summary>
Public Class Party05

    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    ''' <summary>
    ''' The header supplies the job number, CR number and user ID that make up the party lookup key
    ''' in GetParty, and the message, declaration and strategic-goods values passed to the state
    ''' rule. It must be set before either of those runs.
    ''' </summary>
    Private mobjHeader As Global.QuareVel.UC.Header
    ''' <summary>
    ''' Collection the handling agent is looked up in; the constructor and PermitParties only store
    ''' the reference.
    ''' </summary>
    Private mobjParties As Global.QuareVel.UC.Parties
    ''' <summary>
    ''' The single Party object that Bind_Controls and every event handler read and write. Only
    ''' GetParty assigns it, so GetParty must have run before the pane is bound or edited.
    ''' </summary>
    Private mobjPartyHandlingAgent As Global.QuareVel.UC.Party
    ''' <summary>
    ''' Supplies inbound and outbound transport modes and vessel locations to the state rule in
    ''' Check_State_Fields; it must be set whenever a DeclarationField is present.
    ''' </summary>
    Private mobjTransports As Global.QuareVel.UC.Transports
    ''' <summary>
    ''' Supplies release and receipt location codes to the state rule in Check_State_Fields; it must
    ''' be set whenever a DeclarationField is present.
    ''' </summary>
    Private mobjCargo As Global.QuareVel.UC.Cargo
    ''' <summary>
    ''' Declared WithEvents so its StateChange event reaches State_Change; while it is Nothing,
    ''' Check_State_Fields does nothing.
    ''' </summary>
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField

    '-------------------------------------------------------------------------------
    'BindList
    Private mtblParty As DataTable  'Handling Agent
    ''' <summary>
    ''' Data-string sources for the short-code combo; Load_List_Choices, its drop-down handler and
    ''' btnAdd1 all hand this array to SourceDataString.
    ''' </summary>
    Private mastrPartyShortCode() As String
    ''' <summary>
    ''' Data-string source for the CR-number combo, used the same way as the short-code array.
    ''' </summary>
    Private mastrPartyCRNumber() As String
    ''' <summary>
    ''' Data-string source for the first-name combo, used the same way as the short-code array.
    ''' </summary>
    Private mastrPartyName() As String
    ''' <summary>
    ''' Becomes True after the first full list setup, so later Load_List_Choices calls only reset
    ''' the selections. CheckAndClear_Party05List empties the lists but leaves this flag True.
    ''' </summary>
    Private mbolListLoaded As Boolean = False
    '-------------------------------------------------------------------------------

#Region "  New  "
    ''' <summary>
    ''' Designer constructor. It does not call GetParty, so the host must set PermitHeader and call
    ''' GetParty before Bind_Controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Only the reference passed in objParties is stored; GetParty then picks the handling agent
    ''' out of it.
    ''' </summary>
    Public Sub New(ByVal objHeader As Global.QuareVel.UC.Header, _
                   ByRef objParties As Global.QuareVel.UC.Parties)


        InitializeComponent()

        ' mobjHeader has to be assigned before GetParty, because GetParty builds its lookup key
        ' from the header.
        mobjHeader = objHeader
        mobjParties = objParties
        ' After this call mobjPartyHandlingAgent holds either the matching collection item or, for
        ' an empty collection, a new Party stamped with the header's identity.
        Call GetParty(mobjParties)

    End Sub
#End Region

#Region "  Public Property  "
    ''' <summary>
    ''' Setting a new header does not refresh the party; GetParty must be called again to use the
    ''' new key.
    ''' </summary>
    Public WriteOnly Property PermitHeader() As Global.QuareVel.UC.Header
        Set(ByVal Value As Global.QuareVel.UC.Header)
            mobjHeader = Value
        End Set
    End Property
    ''' <summary>
    ''' Exposes the party being edited. After the validated handlers run, it carries the values
    ''' shown in the controls plus PartyName3, which has no control on this pane.
    ''' </summary>
    Public ReadOnly Property PermitPartyHandlingAgent() As Global.QuareVel.UC.Party
        Get
            Return mobjPartyHandlingAgent
        End Get
    End Property
    ''' <summary>
    ''' The setter only swaps the stored collection; the current party is not re-read until GetParty
    ''' runs again.
    ''' </summary>
    Public Property PermitParties() As Global.QuareVel.UC.Parties
        Get
            Return mobjParties
        End Get
        Set(ByVal Value As Global.QuareVel.UC.Parties)
            mobjParties = Value
        End Set
    End Property
    Public WriteOnly Property PermitTransports() As Global.QuareVel.UC.Transports
        Set(ByVal Value As Global.QuareVel.UC.Transports)
            mobjTransports = Value
        End Set
    End Property
    Public WriteOnly Property PermitCargo() As Global.QuareVel.UC.Cargo
        Set(ByVal Value As Global.QuareVel.UC.Cargo)
            mobjCargo = Value
        End Set
    End Property

    ''' <summary>
    ''' Optional trader table for all three combos. Load_List_Choices assigns it only when it is not
    ''' Nothing, and btnAdd1 replaces it with a freshly loaded table.
    ''' </summary>
    Public WriteOnly Property PartyDataTable() As DataTable
        Set(ByVal Value As DataTable)
            mtblParty = Value
        End Set
    End Property
    Public WriteOnly Property PartyShortCodeDataString() As String()
        Set(ByVal Value As String())
            mastrPartyShortCode = Value
        End Set
    End Property
    Public WriteOnly Property PartyCRNumberDataString() As String()
        Set(ByVal Value As String())
            mastrPartyCRNumber = Value
        End Set
    End Property
    Public WriteOnly Property PartyNameDataString() As String()
        Set(ByVal Value As String())
            mastrPartyName = Value
        End Set
    End Property
    ''' <summary>
    ''' Because the field is declared WithEvents, assigning here also moves the StateChange handling
    ''' to the new object.
    ''' </summary>
    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal Value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' The Load event does no setup; all binding happens through Bind_Controls.
    ''' </summary>
    Private Sub Party05_Load(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

#Region "  Load List  "
    '*********************************************************************************
    '   Descrizione: Load the choices of all the lists 
    '   Create from: Bind_Controls
    '   Chiama: 
    '*********************************************************************************
    Private Sub Load_List_Choices()
        ' Exceptions are caught only to be thrown on to the caller, so a failure here surfaces in
        ' Bind_Controls' caller.
        Dim objException As System.Exception

        Try

            ' The first call configures the source and loading type of each combo; the Else branch
            ' covers every later call.
            If mbolListLoaded = False Then

                '######################################
                'Takes the complete list of ShortCode 
                cmbHandlingAgentShortCode.SelectedIndex = -1
                ' Items are cleared before the new source is set, so entries from any earlier
                ' content are not kept.
                cmbHandlingAgentShortCode.Items.Clear()
                ' Data-string loading is selected; a data table is added on top of it only when
                ' one has been supplied.
                cmbHandlingAgentShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.UsingDataString

                'config the list with the data string
                cmbHandlingAgentShortCode.SourceDataString = mastrPartyShortCode

                ' With no trader table, the combo depends on the short-code array alone.
                If Not mtblParty Is Nothing Then
                    'Party with data table
                    cmbHandlingAgentShortCode.SourceDataTable = mtblParty
                End If

                '######################################
                'Takes the complete list of CRNumber
                cmbHandlingAgentCRNumber.SelectedIndex = -1
                cmbHandlingAgentCRNumber.Items.Clear()
                cmbHandlingAgentCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.UsingDataString

                'config the list with the data string
                cmbHandlingAgentCRNumber.SourceDataString = mastrPartyCRNumber

                If Not mtblParty Is Nothing Then
                    'Party with data table
                    cmbHandlingAgentCRNumber.SourceDataTable = mtblParty
                End If

                '######################################
                'Takes the complete list of Name1
                cmbHandlingAgentName1.SelectedIndex = -1
                cmbHandlingAgentName1.Items.Clear()
                cmbHandlingAgentName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.UsingDataString

                'config the list with the data string
                cmbHandlingAgentName1.SourceDataString = mastrPartyName

                If Not mtblParty Is Nothing Then
                    'Party with data table
                    cmbHandlingAgentName1.SourceDataTable = mtblParty
                End If

                ' Set only after all three combos are configured, so an exception part way through
                ' leaves the flag False and the next call retries the full setup.
                mbolListLoaded = True

            Else

                ' On later binds, only the selection is cleared and the existing lists are kept.
                cmbHandlingAgentShortCode.SelectedIndex = -1
                cmbHandlingAgentCRNumber.SelectedIndex = -1
                cmbHandlingAgentName1.SelectedIndex = -1

            End If

        Catch objException
            Throw objException
        End Try

    End Sub
#End Region

#Region "  Init State  "
    '*********************************************************************************
    '   Descrizione: Init the state of all the fields
    '   Create from: Bind_Controls
    '   Chiama: 
    '*********************************************************************************
    Private Sub Init_State()
        ' Field states come entirely from the DeclarationField rule; no control is set directly
        ' here.
        Call Check_State_Fields()
    End Sub
    '*********************************************************************************
    '   Descrizione: Check the state of all the Party05 fields
    '   Create from: Public
    '   Chiama: 
    '*********************************************************************************
    Public Sub Check_State_Fields()

        ' Without a DeclarationField, the controls keep whatever state they had.
        If Not mobjDeclarationField Is Nothing Then
            ' Requires mobjHeader, mobjTransports and mobjCargo to be set. The rule is expected to
            ' answer through StateChange, which State_Change turns into control states.
            Call mobjDeclarationField.ChangeStateHandlingAgentPartyRule01(mobjHeader.MessageType, mobjHeader.DeclarationType, mobjHeader.StrategicGoodsIndicator, mobjTransports.InTransportMode, mobjTransports.OutTransportMode, mobjCargo.ReleaseLocationCode, mobjCargo.ReceiptLocationCode, mobjTransports.InVesselLocation, mobjTransports.OutVesselLocation)
        End If

    End Sub
#End Region

#Region "  Bind Cotrols  "
    '*********************************************************************************
    '   Descrizione: Bind the controls to the class 
    '   Create from: 
    '   Chiama: 
    '*********************************************************************************
    Public Sub Bind_Controls()
        Dim objException As System.Exception

        Try
            ' The lists are set up and the states applied before the party values are written, so
            ' the list reset in Load_List_Choices cannot blank the texts set below.
            Call Load_List_Choices()
            Call Init_State()

            ' mobjPartyHandlingAgent must already exist, which means GetParty must have run
            ' through the constructor or a direct call.
            cmbHandlingAgentShortCode.Text = mobjPartyHandlingAgent.ShortCode
            cmbHandlingAgentCRNumber.Text = mobjPartyHandlingAgent.PartyCRNumber
            cmbHandlingAgentName1.Text = mobjPartyHandlingAgent.PartyName1
            txtHandlingAgentName2.Text = mobjPartyHandlingAgent.PartyName2

        Catch objException
            ' The exception is thrown on, so the host that called Bind_Controls has to handle it.
            Throw objException
        End Try

    End Sub
#End Region

#Region "  Get Party from Party Ystem   "
    '*********************************************************************************
    '   Descrizione: Get the collection of Party entity
    '   Create from: Constructor
    '   Chiama: 
    '*********************************************************************************
    Public Sub GetParty(ByVal objParties As Global.QuareVel.UC.Parties)
        Dim objException As System.Exception

        Try

            ' A non-empty collection is searched by key; an empty one means a new declaration.
            If objParties.Count <> 0 Then

                ' The key is job number, CR number and user ID from the header with the literal
                ' type code "AH" appended; for example, "J1", "C2" and "U3" give "J1C2U3AH".
                mobjPartyHandlingAgent = objParties.GetItem(mobjHeader.JobNumber & mobjHeader.CRNumber & mobjHeader.UserID & "AH")

                ' The identity fields are stamped only when all four are blank on the returned
                ' item. If any one of them is filled, the item is used unchanged.
                If Len(mobjPartyHandlingAgent.JobNumber.Trim) = 0 And _
                   Len(mobjPartyHandlingAgent.CRNumber.Trim) = 0 And _
                   Len(mobjPartyHandlingAgent.UserID.Trim) = 0 And _
                   Len(mobjPartyHandlingAgent.Type.Trim) = 0 Then

                    ' Inside this branch all four fields are known to be blank, so each of the
                    ' following checks will pass and assign.
                    If Len(mobjPartyHandlingAgent.JobNumber.Trim) = 0 Then
                        mobjPartyHandlingAgent.JobNumber = mobjHeader.JobNumber
                    End If

                    If Len(mobjPartyHandlingAgent.CRNumber.Trim) = 0 Then
                        mobjPartyHandlingAgent.CRNumber = mobjHeader.CRNumber
                    End If

                    If Len(mobjPartyHandlingAgent.UserID.Trim) = 0 Then
                        mobjPartyHandlingAgent.UserID = mobjHeader.UserID
                    End If

                    If Len(mobjPartyHandlingAgent.Type.Trim) = 0 Then
                        ' The type is set to the same "AH" code used as the suffix of the lookup
                        ' key.
                        mobjPartyHandlingAgent.Type = "AH"
                    End If

                End If

            Else
                'New party declaration
                If mobjPartyHandlingAgent Is Nothing Then
                    ' A party created earlier is kept when the collection is empty, so calling
                    ' GetParty again does not replace values already entered.
                    mobjPartyHandlingAgent = New Global.QuareVel.UC.Party

                    If Len(mobjPartyHandlingAgent.JobNumber.Trim) = 0 Then
                        mobjPartyHandlingAgent.JobNumber = mobjHeader.JobNumber
                    End If

                    If Len(mobjPartyHandlingAgent.CRNumber.Trim) = 0 Then
                        mobjPartyHandlingAgent.CRNumber = mobjHeader.CRNumber
                    End If

                    If Len(mobjPartyHandlingAgent.UserID.Trim) = 0 Then
                        mobjPartyHandlingAgent.UserID = mobjHeader.UserID
                    End If

                    If Len(mobjPartyHandlingAgent.Type.Trim) = 0 Then
                        mobjPartyHandlingAgent.Type = "AH"
                    End If

                End If

            End If

        Catch objException
            Throw objException
        End Try

    End Sub
#End Region

#Region "  Handling Agent  "

    Private Sub cmbHandlingAgentShortCode_DropDown(ByVal sender As Object, _
                                           ByVal e As System.EventArgs) Handles cmbHandlingAgentShortCode.DropDown
        ' The combo that raised DropDown is cast so its typed text can be read.
        Dim objCombo As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim dstPermitLive As DataSet
        Dim iPartyTrader As TradEConnectShared.Interfaces.IPartyTrader
        Dim dtTab As DataTable

        dtTab = Nothing

        Try
            'User can input his own data
            If Len(objCombo.Text.Trim) <> 0 Then
                ' Free text typed by the user is stored on the party before the list is rebuilt,
                ' so it is not lost if no list entry matches.
                mobjPartyHandlingAgent.ShortCode = objCombo.Text    'Short Code
            End If

            ' A new data component is created on each drop-down and its LoadProxy data set is
            ' fetched again; only the first table is used.
            iPartyTrader = New TradEConnectDC.PartyTraderDC
            dstPermitLive = iPartyTrader.LoadProxy()
            iPartyTrader = Nothing
            If dtTab Is Nothing Then
                'Load the data table only once
                dtTab = dstPermitLive.Tables(0)
            End If

            'Takes the complete list of ShortCode 
            cmbHandlingAgentShortCode.Items.Clear()
            ' The list is rebuilt from the short-code array plus the freshly loaded table, so
            ' traders added since the last load appear.
            cmbHandlingAgentShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.UsingDataString

            'config the list with the data string
            cmbHandlingAgentShortCode.SourceDataString = mastrPartyShortCode

            'config the list with the data table
            cmbHandlingAgentShortCode.SourceDataTable = dtTab

            'take the list of ShortCode for Party
            cmbHandlingAgentShortCode.Invalidate()

        Catch objException As System.Exception
            ' The error is shown to the user, logged through LogNoPrompt only for users in the
            ' Administrator role, and always written to the error database.
            MessageBox.Show("Handling Agent Short Code: " & objException.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            TradEConnectDC.ErrorDatabase.LogException(objException)
        End Try

    End Sub
    Private Sub cmbHandlingAgentShortCode_Validated(ByVal sender As Object, _
                                                    ByVal e As System.EventArgs) Handles cmbHandlingAgentShortCode.Validated
        Dim objCombo As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim iPartyTrader As TradEConnectShared.Interfaces.IPartyTrader
        Dim structGetPartyTrader As TradEConnectShared.Structures.structPartyTrader

        Try

            ' The party takes the combo text first, whether or not the lookup below finds a
            ' trader.
            mobjPartyHandlingAgent.ShortCode = objCombo.Text

            If Len(objCombo.Text.Trim) <> 0 Then
                iPartyTrader = New TradEConnectDC.PartyTraderDC
                ' Looks up the trader whose short code equals the typed text.
                structGetPartyTrader = iPartyTrader.LoadRecordByShCd(objCombo.Text)
                iPartyTrader = Nothing

                ' A Nothing short code in the returned structure means no trader was found. In
                ' that case the CR number and names are blanked on both the party and the
                ' controls.
                If Not structGetPartyTrader.InhouseShortCode Is Nothing Then
                    mobjPartyHandlingAgent.PartyCRNumber = structGetPartyTrader.CompanyCRNumber
                    mobjPartyHandlingAgent.PartyName1 = structGetPartyTrader.CompanyName1
                    mobjPartyHandlingAgent.PartyName2 = structGetPartyTrader.CompanyName2
                    mobjPartyHandlingAgent.PartyName3 = structGetPartyTrader.CompanyName3

                    cmbHandlingAgentCRNumber.Text = mobjPartyHandlingAgent.PartyCRNumber
                    cmbHandlingAgentName1.Text = mobjPartyHandlingAgent.PartyName1
                    txtHandlingAgentName2.Text = mobjPartyHandlingAgent.PartyName2
                Else
                    ' Not-found and blank input end in the same state: the typed short code is
                    ' kept and the dependent fields are emptied.
                    mobjPartyHandlingAgent.PartyCRNumber = ""
                    mobjPartyHandlingAgent.PartyName1 = ""
                    mobjPartyHandlingAgent.PartyName2 = ""
                    mobjPartyHandlingAgent.PartyName3 = ""

                    cmbHandlingAgentCRNumber.Text = mobjPartyHandlingAgent.PartyCRNumber
                    cmbHandlingAgentName1.Text = mobjPartyHandlingAgent.PartyName1
                    txtHandlingAgentName2.Text = mobjPartyHandlingAgent.PartyName2
                End If

            Else
                ' An empty short code also clears the dependent fields so they cannot keep values
                ' from a different trader.
                mobjPartyHandlingAgent.PartyCRNumber = ""
                mobjPartyHandlingAgent.PartyName1 = ""
                mobjPartyHandlingAgent.PartyName2 = ""
                mobjPartyHandlingAgent.PartyName3 = ""

                cmbHandlingAgentCRNumber.Text = mobjPartyHandlingAgent.PartyCRNumber
                cmbHandlingAgentName1.Text = mobjPartyHandlingAgent.PartyName1
                txtHandlingAgentName2.Text = mobjPartyHandlingAgent.PartyName2
            End If

        Catch objException As System.Exception
            MessageBox.Show("Handling Agent Short Code: " & objException.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            TradEConnectDC.ErrorDatabase.LogException(objException)
        End Try

    End Sub

    Private Sub cmbHandlingAgentCRNumber_DropDown(ByVal sender As Object, _
                                           ByVal e As System.EventArgs) Handles cmbHandlingAgentCRNumber.DropDown
        ' Same flow as the short-code drop-down, but for the CR-number combo.
        Dim objCombo As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim dstPermitLive As DataSet
        Dim iPartyTrader As TradEConnectShared.Interfaces.IPartyTrader
        Dim dtTab As DataTable

        dtTab = Nothing

        Try
            'User can input his own data
            If Len(objCombo.Text.Trim) <> 0 Then
                ' Typed CR number text is stored on the party before the list is rebuilt.
                mobjPartyHandlingAgent.PartyCRNumber = objCombo.Text
            End If

            iPartyTrader = New TradEConnectDC.PartyTraderDC
            dstPermitLive = iPartyTrader.LoadProxy()
            iPartyTrader = Nothing
            If dtTab Is Nothing Then
                'Load the data table only once
                dtTab = dstPermitLive.Tables(0)
            End If

            'Takes the complete list of CRNumber
            cmbHandlingAgentCRNumber.Items.Clear()
            cmbHandlingAgentCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.UsingDataString

            'config the list with the data string
            cmbHandlingAgentCRNumber.SourceDataString = mastrPartyCRNumber

            'config the list with the data table
            cmbHandlingAgentCRNumber.SourceDataTable = dtTab

            'take the list of CRNumber for Party
            cmbHandlingAgentCRNumber.Invalidate()

        Catch objException As System.Exception
            MessageBox.Show("Handling Agent CRNumber: " & objException.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            TradEConnectDC.ErrorDatabase.LogException(objException)
        End Try

    End Sub
    Private Sub cmbHandlingAgentCRNumber_Validated(ByVal sender As Object, _
                                                   ByVal e As System.EventArgs) Handles cmbHandlingAgentCRNumber.Validated
        Dim objCombo As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim iPartyTrader As TradEConnectShared.Interfaces.IPartyTrader
        Dim structGetPartyTrader As TradEConnectShared.Structures.structPartyTrader

        Try

            ' The party takes the typed CR number first, even when the lookup fails.
            mobjPartyHandlingAgent.PartyCRNumber = objCombo.Text

            If Len(objCombo.Text.Trim) <> 0 Then
                iPartyTrader = New TradEConnectDC.PartyTraderDC
                ' Looks up the trader by CR number; the short code and names follow from the
                ' result.
                structGetPartyTrader = iPartyTrader.LoadRecordByCRNo(objCombo.Text)
                iPartyTrader = Nothing

                ' A Nothing CR number in the result means no match. Then the short code and all
                ' names are blanked, and the typed CR number stays.
                If Not structGetPartyTrader.CompanyCRNumber Is Nothing Then
                    mobjPartyHandlingAgent.ShortCode = structGetPartyTrader.InhouseShortCode
                    mobjPartyHandlingAgent.PartyName1 = structGetPartyTrader.CompanyName1
                    mobjPartyHandlingAgent.PartyName2 = structGetPartyTrader.CompanyName2
                    mobjPartyHandlingAgent.PartyName3 = structGetPartyTrader.CompanyName3

                    cmbHandlingAgentShortCode.Text = mobjPartyHandlingAgent.ShortCode
                    cmbHandlingAgentName1.Text = mobjPartyHandlingAgent.PartyName1
                    txtHandlingAgentName2.Text = mobjPartyHandlingAgent.PartyName2
                Else
                    mobjPartyHandlingAgent.ShortCode = ""
                    mobjPartyHandlingAgent.PartyName1 = ""
                    mobjPartyHandlingAgent.PartyName2 = ""
                    mobjPartyHandlingAgent.PartyName3 = ""

                    cmbHandlingAgentShortCode.Text = mobjPartyHandlingAgent.ShortCode
                    cmbHandlingAgentName1.Text = mobjPartyHandlingAgent.PartyName1
                    txtHandlingAgentName2.Text = mobjPartyHandlingAgent.PartyName2
                End If
            Else
                ' A blank CR number clears the short code and names, as in the not-found case.
                mobjPartyHandlingAgent.ShortCode = ""
                mobjPartyHandlingAgent.PartyName1 = ""
                mobjPartyHandlingAgent.PartyName2 = ""
                mobjPartyHandlingAgent.PartyName3 = ""

                cmbHandlingAgentShortCode.Text = mobjPartyHandlingAgent.ShortCode
                cmbHandlingAgentName1.Text = mobjPartyHandlingAgent.PartyName1
                txtHandlingAgentName2.Text = mobjPartyHandlingAgent.PartyName2
            End If

        Catch objException As System.Exception
            MessageBox.Show("Handling Agent CR Number: " & objException.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            TradEConnectDC.ErrorDatabase.LogException(objException)
        End Try

    End Sub

    Private Sub cmbHandlingAgentName1_DropDown(ByVal sender As Object, _
                                           ByVal e As System.EventArgs) Handles cmbHandlingAgentName1.DropDown
        ' Same flow as the other drop-downs, for the first-name combo.
        Dim objCombo As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim dstPermitLive As DataSet
        Dim iPartyTrader As TradEConnectShared.Interfaces.IPartyTrader
        Dim dtTab As DataTable

        dtTab = Nothing

        Try
            'User can input his own data
            If Len(objCombo.Text.Trim) <> 0 Then
                ' Typed first-name text is stored on the party before the list is rebuilt.
                mobjPartyHandlingAgent.PartyName1 = objCombo.Text    'Name1
            End If

            iPartyTrader = New TradEConnectDC.PartyTraderDC
            dstPermitLive = iPartyTrader.LoadProxy()
            iPartyTrader = Nothing
            If dtTab Is Nothing Then
                'Load the data table only once
                dtTab = dstPermitLive.Tables(0)
            End If

            'Takes the complete list of Name1
            cmbHandlingAgentName1.Items.Clear()
            cmbHandlingAgentName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.UsingDataString

            'config the list with the data string
            cmbHandlingAgentName1.SourceDataString = mastrPartyName

            'config the list with the data table
            cmbHandlingAgentName1.SourceDataTable = dtTab

            'take the list of Name1 for Party
            cmbHandlingAgentName1.Invalidate()

        Catch objException As System.Exception
            MessageBox.Show("Handling Agent Name 1: " & objException.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            TradEConnectDC.ErrorDatabase.LogException(objException)
        End Try

    End Sub
    Private Sub cmbHandlingAgentName1_Validated(ByVal sender As Object, _
                                                ByVal e As System.EventArgs) Handles cmbHandlingAgentName1.Validated
        Dim objCombo As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim iPartyTrader As TradEConnectShared.Interfaces.IPartyTrader
        Dim structGetPartyTrader As TradEConnectShared.Structures.structPartyTrader

        Try

            ' The party takes the typed first name first; in the blank-input branch below, this
            ' assignment is what leaves PartyName1 empty.
            mobjPartyHandlingAgent.PartyName1 = objCombo.Text

            If Len(objCombo.Text.Trim) <> 0 Then
                iPartyTrader = New TradEConnectDC.PartyTraderDC
                ' Looks up the trader by first name; the short code, CR number and Name2/Name3
                ' follow from the result.
                structGetPartyTrader = iPartyTrader.LoadRecordByNam1(objCombo.Text)
                iPartyTrader = Nothing

                ' A Nothing CompanyName1 in the result means no match. Unlike the other two
                ' combos, this case asks the user instead of blanking at once.
                If Not structGetPartyTrader.CompanyName1 Is Nothing Then
                    mobjPartyHandlingAgent.ShortCode = structGetPartyTrader.InhouseShortCode
                    mobjPartyHandlingAgent.PartyCRNumber = structGetPartyTrader.CompanyCRNumber
                    mobjPartyHandlingAgent.PartyName2 = structGetPartyTrader.CompanyName2
                    mobjPartyHandlingAgent.PartyName3 = structGetPartyTrader.CompanyName3

                    cmbHandlingAgentShortCode.Text = mobjPartyHandlingAgent.ShortCode
                    cmbHandlingAgentCRNumber.Text = mobjPartyHandlingAgent.PartyCRNumber
                    txtHandlingAgentName2.Text = mobjPartyHandlingAgent.PartyName2
                Else
                    ' Focus moves to the Name2 box before the question, so the user can go on with
                    ' the entry if they answer Yes.
                    txtHandlingAgentName2.Focus()
                    ' Yes keeps the typed name and leaves the other fields as they were. No
                    ' empties the combo and every party field.
                    If MessageBox.Show("The Party is not found in Party Code Maintenance.  Is this a new Party?", _
                                   "Party Not Found", _
                                   MessageBoxButtons.YesNo, _
                                   MessageBoxIcon.Question) = DialogResult.No Then

                        ' Clearing the combo text here does not raise Validated again; the party
                        ' fields are cleared explicitly below.
                        objCombo.Text = ""
                        mobjPartyHandlingAgent.ShortCode = ""
                        mobjPartyHandlingAgent.PartyCRNumber = ""
                        mobjPartyHandlingAgent.PartyName1 = ""
                        mobjPartyHandlingAgent.PartyName2 = ""
                        mobjPartyHandlingAgent.PartyName3 = ""

                        cmbHandlingAgentShortCode.Text = mobjPartyHandlingAgent.ShortCode
                        cmbHandlingAgentCRNumber.Text = mobjPartyHandlingAgent.PartyCRNumber
                        txtHandlingAgentName2.Text = mobjPartyHandlingAgent.PartyName2
                    End If
                End If

            Else
                ' A blank first name clears the short code, CR number and other names; PartyName1
                ' already holds the blank text.
                mobjPartyHandlingAgent.ShortCode = ""
                mobjPartyHandlingAgent.PartyCRNumber = ""
                mobjPartyHandlingAgent.PartyName2 = ""
                mobjPartyHandlingAgent.PartyName3 = ""

                cmbHandlingAgentShortCode.Text = mobjPartyHandlingAgent.ShortCode
                cmbHandlingAgentCRNumber.Text = mobjPartyHandlingAgent.PartyCRNumber
                txtHandlingAgentName2.Text = mobjPartyHandlingAgent.PartyName2
            End If

        Catch objException As System.Exception
            MessageBox.Show("Handling Agent Name 1: " & objException.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            TradEConnectDC.ErrorDatabase.LogException(objException)
        End Try

    End Sub

    Private Sub txtHandlingAgentName2_Validate(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) Handles txtHandlingAgentName2.Validated
        Dim objText As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)

        Try
            ' Name2 is stored directly, with no trader lookup.
            mobjPartyHandlingAgent.PartyName2 = objText.Text

        Catch objException As System.Exception
            MessageBox.Show("Handling Agent Name 2: " & objException.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            TradEConnectDC.ErrorDatabase.LogException(objException)
        End Try
    End Sub

#End Region

#Region "  State Change  "

    '*********************************************************************************
    '   Descrizione: Change the state of the Party05 
    '   Create from: mobjDeclarationField
    '   Chiama: 
    '*********************************************************************************
    Private Sub State_Change(ByVal sender As Object, ByVal e As EventArgs) Handles mobjDeclarationField.StateChange
        Dim strControl As String
        Dim strState As String
        Dim strValue As String
        Dim objException As System.Exception

        Try

            ' The sender is a string of the form "State=Value"; for example,
            ' "HandlingAgentParty=Mandatory".
            strControl = CStr(sender)
            strState = ""
            strValue = ""

            If Len(Trim(strControl)) > 0 Then
                ' InStr gives the 1-based position of "=", which is 19 in the example.
                ' Substring(19) then yields "Mandatory" and Substring(0, 18) yields
                ' "HandlingAgentParty". A string with no "=" makes the second call throw, and the
                ' catch below reports it.
                strValue = strControl.Substring(InStr(1, strControl, "="))
                strState = strControl.Substring(0, InStr(1, strControl, "=") - 1)
            End If

            ''----------------------------------------------------------------------
            ''Please implements the state of the class control according to the rules
            Select Case strState
                ' Only this state name is handled; any other name is ignored.
                Case "HandlingAgentParty"

                    ' For "Disable", the short-code and Name2 boxes are switched off and the CR
                    ' number is disabled through Field.ChangeState.
                    If strValue = "Disable" Then
                        Call Field.ChangeState(cmbHandlingAgentCRNumber, strValue)
                        cmbHandlingAgentShortCode.Enabled = False
                        txtHandlingAgentName2.Enabled = False
                    Else
                        ' For any other value, the CR number is first reset to Optional and the
                        ' two plain boxes are enabled before the requested state is applied.
                        Call Field.ChangeState(cmbHandlingAgentCRNumber, "Optional")
                        cmbHandlingAgentShortCode.Enabled = True
                        txtHandlingAgentName2.Enabled = True
                    End If

                    ' The requested state is applied last to both the CR number and the first
                    ' name. For "Mandatory", the CR number therefore ends as Mandatory after the
                    ' Optional reset.
                    Call Field.ChangeState(cmbHandlingAgentCRNumber, strValue)
                    Call Field.ChangeState(cmbHandlingAgentName1, strValue)

                    ' Mandatory always leaves the short-code and Name2 boxes enabled.
                    If strValue = "Mandatory" Then
                        cmbHandlingAgentShortCode.Enabled = True
                        txtHandlingAgentName2.Enabled = True
                    End If

            End Select

            strValue = Nothing
            strState = Nothing

        Catch objException
            ' Errors are shown and logged in the same way as in the combo handlers, with the
            ' method name in the message.
            MessageBox.Show("TradEConnect Error at Party05-State_Change: " & objException.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            TradEConnectDC.ErrorDatabase.LogException(objException)
        End Try

    End Sub

#End Region

#Region "  Party05 Add/Clear  "

    Private Sub btnAdd1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd1.Click
        Dim iPartyTrader As TradEConnectShared.Interfaces.IPartyTrader
        Dim dstPermitLive As DataSet
        Dim strShortCode As String = ""
        Dim strCRNumber As String = ""
        Dim strName1 As String = ""
        Dim strName2 As String = ""

        Try
            'Add a new handling agent/importer/exporter
            Call LoadCodeMaintenance.Add_PartyTraders()

            ' The trader list is reloaded after the maintenance call, so a trader added there
            ' appears in all three combos.
            iPartyTrader = New TradEConnectDC.PartyTraderDC
            dstPermitLive = iPartyTrader.LoadProxy()
            ' The new table replaces the one set through PartyDataTable and is kept for later
            ' Load_List_Choices calls.
            mtblParty = dstPermitLive.Tables(0)

            ' The current texts are captured before the lists are reset, then written back after
            ' the rebuild so the user's entries survive.
            strShortCode = cmbHandlingAgentShortCode.Text
            strCRNumber = cmbHandlingAgentCRNumber.Text
            strName1 = cmbHandlingAgentName1.Text
            strName2 = txtHandlingAgentName2.Text

            'Takes the complete list of ShortCode 
            cmbHandlingAgentShortCode.SelectedIndex = -1
            ' Each combo is reset and rebuilt in the same way as in Load_List_Choices, but
            ' regardless of mbolListLoaded.
            cmbHandlingAgentShortCode.Items.Clear()
            cmbHandlingAgentShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.UsingDataString

            'config the list with the data string
            cmbHandlingAgentShortCode.SourceDataString = mastrPartyShortCode

            If Not mtblParty Is Nothing Then
                'Party with data table
                cmbHandlingAgentShortCode.SourceDataTable = mtblParty
            End If

            'take the list of ShortCode
            cmbHandlingAgentShortCode.Invalidate()

            'Takes the complete list of CRNumber
            cmbHandlingAgentCRNumber.SelectedIndex = -1
            cmbHandlingAgentCRNumber.Items.Clear()
            cmbHandlingAgentCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.UsingDataString

            'config the list with the data string
            cmbHandlingAgentCRNumber.SourceDataString = mastrPartyCRNumber

            If Not mtblParty Is Nothing Then
                'Party with data table
                cmbHandlingAgentCRNumber.SourceDataTable = mtblParty
            End If

            'take the list of CRNumber
            cmbHandlingAgentCRNumber.Invalidate()

            'Takes the complete list of Name1
            cmbHandlingAgentName1.SelectedIndex = -1
            cmbHandlingAgentName1.Items.Clear()
            cmbHandlingAgentName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.UsingDataString

            'config the list with the data string
            cmbHandlingAgentName1.SourceDataString = mastrPartyName

            If Not mtblParty Is Nothing Then
                'Party with data table
                cmbHandlingAgentName1.SourceDataTable = mtblParty
            End If

            'take the list of Name1
            cmbHandlingAgentName1.Invalidate()

            ' Restoring the texts does not touch mobjPartyHandlingAgent; the party values stay as
            ' they were before the click.
            cmbHandlingAgentShortCode.Text = strShortCode
            cmbHandlingAgentCRNumber.Text = strCRNumber
            cmbHandlingAgentName1.Text = strName1
            txtHandlingAgentName2.Text = strName2

        Catch objException As System.Exception

            MessageBox.Show("TradEConnect Error at Party05-btnAdd1_Click: " & objException.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            TradEConnectDC.ErrorDatabase.LogException(objException)

        Finally

            ' The locals are released whether or not the reload succeeded.
            iPartyTrader = Nothing
            dstPermitLive = Nothing
            strShortCode = Nothing
            strCRNumber = Nothing
            strName1 = Nothing
            strName2 = Nothing

        End Try

    End Sub

    Private Sub Clear_Values_HandlingAgentParty()
        ' The controls are emptied first; the party is cleared only when it exists, so this works
        ' before GetParty has run.
        cmbHandlingAgentShortCode.Text = ""
        cmbHandlingAgentCRNumber.Text = ""
        cmbHandlingAgentName1.Text = ""
        txtHandlingAgentName2.Text = ""

        ' Name3 is cleared as well, even though no control shows it.
        If Not mobjPartyHandlingAgent Is Nothing Then
            mobjPartyHandlingAgent.ShortCode = ""
            mobjPartyHandlingAgent.PartyCRNumber = ""
            mobjPartyHandlingAgent.PartyName1 = ""
            mobjPartyHandlingAgent.PartyName2 = ""
            mobjPartyHandlingAgent.PartyName3 = ""
        End If
    End Sub

    '**************************************************************************************
    '   Descrizione: Check if the combo lists are loaded and clear them
    '   Create from: If Content_Chnage
    '   Chiama: 
    '**************************************************************************************
    Public Sub CheckAndClear_Party05List()

        'Handling Agent
        If cmbHandlingAgentShortCode.Items.Count <> 0 Then
            ' Each list is emptied only if it has items. The drop-down handlers rebuild a list the
            ' next time it opens, while Load_List_Choices skips the rebuild because mbolListLoaded
            ' stays True.
            cmbHandlingAgentShortCode.Items.Clear()
        End If
        If cmbHandlingAgentCRNumber.Items.Count <> 0 Then
            cmbHandlingAgentCRNumber.Items.Clear()
        End If
        If cmbHandlingAgentName1.Items.Count <> 0 Then
            cmbHandlingAgentName1.Items.Clear()
        End If

    End Sub


#End Region

End Class
