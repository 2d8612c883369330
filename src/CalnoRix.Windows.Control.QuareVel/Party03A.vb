' Edits two parties of a declaration, the inward carrier (type "CG") and the importer (type "IM"),
' each through short-code, CR-number and Name1 lookup combos plus a free-text Name2 box. GetParty,
' run by the constructor, takes both party objects from the parties collection using keys built
' from the header. Bind_Controls then fills the lists, applies the declaration rules and copies
' the party values into the controls. Each DropDown reloads one list, and each Validated looks up
' what was typed and copies the matching trader into the party and its sibling controls.
' State_Change handles the rules object's StateChange event by enabling, disabling or clearing a
' group.
#Region "Imports directives"

Imports CalnoRix.Windows.Control.Base
Imports TradEConnectDC
Imports TradEConnectUC
Imports TradEConnectShared
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports CustomsProcedureCode
Imports Country
Imports SingaporePlace
Imports PartyTrader
Imports CASCProductCode
Imports HarmoniseSystemCode
Imports InternationalPort
Imports CalnoRix.Utilities
#End Region

''' <summary>
''' The two party objects are the form's shared state. Every handler writes to them, and callers
''' read them through PermitPartyInCarrier and PermitPartyImporter. Values typed on screen therefore
''' reach the declaration only through these objects.
''' </summary>
Public Class Party03A
    Inherits PaneCaption

    ''' <summary>
    ''' Supplies the job number, CR number and user ID that make up the party keys in GetParty, and
    ''' the message and declaration types read by Check_State_Fields. It must be set before either
    ''' of them runs.
    ''' </summary>
    Private mobjHeader As Global.QuareVel.UC.Header
    ''' <summary>
    ''' Read only by Check_State_Fields, and only for message types starting with "OUT". In that
    ''' case its release and receipt location codes go to both rules.
    ''' </summary>
    Private mobjCargo As Global.QuareVel.UC.Cargo
    Private mobjParties As Global.QuareVel.UC.Parties
    ''' <summary>
    ''' Both party fields are filled only by GetParty. Bind_Controls and every handler use them
    ''' without a Nothing check, so GetParty must have run first.
    ''' </summary>
    Private mobjPartyInCarrier As Global.QuareVel.UC.Party
    Private mobjPartyImporter As Global.QuareVel.UC.Party
    ''' <summary>
    ''' Read by Check_State_Fields on both of its branches, so it must be set whenever a rules
    ''' object has been given.
    ''' </summary>
    Private mobjTransports As Global.QuareVel.UC.Transports
    ''' <summary>
    ''' WithEvents wires State_Change to this object's StateChange event. Assigning another object
    ''' through DeclarationField moves the handler to it, and Nothing turns the state checks off.
    ''' </summary>
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField

    ''' <summary>
    ''' Source table for the six combos in Load_List_Choices. btnAdd_Click replaces it with a newly
    ''' loaded party list.
    ''' </summary>
    Private mtblParty As DataTable
    ''' <summary>
    ''' The three arrays are passed unchanged as SourceDataString: the short-code array to both
    ''' short-code combos, the CR array to both CR combos and the name array to both Name1 combos,
    ''' in every place a list is built.
    ''' </summary>
    Private mastrPartyShortCode As String()
    Private mastrPartyCRNumber As String()
    Private mastrPartyName As String()

    ''' <summary>
    ''' Set by the first Load_List_Choices and never cleared here. Later calls therefore only reset
    ''' selections and do not take up a table or arrays assigned afterwards.
    ''' </summary>
    Private mbolListLoaded As Boolean = False

#Region "Costructors"
    ''' <summary>
    ''' Leaves the header and parties unset. A caller using this constructor must set PermitHeader
    ''' and PermitParties and call GetParty before Bind_Controls, or the party fields stay Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
    Public Sub New(ByVal objHeader As Global.QuareVel.UC.Header, ByRef objParties As Global.QuareVel.UC.Parties)
        InitializeComponent()
        ' The header is stored before GetParty runs because GetParty builds both lookup keys from
        ' it and would fail on Nothing.
        mobjHeader = objHeader
        mobjParties = objParties
        GetParty(mobjParties)
    End Sub
#End Region

