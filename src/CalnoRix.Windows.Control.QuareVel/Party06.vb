' Edits the freight forwarder party of a declaration through three linked combo boxes (short code,
' CR number, first name) and a second-name text box, keeping a UC.Party object in step with them.
' The parameterised constructor, or GetParty once the header is set, finds that party in the
' parties collection by a key built from the header, or creates a new one. The host passes in the
' header, transports, items, party table and string arrays through the write-only properties, then
' calls Bind_Controls. Bind_Controls fills the lists once, applies the state rules and shows the
' party's values. When focus leaves a combo, its Validated handler looks up the typed value
' through the party-trader data component and copies the matching record's other fields into the
' party object and the sibling controls. Enabling, disabling and clearing the fields follow the
' messages that the assigned declaration field object raises through its StateChange event.
Imports QuareVel

Public Class Party06

#Region " Class Member Declarations "

    ''' <summary>
    ''' Supplies the job number, CR number, user id and message type; GetParty reads it, so it must
    ''' be set before GetParty runs.
    ''' </summary>
    Private mobjHeader As UC.Header
    ''' <summary>
    ''' Collection that GetParty searches for the freight forwarder entry.
    ''' </summary>
    Private mobjParties As UC.Parties
    ''' <summary>
    ''' The freight forwarder party being edited. Every field handler and Bind_Controls write into
    ''' it, so it must be non-Nothing before any of them run.
    ''' </summary>
    Private mobjPartyFreightForwarder As UC.Party
    ''' <summary>
    ''' Read by Check_State_Fields for the inbound and outbound air/sea flags; both stay False while
    ''' this is unset.
    ''' </summary>
    Private mobjTransports As UC.Transports
    ''' <summary>
    ''' Read by Check_State_Fields; rule 02 is applied only when its IsHAWBHUCRHBL check returns
    ''' True.
    ''' </summary>
    Private mobjItems As UC.Items
    Private mobjCurrentItem As UC.Item
    ''' <summary>
    ''' Declared WithEvents so that its StateChange event reaches State_Change, which turns rule
    ''' messages into control states.
    ''' </summary>
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
    ''' <summary>
    ''' Source table for the three combos; btnAdd1 replaces it with a freshly loaded table.
    ''' </summary>
    Private mtblParty As DataTable
    ''' <summary>
    ''' These three arrays are handed to the matching combo as SourceDataString each time that combo
    ''' is filled: short codes, CR numbers and names.
    ''' </summary>
    Private mastrPartyShortCode() As String
    Private mastrPartyCRNumber() As String
    Private mastrPartyName() As String
    ''' <summary>
    ''' Set once the three combos have been filled, so Load_List_Choices does the full fill only on
    ''' its first call.
    ''' </summary>
    Private mbolListLoaded As Boolean = False

#End Region

