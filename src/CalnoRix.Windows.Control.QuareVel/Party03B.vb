' Edits two trade parties of a declaration, the in-carrier agent and the importer, through six
' lookup combo boxes and two plain name boxes, and also resolves a claimant party that no control
' here touches. The parameterised constructor stores the header and the parties collection, and
' GetParty then finds or creates the three Party objects. Bind_Controls binds the lists once, lets
' the declaration rules run through Check_State_Fields, and writes the party values into the
' controls. Any StateChange the rules raise comes back to State_Change, which may clear a party
' and lock its fields. Afterwards each DropDown handler reloads its list from PartyTraderDC, and
' each Validated handler looks up a trader record and copies it into the shared Party object and
' the sibling controls.
Imports System.Windows.Forms
Imports System.Data
Imports QuareVel.Business.Rules
Imports TradEConnectDC
Imports TradEConnectShared
Imports TradEConnectShared.Interfaces

Partial Public Class Party03B

#Region "Class Variable Declaration"

    ''' <summary>
    ''' Supplies the job number, CR number and user ID that GetParty builds the party keys from, and
    ''' the MessageType and DeclarationType that Check_State_Fields passes to the rules. It is set
    ''' by the parameterised constructor or by PermitHeader.
    ''' </summary>
    Private mobjHeader As Global.QuareVel.UC.Header
    ''' <summary>
    ''' Only read here, by GetParty. Parties that GetParty creates are not added to it in this
    ''' class.
    ''' </summary>
    Private mobjParties As Global.QuareVel.UC.Parties
    ''' <summary>
    ''' The Validated handlers write into this same object, and callers read it through
    ''' PermitPartyInCarrier, so an edit in a control shows up there once the control has been
    ''' validated.
    ''' </summary>
    Private mobjPartyInCarrier As Global.QuareVel.UC.Party
    Private mobjPartyImporter As Global.QuareVel.UC.Party
    ''' <summary>
    ''' Only set by GetParty. No handler or binding step in this class reads or changes it.
    ''' </summary>
    Private mobjPartyClaimant As Global.QuareVel.UC.Party
    ''' <summary>
    ''' Gives IsInTransAirSea and InTransportMode to the in-carrier rule in Check_State_Fields, and
    ''' is read only there.
    ''' </summary>
    Private mobjTransports As Global.QuareVel.UC.Transports
    ''' <summary>
    ''' WithEvents lets State_Change handle its StateChange event through a Handles clause. Setting
    ''' the field to Nothing therefore detaches the handler, and no rules are applied.
    ''' </summary>
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField

    ''' <summary>
    ''' Bound as SourceDataTable of all six lists by Load_List_Choices and btnAdd_Click, and
    ''' replaced by btnAdd_Click after an add. The DropDown handlers bind their own freshly loaded
    ''' table instead and leave this field as it is.
    ''' </summary>
    Private mtblParty As DataTable
    ''' <summary>
    ''' The same arrays drive both the in-carrier and the importer list for each column.
    ''' </summary>
    Private mastrPartyShortCode As String()
    ''' <summary>
    ''' Given as SourceDataString to both CR number lists, in Load_List_Choices, btnAdd_Click and
    ''' the two CR number DropDown handlers.
    ''' </summary>
    Private mastrPartyCRNumber As String()
    ''' <summary>
    ''' Given as SourceDataString to both name 1 lists, including the importer list, which the
    ''' DropDown handler fills from a different proxy query.
    ''' </summary>
    Private mastrPartyName As String()
    ''' <summary>
    ''' Set on the first Load_List_Choices and never reset in this class.
    ''' </summary>
    Private mbolListLoaded As Boolean = False
#End Region