#Region "Public Properties"
    Public Property PermitHeader() As Global.QuareVel.UC.Header
        Get
            Return mobjHeader
        End Get
        Set(ByVal Value As Global.QuareVel.UC.Header)
            mobjHeader = Value
        End Set
    End Property

    ''' <summary>
    ''' Needed only when Check_State_Fields handles an "OUT" message type. For other types it is
    ''' never read, so it may stay unset.
    ''' </summary>
    Public WriteOnly Property PermitCargo() As Global.QuareVel.UC.Cargo
        Set(ByVal Value As Global.QuareVel.UC.Cargo)
            mobjCargo = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the same object the InCarrier handlers write to, so it reflects the screen after
    ''' each Validated event.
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
    ''' Setting this does not rerun GetParty. The two party objects stay as they were until GetParty
    ''' is called with the new collection.
    ''' </summary>
    Public Property PermitParties() As Global.QuareVel.UC.Parties
        Get
            Return mobjParties
        End Get
        Set(ByVal Value As Global.QuareVel.UC.Parties)
            mobjParties = Value
        End Set
    End Property

    Public Property PermitTransports() As Global.QuareVel.UC.Transports
        Get
            Return mobjTransports
        End Get
        Set(ByVal Value As Global.QuareVel.UC.Transports)
            mobjTransports = Value
        End Set
    End Property

    ''' <summary>
    ''' Read only by the first Load_List_Choices. A table assigned after the lists are loaded
    ''' reaches the combos only if btnAdd_Click reloads them.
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

    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = value
        End Set
    End Property

#End Region

#Region "Private Functions"
    ''' <summary>
    ''' Loading does no work. Lists and values are filled only when the owner calls Bind_Controls.
    ''' </summary>
    Private Sub Party03_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' On the first call it empties each of the six combos and gives it its string array and, when
    ''' present, the party table. On later calls it only clears the selections. A Nothing table
    ''' leaves SourceDataTable as it was, while the string array is still assigned.
    ''' </summary>
    Private Sub Load_List_Choices()

        Try

            If Not mbolListLoaded Then

                ' Each combo gets the same sequence: drop the selection, empty the items, set the
                ' loading type, then the string source and the table source.
                cmbInCarrierShortCode.SelectedIndex = -1
                cmbInCarrierShortCode.Items.Clear()

                cmbInCarrierShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.Statico
                cmbInCarrierShortCode.SourceDataString = mastrPartyShortCode
                If Not mtblParty Is Nothing Then
                    cmbInCarrierShortCode.SourceDataTable = mtblParty
                End If

                cmbInCarrierCRNumber.SelectedIndex = -1
                cmbInCarrierCRNumber.Items.Clear()

                cmbInCarrierCRNumber.LoadingType = CalnoRixComboBox.CaricamentoCombo.Statico
                cmbInCarrierCRNumber.SourceDataString = mastrPartyCRNumber
                If Not mtblParty Is Nothing Then
                    cmbInCarrierCRNumber.SourceDataTable = mtblParty
                End If

                cmbInCarrierName1.SelectedIndex = -1
                cmbInCarrierName1.Items.Clear()

                cmbInCarrierName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.Statico
                cmbInCarrierName1.SourceDataString = mastrPartyName
                If Not mtblParty Is Nothing Then
                    cmbInCarrierName1.SourceDataTable = mtblParty
                End If

                cmbImporterShortCode.SelectedIndex = -1
                cmbImporterShortCode.Items.Clear()

                cmbImporterShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.Statico
                cmbImporterShortCode.SourceDataString = mastrPartyShortCode
                If Not mtblParty Is Nothing Then
                    cmbImporterShortCode.SourceDataTable = mtblParty
                End If

                cmbImporterCRNumber.SelectedIndex = -1
                cmbImporterCRNumber.Items.Clear()

                cmbImporterCRNumber.LoadingType = CalnoRixComboBox.CaricamentoCombo.Statico
                cmbImporterCRNumber.SourceDataString = mastrPartyCRNumber
                If Not mtblParty Is Nothing Then
                    cmbImporterCRNumber.SourceDataTable = mtblParty
                End If

                cmbImporterName1.SelectedIndex = -1
                cmbImporterName1.Items.Clear()
                cmbImporterName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.Statico
                cmbImporterName1.SourceDataString = mastrPartyName
                If Not mtblParty Is Nothing Then
                    cmbImporterName1.SourceDataTable = mtblParty
                End If

                mbolListLoaded = True

            Else
                ' Already loaded: only the selections are dropped, so the texts that Bind_Controls
                ' assigns next are not tied to an earlier selected item.
                cmbInCarrierShortCode.SelectedIndex = -1
                cmbInCarrierCRNumber.SelectedIndex = -1
                cmbInCarrierName1.SelectedIndex = -1
                cmbImporterShortCode.SelectedIndex = -1
                cmbImporterCRNumber.SelectedIndex = -1
                cmbImporterName1.SelectedIndex = -1
            End If


        Catch ex As Exception
            ' Errors are passed to the caller, and Bind_Controls passes them on again.
            Throw ex
        End Try

    End Sub

    Private Sub Init_State()
        ' Single place where the rules are applied during binding. Check_State_Fields is also
        ' public so owners can rerun it.
        Check_State_Fields()
    End Sub

    ''' <summary>
    ''' Callers can rerun this after the header, transports or cargo change. Nothing happens while
    ''' no rules object is set. Otherwise the header and transports must be set, and for "OUT" types
    ''' the cargo too.
    ''' </summary>
    Public Sub Check_State_Fields()

        If Not mobjDeclarationField Is Nothing Then
            ' Mid takes the first three characters. A message type shorter than three characters
            ' is compared as it is and cannot match "OUT".
            If (Mid(mobjHeader.MessageType, 1, 3) = "OUT") Then
                ' The two rules take their arguments in different orders. The InCarrier rule takes
                ' IsInTransAirSea before the declaration type and also takes the inward transport
                ' mode; the importer rule takes the flag after the declaration type.
                mobjDeclarationField.ChangeStateInwardCarrierPartyRule01(mobjHeader.MessageType, mobjTransports.IsInTransAirSea, mobjHeader.DeclarationType, mobjTransports.InTransportMode, mobjCargo.ReleaseLocationCode, mobjCargo.ReceiptLocationCode)
                mobjDeclarationField.ChangeStateImporterPartyRule00(mobjHeader.MessageType, mobjHeader.DeclarationType, mobjTransports.IsInTransAirSea, mobjCargo.ReleaseLocationCode, mobjCargo.ReceiptLocationCode)
            Else
                ' For other message types the cargo is not read. Both location codes go in as
                ' empty strings, and the importer rule gets False in place of the transport flag.
                mobjDeclarationField.ChangeStateInwardCarrierPartyRule01(mobjHeader.MessageType, mobjTransports.IsInTransAirSea, mobjHeader.DeclarationType, mobjTransports.InTransportMode, "", "")
                mobjDeclarationField.ChangeStateImporterPartyRule00(mobjHeader.MessageType, mobjHeader.DeclarationType, False, "", "")
            End If
        End If

    End Sub

#End Region