#Region " Class Constructors "

    ''' <summary>
    ''' Leaves the header, parties and freight forwarder party unset. Before Bind_Controls, the
    ''' caller has to set PermitHeader and PermitParties and call GetParty.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(ByVal objHeader As UC.Header, ByRef objParties As UC.Parties)

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        mobjHeader = objHeader
        mobjParties = objParties
        ' GetParty builds its lookup key and defaults from mobjHeader, which is why the header is
        ' stored before this call.
        Call GetParty(mobjParties)

    End Sub

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' With the parameterless constructor, this must be set before GetParty is called.
    ''' </summary>
    Public WriteOnly Property PermitHeader() As UC.Header
        Set(ByVal Value As UC.Header)
            mobjHeader = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the object the controls write into, so the caller sees each change made on the form.
    ''' </summary>
    Public ReadOnly Property PermitPartyFreightForwarder() As UC.Party
        Get
            Return mobjPartyFreightForwarder
        End Get
    End Property

    ''' <summary>
    ''' Setting this does not call GetParty; the freight forwarder party is located again only when
    ''' GetParty is called.
    ''' </summary>
    Public Property PermitParties() As UC.Parties
        Get
            Return mobjParties
        End Get
        Set(ByVal Value As UC.Parties)
            mobjParties = Value
        End Set
    End Property

    Public WriteOnly Property PermitTransports() As UC.Transports
        Set(ByVal Value As UC.Transports)
            mobjTransports = Value
        End Set
    End Property

    Public WriteOnly Property PermitItems() As UC.Items
        Set(ByVal Value As UC.Items)
            mobjItems = Value
        End Set
    End Property

    ''' <summary>
    ''' Load_List_Choices reads this only on its first call; a table assigned later reaches the
    ''' combos only through btnAdd1 or a drop-down refresh.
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
    ''' Because the field is WithEvents, assigning a new object moves the StateChange handling to
    ''' that object.
    ''' </summary>
    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal Value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = Value
        End Set
    End Property

#End Region

#Region " Public Class Methods "

    Private Sub Party06_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' On the first call, fills the three combos in external loading mode from their string arrays
    ''' and, when present, the party table. Later calls only clear the three selections.
    ''' </summary>
    Private Sub Load_List_Choices()

        Try

            If mbolListLoaded = False Then

                'Fill the Freight Forwarder Short Code Combo Box
                Me.cmbFreightForwarderShortCode.SelectedIndex = -1
                Me.cmbFreightForwarderShortCode.Items.Clear()
                Me.cmbFreightForwarderShortCode.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.Esterna
                Me.cmbFreightForwarderShortCode.SourceDataString = mastrPartyShortCode
                ' With no table, SourceDataTable is not assigned, so the combo keeps whatever
                ' source table it already had.
                If Not mtblParty Is Nothing Then
                    Me.cmbFreightForwarderShortCode.SourceDataTable = mtblParty
                End If

                'Fill the Freight Forwarder CR Number Combo Box
                Me.cmbFreightForwarderCRNumber.SelectedIndex = -1
                Me.cmbFreightForwarderCRNumber.Items.Clear()
                Me.cmbFreightForwarderCRNumber.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.Esterna
                Me.cmbFreightForwarderCRNumber.SourceDataString = mastrPartyCRNumber
                If Not mtblParty Is Nothing Then
                    Me.cmbFreightForwarderCRNumber.SourceDataTable = mtblParty
                End If

                'Fill the Freight Forwarder Name1 Combo Box
                Me.cmbFreightForwarderName1.SelectedIndex = -1
                Me.cmbFreightForwarderName1.Items.Clear()
                Me.cmbFreightForwarderName1.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.Esterna
                Me.cmbFreightForwarderName1.SourceDataString = mastrPartyName
                If Not mtblParty Is Nothing Then
                    Me.cmbFreightForwarderName1.SourceDataTable = mtblParty
                End If

                ' Nothing else in this class resets this flag, so a table or array assigned after
                ' this point does not change the lists through this method.
                mbolListLoaded = True

            Else

                ' Reload path: the lists stay as they are and only the selection is cleared.
                Me.cmbFreightForwarderShortCode.SelectedIndex = -1
                Me.cmbFreightForwarderCRNumber.SelectedIndex = -1
                Me.cmbFreightForwarderName1.SelectedIndex = -1

            End If

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    Private Sub Init_State()

        Call Check_State_Fields()

    End Sub

    ''' <summary>
    ''' Applies the freight forwarder state rules of the declaration field object. Any StateChange
    ''' raised during these calls is handled by State_Change before this method returns, because
    ''' event handlers run synchronously.
    ''' </summary>
    Public Sub Check_State_Fields()

        Dim bolInTransAirSea As Boolean = False
        Dim bolOuTransAirSea As Boolean = False
        Dim bolIsHAWBHUCRHBL As Boolean = False

        If Not mobjDeclarationField Is Nothing Then

            ' Rule 01 is applied with False on every call, before rule 02 is considered.
            Call mobjDeclarationField.ChangeStateFreightForwarderPartyRule01(False)

            If Not mobjTransports Is Nothing Then

                bolInTransAirSea = mobjTransports.IsInTransAirSea
                bolOuTransAirSea = mobjTransports.IsOuTransAirSea

            End If

            If Not mobjItems Is Nothing Then

                bolIsHAWBHUCRHBL = mobjItems.IsHAWBHUCRHBL()

            End If


            ' Rule 02 needs the header's message type, so it runs only when the header, transports
            ' and items are all assigned and the items report True. In that case the last
            ' argument, taken from the same check, is always True.
            If Not mobjDeclarationField Is Nothing AndAlso Not mobjHeader Is Nothing AndAlso Not mobjTransports Is Nothing AndAlso Not mobjItems Is Nothing Then

                If mobjItems.IsHAWBHUCRHBL Then

                    mobjDeclarationField.ChangeStateFreightForwarderPartyRule02(mobjHeader.MessageType, bolInTransAirSea, bolOuTransAirSea, bolIsHAWBHUCRHBL)

                End If


            End If

        End If

    End Sub

    ''' <summary>
    ''' Fills the lists, applies the state rules, then shows the party's short code, CR number and
    ''' two names. Exceptions are passed to the caller.
    ''' </summary>
    Public Sub Bind_Controls()

        Try

            Call Load_List_Choices()
            Call Init_State()

            ' If the state rules lead to a "Disable" message, State_Change has already blanked the
            ' party's fields, so blanks are what get shown here.
            Me.cmbFreightForwarderShortCode.Text = mobjPartyFreightForwarder.ShortCode
            Me.cmbFreightForwarderCRNumber.Text = mobjPartyFreightForwarder.PartyCRNumber
            Me.cmbFreightForwarderName1.Text = mobjPartyFreightForwarder.PartyName1
            Me.txtFreightForwarderName2.Text = mobjPartyFreightForwarder.PartyName2

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Finds the freight forwarder entry in the collection or creates one, and fills any blank key
    ''' fields from the header.
    ''' </summary>
    Public Sub GetParty(ByVal objParties As UC.Parties)

        Try

            If objParties.Count <> 0 Then

                ' The key joins the header's job number, CR number and user id, then adds "fw".
                ' For example, "J1", "C2" and "U3" give "J1C2U3fw".
                mobjPartyFreightForwarder = objParties.GetItem(mobjHeader.JobNumber & mobjHeader.CRNumber & mobjHeader.UserId & "fw")

                ' Defaults are written only when all four key fields come back blank. Each is then
                ' filled from the header and Type becomes "FW". A party with any one of them set
                ' is used unchanged.
                If Len(mobjPartyFreightForwarder.JobNumber.Trim) = 0 And Len(mobjPartyFreightForwarder.CRNumber.Trim) = 0 And Len(mobjPartyFreightForwarder.UserId.Trim) = 0 And Len(mobjPartyFreightForwarder.Type.Trim) = 0 Then
                    If Len(mobjPartyFreightForwarder.JobNumber.Trim) = 0 Then
                        mobjPartyFreightForwarder.JobNumber = mobjHeader.JobNumber
                    End If
                    If Len(mobjPartyFreightForwarder.CRNumber.Trim) = 0 Then
                        mobjPartyFreightForwarder.CRNumber = mobjHeader.CRNumber
                    End If
                    If Len(mobjPartyFreightForwarder.UserId.Trim) = 0 Then
                        mobjPartyFreightForwarder.UserId = mobjHeader.UserId
                    End If
                    If Len(mobjPartyFreightForwarder.Type.Trim) = 0 Then
                        mobjPartyFreightForwarder.Type = "FW"
                    End If
                End If

            Else

                ' With an empty collection, an existing party is kept, so a repeated call does not
                ' replace it. Only when none exists is a new party created and given the header's
                ' keys and the type "FW".
                If mobjPartyFreightForwarder Is Nothing Then

                    mobjPartyFreightForwarder = New UC.Party
                    If Len(mobjPartyFreightForwarder.JobNumber.Trim) = 0 Then
                        mobjPartyFreightForwarder.JobNumber = mobjHeader.JobNumber
                    End If
                    If Len(mobjPartyFreightForwarder.CRNumber.Trim) = 0 Then
                        mobjPartyFreightForwarder.CRNumber = mobjHeader.CRNumber
                    End If
                    If Len(mobjPartyFreightForwarder.UserId.Trim) = 0 Then
                        mobjPartyFreightForwarder.UserId = mobjHeader.UserId
                    End If
                    If Len(mobjPartyFreightForwarder.Type.Trim) = 0 Then
                        mobjPartyFreightForwarder.Type = "FW"
                    End If
                End If
            End If



        Catch ex As Exception
            Throw ex
        End Try


    End Sub


    ''' <summary>
    ''' Returns True when a required value is missing, meaning the CR number or first-name combo is
    ''' flagged Mandatory and holds only blanks. The short code and second name are not checked.
    ''' Example: a mandatory CR number holding "  " returns True without looking at the name.
    ''' </summary>
    Public Function Required_Mandatory() As Boolean

        Dim bolReturn As Boolean = False

        If Me.cmbFreightForwarderCRNumber.Mandatory = True AndAlso Len(Me.cmbFreightForwarderCRNumber.Text.Trim) = 0 Then
            bolReturn = True

        ElseIf Me.cmbFreightForwarderName1.Mandatory = True AndAlso Len(Me.cmbFreightForwarderName1.Text.Trim) = 0 Then
            bolReturn = True
        End If

        Return bolReturn

    End Function
#End Region

#Region " Event Handlers "


    ''' <summary>
    ''' Refreshes the short-code list from the data source each time the list is opened.
    ''' </summary>
    Private Sub cmbFreightForwarderShortCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFreightForwarderShortCode.DropDown

        Dim cmbNewShortCode As Base.CalnoRixComboBox
        Dim data As DataSet
        Dim ipartytrader As TradEConnectShared.Interfaces.IPartyTrader
        Dim datRefreshedData As DataTable = Nothing

        cmbNewShortCode = DirectCast(sender, Base.CalnoRixComboBox)

        Try

            ' Typed text is copied to the party before the list is rebuilt; blank text leaves the
            ' party's short code as it was.
            If Len(cmbNewShortCode.Text.Trim) <> 0 Then
                Me.mobjPartyFreightForwarder.ShortCode = cmbNewShortCode.Text
            End If

            'Refresh the data string arrays
            ipartytrader = New TradEConnectDC.PartyTraderDC
            ' The whole party list is read again on each drop-down, and only the first table of
            ' the returned data set is used.
            data = ipartytrader.LoadProxy
            ipartytrader = Nothing
            ' datRefreshedData is always Nothing at this point, so the first table is always
            ' taken.
            If datRefreshedData Is Nothing Then
                datRefreshedData = data.Tables(0)
            End If

            'Fill the Controls

            'Fill the Freight Forwarder Short Code Combo Box
            Me.cmbFreightForwarderShortCode.Items.Clear()
            Me.cmbFreightForwarderShortCode.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.Esterna
            Me.cmbFreightForwarderShortCode.SourceDataString = mastrPartyShortCode
            ' The refreshed table goes only to this combo; mtblParty keeps its earlier value.
            Me.cmbFreightForwarderShortCode.SourceDataTable = datRefreshedData
            Me.cmbFreightForwarderShortCode.Invalidate()

        Catch ex As Exception
            ' Failures are shown to the user and logged to the error database. Users in the
            ' Administrator role also get a log entry without a prompt.
            MessageBox.Show("Freight Forwarder Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)

        End Try


    End Sub

    ''' <summary>
    ''' When focus leaves the short-code combo, looks up the typed code and fills the CR number and
    ''' names from the matching record.
    ''' </summary>
    Private Sub cmbFreightForwarderShortCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFreightForwarderShortCode.Validated

        Dim cmbNewShortCode As Base.CalnoRixComboBox
        Dim ipartytrader As TradEConnectShared.Interfaces.IPartyTrader
        Dim partydata As TradEConnectShared.Structures.structPartyTrader

        cmbNewShortCode = DirectCast(sender, Base.CalnoRixComboBox)

        Try

            ' The short code is stored even when blank, unlike in the drop-down handler.
            Me.mobjPartyFreightForwarder.ShortCode = cmbNewShortCode.Text

            If Len(cmbNewShortCode.Text.Trim) <> 0 Then

                ipartytrader = New TradEConnectDC.PartyTraderDC
                ' A record whose InhouseShortCode is not Nothing counts as a match; any other
                ' result counts as not found.
                partydata = ipartytrader.LoadRecordByShCd(cmbNewShortCode.Text)
                ipartytrader = Nothing
                If partydata.InhouseShortCode Is Nothing = False Then
                    'Fill the Controls
                    Me.mobjPartyFreightForwarder.PartyCRNumber = partydata.CompanyCRNumber
                    Me.mobjPartyFreightForwarder.PartyName1 = partydata.CompanyName1
                    Me.mobjPartyFreightForwarder.PartyName2 = partydata.CompanyName2
                    Me.mobjPartyFreightForwarder.PartyName3 = partydata.CompanyName3
                    ' Setting Text on the sibling controls does not raise their Validated events,
                    ' which follow only a focus change, so one lookup does not start the others.
                    Me.cmbFreightForwarderCRNumber.Text = Me.mobjPartyFreightForwarder.PartyCRNumber
                    Me.cmbFreightForwarderName1.Text = Me.mobjPartyFreightForwarder.PartyName1
                    Me.txtFreightForwarderName2.Text = Me.mobjPartyFreightForwarder.PartyName2
                Else
                    ' Not found: the CR number and names are blanked, but the typed short code is
                    ' kept.
                    Me.mobjPartyFreightForwarder.PartyCRNumber = ""
                    Me.mobjPartyFreightForwarder.PartyName1 = ""
                    Me.mobjPartyFreightForwarder.PartyName2 = ""
                    Me.mobjPartyFreightForwarder.PartyName3 = ""
                    Me.cmbFreightForwarderCRNumber.Text = Me.mobjPartyFreightForwarder.PartyCRNumber
                    Me.cmbFreightForwarderName1.Text = Me.mobjPartyFreightForwarder.PartyName1
                    Me.txtFreightForwarderName2.Text = Me.mobjPartyFreightForwarder.PartyName2
                End If

            Else

                ' Blank short code: the dependent fields are cleared as well.
                Me.mobjPartyFreightForwarder.PartyCRNumber = ""
                Me.mobjPartyFreightForwarder.PartyName1 = ""
                Me.mobjPartyFreightForwarder.PartyName2 = ""
                Me.mobjPartyFreightForwarder.PartyName3 = ""
                Me.cmbFreightForwarderCRNumber.Text = Me.mobjPartyFreightForwarder.PartyCRNumber
                Me.cmbFreightForwarderName1.Text = Me.mobjPartyFreightForwarder.PartyName1
                Me.txtFreightForwarderName2.Text = Me.mobjPartyFreightForwarder.PartyName2

            End If

        Catch ex As Exception
            MessageBox.Show("Freight Forwarder Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Same refresh as the short-code drop-down, using the CR number array as the string source.
    ''' </summary>
    Private Sub cmbFreightForwarderCRNumber_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFreightForwarderCRNumber.DropDown

        Dim cmbNewCRNumber As Base.CalnoRixComboBox
        Dim data As DataSet
        Dim ipartytrader As TradEConnectShared.Interfaces.IPartyTrader
        Dim datRefreshedData As DataTable = Nothing

        cmbNewCRNumber = DirectCast(sender, Base.CalnoRixComboBox)

        Try

            If Len(cmbNewCRNumber.Text.Trim) <> 0 Then
                Me.mobjPartyFreightForwarder.PartyCRNumber = cmbNewCRNumber.Text
            End If

            'Refresh the data string arrays
            ipartytrader = New TradEConnectDC.PartyTraderDC
            data = ipartytrader.LoadProxy
            ipartytrader = Nothing
            If datRefreshedData Is Nothing Then
                datRefreshedData = data.Tables(0)
            End If

            'Fill the Freight Forwarder CR Number Combo Box
            Me.cmbFreightForwarderCRNumber.Items.Clear()
            Me.cmbFreightForwarderCRNumber.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.Esterna
            Me.cmbFreightForwarderCRNumber.SourceDataString = mastrPartyCRNumber
            Me.cmbFreightForwarderCRNumber.SourceDataTable = datRefreshedData
            Me.cmbFreightForwarderCRNumber.Invalidate()

        Catch ex As Exception
            MessageBox.Show("Freight Forwarder CRNumber: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)

        End Try

    End Sub

    Private Sub cmbFreightForwarderCRNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFreightForwarderCRNumber.Validated

        Dim cmbNewCRNumber As Base.CalnoRixComboBox
        Dim ipartytrader As TradEConnectShared.Interfaces.IPartyTrader
        Dim partydata As TradEConnectShared.Structures.structPartyTrader

        cmbNewCRNumber = DirectCast(sender, Base.CalnoRixComboBox)

        Try
            ' The CR number is stored even when blank, before the lookup.
            Me.mobjPartyFreightForwarder.PartyCRNumber = cmbNewCRNumber.Text

            If Len(cmbNewCRNumber.Text.Trim) <> 0 Then

                ipartytrader = New TradEConnectDC.PartyTraderDC
                partydata = ipartytrader.LoadRecordByCRNo(cmbNewCRNumber.Text)
                ipartytrader = Nothing
                ' A match is a record whose CompanyCRNumber is not Nothing. The short code and all
                ' three names are then taken from it, and the typed CR number stays.
                If partydata.CompanyCRNumber Is Nothing = False Then
                    'Fill the Controls
                    Me.mobjPartyFreightForwarder.ShortCode = partydata.InhouseShortCode
                    Me.mobjPartyFreightForwarder.PartyName1 = partydata.CompanyName1
                    Me.mobjPartyFreightForwarder.PartyName2 = partydata.CompanyName2
                    Me.mobjPartyFreightForwarder.PartyName3 = partydata.CompanyName3
                    Me.cmbFreightForwarderShortCode.Text = Me.mobjPartyFreightForwarder.ShortCode
                    Me.cmbFreightForwarderName1.Text = Me.mobjPartyFreightForwarder.PartyName1
                    Me.txtFreightForwarderName2.Text = Me.mobjPartyFreightForwarder.PartyName2
                Else
                    ' Not found: the short code and names are blanked, but the typed CR number is
                    ' kept.
                    Me.mobjPartyFreightForwarder.ShortCode = ""
                    Me.mobjPartyFreightForwarder.PartyName1 = ""
                    Me.mobjPartyFreightForwarder.PartyName2 = ""
                    Me.mobjPartyFreightForwarder.PartyName3 = ""
                    Me.cmbFreightForwarderShortCode.Text = Me.mobjPartyFreightForwarder.ShortCode
                    Me.cmbFreightForwarderName1.Text = Me.mobjPartyFreightForwarder.PartyName1
                    Me.txtFreightForwarderName2.Text = Me.mobjPartyFreightForwarder.PartyName2
                End If

            Else

                Me.mobjPartyFreightForwarder.ShortCode = ""
                Me.mobjPartyFreightForwarder.PartyName1 = ""
                Me.mobjPartyFreightForwarder.PartyName2 = ""
                Me.mobjPartyFreightForwarder.PartyName3 = ""
                Me.cmbFreightForwarderShortCode.Text = Me.mobjPartyFreightForwarder.ShortCode
                Me.cmbFreightForwarderName1.Text = Me.mobjPartyFreightForwarder.PartyName1
                Me.txtFreightForwarderName2.Text = Me.mobjPartyFreightForwarder.PartyName2

            End If

        Catch ex As Exception
            MessageBox.Show("Freight Forwarder CR Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Same refresh as the other drop-downs, using the name array as the string source.
    ''' </summary>
    Private Sub cmbFreightForwarderName1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFreightForwarderName1.DropDown

        Dim cmbNewName1 As Base.CalnoRixComboBox
        Dim data As DataSet
        Dim ipartytrader As TradEConnectShared.Interfaces.IPartyTrader
        Dim datRefreshedData As DataTable = Nothing

        cmbNewName1 = DirectCast(sender, Base.CalnoRixComboBox)

        Try

            If Len(cmbNewName1.Text.Trim) <> 0 Then
                Me.mobjPartyFreightForwarder.PartyName1 = cmbNewName1.Text
            End If

            'Refresh the data string arrays
            ipartytrader = New TradEConnectDC.PartyTraderDC
            data = ipartytrader.LoadProxy
            ipartytrader = Nothing
            If datRefreshedData Is Nothing Then
                datRefreshedData = data.Tables(0)
            End If

            'Fill the Freight Forwarder Name1 Combo Box
            Me.cmbFreightForwarderName1.Items.Clear()
            Me.cmbFreightForwarderName1.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.Esterna
            Me.cmbFreightForwarderName1.SourceDataString = mastrPartyName
            Me.cmbFreightForwarderName1.SourceDataTable = datRefreshedData
            Me.cmbFreightForwarderName1.Invalidate()

        Catch ex As Exception
            MessageBox.Show("Freight Forwarder Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)

        End Try

    End Sub

    Private Sub cmbFreightForwarderName1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFreightForwarderName1.Validated

        Dim cmbNewName1 As Base.CalnoRixComboBox
        Dim ipartytrader As TradEConnectShared.Interfaces.IPartyTrader
        Dim partydata As TradEConnectShared.Structures.structPartyTrader

        cmbNewName1 = DirectCast(sender, Base.CalnoRixComboBox)

        Try

            ' The first name is stored even when blank, before the lookup.
            Me.mobjPartyFreightForwarder.PartyName1 = cmbNewName1.Text

            If Len(cmbNewName1.Text.Trim) <> 0 Then

                ipartytrader = New TradEConnectDC.PartyTraderDC
                partydata = ipartytrader.LoadRecordByNam1(cmbNewName1.Text)
                ipartytrader = Nothing
                ' A match is a record whose CompanyName1 is not Nothing. Only the short code, CR
                ' number, second name and third name are copied, so the typed first name stays as
                ' entered.
                If partydata.CompanyName1 Is Nothing = False Then
                    'Fill the Controls
                    Me.mobjPartyFreightForwarder.ShortCode = partydata.InhouseShortCode
                    Me.mobjPartyFreightForwarder.PartyCRNumber = partydata.CompanyCRNumber
                    Me.mobjPartyFreightForwarder.PartyName2 = partydata.CompanyName2
                    Me.mobjPartyFreightForwarder.PartyName3 = partydata.CompanyName3
                    Me.cmbFreightForwarderShortCode.Text = Me.mobjPartyFreightForwarder.ShortCode
                    Me.cmbFreightForwarderCRNumber.Text = Me.mobjPartyFreightForwarder.PartyCRNumber
                    Me.txtFreightForwarderName2.Text = Me.mobjPartyFreightForwarder.PartyName2
                Else
                    ' Not found: focus moves to Name 2 and the user is asked whether this is a new
                    ' party. Yes keeps everything as typed, including any short code and CR number
                    ' from before. No blanks all five party fields and the four controls.
                    Me.txtFreightForwarderName2.Focus()
                    If MessageBox.Show("The Party is not found in Party Code Maintenance.  Is this a new Party?", "Party Not Found", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                        cmbNewName1.Text = ""
                        Me.mobjPartyFreightForwarder.ShortCode = ""
                        Me.mobjPartyFreightForwarder.PartyCRNumber = ""
                        Me.mobjPartyFreightForwarder.PartyName1 = ""
                        Me.mobjPartyFreightForwarder.PartyName2 = ""
                        Me.mobjPartyFreightForwarder.PartyName3 = ""
                        Me.cmbFreightForwarderShortCode.Text = Me.mobjPartyFreightForwarder.ShortCode
                        Me.cmbFreightForwarderCRNumber.Text = Me.mobjPartyFreightForwarder.PartyCRNumber
                        Me.cmbFreightForwarderName1.Text = Me.mobjPartyFreightForwarder.PartyName1
                        Me.txtFreightForwarderName2.Text = Me.mobjPartyFreightForwarder.PartyName2
                    End If
                End If

            Else

                ' Blank first name: every field is cleared, including the Name 3 text box, which
                ' the other clearing paths leave alone.
                Me.mobjPartyFreightForwarder.ShortCode = ""
                Me.mobjPartyFreightForwarder.PartyCRNumber = ""
                Me.mobjPartyFreightForwarder.PartyName1 = ""
                Me.mobjPartyFreightForwarder.PartyName2 = ""
                Me.mobjPartyFreightForwarder.PartyName3 = ""
                Me.cmbFreightForwarderShortCode.Text = Me.mobjPartyFreightForwarder.ShortCode
                Me.cmbFreightForwarderCRNumber.Text = Me.mobjPartyFreightForwarder.PartyCRNumber
                Me.cmbFreightForwarderName1.Text = Me.mobjPartyFreightForwarder.PartyName1
                Me.txtFreightForwarderName2.Text = Me.mobjPartyFreightForwarder.PartyName2
                Me.txtFreightForwarderName3.Text = Me.mobjPartyFreightForwarder.PartyName3

            End If

        Catch ex As Exception
            MessageBox.Show("Freight Forwarder Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Copies the second name to the party when focus leaves the box; no lookup is done.
    ''' </summary>
    Private Sub txtFreightForwarderName2_Validate(ByVal sender As Object, ByVal e As EventArgs) Handles txtFreightForwarderName2.Validated

        Dim txtNewName2 As Base.CalnoRixTextBox
        txtNewName2 = DirectCast(sender, Base.CalnoRixTextBox)

        Try

            Me.mobjPartyFreightForwarder.PartyName2 = txtNewName2.Text

        Catch ex As Exception
            MessageBox.Show("Freight Forwarder Name 2: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)

        End Try

    End Sub

#End Region

#Region " Business Rules "

    ''' <summary>
    ''' Handles the declaration field's StateChange. The sender carries a message of the form
    ''' "Status=State", and only the freight forwarder status changes the controls.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As EventArgs) Handles mobjDeclarationField.StateChange

        Dim strstatus As String
        Dim strMethod As String
        Dim strState As String

        Try
            ' A sender that is not a string throws here, and the Catch below reports the error.
            strMethod = CType(sender, String)
            strstatus = ""
            strState = ""

            ' Example: in "FreightForwarderParty=Disable", "=" is at position 22 (1-based).
            ' Substring(22) then gives "Disable", and Substring(0, 21) gives
            ' "FreightForwarderParty". A blank message leaves both values empty, so nothing
            ' matches below.
            If Len(Trim(strMethod)) > 0 Then
                strState = strMethod.Substring(InStr(1, strMethod, "="))
                ' With no "=" in the message, InStr returns 0 and Substring(0, -1) throws; the
                ' Catch reports it.
                strstatus = strMethod.Substring(0, InStr(1, strMethod, "=") - 1)
            End If

            ' Any status other than "FreightForwarderParty" is ignored.
            Select Case strstatus

                Case "FreightForwarderParty"

                    ' "Disable" first clears the controls and party values, then disables Name 2.
                    ' Every other state sets Name 2 to "Optional", while the three combos always
                    ' receive the state exactly as sent.
                    If strState = "Disable" Then
                        Call Clear_Values_FreightForwarderParty()

                        Call ChangeState(Me.txtFreightForwarderName2, strState)

                    Else
                        Call ChangeState(Me.txtFreightForwarderName2, "Optional")
                    End If
                    Call ChangeState(Me.cmbFreightForwarderShortCode, strState)
                    Call ChangeState(Me.cmbFreightForwarderCRNumber, strState)
                    Call ChangeState(Me.cmbFreightForwarderName1, strState)

            End Select

            strState = Nothing
            strstatus = Nothing

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Party06-State_Change: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' After Add_PartyTraders returns, reloads the party list and refills the three combos, keeping
    ''' what the user had typed.
    ''' </summary>
    Private Sub btnAdd1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd1.Click

        Dim ipartytrader As TradEConnectShared.Interfaces.IPartyTrader
        Dim data As DataSet
        Dim strFreightForwarderShortCode As String = ""
        Dim strFreightForwarderCRNumber As String = ""
        Dim strFreightForwarderName1 As String = ""
        Dim strFreightForwarderName2 As String = ""

        Try

            ' Add_PartyTraders runs to completion before the reload below.
            Call LoadCodeMaintenance.Add_PartyTraders()

            'Refresh the data string arrays

            ipartytrader = New TradEConnectDC.PartyTraderDC
            data = ipartytrader.LoadProxy
            ' mtblParty is replaced here, so later refills in this method read the new table.
            mtblParty = data.Tables(0)

            ' Resetting the selection and clearing the items can blank the visible text, so the
            ' current values are captured first and written back at the end.
            strFreightForwarderShortCode = Me.cmbFreightForwarderShortCode.Text
            strFreightForwarderCRNumber = Me.cmbFreightForwarderCRNumber.Text
            strFreightForwarderName1 = Me.cmbFreightForwarderName1.Text
            strFreightForwarderName2 = Me.txtFreightForwarderName2.Text

            'Fill the Freight Forwarder Short Code Combo Box
            Me.cmbFreightForwarderShortCode.SelectedIndex = -1
            Me.cmbFreightForwarderShortCode.Items.Clear()
            Me.cmbFreightForwarderShortCode.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.Esterna
            Me.cmbFreightForwarderShortCode.SourceDataString = mastrPartyShortCode
            If Not mtblParty Is Nothing Then
                Me.cmbFreightForwarderShortCode.SourceDataTable = mtblParty
            End If
            Me.cmbFreightForwarderShortCode.Invalidate()

            'Fill the Freight Forwarder CR Number Combo Box
            Me.cmbFreightForwarderCRNumber.SelectedIndex = -1
            Me.cmbFreightForwarderCRNumber.Items.Clear()
            Me.cmbFreightForwarderCRNumber.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.Esterna
            Me.cmbFreightForwarderCRNumber.SourceDataString = mastrPartyCRNumber
            If Not mtblParty Is Nothing Then
                Me.cmbFreightForwarderCRNumber.SourceDataTable = mtblParty
            End If
            Me.cmbFreightForwarderCRNumber.Invalidate()

            'Fill the Freight Forwarder Name1 Combo Box
            Me.cmbFreightForwarderName1.SelectedIndex = -1
            Me.cmbFreightForwarderName1.Items.Clear()
            Me.cmbFreightForwarderName1.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.Esterna
            Me.cmbFreightForwarderName1.SourceDataString = mastrPartyName
            If Not mtblParty Is Nothing Then
                Me.cmbFreightForwarderName1.SourceDataTable = mtblParty
            End If
            Me.cmbFreightForwarderName1.Invalidate()


            ' Restoring Text does not update the party object; that happens only when a Validated
            ' handler runs.
            Me.cmbFreightForwarderShortCode.Text = strFreightForwarderShortCode
            Me.cmbFreightForwarderCRNumber.Text = strFreightForwarderCRNumber
            Me.cmbFreightForwarderName1.Text = strFreightForwarderName1
            Me.txtFreightForwarderName2.Text = strFreightForwarderName2

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Party06-btnAdd1_Click: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)

        Finally
            ' All locals are released whether the refresh succeeds or fails.
            ipartytrader = Nothing
            data = Nothing
            strFreightForwarderShortCode = Nothing
            strFreightForwarderCRNumber = Nothing
            strFreightForwarderName1 = Nothing
            strFreightForwarderName2 = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Blanks the four controls and, when a party exists, its five name and code fields. The Name 3
    ''' text box is not cleared here.
    ''' </summary>
    Private Sub Clear_Values_FreightForwarderParty()
        Me.cmbFreightForwarderShortCode.Text = ""
        Me.cmbFreightForwarderCRNumber.Text = ""
        Me.cmbFreightForwarderName1.Text = ""
        Me.txtFreightForwarderName2.Text = ""

        If Not Me.mobjPartyFreightForwarder Is Nothing Then
            Me.mobjPartyFreightForwarder.ShortCode = ""
            Me.mobjPartyFreightForwarder.PartyCRNumber = ""
            Me.mobjPartyFreightForwarder.PartyName1 = ""
            Me.mobjPartyFreightForwarder.PartyName2 = ""
            Me.mobjPartyFreightForwarder.PartyName3 = ""
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Removes the items from any non-empty combo. mbolListLoaded is not reset, so a later
    ''' Load_List_Choices call only clears the selections and does not refill these lists.
    ''' </summary>
    Public Sub CheckAndClear_Party06List()

        If Me.cmbFreightForwarderShortCode.Items.Count <> 0 Then
            Me.cmbFreightForwarderShortCode.Items.Clear()
        End If

        If Me.cmbFreightForwarderCRNumber.Items.Count <> 0 Then
            Me.cmbFreightForwarderCRNumber.Items.Clear()
        End If

        If Me.cmbFreightForwarderName1.Items.Count <> 0 Then
            Me.cmbFreightForwarderName1.Items.Clear()
        End If

    End Sub

End Class