#Region " Constructors "
    ''' <summary>
    ''' This form sets no header, parties or party objects, so Bind_Controls throws on such an
    ''' instance.
    ''' </summary>
    Public Sub New()
        ' GetParty is private and runs only from the other constructor, so with this one the three
        ' party properties stay Nothing even after PermitHeader and PermitParties are set.
        MyBase.New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' The header must be stored before GetParty, which builds the party keys from it. objParties
    ''' must not be Nothing.
    ''' </summary>
    Public Sub New(ByVal objHeader As Global.QuareVel.UC.Header, ByRef objParties As Global.QuareVel.UC.Parties)
        ' The designer controls are created before GetParty runs. GetParty itself touches only
        ' fields and no controls.
        MyBase.new()
        InitializeComponent()
        mobjHeader = objHeader
        ' The ByRef parameter is only read here, so storing it keeps a reference to the caller's
        ' collection and never reassigns the caller's variable.
        mobjParties = objParties
        ' Any exception from GetParty is rethrown and leaves the constructor, so no instance is
        ' returned.
        GetParty()
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Setting a new header later does not rerun GetParty, so the party keys and the Type defaults
    ''' keep the first header's values. Check_State_Fields, however, reads whatever header is
    ''' current when it runs.
    ''' </summary>
    Public Property PermitHeader() As Global.QuareVel.UC.Header
        Get
            Return mobjHeader
        End Get
        Set(ByVal Value As Global.QuareVel.UC.Header)
            mobjHeader = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the object that GetParty found or created. It is Nothing when the parameterless
    ''' constructor was used.
    ''' </summary>
    Public ReadOnly Property PermitPartyInCarrier() As Global.QuareVel.UC.Party
        Get
            Return mobjPartyInCarrier
        End Get
    End Property

    Public ReadOnly Property PermitPartyImporter() As Global.QuareVel.UC.Party
        Get
            Return mobjPartyImporter
        End Get
    End Property

    ''' <summary>
    ''' It comes from the key ending in CC, or is newly created when the collection is empty.
    ''' Nothing in this class edits it afterwards.
    ''' </summary>
    Public ReadOnly Property PermitPartyClaimant() As Global.QuareVel.UC.Party
        Get
            Return mobjPartyClaimant
        End Get
    End Property

    ''' <summary>
    ''' Replacing the collection here does not resolve the parties again. The three party fields
    ''' keep the objects GetParty chose at construction.
    ''' </summary>
    Public Property PermitParties() As Global.QuareVel.UC.Parties
        Get
            Return mobjParties
        End Get
        Set(ByVal Value As Global.QuareVel.UC.Parties)
            mobjParties = Value
        End Set
    End Property

    ''' <summary>
    ''' This must be set before Check_State_Fields whenever a DeclarationField is present.
    ''' </summary>
    Public Property PermitTransports() As Global.QuareVel.UC.Transports
        Get
            Return mobjTransports
        End Get
        Set(ByVal value As Global.QuareVel.UC.Transports)
            mobjTransports = value
        End Set
    End Property

    ''' <summary>
    ''' Set these data sources before the first Bind_Controls, since the lists bind only once.
    ''' </summary>
    Public WriteOnly Property PartyDataTable() As DataTable
        Set(ByVal Value As DataTable)
            ' btnAdd_Click also overwrites this field, so a value set here lasts only until the
            ' first add.
            mtblParty = Value
        End Set
    End Property

    ''' <summary>
    ''' Shared by both short code lists at every bind, in Load_List_Choices, btnAdd_Click and both
    ''' short code DropDown handlers.
    ''' </summary>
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
    ''' Because the field is WithEvents, assigning a new rules object moves the StateChange handler
    ''' to it. Set it before Bind_Controls for the rules to apply.
    ''' </summary>
    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal Value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = Value
        End Set
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Nothing is bound on Load. The owner has to call Bind_Controls itself, after setting the data
    ''' sources and the rules object.
    ''' </summary>
    Private Sub Party03_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Called only from Bind_Controls. Each block clears the selection and items, sets the loading
    ''' type and then the sources, in the same order btnAdd_Click uses.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            ' The lists are bound only once per instance. Later calls only clear the selection.
            ' Data given through PartyDataTable or the Party...DataString properties after the
            ' first bind is not applied here; btnAdd_Click and the DropDown handlers rebind
            ' instead.
            If mbolListLoaded = False Then
                'display in-carrier agent
                cmbInCarrierShortCode.SelectedIndex = -1
                ' The selection is reset before Items.Clear, so no selected index is left pointing
                ' at an item that is being removed.
                cmbInCarrierShortCode.Items.Clear()
                cmbInCarrierShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.SQLData
                cmbInCarrierShortCode.SourceDataString = mastrPartyShortCode
                ' Without a table, only the string source is set.
                If Not mtblParty Is Nothing Then
                    cmbInCarrierShortCode.SourceDataTable = mtblParty
                End If

                cmbInCarrierCRNumber.SelectedIndex = -1
                cmbInCarrierCRNumber.Items.Clear()
                cmbInCarrierCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.SQLData
                cmbInCarrierCRNumber.SourceDataString = mastrPartyCRNumber
                If Not mtblParty Is Nothing Then
                    cmbInCarrierCRNumber.SourceDataTable = mtblParty
                End If

                cmbInCarrierName1.SelectedIndex = -1
                cmbInCarrierName1.Items.Clear()
                cmbInCarrierName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.SQLData
                cmbInCarrierName1.SourceDataString = mastrPartyName
                If Not mtblParty Is Nothing Then
                    cmbInCarrierName1.SourceDataTable = mtblParty
                End If

                'display Importer
                cmbImporterShortCode.SelectedIndex = -1
                cmbImporterShortCode.Items.Clear()
                cmbImporterShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.SQLData
                cmbImporterShortCode.SourceDataString = mastrPartyShortCode
                If Not mtblParty Is Nothing Then
                    cmbImporterShortCode.SourceDataTable = mtblParty
                End If

                cmbImporterCRNumber.SelectedIndex = -1
                cmbImporterCRNumber.Items.Clear()
                cmbImporterCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.SQLData
                cmbImporterCRNumber.SourceDataString = mastrPartyCRNumber
                If Not mtblParty Is Nothing Then
                    cmbImporterCRNumber.SourceDataTable = mtblParty
                End If

                cmbImporterName1.SelectedIndex = -1
                cmbImporterName1.Items.Clear()
                cmbImporterName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.SQLData
                cmbImporterName1.SourceDataString = mastrPartyName
                If Not mtblParty Is Nothing Then
                    cmbImporterName1.SourceDataTable = mtblParty
                End If
                ' The flag is set only after all six blocks succeed. If one of them throws, the
                ' next Bind_Controls starts the binding again from the first list.
                mbolListLoaded = True
            Else
                ' On later calls the sources are left untouched. Only the selection is cleared,
                ' and Bind_Controls then writes the texts again.
                cmbInCarrierShortCode.SelectedIndex = -1
                cmbInCarrierCRNumber.SelectedIndex = -1
                cmbInCarrierName1.SelectedIndex = -1

                cmbImporterShortCode.SelectedIndex = -1
                cmbImporterCRNumber.SelectedIndex = -1
                cmbImporterName1.SelectedIndex = -1
            End If
        Catch ex As Exception
            ' The exception goes up to Bind_Controls, which rethrows it as well, so its caller
            ' must handle it. Unlike the event handlers, this method shows no message and logs
            ' nothing.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' A single step of Bind_Controls that runs after the lists are loaded and before any text is
    ''' written.
    ''' </summary>
    Private Sub Init_State()
        Check_State_Fields()
    End Sub

    ''' <summary>
    ''' Being public, it can be called again after the header or transports change to reapply the
    ''' rules. Each call may clear a party through State_Change whenever a rule reports Disable.
    ''' </summary>
    Public Sub Check_State_Fields()
        ' Without a DeclarationField no state is applied, and every field keeps the state it has.
        If mobjDeclarationField Is Nothing Then Return
        ' mobjHeader and mobjTransports must be set whenever a DeclarationField has been assigned.
        ' The last two arguments are passed empty. Any StateChange the rules raise comes back
        ' through State_Change, which may clear values.
        mobjDeclarationField.ChangeStateInwardCarrierPartyRule01(mobjHeader.MessageType, mobjTransports.IsInTransAirSea, mobjHeader.DeclarationType, mobjTransports.InTransportMode, "", "")
        ' State_Change acts only on the names InCarrierParty and ImporterParty. Whatever this
        ' claimant rule raises changes a field only if it carries one of those two names.
        mobjDeclarationField.ChangeStateClaimantPartyRule01(mobjHeader.MessageType, mobjHeader.DeclarationType)
        ' The third argument is always False here, and both strings are empty, so the importer
        ' rule sees only the message type and the declaration type from this form.
        mobjDeclarationField.ChangeStateImporterPartyRule00(mobjHeader.MessageType, mobjHeader.DeclarationType, False, "", "")
    End Sub
    ''' <summary>
    ''' Fills the controls from the party objects. Callers run it after construction and after
    ''' setting the list sources, the transports and the rules object.
    ''' </summary>
    Public Sub Bind_Controls()
        Dim lstrOutputPartyName1 As String
        Dim lstrOutputPartyName2 As String
        Try
            ' Order matters here. The lists are bound and their selection reset first. Then the
            ' rules may clear a disabled party. Only after that are the texts written from the
            ' party objects, so the selection reset cannot wipe them.
            Load_List_Choices()
            ' A Disable from the rules clears the party object as well as its controls. The lines
            ' below then write those blank values back, so a disabled party ends up empty even if
            ' the collection held data for it.
            Init_State()

            ' This needs the party objects that GetParty sets. The parameterless constructor
            ' leaves them Nothing, and these lines then throw.
            cmbInCarrierShortCode.Text = mobjPartyInCarrier.ShortCode
            cmbInCarrierCRNumber.Text = mobjPartyInCarrier.PartyCRNumber
            cmbInCarrierName1.Text = mobjPartyInCarrier.PartyName1
            ' The second name line of the in-carrier agent is a plain text box with no list.
            ' PartyName3 has no control here and is not shown.
            txtInCarrierName2.Text = mobjPartyInCarrier.PartyName2

            cmbImporterShortCode.Text = mobjPartyImporter.ShortCode
            cmbImporterCRNumber.Text = mobjPartyImporter.PartyCRNumber
            lstrOutputPartyName1 = mobjPartyImporter.PartyName1
            ' Importer name fields hold at most 35 characters (their MaxLength). The in-carrier
            ' ones hold 50 and are not cut. Only the shown text is cut; the party object keeps the
            ' full name, so a 42-character name shows its first 35. Len of Nothing is 0, so a
            ' missing name passes through unchanged.
            If Len(lstrOutputPartyName1) > 35 Then
                lstrOutputPartyName1 = lstrOutputPartyName1.Substring(0, 35)
            End If
            lstrOutputPartyName2 = mobjPartyImporter.PartyName2
            If Len(lstrOutputPartyName2) > 35 Then
                lstrOutputPartyName2 = lstrOutputPartyName2.Substring(0, 35)
            End If

            ' Setting Text from code does not raise Validated, so no trader lookup runs here and
            ' the party objects stay as the collection gave them.
            cmbImporterName1.Text = lstrOutputPartyName1
            txtImporterName2.Text = lstrOutputPartyName2
        Catch ex As Exception
            ' Any failure, including a Nothing party, goes to the caller of Bind_Controls. No
            ' message is shown here.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Runs once, from the parameterised constructor, and chooses between finding the three parties
    ''' in the collection and creating them.
    ''' </summary>
    Private Sub GetParty()
        Try

            ' When the collection holds any item, all three parties come from GetItem and none are
            ' created here. Whatever GetItem returns for a key that is not present is stored as it
            ' is.
            If mobjParties.Count <> 0 Then
                ' Parties are keyed by the header's job number, CR number and user ID, followed by
                ' a two-letter type. CG is the in-carrier agent, IM the importer and CC the
                ' claimant. These suffixes must stay in step with the Type defaults set below.
                mobjPartyInCarrier = mobjParties.GetItem(mobjHeader.JobNumber & mobjHeader.CRNumber & mobjHeader.UserID & "CG")
                mobjPartyImporter = mobjParties.GetItem(mobjHeader.JobNumber & mobjHeader.CRNumber & mobjHeader.UserID & "IM")
                mobjPartyClaimant = mobjParties.GetItem(mobjHeader.JobNumber & mobjHeader.CRNumber & mobjHeader.UserID & "CC")
            Else
                ' New parties are created only when the collection is empty. Their blank job
                ' number, CR number, user ID and type are filled from the header and the matching
                ' type code.
                If mobjPartyInCarrier Is Nothing Then
                    mobjPartyInCarrier = New Global.QuareVel.UC.Party

                    ' Trim is called on each string of the new Party, so these lines need Party to
                    ' start with non-Nothing strings. A Nothing value would throw up to the
                    ' constructor.
                    If Len(mobjPartyInCarrier.JobNumber.Trim) = 0 Then mobjPartyInCarrier.JobNumber = mobjHeader.JobNumber
                    If Len(mobjPartyInCarrier.CRNumber.Trim) = 0 Then mobjPartyInCarrier.CRNumber = mobjHeader.CRNumber
                    If Len(mobjPartyInCarrier.UserID.Trim) = 0 Then mobjPartyInCarrier.UserID = mobjHeader.UserID
                    If Len(mobjPartyInCarrier.Type.Trim) = 0 Then mobjPartyInCarrier.Type = "CG"

                End If

                If mobjPartyImporter Is Nothing Then
                    mobjPartyImporter = New Global.QuareVel.UC.Party

                    If Len(mobjPartyimporter.JobNumber.Trim) = 0 Then mobjPartyimporter.JobNumber = mobjHeader.JobNumber
                    If Len(mobjPartyimporter.CRNumber.Trim) = 0 Then mobjPartyimporter.CRNumber = mobjHeader.CRNumber
                    If Len(mobjPartyimporter.UserID.Trim) = 0 Then mobjPartyimporter.UserID = mobjHeader.UserID
                    If Len(mobjPartyimporter.Type.Trim) = 0 Then mobjPartyimporter.Type = "IM"

                End If

                If mobjPartyclaimant Is Nothing Then
                    mobjPartyclaimant = New Global.QuareVel.UC.Party

                    If Len(mobjPartyclaimant.JobNumber.Trim) = 0 Then mobjPartyclaimant.JobNumber = mobjHeader.JobNumber
                    If Len(mobjPartyclaimant.CRNumber.Trim) = 0 Then mobjPartyclaimant.CRNumber = mobjHeader.CRNumber
                    If Len(mobjPartyclaimant.UserID.Trim) = 0 Then mobjPartyclaimant.UserID = mobjHeader.UserID
                    If Len(mobjPartyclaimant.Type.Trim) = 0 Then mobjPartyclaimant.Type = "CC"

                End If
            End If

        Catch ex As Exception
            ' Any exception leaves the constructor, as noted there.
            Throw ex
        End Try
    End Sub

#Region "InCarrierParty"
    'dropdown event
    Private Sub cmbInCarrierShortCode_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbInCarrierShortCode.DropDown
        ' This handler is wired only to cmbInCarrierShortCode, so sender is always that combo box
        ' and the cast holds.
        Dim objControl As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender
        Dim objPartyTrader As IPartyTrader
        Dim objData As Data.DataSet
        Dim objTable As Data.DataTable = Nothing

        Try
            ' Len gives an Integer, and any non-zero length counts as True. Only a non-blank text
            ' is copied to the party before the list reloads.
            If Len(objControl.Text.Trim) Then
                ' A blank text leaves the party's earlier short code as it was. The full value,
                ' including spaces, is stored, and only the test uses the trimmed text.
                mobjPartyInCarrier.ShortCode = objControl.Text
            End If

            ' The full party list is fetched again each time the list opens, so newly added
            ' parties appear. objTable starts as Nothing, so it is always taken from the first
            ' table of the result.
            objPartyTrader = New PartyTraderDC
            ' The data set must hold at least one table, because Tables(0) on an empty set throws,
            ' and the handler below catches it.
            objData = objPartyTrader.LoadProxy()
            ' Setting the variable to Nothing drops only this local reference, and the loaded data
            ' set stays in objData.
            objPartyTrader = Nothing

            If objTable Is Nothing Then objTable = objData.Tables(0)

            'display in-carrier agent
            cmbInCarrierShortCode.Items.Clear()
            cmbInCarrierShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.SQLData
            ' The string source stays the one given at the first bind. Only the table is fresh,
            ' and mtblParty is not updated with it.
            cmbInCarrierShortCode.SourceDataString = mastrPartyShortCode
            cmbInCarrierShortCode.SourceDataTable = objTable

            ' Invalidate requests a repaint so the reloaded list is drawn.
            cmbInCarrierShortCode.Invalidate()
        Catch ex As Exception
            ' The error is shown and always written to ErrorDatabase; local logging happens only
            ' for administrators. The exception does not leave the handler, so anything already
            ' updated before the failure stays as it is.
            MessageBox.Show("InCarrier Short Code: " & ex.Message & ". Error has been logged")
            ' The Windows administrator role decides whether the local logger also receives the
            ' exception. The database log below runs for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    'validated event
    Private Sub cmbInCarrierShortCode_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbInCarrierShortCode.Validated
        ' Validated fires when focus leaves the control after validation, and it does not fire for
        ' Text set from code. Writing sibling texts below therefore triggers no chained lookups.
        Dim objControl As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender
        Dim objPartyTrader As IPartyTrader
        Dim objPartyTraders As TradEConnectShared.Structures.structPartyTrader


        Try
            ' The typed code is stored before the lookup, and a blank code is looked up too. A
            ' record counts as found when its InhouseShortCode is not Nothing.
            mobjPartyInCarrier.ShortCode = objControl.Text
            objPartyTrader = New PartyTraderDC
            ' The result is a structure and so is never Nothing. A match is judged from its fields
            ' instead.
            objPartyTraders = objPartyTrader.LoadRecordByShCd(objControl.Text)

            objPartyTrader = Nothing
            If Not objPartyTraders.InhouseShortCode Is Nothing Then
                mobjPartyInCarrier.PartyCRNumber = objPartyTraders.CompanyCRNumber
                mobjPartyInCarrier.PartyName1 = objPartyTraders.CompanyName1
                mobjPartyInCarrier.PartyName2 = objPartyTraders.CompanyName2
                mobjPartyInCarrier.PartyName3 = objPartyTraders.CompanyName3

                ' When a match is found the short code text is left as typed, and only the CR
                ' number and the two names are written into their controls.
                cmbInCarrierCRNumber.Text = mobjPartyInCarrier.PartyCRNumber
                cmbInCarrierName1.Text = mobjPartyInCarrier.PartyName1
                txtInCarrierName2.Text = mobjPartyInCarrier.PartyName2
            Else
                ' When nothing matches, the typed code is erased. An unknown code XYZ therefore
                ' leaves all four in-carrier controls and the party blank. PartyName3 is cleared
                ' too so that it stays in step, though no control shows it.
                mobjPartyInCarrier.ShortCode = ""
                mobjPartyInCarrier.PartyCRNumber = ""
                mobjPartyInCarrier.PartyName1 = ""
                mobjPartyInCarrier.PartyName2 = ""
                mobjPartyInCarrier.PartyName3 = ""

                cmbInCarrierShortCode.Text = mobjPartyInCarrier.ShortCode
                cmbInCarrierCRNumber.Text = mobjPartyInCarrier.PartyCRNumber
                cmbInCarrierName1.Text = mobjPartyInCarrier.PartyName1
                txtInCarrierName2.Text = mobjPartyInCarrier.PartyName2
            End If
        Catch ex As Exception
            MessageBox.Show("InCarrier Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    'dropdown event
    Private Sub cmbInCarrierCRNumber_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbInCarrierCRNumber.DropDown
        ' Same flow as the short code DropDown, for the CR number list.
        Dim objControl As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender
        Dim objPartyTrader As IPartyTrader
        Dim objData As Data.DataSet
        Dim objTable As Data.DataTable = Nothing

        Try
            If Len(objControl.Text.Trim) Then
                ' A blank CR number text leaves the party's earlier CR number as it was.
                mobjPartyInCarrier.PartyCRNumber = objControl.Text
            End If

            objPartyTrader = New PartyTraderDC
            objData = objPartyTrader.LoadProxy()
            objPartyTrader = Nothing

            If objTable Is Nothing Then objTable = objData.Tables(0)

            'display in-carrier agent
            cmbInCarrierCRNumber.Items.Clear()
            cmbInCarrierCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.SQLData
            cmbInCarrierCRNumber.SourceDataString = mastrPartyCRNumber
            ' The fresh table from LoadProxy is bound here, not mtblParty.
            cmbInCarrierCRNumber.SourceDataTable = objTable

            cmbInCarrierCRNumber.Invalidate()

        Catch ex As Exception
            MessageBox.Show("InCarrier CRNumber: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    'validated event
    Private Sub cmbInCarrierCRNumber_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbInCarrierCRNumber.Validated
        ' Unlike the short code handler, a blank entry skips the lookup entirely, and the other
        ' fields are cleared without calling PartyTraderDC.
        Dim objControl As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender
        Dim objPartyTrader As IPartyTrader
        Dim objPartyTraders As TradEConnectShared.Structures.structPartyTrader


        Try

            ' The typed CR number is kept even when no record matches; only the other fields are
            ' cleared.
            mobjPartyInCarrier.PartyCRNumber = objControl.Text

            If Len(objControl.Text.Trim()) Then
                objPartyTrader = New PartyTraderDC
                ' A record counts as found when its CompanyCRNumber is not Nothing.
                objPartyTraders = objPartyTrader.LoadRecordByCRNo(objControl.Text)
                objPartyTrader = Nothing
                If Not objPartyTraders.CompanyCRNumber Is Nothing Then
                    mobjPartyInCarrier.ShortCode = objPartyTraders.InhouseShortCode
                    mobjPartyInCarrier.PartyName1 = objPartyTraders.CompanyName1
                    mobjPartyInCarrier.PartyName2 = objPartyTraders.CompanyName2
                    mobjPartyInCarrier.PartyName3 = objPartyTraders.CompanyName3

                    ' The CR number control itself is not rewritten, so it keeps exactly what was
                    ' typed.
                    cmbInCarrierShortCode.Text = mobjPartyInCarrier.ShortCode
                    cmbInCarrierName1.Text = mobjPartyInCarrier.PartyName1
                    txtInCarrierName2.Text = mobjPartyInCarrier.PartyName2
                Else
                    mobjPartyInCarrier.ShortCode = ""
                    mobjPartyInCarrier.PartyName1 = ""
                    mobjPartyInCarrier.PartyName2 = ""
                    mobjPartyInCarrier.PartyName3 = ""

                    cmbInCarrierShortCode.Text = mobjPartyInCarrier.ShortCode
                    cmbInCarrierName1.Text = mobjPartyInCarrier.PartyName1
                    txtInCarrierName2.Text = mobjPartyInCarrier.PartyName2
                End If
            Else
                ' With a blank CR number the party keeps the blank or spaces just stored, and its
                ' other fields are cleared to match.
                mobjPartyInCarrier.ShortCode = ""
                mobjPartyInCarrier.PartyName1 = ""
                mobjPartyInCarrier.PartyName2 = ""
                mobjPartyInCarrier.PartyName3 = ""

                cmbInCarrierShortCode.Text = mobjPartyInCarrier.ShortCode
                cmbInCarrierName1.Text = mobjPartyInCarrier.PartyName1
                txtInCarrierName2.Text = mobjPartyInCarrier.PartyName2
            End If
        Catch ex As Exception
            MessageBox.Show("InCarrier CR Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    'dropdown event
    Private Sub cmbInCarrierName1_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbInCarrierName1.DropDown
        ' Same flow as the other in-carrier lists, for name 1.
        Dim objControl As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender
        Dim objPartyTrader As IPartyTrader
        Dim objData As Data.DataSet
        Dim objTable As Data.DataTable = Nothing

        Try
            If Len(objControl.Text.Trim) Then
                ' A blank name text leaves the party's earlier PartyName1 as it was.
                mobjPartyInCarrier.PartyName1 = objControl.Text
            End If

            objPartyTrader = New PartyTraderDC
            objData = objPartyTrader.LoadProxy()
            objPartyTrader = Nothing

            If objTable Is Nothing Then objTable = objData.Tables(0)

            'display in-carrier agent
            cmbInCarrierName1.Items.Clear()
            cmbInCarrierName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.SQLData
            ' Both name 1 lists use the same name strings. Only the importer list loads its table
            ' from another query.
            cmbInCarrierName1.SourceDataString = mastrPartyName
            cmbInCarrierName1.SourceDataTable = objTable

            cmbInCarrierName1.Invalidate()

        Catch ex As Exception
            MessageBox.Show("InCarrier Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    'validated event
    Private Sub cmbInCarrierName1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbInCarrierName1.Validated
        ' Name 1 is the only in-carrier field that can keep a value that was not found, after the
        ' user confirms it as a new party.
        Dim objControl As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender
        Dim objPartyTrader As IPartyTrader
        Dim objPartyTraders As TradEConnectShared.Structures.structPartyTrader

        Try
            ' The typed name is stored before the lookup. On Yes it therefore stays as the party's
            ' name 1 with no further write.
            mobjPartyInCarrier.PartyName1 = objControl.Text
            If Len(objControl.Text.Trim()) Then
                objPartyTrader = New PartyTraderDC
                ' A record counts as found when its CompanyName1 is not Nothing. The name 1
                ' control keeps the typed text.
                objPartyTraders = objPartyTrader.LoadRecordByNam1(objControl.Text)
                objPartyTrader = Nothing
                If Not objPartyTraders.CompanyName1 Is Nothing Then

                    mobjPartyInCarrier.ShortCode = objPartyTraders.InhouseShortCode
                    mobjPartyInCarrier.PartyCRNumber = objPartyTraders.CompanyCRNumber
                    mobjPartyInCarrier.PartyName2 = objPartyTraders.CompanyName2
                    mobjPartyInCarrier.PartyName3 = objPartyTraders.CompanyName3

                    cmbInCarrierShortCode.Text = mobjPartyInCarrier.ShortCode
                    cmbInCarrierCRNumber.Text = mobjPartyInCarrier.PartyCRNumber
                    txtInCarrierName2.Text = mobjPartyInCarrier.PartyName2
                Else
                    ' Focus moves to the second name line before the prompt. Yes keeps the typed
                    ' name as a new party and leaves the other fields as they were. No clears the
                    ' whole party.
                    txtInCarrierName2.Focus()
                    If MessageBox.Show("The Party is not found in Party Code Maintenance.  Is this a new Party?", "Party Not Found", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                        objControl.Text = ""

                        mobjPartyInCarrier.ShortCode = ""
                        mobjPartyInCarrier.PartyCRNumber = ""
                        mobjPartyInCarrier.PartyName1 = ""
                        mobjPartyInCarrier.PartyName2 = ""
                        mobjPartyInCarrier.PartyName3 = ""

                        cmbInCarrierShortCode.Text = mobjPartyInCarrier.ShortCode
                        cmbInCarrierCRNumber.Text = mobjPartyInCarrier.PartyCRNumber
                        cmbInCarrierName1.Text = mobjPartyInCarrier.PartyName1
                        txtInCarrierName2.Text = mobjPartyInCarrier.PartyName2
                    End If
                End If
            Else
                ' PartyName1 already holds the blank text from above, so only the other fields are
                ' cleared and the name 1 control is left alone.
                mobjPartyInCarrier.ShortCode = ""
                mobjPartyInCarrier.PartyCRNumber = ""
                mobjPartyInCarrier.PartyName2 = ""
                mobjPartyInCarrier.PartyName3 = ""

                cmbInCarrierShortCode.Text = mobjPartyInCarrier.ShortCode
                cmbInCarrierCRNumber.Text = mobjPartyInCarrier.PartyCRNumber
                txtInCarrierName2.Text = mobjPartyInCarrier.PartyName2
            End If
        Catch ex As Exception
            MessageBox.Show("InCarrier Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the text as typed, with no lookup and no length cut.
    ''' </summary>
    Private Sub txtInCarrierName2_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtInCarrierName2.Validated
        Dim objControl As CalnoRix.Windows.Control.Base.CalnoRixTextBox = sender

        Try
            mobjPartyInCarrier.PartyName2 = objControl.Text
        Catch ex As Exception
            MessageBox.Show("InCarrier Name 2: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub


    Private Sub txtInCarrierName3_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim objControl As CalnoRix.Windows.Control.Base.CalnoRixTextBox = sender

        Try
            mobjPartyInCarrier.PartyName3 = objControl.Text
        Catch ex As Exception
            MessageBox.Show("InCarrier Name 3: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region

#Region "ImporterParty"
    'dropdown event
    Private Sub cmbImporterShortCode_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbImporterShortCode.DropDown
        ' Same flow as the in-carrier short code DropDown, for the importer list.
        Dim objControl As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender
        Dim objPartyTrader As IPartyTrader
        Dim objData As Data.DataSet
        Dim objTable As Data.DataTable = Nothing

        Try
            If Len(objControl.Text.Trim) Then
                ' A blank text leaves the importer's earlier short code as it was.
                mobjPartyImporter.ShortCode = objControl.Text
            End If

            objPartyTrader = New PartyTraderDC
            objData = objPartyTrader.LoadProxy()
            objPartyTrader = Nothing

            If objTable Is Nothing Then objTable = objData.Tables(0)

            'display Importer
            cmbImporterShortCode.Items.Clear()
            cmbImporterShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.SQLData
            cmbImporterShortCode.SourceDataString = mastrPartyShortCode
            ' The fresh table from LoadProxy is bound, not mtblParty.
            cmbImporterShortCode.SourceDataTable = objTable

            cmbImporterShortCode.Invalidate()
        Catch ex As Exception
            MessageBox.Show("Importer Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try

    End Sub
    'validated event
    Private Sub cmbImporterShortCode_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbImporterShortCode.Validated
        ' Importer lookups copy only the short code, the CR number and names 1 and 2. PartyName3
        ' of the importer is never written in this class.
        Dim objControl As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender
        Dim objPartyTrader As IPartyTrader
        Dim objPartyTraders As TradEConnectShared.Structures.structPartyTrader

        Try
            mobjPartyImporter.ShortCode = objControl.Text
            objPartyTrader = New PartyTraderDC
            ' A blank code is looked up as well, as on the in-carrier side.
            objPartyTraders = objPartyTrader.LoadRecordByShCd(objControl.Text)

            objPartyTrader = Nothing
            ' Found importer names go through the same 35-character cut as in Bind_Controls.
            If Not objPartyTraders.InhouseShortCode Is Nothing Then
                mobjPartyImporter.PartyCRNumber = objPartyTraders.CompanyCRNumber
                mobjPartyImporter.PartyName1 = objPartyTraders.CompanyName1
                mobjPartyImporter.PartyName2 = objPartyTraders.CompanyName2

                ' When a match is found, the short code control is written back from the party,
                ' which holds the text just typed.
                cmbImporterShortCode.Text = mobjPartyImporter.ShortCode
                cmbImporterCRNumber.Text = mobjPartyImporter.PartyCRNumber
                Dim lstrOutputPartyName1 As String = mobjPartyImporter.PartyName1
                If Len(lstrOutputPartyName1) > 35 Then
                    lstrOutputPartyName1 = lstrOutputPartyName1.Substring(0, 35)
                End If
                cmbImporterName1.Text = lstrOutputPartyName1
                Dim lstrOutputPartyName2 As String = mobjPartyImporter.PartyName2
                If Len(lstrOutputPartyName2) > 35 Then
                    lstrOutputPartyName2 = lstrOutputPartyName2.Substring(0, 35)
                End If
                txtImporterName2.Text = lstrOutputPartyName2
            Else
                ' When nothing matches, the typed code is erased along with the CR number and both
                ' names, in the controls and in the party alike.
                objControl.Text = ""
                mobjPartyImporter.ShortCode = ""
                mobjPartyImporter.PartyCRNumber = ""
                mobjPartyImporter.PartyName1 = ""
                mobjPartyImporter.PartyName2 = ""

                cmbImporterShortCode.Text = mobjPartyImporter.ShortCode
                cmbImporterCRNumber.Text = mobjPartyImporter.PartyCRNumber
                cmbImporterName1.Text = mobjPartyImporter.PartyName1
                txtImporterName2.Text = mobjPartyImporter.PartyName2
            End If
        Catch ex As Exception
            MessageBox.Show("Importer Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    'dropdown event
    Private Sub cmbImporterCRNumber_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbImporterCRNumber.DropDown
        ' Same flow as the other importer lists, for the CR number.
        Dim objControl As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender
        Dim objPartyTrader As IPartyTrader
        Dim objData As Data.DataSet
        Dim objTable As Data.DataTable = Nothing

        Try
            If Len(objControl.Text.Trim) Then
                ' A blank CR number text leaves the importer's earlier CR number as it was.
                mobjPartyImporter.PartyCRNumber = objControl.Text
            End If

            objPartyTrader = New PartyTraderDC
            objData = objPartyTrader.LoadProxy()
            objPartyTrader = Nothing

            If objTable Is Nothing Then objTable = objData.Tables(0)

            'display Importer
            cmbImporterCRNumber.Items.Clear()
            cmbImporterCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.SQLData
            cmbImporterCRNumber.SourceDataString = mastrPartyCRNumber
            ' The fresh table from LoadProxy is bound here, not mtblParty.
            cmbImporterCRNumber.SourceDataTable = objTable

            cmbImporterCRNumber.Invalidate()

        Catch ex As Exception
            MessageBox.Show("Importer CRNumber: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    'validated event
    Private Sub cmbImporterCRNumber_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbImporterCRNumber.Validated
        ' A blank CR number skips the lookup and clears the short code and the names of the
        ' importer.
        Dim objControl As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender
        Dim objPartyTrader As IPartyTrader
        Dim objPartyTraders As TradEConnectShared.Structures.structPartyTrader

        Try
            ' The typed CR number is stored first, and the control is never rewritten by this
            ' handler.
            mobjPartyImporter.PartyCRNumber = objControl.Text

            If Len(objControl.Text.Trim()) Then
                objPartyTrader = New PartyTraderDC
                ' A record counts as found when its CompanyCRNumber is not Nothing.
                objPartyTraders = objPartyTrader.LoadRecordByCRNo(objControl.Text)
                objPartyTrader = Nothing
                ' The typed CR number is kept even when no record matches.
                If Not objPartyTraders.CompanyCRNumber Is Nothing Then
                    mobjPartyImporter.ShortCode = objPartyTraders.InhouseShortCode
                    mobjPartyImporter.PartyName1 = objPartyTraders.CompanyName1
                    mobjPartyImporter.PartyName2 = objPartyTraders.CompanyName2

                    ' Names from a match are cut to 35 characters for display only, as in
                    ' Bind_Controls.
                    cmbImporterShortCode.Text = mobjPartyImporter.ShortCode
                    Dim lstrOutputPartyName1 As String = mobjPartyImporter.PartyName1
                    If Len(lstrOutputPartyName1) > 35 Then
                        lstrOutputPartyName1 = lstrOutputPartyName1.Substring(0, 35)
                    End If
                    cmbImporterName1.Text = lstrOutputPartyName1
                    Dim lstrOutputPartyName2 As String = mobjPartyImporter.PartyName2
                    If Len(lstrOutputPartyName2) > 35 Then
                        lstrOutputPartyName2 = lstrOutputPartyName2.Substring(0, 35)
                    End If
                    txtImporterName2.Text = lstrOutputPartyName2
                Else
                    mobjPartyImporter.ShortCode = ""
                    mobjPartyImporter.PartyName1 = ""
                    mobjPartyImporter.PartyName2 = ""

                    cmbImporterShortCode.Text = mobjPartyImporter.ShortCode
                    txtImporterName2.Text = mobjPartyImporter.PartyName2
                End If
            Else
                mobjPartyImporter.ShortCode = ""
                mobjPartyImporter.PartyName1 = ""
                mobjPartyImporter.PartyName2 = ""

                cmbImporterShortCode.Text = mobjPartyImporter.ShortCode
                txtImporterName2.Text = mobjPartyImporter.PartyName2
            End If
        Catch ex As Exception
            MessageBox.Show("Importer CR Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    'dropdown event
    Private Sub cmbImporterName1_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbImporterName1.DropDown
        ' Same flow as the other importer lists, for name 1.
        Dim objControl As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender
        Dim objPartyTrader As IPartyTrader
        Dim objData As Data.DataSet
        Dim objTable As Data.DataTable = Nothing

        Try
            If Len(objControl.Text.Trim) Then
                ' A blank name text leaves the importer's earlier PartyName1 as it was.
                mobjPartyImporter.PartyName1 = objControl.Text
            End If

            objPartyTrader = New PartyTraderDC
            ' The importer name list comes from LoadProxyBy35CompanyName1, not from LoadProxy like
            ' the other five lists.
            objData = objPartyTrader.LoadProxyBy35CompanyName1()
            objPartyTrader = Nothing

            If objTable Is Nothing Then objTable = objData.Tables(0)

            'display Importer
            cmbImporterName1.Items.Clear()
            cmbImporterName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.SQLData
            ' The string source is the same name array the in-carrier name list uses.
            cmbImporterName1.SourceDataString = mastrPartyName
            cmbImporterName1.SourceDataTable = objTable

            cmbImporterName1.Invalidate()

        Catch ex As Exception
            ' Unlike the other handlers, this message also shows the caption Party.
            MessageBox.Show("Importer Name 1: " & ex.Message & ". Error has been logged", "Party")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    'validated event
    Private Sub cmbImporterName1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbImporterName1.Validated
        ' Mirrors the in-carrier name 1 handler: the typed name is stored first, a match fills the
        ' other fields, and a miss asks whether this is a new party.
        Dim objControl As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender
        Dim objPartyTrader As IPartyTrader
        Dim objPartyTraders As TradEConnectShared.Structures.structPartyTrader

        Try
            mobjPartyImporter.PartyName1 = objControl.Text
            If Len(objControl.Text.Trim()) Then
                objPartyTrader = New PartyTraderDC
                ' Importer names are looked up with LoadRecordByCompanyName1; in-carrier names use
                ' LoadRecordByNam1.
                objPartyTraders = objPartyTrader.LoadRecordByCompanyName1(objControl.Text)
                objPartyTrader = Nothing
                ' A record counts as found when its CompanyName1 is not Nothing. The name 1
                ' control keeps the typed text.
                If Not objPartyTraders.CompanyName1 Is Nothing Then

                    mobjPartyImporter.ShortCode = objPartyTraders.InhouseShortCode
                    mobjPartyImporter.PartyCRNumber = objPartyTraders.CompanyCRNumber
                    mobjPartyImporter.PartyName2 = objPartyTraders.CompanyName2

                    cmbImporterShortCode.Text = mobjPartyImporter.ShortCode
                    cmbImporterCRNumber.Text = mobjPartyImporter.PartyCRNumber
                    txtImporterName2.Text = mobjPartyImporter.PartyName2
                Else
                    txtImporterName2.Focus()
                    ' This is the same prompt as for the in-carrier name. Yes keeps the typed name
                    ' as a new party; No clears it.
                    If MessageBox.Show("The Party is not found in Party Code Maintenance.  Is this a new Party?", "Party Not Found", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                        objControl.Text = ""
                        mobjPartyImporter.ShortCode = ""
                        mobjPartyImporter.PartyCRNumber = ""
                        mobjPartyImporter.PartyName1 = ""
                        mobjPartyImporter.PartyName2 = ""

                        cmbImporterShortCode.Text = mobjPartyImporter.ShortCode
                        cmbImporterCRNumber.Text = mobjPartyImporter.PartyCRNumber
                        txtImporterName2.Text = mobjPartyImporter.PartyName2
                    End If
                End If
            Else
                ' PartyName1 already holds the blank text from above, so only the remaining
                ' importer fields are cleared.
                mobjPartyImporter.ShortCode = ""
                mobjPartyImporter.PartyCRNumber = ""
                mobjPartyImporter.PartyName2 = ""

                cmbImporterShortCode.Text = mobjPartyImporter.ShortCode
                cmbImporterCRNumber.Text = mobjPartyImporter.PartyCRNumber
                txtImporterName2.Text = mobjPartyImporter.PartyName2
            End If
        Catch ex As Exception
            MessageBox.Show("Importer Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the text as typed, with no lookup and no length cut.
    ''' </summary>
    Private Sub txtImporterName2_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImporterName2.Validated
        Dim objControl As CalnoRix.Windows.Control.Base.CalnoRixTextBox = sender
        Dim lstrOutputPartyName2 As String = String.Empty

        Try
            ' The control's own MaxLength limits what can be stored here.
            mobjPartyImporter.PartyName2 = objControl.Text
        Catch ex As Exception
            MessageBox.Show("Importer Name 2: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Applies one state from the declaration rules to the lookup fields of one party.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Dim lstrObjectName As String
        Dim lstrState As String
        Dim lstrObjectState As String

        Try
            ' sender is converted to String here, so the event must pass the "Name=State" text as
            ' its sender. An empty or blank string leaves the name empty, which matches no Case,
            ' so nothing changes.
            lstrObjectState = sender
            lstrObjectName = ""
            lstrState = ""
            If Len(Trim(lstrObjectState)) > 0 Then
                ' The rules report a state as "Name=State". InStr counts from 1, so for
                ' "InCarrierParty=Disable" it returns 15. Substring(15) then yields "Disable" and
                ' Substring(0, 14) yields "InCarrierParty". If a non-empty string has no "=",
                ' InStr returns 0, the state becomes the whole string, and the name Substring
                ' throws into the Catch below.
                lstrState = lstrObjectState.Substring(InStr(1, lstrObjectState, "="))
                lstrObjectName = lstrObjectState.Substring(0, InStr(1, lstrObjectState, "=") - 1)
            End If

            Select Case lstrObjectName
                Case "InCarrierParty"
                    ' The comparison is exact and case-sensitive. Disable clears the party first,
                    ' so the controls and the party object are blank before the fields lock. The
                    ' short code never takes the rule's state otherwise: anything but Disable
                    ' makes it Optional.
                    If lstrState = "Disable" Then
                        Clear_Values_InCarrierParty()
                        ' The short code takes Disable only in this branch, after the values are
                        ' cleared.
                        Field.ChangeState(cmbInCarrierShortCode, lstrState)
                    Else
                        Field.ChangeState(cmbInCarrierShortCode, "Optional")
                    End If
                    ' CR number and name 1 take the rule's state as given. The second name line is
                    ' never changed by a rule.
                    Field.ChangeState(cmbInCarrierCRNumber, lstrState)
                    Field.ChangeState(cmbInCarrierName1, lstrState)
                Case "ImporterParty"
                    ' Same handling as the in-carrier branch: clear on Disable, short code
                    ' Optional otherwise.
                    If lstrState = "Disable" Then
                        ' The party is cleared first, so the importer fields are blank before they
                        ' lock.
                        Clear_Values_ImporterParty()
                        Field.ChangeState(cmbImporterShortCode, lstrState)
                    Else
                        Field.ChangeState(cmbImporterShortCode, "Optional")
                    End If
                    ' As in the in-carrier branch, only the CR number and name 1 take the rule's
                    ' state unchanged.
                    Field.ChangeState(cmbImporterCRNumber, lstrState)
                    Field.ChangeState(cmbImporterName1, lstrState)
            End Select
            lstrState = Nothing
            lstrObjectName = Nothing
        Catch ex As Exception
            ' The exception stays in this handler, so the rules call that raised the event goes on
            ' after the message.
            MessageBox.Show("TradEConnect Error at Party03B-State_Change: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Both Add buttons share this handler. It refreshes all six lists whichever party's button was
    ''' clicked.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd1.Click, btnAdd2.Click
        ' The texts and party objects stay as they were. Only the six list sources are rebuilt,
        ' from a reload after the add.
        Dim objPartyTraders As TradEConnectShared.Interfaces.IPartyTrader
        Dim objData As Data.DataSet
        Dim lstrInCarrierShortCode As String
        Dim lstrInCarrierCRNumber As String
        Dim lstrInCarrierName1 As String
        Dim lstrInCarrierName2 As String
        Dim lstrImporterShortCode As String
        Dim lstrImporterCRNumber As String
        Dim lstrImporterName1 As String
        Dim lstrImporterName2 As String

        lstrInCarrierShortCode = ""
        lstrInCarrierCRNumber = ""
        lstrInCarrierName1 = ""
        lstrInCarrierName2 = ""
        lstrImporterShortCode = ""
        lstrImporterCRNumber = ""
        lstrImporterName1 = ""
        lstrImporterName2 = ""
        Try
            ' Runs first. If it throws, no list is reloaded and the Catch reports the error.
            LoadCodeMaintenance.Add_PartyTraders()
            objPartyTraders = New PartyTraderDC
            ' Reloaded whatever the add did, so any party it created shows up in the lists.
            objData = objPartyTraders.LoadProxy()

            ' Replacing mtblParty after the add keeps later rebinds on the refreshed table.
            mtblParty = objData.Tables(0)

            'display in-carrier agent
            lstrInCarrierShortCode = cmbInCarrierShortCode.Text
            lstrInCarrierCRNumber = cmbInCarrierCRNumber.Text
            lstrInCarrierName1 = cmbInCarrierName1.Text
            lstrInCarrierName2 = txtInCarrierName2.Text

            cmbInCarrierShortCode.SelectedIndex = -1
            cmbInCarrierShortCode.Items.Clear()
            cmbInCarrierShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.SQLData
            cmbInCarrierShortCode.SourceDataString = mastrPartyShortCode
            ' mtblParty was assigned from Tables(0) just above, so this check passes here.
            If Not mtblParty Is Nothing Then
                cmbInCarrierShortCode.SourceDataTable = mtblParty
            End If
            cmbInCarrierShortCode.Invalidate()

            cmbInCarrierCRNumber.SelectedIndex = -1
            cmbInCarrierCRNumber.Items.Clear()
            cmbInCarrierCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.SQLData
            cmbInCarrierCRNumber.SourceDataString = mastrPartyCRNumber
            If Not mtblParty Is Nothing Then
                cmbInCarrierCRNumber.SourceDataTable = mtblParty
            End If
            cmbInCarrierCRNumber.Invalidate()

            cmbInCarrierName1.SelectedIndex = -1
            cmbInCarrierName1.Items.Clear()
            cmbInCarrierName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.SQLData
            cmbInCarrierName1.SourceDataString = mastrPartyName
            If Not mtblParty Is Nothing Then
                cmbInCarrierName1.SourceDataTable = mtblParty
            End If
            cmbInCarrierName1.Invalidate()

            ' Writing the saved texts back raises no Validated event, so the party objects are not
            ' looked up again and stay unchanged.
            cmbInCarrierShortCode.Text = lstrInCarrierShortCode
            cmbInCarrierCRNumber.Text = lstrInCarrierCRNumber
            cmbInCarrierName1.Text = lstrInCarrierName1
            txtInCarrierName2.Text = lstrInCarrierName2

            'display Importer
            lstrImporterShortCode = cmbImporterShortCode.Text
            lstrImporterCRNumber = cmbImporterCRNumber.Text
            lstrImporterName1 = cmbImporterName1.Text
            lstrImporterName2 = txtImporterName2.text

            cmbImporterShortCode.SelectedIndex = -1
            cmbImporterShortCode.Items.Clear()
            cmbImporterShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.SQLData
            cmbImporterShortCode.SourceDataString = mastrPartyShortCode
            If Not mtblParty Is Nothing Then
                cmbImporterShortCode.SourceDataTable = mtblParty
            End If
            cmbImporterShortCode.Invalidate()

            cmbImporterCRNumber.SelectedIndex = -1
            cmbImporterCRNumber.Items.Clear()
            cmbImporterCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.SQLData
            cmbImporterCRNumber.SourceDataString = mastrPartyCRNumber
            If Not mtblParty Is Nothing Then
                cmbImporterCRNumber.SourceDataTable = mtblParty
            End If
            cmbImporterCRNumber.Invalidate()

            cmbImporterName1.SelectedIndex = -1
            cmbImporterName1.Items.Clear()
            cmbImporterName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.SQLData
            cmbImporterName1.SourceDataString = mastrPartyName
            If Not mtblParty Is Nothing Then
                cmbImporterName1.SourceDataTable = mtblParty
            End If
            cmbImporterName1.Invalidate()

            cmbImporterShortCode.Text = lstrImporterShortCode
            cmbImporterCRNumber.Text = lstrImporterCRNumber
            cmbImporterName1.Text = lstrImporterName1
            txtImporterName2.Text = lstrImporterName2
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Party03-btnAdd1_Click: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            objPartyTraders = Nothing
            objData = Nothing
            lstrInCarrierShortCode = Nothing
            lstrInCarrierCRNumber = Nothing
            lstrInCarrierName1 = Nothing
            lstrInCarrierName2 = Nothing
            lstrImporterShortCode = Nothing
            lstrImporterCRNumber = Nothing
            lstrImporterName1 = Nothing
            lstrImporterName2 = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Runs for a Disable state and blanks both the controls and the party object.
    ''' </summary>
    Private Sub Clear_Values_InCarrierParty()
        ' Setting the texts does not raise Validated, so the party object has to be blanked
        ' separately below.
        cmbInCarrierShortCode.Text = ""
        cmbInCarrierCRNumber.Text = ""
        cmbInCarrierName1.Text = ""
        txtInCarrierName2.Text = ""

        ' The party object may be Nothing when the parameterless constructor was used. The
        ' controls are cleared regardless.
        If Not mobjPartyInCarrier Is Nothing Then
            mobjPartyInCarrier.ShortCode = ""
            mobjPartyInCarrier.PartyCRNumber = ""
            mobjPartyInCarrier.PartyName1 = ""
            mobjPartyInCarrier.PartyName2 = ""
            mobjPartyInCarrier.PartyName3 = ""
        End If
    End Sub

    ''' <summary>
    ''' The importer counterpart, called from State_Change before the importer fields are locked.
    ''' </summary>
    Private Sub Clear_Values_ImporterParty()
        cmbImporterShortCode.Text = ""
        cmbImporterCRNumber.Text = ""
        cmbImporterName1.Text = ""
        txtImporterName2.text = ""

        ' Same guard as for the in-carrier party.
        If Not mobjPartyImporter Is Nothing Then
            ' As in the in-carrier version, the short code and CR number of the party are blanked
            ' here.
            mobjPartyImporter.ShortCode = ""
            mobjPartyImporter.PartyCRNumber = ""
            mobjPartyImporter.Name1 = ""
            mobjPartyImporter.Name2 = ""
        End If
    End Sub

    ''' <summary>
    ''' Only the items are cleared; mbolListLoaded stays True. A later Bind_Controls therefore does
    ''' not rebind these lists, and they refill only when a DropDown handler runs.
    ''' </summary>
    Public Sub CheckAndClear_Party03BList()
        ' Only a list that has items is cleared, and neither the combo texts nor the party objects
        ' are touched here.
        If cmbInCarrierShortCode.Items.Count <> 0 Then cmbInCarrierShortCode.Items.Clear()
        If cmbInCarrierCRNumber.Items.Count <> 0 Then cmbInCarrierCRNumber.Items.Clear()
        If cmbInCarrierName1.Items.Count <> 0 Then cmbInCarrierName1.Items.Clear()
        If cmbImporterShortCode.Items.Count <> 0 Then cmbImporterShortCode.Items.Clear()
        If cmbImporterCRNumber.Items.Count <> 0 Then cmbImporterCRNumber.Items.Clear()
        If cmbImporterName1.Items.Count <> 0 Then cmbImporterName1.Items.Clear()
    End Sub

#End Region
End Class