#Region "Public Functions"
    ''' <summary>
    ''' Requires GetParty to have run, since both party objects are read directly. The lists are
    ''' loaded first, then the rules are applied, and only then are the party values written into
    ''' the controls.
    ''' </summary>
    Public Sub Bind_Controls()

        Try

            Load_List_Choices()
            Init_State()

            cmbInCarrierShortCode.Text = mobjPartyInCarrier.ShortCode
            cmbInCarrierCRNumber.Text = mobjPartyInCarrier.PartyCRNumber
            cmbInCarrierName1.Text = mobjPartyInCarrier.PartyName1
            txtInCarrierName2.Text = mobjPartyInCarrier.PartyName2

            cmbImporterShortCode.Text = mobjPartyImporter.ShortCode
            cmbImporterCRNumber.Text = mobjPartyImporter.PartyCRNumber
            ' Importer names are cut to 35 characters for display only. A 40-character PartyName1
            ' shows its first 35 characters while the party keeps all 40, until validating Name1
            ' or Name2 writes the shortened text back. Len counts Nothing as 0, so a missing name
            ' passes through unchanged.
            Dim strImporterName1 As String = mobjPartyImporter.PartyName1
            If Len(strImporterName1) > 35 Then strImporterName1 = strImporterName1.Substring(0, 35)
            Dim strImporterName2 As String = mobjPartyImporter.PartyName2
            If Len(strImporterName2) > 35 Then strImporterName2 = strImporterName2.Substring(0, 35)
            cmbImporterName1.Text = strImporterName1
            txtImporterName2.Text = strImporterName2

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Picks the carrier and the importer out of the collection by key, or creates blank ones when
    ''' the collection is empty. It throws if objParties or mobjHeader is Nothing.
    ''' </summary>
    Public Sub GetParty(ByVal objParties As Global.QuareVel.UC.Parties)

        Try

            If objParties.Count <> 0 Then

                ' The key is the header's job number, CR number and user ID followed by the type
                ' code. For example, job "J1", CR "C2" and user "U3" give "J1C2U3CG". The result
                ' is read field by field, so GetItem must return an object even when no party
                ' matches.
                mobjPartyInCarrier = objParties.GetItem(CType(mobjHeader.JobNumber + mobjHeader.CRNumber + mobjHeader.UserID + "CG", String))
                ' Only a party whose four key fields are all blank gets stamped. Each field is
                ' then filled from the header, and the type gets "CG". A party with any key field
                ' set keeps its fields as returned.
                If Len(mobjPartyInCarrier.JobNumber.Trim) = 0 And _
                    Len(mobjPartyInCarrier.CRNumber.Trim) = 0 And _
                    Len(mobjPartyInCarrier.UserID.Trim) = 0 And _
                    Len(mobjPartyInCarrier.Type.Trim) = 0 Then
                    If Len(mobjPartyInCarrier.JobNumber.Trim) = 0 Then mobjPartyInCarrier.JobNumber = mobjHeader.JobNumber
                    If Len(mobjPartyInCarrier.CRNumber.Trim) = 0 Then mobjPartyInCarrier.CRNumber = mobjHeader.CRNumber
                    If Len(mobjPartyInCarrier.UserID.Trim) = 0 Then mobjPartyInCarrier.UserID = mobjHeader.UserID
                    If Len(mobjPartyInCarrier.Type.Trim) = 0 Then mobjPartyInCarrier.Type = "CG"
                End If

                ' Same lookup and stamping for the importer, with the type code "IM" at the end of
                ' the key.
                mobjPartyImporter = objParties.GetItem(CType(mobjHeader.JobNumber + mobjHeader.CRNumber + mobjHeader.UserID + "IM", String))
                If Len(mobjPartyImporter.JobNumber.Trim) = 0 And _
                    Len(mobjPartyImporter.CRNumber.Trim) = 0 And _
                    Len(mobjPartyImporter.UserID.Trim) = 0 And _
                    Len(mobjPartyImporter.Type.Trim) = 0 Then
                    If Len(mobjPartyImporter.JobNumber.Trim) = 0 Then mobjPartyImporter.JobNumber = mobjHeader.JobNumber
                    If Len(mobjPartyImporter.CRNumber.Trim) = 0 Then mobjPartyImporter.CRNumber = mobjHeader.CRNumber
                    If Len(mobjPartyImporter.UserID.Trim) = 0 Then mobjPartyImporter.UserID = mobjHeader.UserID
                    If Len(mobjPartyImporter.Type.Trim) = 0 Then mobjPartyImporter.Type = "IM"
                End If

            Else
                ' With an empty collection, party objects from an earlier call are kept. A new,
                ' stamped party is created only for a field that is still Nothing.
                If mobjPartyInCarrier Is Nothing Then
                    mobjPartyInCarrier = New Global.QuareVel.UC.Party
                    If Len(mobjPartyInCarrier.JobNumber.Trim) = 0 Then mobjPartyInCarrier.JobNumber = mobjHeader.JobNumber
                    If Len(mobjPartyInCarrier.CRNumber.Trim) = 0 Then mobjPartyInCarrier.CRNumber = mobjHeader.CRNumber
                    If Len(mobjPartyInCarrier.UserID.Trim) = 0 Then mobjPartyInCarrier.UserID = mobjHeader.UserID
                    If Len(mobjPartyInCarrier.Type.Trim) = 0 Then mobjPartyInCarrier.Type = "CG"
                End If
                If mobjPartyImporter Is Nothing Then
                    mobjPartyImporter = New Global.QuareVel.UC.Party
                    If Len(mobjPartyImporter.JobNumber.Trim) = 0 Then mobjPartyImporter.JobNumber = mobjHeader.JobNumber
                    If Len(mobjPartyImporter.CRNumber.Trim) = 0 Then mobjPartyImporter.CRNumber = mobjHeader.CRNumber
                    If Len(mobjPartyImporter.UserID.Trim) = 0 Then mobjPartyImporter.UserID = mobjHeader.UserID
                    If Len(mobjPartyImporter.Type.Trim) = 0 Then mobjPartyImporter.Type = "IM"
                End If
            End If

        Catch ex As Exception
            ' Errors are passed on, so the constructor or the calling owner sees the failure.
            Throw ex
        End Try

    End Sub

#End Region

#Region "InCarrier Events"
    ''' <summary>
    ''' Each time the list opens, non-blank typed text is saved into the party and the list is
    ''' rebuilt from a fresh load. Traders added elsewhere therefore appear without reopening the
    ''' form.
    ''' </summary>
    Private Sub cmbInCarrierShortCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbInCarrierShortCode.DropDown
        ' The cast assumes a CalnoRixComboBox sender, which holds because the handler is wired
        ' only to cmbInCarrierShortCode.
        Dim cmbShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objPartyTraderDC As IPartyTrader
        Dim dstShortCode As DataSet
        Dim tblShortCode As DataTable = Nothing

        Try
            If Len(cmbShortCode.Text.Trim) <> 0 Then
                mobjPartyInCarrier.ShortCode = cmbShortCode.Text
            End If

            objPartyTraderDC = New PartyTraderDC
            ' The first table of the returned set becomes the list source. If the load throws, the
            ' existing items stay, because the clearing below happens only after the data arrives.
            dstShortCode = objPartyTraderDC.LoadProxy()
            objPartyTraderDC = Nothing

            If tblShortCode Is Nothing Then
                tblShortCode = dstShortCode.Tables(0)
            End If

            ' Only this combo is rebuilt. The importer short-code combo and mtblParty keep what
            ' they had.
            cmbInCarrierShortCode.Items.Clear()
            cmbInCarrierShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.Statico
            cmbInCarrierShortCode.SourceDataString = mastrPartyShortCode
            cmbInCarrierShortCode.SourceDataTable = tblShortCode
            cmbInCarrierShortCode.Invalidate()

        Catch ex As Exception
            ' The error is shown and logged, not rethrown, so the form stays usable. The
            ' prompt-free log is written only for users in the built-in Windows Administrators
            ' role, while the database log is written in every case.
            MessageBox.Show("InCarrier Short Code: " + ex.Message + ". Error has been logged")
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call ErrorDatabase.LogException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Looks up the typed short code. On a match it fills the CR number and names; otherwise it
    ''' blanks the whole group.
    ''' </summary>
    Private Sub cmbInCarrierShortCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbInCarrierShortCode.Validated
        Dim cmbShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objPartyTraderDC As IPartyTrader
        Dim objPartyTrader As structPartyTrader

        Try
            ' The party takes the typed text first, whatever the lookup finds. The branches below
            ' can then overwrite it with a match or a blank.
            mobjPartyInCarrier.ShortCode = cmbShortCode.Text
            If Len(cmbShortCode.Text.Trim) <> 0 Then
                objPartyTraderDC = New PartyTraderDC
                objPartyTrader = objPartyTraderDC.LoadRecordByShCd(cmbShortCode.Text)
                objPartyTraderDC = Nothing

                ' A Nothing InhouseShortCode in the returned structure means no match. A match
                ' also sets PartyName3, which has no control on this form.
                If Not objPartyTrader.InhouseShortCode Is Nothing Then
                    mobjPartyInCarrier.PartyCRNumber = objPartyTrader.CompanyCRNumber
                    mobjPartyInCarrier.PartyName1 = objPartyTrader.CompanyName1
                    mobjPartyInCarrier.PartyName2 = objPartyTrader.CompanyName2
                    mobjPartyInCarrier.PartyName3 = objPartyTrader.CompanyName3
                    cmbInCarrierCRNumber.Text = mobjPartyInCarrier.PartyCRNumber
                    cmbInCarrierName1.Text = mobjPartyInCarrier.PartyName1
                    txtInCarrierName2.Text = mobjPartyInCarrier.PartyName2
                Else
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

            Else
                ' Blank input clears the group the same way an unknown code does.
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
            MessageBox.Show("InCarrier Short Code: " + ex.Message + ". Error has been logged")
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same reload pattern as the short-code list, applied to the CR-number combo with the CR
    ''' array.
    ''' </summary>
    Private Sub cmbInCarrierCRNumber_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbInCarrierCRNumber.DropDown
        Dim cmbCRNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objPartyTraderDC As IPartyTrader
        Dim dstCRNumber As DataSet
        Dim tblCRNumber As DataTable = Nothing

        Try
            If Len(cmbCRNumber.Text.Trim) <> 0 Then
                mobjPartyInCarrier.PartyCRNumber = cmbCRNumber.Text
            End If

            objPartyTraderDC = New PartyTraderDC
            dstCRNumber = objPartyTraderDC.LoadProxy()
            objPartyTraderDC = Nothing

            If tblCRNumber Is Nothing Then
                tblCRNumber = dstCRNumber.Tables(0)
            End If

            cmbInCarrierCRNumber.Items.Clear()
            cmbInCarrierCRNumber.LoadingType = CalnoRixComboBox.CaricamentoCombo.Statico
            cmbInCarrierCRNumber.SourceDataString = mastrPartyCRNumber
            cmbInCarrierCRNumber.SourceDataTable = tblCRNumber
            cmbInCarrierCRNumber.Invalidate()

        Catch ex As Exception
            MessageBox.Show("InCarrier CRNumber: " + ex.Message + ". Error has been logged")
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the trader by CR number. A match fills the short code and names. An unknown or
    ''' blank number blanks those fields but leaves the typed CR number in the combo and in the
    ''' party.
    ''' </summary>
    Private Sub cmbInCarrierCRNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbInCarrierCRNumber.Validated
        Dim cmbCRNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objPartyTraderDC As IPartyTrader
        Dim objPartyTrader As structPartyTrader

        Try
            mobjPartyInCarrier.PartyCRNumber = cmbCRNumber.Text
            If Len(cmbCRNumber.Text.Trim) <> 0 Then
                objPartyTraderDC = New PartyTraderDC
                objPartyTrader = objPartyTraderDC.LoadRecordByCRNo(cmbCRNumber.Text)
                objPartyTraderDC = Nothing

                ' A Nothing CompanyCRNumber means no match.
                If Not objPartyTrader.CompanyCRNumber Is Nothing Then
                    mobjPartyInCarrier.ShortCode = objPartyTrader.InhouseShortCode
                    mobjPartyInCarrier.PartyName1 = objPartyTrader.CompanyName1
                    mobjPartyInCarrier.PartyName2 = objPartyTrader.CompanyName2
                    mobjPartyInCarrier.PartyName3 = objPartyTrader.CompanyName3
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
                mobjPartyInCarrier.ShortCode = ""
                mobjPartyInCarrier.PartyName1 = ""
                mobjPartyInCarrier.PartyName2 = ""
                mobjPartyInCarrier.PartyName3 = ""
                cmbInCarrierShortCode.Text = mobjPartyInCarrier.ShortCode
                cmbInCarrierName1.Text = mobjPartyInCarrier.PartyName1
                txtInCarrierName2.Text = mobjPartyInCarrier.PartyName2
            End If

        Catch ex As Exception
            MessageBox.Show("InCarrier CR Number: " + ex.Message + ". Error has been logged")
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call ErrorDatabase.LogException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Same reload pattern for Name1. A non-blank typed name is saved into the party before the
    ''' list is replaced.
    ''' </summary>
    Private Sub cmbInCarrierName1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbInCarrierName1.DropDown
        Dim cmbName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objPartyTraderDC As IPartyTrader
        Dim dstName1 As DataSet
        Dim tblName1 As DataTable = Nothing

        Try
            If Len(cmbName1.Text.Trim) <> 0 Then
                mobjPartyInCarrier.PartyName1 = cmbName1.Text
            End If

            objPartyTraderDC = New PartyTraderDC
            dstName1 = objPartyTraderDC.LoadProxy()
            objPartyTraderDC = Nothing

            If tblName1 Is Nothing Then
                tblName1 = dstName1.Tables(0)
            End If

            cmbInCarrierName1.Items.Clear()
            cmbInCarrierName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.Statico
            cmbInCarrierName1.SourceDataString = mastrPartyName
            cmbInCarrierName1.SourceDataTable = tblName1
            cmbInCarrierName1.Invalidate()

        Catch ex As Exception
            MessageBox.Show("InCarrier Name 1: " + ex.Message + ". Error has been logged")
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call ErrorDatabase.LogException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Unlike the code lookups, an unknown name is not cleared at once. The user is asked whether
    ''' it is a new party.
    ''' </summary>
    Private Sub cmbInCarrierName1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbInCarrierName1.Validated
        Dim cmbName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objPartyTraderDC As IPartyTrader
        Dim objPartyTrader As structPartyTrader

        Try
            mobjPartyInCarrier.PartyName1 = cmbName1.Text
            If Len(cmbName1.Text.Trim) <> 0 Then
                objPartyTraderDC = New PartyTraderDC
                objPartyTrader = objPartyTraderDC.LoadRecordByNam1(cmbName1.Text)
                objPartyTraderDC = Nothing

                ' A Nothing CompanyName1 means no match. A match fills the short code, CR number
                ' and both other names.
                If Not objPartyTrader.CompanyName1 Is Nothing Then
                    mobjPartyInCarrier.ShortCode = objPartyTrader.InhouseShortCode
                    mobjPartyInCarrier.PartyCRNumber = objPartyTrader.CompanyCRNumber
                    mobjPartyInCarrier.PartyName2 = objPartyTrader.CompanyName2
                    mobjPartyInCarrier.PartyName3 = objPartyTrader.CompanyName3
                    cmbInCarrierShortCode.Text = mobjPartyInCarrier.ShortCode
                    cmbInCarrierCRNumber.Text = mobjPartyInCarrier.PartyCRNumber
                    txtInCarrierName2.Text = mobjPartyInCarrier.PartyName2
                Else
                    '30/05/2008: Add the messagebox
                    txtInCarrierName2.Focus()
                    Dim wBMResult As MsgBoxResult

                    ' Focus moves to Name2 before the question. Yes keeps the typed name and
                    ' leaves the short code, CR number and Name2 unchanged. No blanks the whole
                    ' group on screen and in the party.
                    wBMResult = MessageBox.Show("The Party is not found in Party Code Maintenance.  Is this a new Party?", "Party Not Found", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If wBMResult = System.Windows.Forms.DialogResult.No Then
                        cmbName1.Text = ""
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
                ' Blank name: PartyName1 was already set to the blank text at the top, so only the
                ' other fields are reset here.
                mobjPartyInCarrier.ShortCode = ""
                mobjPartyInCarrier.PartyCRNumber = ""
                mobjPartyInCarrier.PartyName2 = ""
                mobjPartyInCarrier.PartyName3 = ""
                cmbInCarrierShortCode.Text = mobjPartyInCarrier.ShortCode
                cmbInCarrierCRNumber.Text = mobjPartyInCarrier.PartyCRNumber
                txtInCarrierName2.Text = mobjPartyInCarrier.PartyName2
            End If

        Catch ex As Exception
            MessageBox.Show("InCarrier Name 1: " + ex.Message + ". Error has been logged")
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call ErrorDatabase.LogException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Name2 is free text with no lookup. Whatever was typed goes straight into the party.
    ''' </summary>
    Private Sub txtInCarrierName2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInCarrierName2.Validated
        Dim txtName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRixTextBox)

        Try
            mobjPartyInCarrier.PartyName2 = txtName2.Text
        Catch ex As Exception
            MessageBox.Show("InCarrier Name 2: " + ex.Message + ". Error has been logged")
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region

#Region "Importer Events"
    ''' <summary>
    ''' Importer version of the short-code list reload. It saves typed text into the importer party
    ''' and rebuilds only this combo.
    ''' </summary>
    Private Sub cmbImporterShortCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbImporterShortCode.DropDown
        Dim cmbShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objPartyTraderDC As IPartyTrader
        Dim dstShortCode As DataSet
        Dim tblShortCode As DataTable = Nothing

        Try
            If Len(cmbShortCode.Text.Trim) <> 0 Then
                mobjPartyImporter.ShortCode = cmbShortCode.Text
            End If

            objPartyTraderDC = New PartyTraderDC
            dstShortCode = objPartyTraderDC.LoadProxy()
            objPartyTraderDC = Nothing

            If tblShortCode Is Nothing Then
                tblShortCode = dstShortCode.Tables(0)
            End If

            cmbImporterShortCode.Items.Clear()
            cmbImporterShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.Statico
            cmbImporterShortCode.SourceDataString = mastrPartyShortCode
            cmbImporterShortCode.SourceDataTable = tblShortCode
            cmbImporterShortCode.Invalidate()

        Catch ex As Exception
            MessageBox.Show("Importer Short Code: " + ex.Message + ". Error has been logged")
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call ErrorDatabase.LogException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' The importer lookup never touches PartyName3. The names it shows are cut to 35 characters
    ''' while the party keeps the full lookup values.
    ''' </summary>
    Private Sub cmbImporterShortCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbImporterShortCode.Validated
        Dim cmbShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objPartyTraderDC As IPartyTrader
        Dim objPartyTrader As structPartyTrader

        Try
            mobjPartyImporter.ShortCode = cmbShortCode.Text
            If Len(cmbShortCode.Text.Trim) <> 0 Then
                objPartyTraderDC = New PartyTraderDC
                objPartyTrader = objPartyTraderDC.LoadRecordByShCd(cmbShortCode.Text)
                objPartyTraderDC = Nothing

                If Not objPartyTrader.InhouseShortCode Is Nothing Then
                    mobjPartyImporter.PartyCRNumber = objPartyTrader.CompanyCRNumber
                    mobjPartyImporter.PartyName1 = objPartyTrader.CompanyName1
                    mobjPartyImporter.PartyName2 = objPartyTrader.CompanyName2
                    cmbImporterCRNumber.Text = mobjPartyImporter.PartyCRNumber
                    Dim strName1 As String = mobjPartyImporter.PartyName1
                    ' For example, a 50-character company name is stored whole in PartyName1, and
                    ' the combo shows only its first 35 characters.
                    If Len(strName1) > 35 Then strName1 = strName1.Substring(0, 35)
                    cmbImporterName1.Text = strName1
                    Dim strName2 As String = mobjPartyImporter.PartyName2
                    If Len(strName2) > 35 Then strName2 = strName2.Substring(0, 35)
                    txtImporterName2.Text = strName2
                Else
                    ' The sender's own text is cleared too, so an unknown code disappears from the
                    ' combo and from the party.
                    cmbShortCode.Text = ""
                    mobjPartyImporter.ShortCode = ""
                    mobjPartyImporter.PartyCRNumber = ""
                    mobjPartyImporter.PartyName1 = ""
                    mobjPartyImporter.PartyName2 = ""
                    cmbImporterCRNumber.Text = mobjPartyImporter.PartyCRNumber
                    cmbImporterName1.Text = mobjPartyImporter.PartyName1
                    txtImporterName2.Text = mobjPartyImporter.PartyName2
                End If

            Else
                ' Blank input: the party's ShortCode already took the blank text at the top, so
                ' only the combo and the other fields are reset here.
                cmbShortCode.Text = ""
                mobjPartyImporter.PartyCRNumber = ""
                mobjPartyImporter.PartyName1 = ""
                mobjPartyImporter.PartyName2 = ""
                cmbImporterCRNumber.Text = mobjPartyImporter.PartyCRNumber
                cmbImporterName1.Text = mobjPartyImporter.PartyName1
                txtImporterName2.Text = mobjPartyImporter.PartyName2
            End If

        Catch ex As Exception
            MessageBox.Show("Importer Short Code: " + ex.Message + ". Error has been logged")
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call ErrorDatabase.LogException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Importer CR-number list reload, the same as the InCarrier one apart from the target party
    ''' and combo.
    ''' </summary>
    Private Sub cmbImporterCRNumber_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbImporterCRNumber.DropDown
        Dim cmbCRNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objPartyTraderDC As IPartyTrader
        Dim dstCRNumber As DataSet
        Dim tblCRNumber As DataTable = Nothing

        Try
            If Len(cmbCRNumber.Text.Trim) <> 0 Then
                mobjPartyImporter.PartyCRNumber = cmbCRNumber.Text
            End If

            objPartyTraderDC = New PartyTraderDC
            dstCRNumber = objPartyTraderDC.LoadProxy()
            objPartyTraderDC = Nothing

            If tblCRNumber Is Nothing Then
                tblCRNumber = dstCRNumber.Tables(0)
            End If

            cmbImporterCRNumber.Items.Clear()
            cmbImporterCRNumber.LoadingType = CalnoRixComboBox.CaricamentoCombo.Statico
            cmbImporterCRNumber.SourceDataString = mastrPartyCRNumber
            cmbImporterCRNumber.SourceDataTable = tblCRNumber
            cmbImporterCRNumber.Invalidate()

        Catch ex As Exception
            MessageBox.Show("Importer CRNumber: " + ex.Message + ". Error has been logged")
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call ErrorDatabase.LogException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' The lookup runs whenever the text is not Nothing. An empty or blank CR number therefore also
    ''' goes to LoadRecordByCRNo, and the returned structure decides whether the fields are filled
    ''' or blanked.
    ''' </summary>
    Private Sub cmbImporterCRNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbImporterCRNumber.Validated
        Dim cmbCRNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objPartyTraderDC As IPartyTrader
        Dim objPartyTrader As structPartyTrader

        Try
            mobjPartyImporter.PartyCRNumber = cmbCRNumber.Text
            If Not cmbCRNumber.Text Is Nothing Then
                objPartyTraderDC = New PartyTraderDC
                objPartyTrader = objPartyTraderDC.LoadRecordByCRNo(cmbCRNumber.Text)
                objPartyTraderDC = Nothing

                If Not objPartyTrader.CompanyCRNumber Is Nothing Then
                    mobjPartyImporter.ShortCode = objPartyTrader.InhouseShortCode
                    mobjPartyImporter.PartyName1 = objPartyTrader.CompanyName1
                    mobjPartyImporter.PartyName2 = objPartyTrader.CompanyName2
                    cmbImporterShortCode.Text = mobjPartyImporter.ShortCode
                    Dim strName1 As String = mobjPartyImporter.PartyName1
                    If Len(strName1) > 35 Then strName1 = strName1.Substring(0, 35)
                    cmbImporterName1.Text = strName1
                    Dim strName2 As String = mobjPartyImporter.PartyName2
                    If Len(strName2) > 35 Then strName2 = strName2.Substring(0, 35)
                    txtImporterName2.Text = strName2
                Else
                    mobjPartyImporter.ShortCode = ""
                    mobjPartyImporter.PartyName1 = ""
                    mobjPartyImporter.PartyName2 = ""
                    cmbImporterShortCode.Text = mobjPartyImporter.ShortCode
                    cmbImporterName1.Text = mobjPartyImporter.PartyName1
                    txtImporterName2.Text = mobjPartyImporter.PartyName2
                End If

            Else
                mobjPartyImporter.ShortCode = ""
                mobjPartyImporter.PartyName1 = ""
                mobjPartyImporter.PartyName2 = ""
                cmbImporterShortCode.Text = mobjPartyImporter.ShortCode
                cmbImporterName1.Text = mobjPartyImporter.PartyName1
                txtImporterName2.Text = mobjPartyImporter.PartyName2
            End If

        Catch ex As Exception
            MessageBox.Show("Importer CR Number: " + ex.Message + ". Error has been logged")
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call ErrorDatabase.LogException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Unlike the other five lists, this one is loaded with LoadProxyBy35CompanyName1, not
    ''' LoadProxy.
    ''' </summary>
    Private Sub cmbImporterName1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbImporterName1.DropDown
        Dim cmbName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objPartyTraderDC As IPartyTrader
        Dim dstName1 As DataSet
        Dim tblName1 As DataTable = Nothing

        Try
            If Len(cmbName1.Text.Trim) <> 0 Then
                mobjPartyImporter.PartyName1 = cmbName1.Text
            End If

            objPartyTraderDC = New PartyTraderDC
            dstName1 = objPartyTraderDC.LoadProxyBy35CompanyName1
            objPartyTraderDC = Nothing

            If tblName1 Is Nothing Then
                tblName1 = dstName1.Tables(0)
            End If

            cmbImporterName1.Items.Clear()
            cmbImporterName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.Statico
            cmbImporterName1.SourceDataString = mastrPartyName
            cmbImporterName1.SourceDataTable = tblName1
            cmbImporterName1.Invalidate()

        Catch ex As Exception
            MessageBox.Show("Importer Name 1: " + ex.Message + ". Error has been logged")
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call ErrorDatabase.LogException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Looks up the trader with LoadRecordByCompanyName1, where the InCarrier Name1 handler uses
    ''' LoadRecordByNam1. An unknown name gets the same Yes/No question.
    ''' </summary>
    Private Sub cmbImporterName1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbImporterName1.Validated
        Dim cmbName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objPartyTraderDC As IPartyTrader
        Dim objPartyTrader As structPartyTrader

        Try
            mobjPartyImporter.PartyName1 = cmbName1.Text
            If Len(cmbName1.Text.Trim) <> 0 Then
                objPartyTraderDC = New PartyTraderDC
                objPartyTrader = objPartyTraderDC.LoadRecordByCompanyName1(cmbName1.Text)
                objPartyTraderDC = Nothing

                If Not objPartyTrader.CompanyName1 Is Nothing Then
                    mobjPartyImporter.ShortCode = objPartyTrader.InhouseShortCode
                    mobjPartyImporter.PartyCRNumber = objPartyTrader.CompanyCRNumber
                    mobjPartyImporter.PartyName2 = objPartyTrader.CompanyName2
                    cmbImporterShortCode.Text = mobjPartyImporter.ShortCode
                    cmbImporterCRNumber.Text = mobjPartyImporter.PartyCRNumber
                    txtImporterName2.Text = mobjPartyImporter.PartyName2
                Else
                    txtImporterName2.Focus()
                    Dim wBMResult As MsgBoxResult

                    wBMResult = MessageBox.Show("The Party is not found in Party Code Maintenance.  Is this a new Party?", "Party Not Found", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    ' cmbName1 is cmbImporterName1 itself, so clearing the sender clears the Name1
                    ' combo. On No, PartyName1 is cleared as well.
                    If wBMResult = System.Windows.Forms.DialogResult.No Then
                        cmbName1.Text = ""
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
                ' Blank name: PartyName1 already holds the blank text, and the short code, CR
                ' number and Name2 are blanked to match.
                mobjPartyImporter.ShortCode = ""
                mobjPartyImporter.PartyCRNumber = ""
                mobjPartyImporter.PartyName2 = ""
                cmbImporterShortCode.Text = mobjPartyImporter.ShortCode
                cmbImporterCRNumber.Text = mobjPartyImporter.PartyCRNumber
                txtImporterName2.Text = mobjPartyImporter.PartyName2
            End If

        Catch ex As Exception
            MessageBox.Show("Importer Name 1: " + ex.Message + ". Error has been logged")
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call ErrorDatabase.LogException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Free-text Name2 for the importer. Validating here also stores a name that Bind_Controls or a
    ''' lookup shortened to 35 characters.
    ''' </summary>
    Private Sub txtImporterName2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImporterName2.Validated
        Dim txtName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRixTextBox)

        Try
            mobjPartyImporter.PartyName2 = txtName2.Text
        Catch ex As Exception
            MessageBox.Show("Importer Name 2: " + ex.Message + ". Error has been logged")
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region

#Region "State Change"
    ''' <summary>
    ''' The rules object passes its message as the sender, as a string of the form element=state.
    ''' For example, in "InCarrierParty=Disable", InStr finds "=" at 1-based position 15, so
    ''' Substring(15) gives "Disable" and Substring(0, 14) gives "InCarrierParty".
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Dim strElements As String
        Dim strState As String
        Dim strValue As String

        Try
            strValue = CType(sender, String)
            strElements = ""
            strState = ""
            ' A blank message leaves both parts empty and matches no case. A message with no "="
            ' makes InStr return 0, so the second Substring gets length -1, throws, and ends in
            ' the Catch below.
            If Len(Trim(strValue)) > 0 Then
                strState = strValue.Substring(InStr(1, strValue, "=") + 0)
                strElements = strValue.Substring(0, InStr(1, strValue, "=") - 1)
            End If

            ' Element names and states are compared exactly, case included, and any other element
            ' is ignored.
            Select Case strElements

                Case "InCarrierParty"
                    ' Disable clears the values on screen and in the party before locking the
                    ' short code. Any other state sets the short code to Optional, so it is never
                    ' made Mandatory. The CR number and Name1 always take the incoming state.
                    If (strState = "Disable") Then
                        Call Clear_Values_InCarrierParty()
                        Call Field.ChangeState(cmbInCarrierShortCode, strState)
                        txtInCarrierName2.Enabled = False
                    Else
                        Call Field.ChangeState(cmbInCarrierShortCode, "Optional")
                        txtInCarrierName2.Enabled = True
                    End If
                    Call Field.ChangeState(cmbInCarrierCRNumber, strState)
                    Call Field.ChangeState(cmbInCarrierName1, strState)

                    If (strState = "Mandatory") Then
                        txtInCarrierName2.Enabled = True
                    End If

                ' For example, "ImporterParty=Mandatory" leaves the importer short code Optional,
                ' makes the CR number and Name1 Mandatory, and enables Name2.
                Case "ImporterParty"
                    If (strState = "Disable") Then
                        Call Clear_Values_ImporterParty()
                        Call Field.ChangeState(cmbImporterShortCode, strState)
                        txtImporterName2.Enabled = False
                    Else
                        Call Field.ChangeState(cmbImporterShortCode, "Optional")
                        txtImporterName2.Enabled = True
                    End If
                    Call Field.ChangeState(cmbImporterCRNumber, strState)
                    Call Field.ChangeState(cmbImporterName1, strState)

                    If (strState = "Mandatory") Then
                        txtImporterName2.Enabled = True
                    End If
            End Select

            strState = Nothing
            strElements = Nothing

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Party03A-State_Change: " + ex.Message + ". Error has been logged")
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call ErrorDatabase.LogException(ex)
        End Try

    End Sub
#End Region

#Region "Others"
    ''' <summary>
    ''' Handles both Add buttons. After Add_PartyTraders returns, the party list is reloaded and all
    ''' six combos are rebuilt from it. Each group's texts are captured first and written back
    ''' afterwards, so the user's entries survive the rebuild.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd1.Click, btnAdd2.Click
        Dim objPartyTraderDC As IPartyTrader
        Dim dstShortCode As DataSet

        Dim strInCarrierShortCode As String = ""
        Dim strInCarrierCRNumber As String = ""
        Dim strInCarrierName1 As String = ""
        Dim strInCarrierName2 As String = ""

        Dim strImporterShortCode As String = ""
        Dim strImporterCRNumber As String = ""
        Dim strImporterName1 As String = ""
        Dim strImporterName2 As String = ""

        Try
            '==========================================================================================================
            '             Start of addding the new party into tblParty - the combos list datatable,
            '      then reload the combos shortcode, crnumber, and name1 with the new data from tblparty 
            '==========================================================================================================
            Call LoadCodeMaintenance.Add_PartyTraders()

            objPartyTraderDC = New PartyTraderDC

            dstShortCode = objPartyTraderDC.LoadProxy()
            ' mtblParty is replaced, and the rebuild below pairs the new table with the same
            ' string arrays that Load_List_Choices uses.
            mtblParty = dstShortCode.Tables(0)

            ' The InCarrier texts are captured before the selection and items are reset, and are
            ' restored once the three lists are rebuilt.
            strInCarrierShortCode = cmbInCarrierShortCode.Text
            strInCarrierCRNumber = cmbInCarrierCRNumber.Text
            strInCarrierName1 = cmbInCarrierName1.Text
            strInCarrierName2 = txtInCarrierName2.Text

            '=====================================================================
            '                         Reload the InCarrier shortcode combo
            '=====================================================================
            cmbInCarrierShortCode.SelectedIndex = -1
            cmbInCarrierShortCode.Items.Clear()

            cmbInCarrierShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.Statico
            cmbInCarrierShortCode.SourceDataString = mastrPartyShortCode
            If Not mtblParty Is Nothing Then
                cmbInCarrierShortCode.SourceDataTable = mtblParty
            End If
            cmbInCarrierShortCode.Invalidate()

            '=====================================================================
            '                         Reload the InCarrier CRNumber combo
            '=====================================================================
            cmbInCarrierCRNumber.SelectedIndex = -1
            cmbInCarrierCRNumber.Items.Clear()

            cmbInCarrierCRNumber.LoadingType = CalnoRixComboBox.CaricamentoCombo.Statico
            cmbInCarrierCRNumber.SourceDataString = mastrPartyCRNumber
            If Not mtblParty Is Nothing Then
                cmbInCarrierCRNumber.SourceDataTable = mtblParty
            End If
            cmbInCarrierCRNumber.Invalidate()

            '=====================================================================
            '                         Reload the InCarrier name1 combo
            '=====================================================================
            cmbInCarrierName1.SelectedIndex = -1
            cmbInCarrierName1.Items.Clear()
            cmbInCarrierName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.Statico
            cmbInCarrierName1.SourceDataString = mastrPartyName
            If Not mtblParty Is Nothing Then
                cmbInCarrierName1.SourceDataTable = mtblParty
            End If
            cmbInCarrierName1.Invalidate()
            '=====================================================================
            '                           Reload InCarrier variable texts
            '=====================================================================
            cmbInCarrierShortCode.Text = strInCarrierShortCode
            cmbInCarrierCRNumber.Text = strInCarrierCRNumber
            cmbInCarrierName1.Text = strInCarrierName1
            txtInCarrierName2.Text = strInCarrierName2

            '==============================================================
            '      Get the Importer variable texts in the Importer field 
            '==============================================================
            strImporterShortCode = cmbImporterShortCode.Text
            strImporterCRNumber = cmbImporterCRNumber.Text
            strImporterName1 = cmbImporterName1.Text
            strImporterName2 = txtImporterName2.Text


            '=====================================================================
            '                         Reload the Importer shortcode combo
            '=====================================================================
            cmbImporterShortCode.SelectedIndex = -1
            cmbImporterShortCode.Items.Clear()
            cmbImporterShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.Statico
            cmbImporterShortCode.SourceDataString = mastrPartyShortCode
            If Not mtblParty Is Nothing Then
                cmbImporterShortCode.SourceDataTable = mtblParty
            End If
            cmbImporterShortCode.Invalidate()

            '=====================================================================
            '                         Reload the Importer CRNumber combo
            '=====================================================================
            cmbImporterCRNumber.SelectedIndex = -1
            cmbImporterCRNumber.Items.Clear()

            cmbImporterCRNumber.LoadingType = CalnoRixComboBox.CaricamentoCombo.Statico
            cmbImporterCRNumber.SourceDataString = mastrPartyCRNumber
            If Not mtblParty Is Nothing Then
                cmbImporterCRNumber.SourceDataTable = mtblParty
            End If
            cmbImporterCRNumber.Invalidate()

            '=====================================================================
            '                         Reload the Importer name1 combo
            '=====================================================================
            cmbImporterName1.SelectedIndex = -1
            cmbImporterName1.Items.Clear()

            cmbImporterName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.Statico
            cmbImporterName1.SourceDataString = mastrPartyName
            If Not mtblParty Is Nothing Then
                cmbImporterName1.SourceDataTable = mtblParty
            End If
            cmbImporterName1.Invalidate()

            '=====================================================================
            '                           Reload Importer variable texts
            '=====================================================================
            cmbImporterShortCode.Text = strImporterShortCode
            cmbImporterCRNumber.Text = strImporterCRNumber
            cmbImporterName1.Text = strImporterName1
            txtImporterName2.Text = strImporterName2

        Catch ex As Exception
            ' Any failure, including one in Add_PartyTraders, is shown and logged here. Lists
            ' already rebuilt stay rebuilt, and later steps are skipped.
            MessageBox.Show("TradEConnect Error at Party03-btnAdd1_Click: " + ex.Message + ". Error has been logged")
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call ErrorDatabase.LogException(ex)
        Finally
            ' The locals are released whether or not the reload finished.
            objPartyTraderDC = Nothing
            dstShortCode = Nothing

            strInCarrierShortCode = Nothing
            strInCarrierCRNumber = Nothing
            strInCarrierName1 = Nothing
            strInCarrierName2 = Nothing

            strImporterShortCode = Nothing
            strImporterCRNumber = Nothing
            strImporterName1 = Nothing
            strImporterName2 = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Blanks the InCarrier controls and, if the party exists, its fields, including PartyName3,
    ''' which has no control here. State_Change calls this when the rules disable the group.
    ''' </summary>
    Private Sub Clear_Values_InCarrierParty()
        cmbInCarrierShortCode.Text = ""
        cmbInCarrierCRNumber.Text = ""
        cmbInCarrierName1.Text = ""
        txtInCarrierName2.Text = ""

        If Not mobjPartyInCarrier Is Nothing Then
            mobjPartyInCarrier.ShortCode = ""
            mobjPartyInCarrier.PartyCRNumber = ""
            mobjPartyInCarrier.PartyName1 = ""
            mobjPartyInCarrier.PartyName2 = ""
            mobjPartyInCarrier.PartyName3 = ""
        End If

    End Sub

    ''' <summary>
    ''' Importer version, called when the rules disable the importer group. On the party it blanks
    ''' ShortCode, PartyCRNumber, Name1 and Name2.
    ''' </summary>
    Private Sub Clear_Values_ImporterParty()
        cmbImporterShortCode.Text = ""
        cmbImporterCRNumber.Text = ""
        cmbImporterName1.Text = ""
        txtImporterName2.Text = ""

        If Not mobjPartyImporter Is Nothing Then
            mobjPartyImporter.ShortCode = ""
            mobjPartyImporter.PartyCRNumber = ""
            mobjPartyImporter.Name1 = ""
            mobjPartyImporter.Name2 = ""
        End If
    End Sub

    ''' <summary>
    ''' Empties all six lists but leaves mbolListLoaded set. Once the lists have been loaded,
    ''' Load_List_Choices will not refill them, and only the DropDown handlers or btnAdd_Click put
    ''' items back.
    ''' </summary>
    Public Sub CheckAndClear_Party03AList()

        If cmbInCarrierShortCode.Items.Count <> 0 Then
            cmbInCarrierShortCode.Items.Clear()
        End If

        If cmbInCarrierCRNumber.Items.Count <> 0 Then
            cmbInCarrierCRNumber.Items.Clear()
        End If

        If cmbInCarrierName1.Items.Count <> 0 Then
            cmbInCarrierName1.Items.Clear()
        End If

        If cmbImporterShortCode.Items.Count <> 0 Then
            cmbImporterShortCode.Items.Clear()
        End If

        If cmbImporterCRNumber.Items.Count <> 0 Then
            cmbImporterCRNumber.Items.Clear()
        End If

        If cmbImporterName1.Items.Count <> 0 Then
            cmbImporterName1.Items.Clear()
        End If

    End Sub

#End Region

End Class
