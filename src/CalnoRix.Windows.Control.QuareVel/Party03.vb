' Edits the in-carrier, importer and claimant parties of a declaration on one pane, keeping each
' Party object in step with its combo and text boxes. GetParty takes the three parties out of the
' Parties collection. It uses a key built from the header's JobNumber, CRNumber and UserID plus a
' two-letter type code, and creates the parties or fills in their key fields when they are
' missing. Bind_Controls loads the lookup lists once, applies field states through the
' DeclarationField rules and copies party values into the controls. After that, DropDown handlers
' reload lists from PartyTraderDC, Validated handlers write typed or looked-up trader data back
' into the Party objects, and State_Change turns "Type=State" notifications into control states.
' The header must be set before GetParty runs, and GetParty must run before Bind_Controls or any
' handler.
Imports QuareVel.UC
Imports TradEConnectUC
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Utilities
Imports TradEConnectShared
Imports TradEConnectShared.Structures
Imports QuareVel.Business.Rules

Imports System.ComponentModel

''' <summary>
''' A pane derived from PaneCaption whose three Party fields are the objects the caller reads back.
''' Every handler below changes them directly, so edits show up in the caller's references without
''' any separate save step in this class.
''' </summary>
Public Class Party03
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

#Region "Attributes and Objects"

    ''' <summary>
    ''' Supplies JobNumber, CRNumber and UserID for the lookup keys and defaults in GetParty, and
    ''' MessageType and DeclarationType for the rules in Check_State_Fields. It must be assigned
    ''' before GetParty runs, or those dereferences throw.
    ''' </summary>
    Private mobjHeader As Header
    ''' <summary>
    ''' Collection handed in by the caller. GetParty reads the three parties from it but never adds
    ''' to it, so a Party created in GetParty's empty-collection branch does not appear in this
    ''' collection.
    ''' </summary>
    Private mobjParties As Parties

    'Transform to 3 Objects
    Private mobjPartyInCarrier As Party
    ''' <summary>
    ''' The importer party, like the in-carrier field above and the claimant field below, stays
    ''' Nothing until GetParty runs. Bind_Controls and every DropDown and Validated handler
    ''' dereference these fields without a Nothing check.
    ''' </summary>
    Private mobjPartyImporter As Party
    ''' <summary>
    ''' The claimant party is the only one of the three that also carries contact-person data
    ''' (ICNumber and Name1 to Name3) alongside its company fields.
    ''' </summary>
    Private mobjPartyClaimant As Party

    ''' <summary>
    ''' Read only in Check_State_Fields, where IsInTransAirSea and InTransportMode feed the carrier
    ''' rule. It has to be set through PermitTransports before Bind_Controls whenever a
    ''' DeclarationField has been assigned.
    ''' </summary>
    Private mobjTransports As Transports

    '---------- TradEPermission Codes ----------
    Private mtblParty As DataTable
    ''' <summary>
    ''' String arrays handed to each combo's SourceDataString, one array per kind of column: short
    ''' code, CR number and name. Load_List_Choices, every DropDown handler and btnAdd_Click reuse
    ''' the same arrays, so replacing one through its property changes what later reloads use.
    ''' </summary>
    Private mastrPartyShortCode() As String
    Private mastrPartyCRNumber() As String
    Private mastrPartyName() As String
    '------------------------------------------

    Private mbolListLoaded As Boolean = False
#End Region

#Region "Constructor"

    ''' <summary>
    ''' Designer constructor. It sets no header or parties and does not call GetParty, so the caller
    ''' must assign PermitHeader and call GetParty before Bind_Controls.
    ''' </summary>
    Public Sub New()
        'Required for Windows Forms Designer Support
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' objParties is ByRef, but the constructor only stores the reference and never reassigns it,
    ''' so the caller's variable keeps its value.
    ''' </summary>
    Public Sub New(ByVal objHeader As Header, ByRef objParties As Parties)
        'Required for Windows Forms Designer Support
        InitializeComponent()

        mobjHeader = objHeader
        mobjParties = objParties
        ' Must follow the header assignment above, because GetParty builds every key and default
        ' from mobjHeader.
        GetParty(mobjParties)

    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Replacing the header does not re-run GetParty. Parties already selected keep the keys and
    ''' defaults they took from the old header.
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
    ''' Returns the same Party instance the controls edit. Reading it after the user leaves a field
    ''' gives whatever that field's Validated handler wrote.
    ''' </summary>
    Public ReadOnly Property PermitPartyInCarrier() As Party
        Get
            Return mobjPartyInCarrier
        End Get
    End Property

    ''' <summary>
    ''' The importer's displayed names may be shortened to 35 characters, but this object holds the
    ''' full names until a Validated handler copies the shortened control text back.
    ''' </summary>
    Public ReadOnly Property PermitPartyImporter() As Party
        Get
            Return mobjPartyImporter
        End Get
    End Property

    ''' <summary>
    ''' For the claimant, ICNumber may differ from the NRIC box: a lookup adds a nationality prefix
    ''' only to the box text.
    ''' </summary>
    Public ReadOnly Property PermitPartyClaimant() As Party
        Get
            Return mobjPartyClaimant
        End Get
    End Property

    ''' <summary>
    ''' Setting a new collection neither re-selects the three parties nor rebinds the controls. Call
    ''' GetParty and then Bind_Controls afterwards for that.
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
    ''' Must be set before Check_State_Fields runs with a DeclarationField present, because the
    ''' carrier rule reads two values from it.
    ''' </summary>
    Public Property PermitTransports() As Transports
        Get
            Return mobjTransports
        End Get
        Set(ByVal Value As Transports)
            mobjTransports = Value
        End Set
    End Property

    '---------- TradEPermission Codes ----------
    Public WriteOnly Property PartyDataTable() As DataTable
        Set(ByVal dtbRef As DataTable)
            ' Read only by Load_List_Choices on its first run, and replaced by btnAdd_Click after
            ' a reload. DropDown handlers ignore it and fetch a fresh table each time they open.
            mtblParty = dtbRef
        End Set
    End Property
    ''' <summary>
    ''' The in-carrier, importer and claimant short-code combos all use this array. Setting it after
    ''' the first Load_List_Choices takes effect only at the next DropDown or btnAdd_Click.
    ''' </summary>
    Public WriteOnly Property PartyShortCodeDataString() As String()
        Set(ByVal strCode As String())
            mastrPartyShortCode = strCode
        End Set
    End Property
    ''' <summary>
    ''' Used by the three CR-number combos in the same way as the short-code array.
    ''' </summary>
    Public WriteOnly Property PartyCRNumberDataString() As String()
        Set(ByVal strCode As String())
            mastrPartyCRNumber = strCode
        End Set
    End Property
    ''' <summary>
    ''' Used only by the in-carrier and importer name combos, since the claimant names are plain
    ''' text boxes.
    ''' </summary>
    Public WriteOnly Property PartyNameDataString() As String()
        Set(ByVal strCode As String())
            mastrPartyName = strCode
        End Set
    End Property
   
    ''' <summary>
    ''' Assigning the object wires its StateChange event to State_Change through WithEvents. While
    ''' it is Nothing, Check_State_Fields skips all rules and the controls keep their designed
    ''' states.
    ''' </summary>
    Public WriteOnly Property DeclarationField() As DeclarationField
        Set(ByVal objDeclarationField As DeclarationField)
            mobjDeclarationField = objDeclarationField
        End Set
    End Property
#End Region

#Region "Form Code"
    Private Sub Party03_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Fills the eight party combos only on the first call, guarded by mbolListLoaded. The claimant
    ''' has two combos because its names are text boxes. Later calls only clear the selection, so
    ''' the lists set up here stay until a DropDown handler or btnAdd_Click rebuilds them.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            If mbolListLoaded = False Then
                'Party List
                With Me.cmbInCarrierShortCode
                    ' The selection is dropped before the items are cleared, so no stale index
                    ' points past the emptied list.
                    .SelectedIndex = -1
                    .Items.Clear()
                    .LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
                    .SourceDataString = mastrPartyShortCode
                    ' If PartyDataTable was not set before the first call, the combos get the
                    ' string arrays but no table. Because mbolListLoaded is still set below, later
                    ' calls do not retry.
                    If mtblParty IsNot Nothing Then
                        .SourceDataTable = mtblParty
                    End If
                End With
                With Me.cmbInCarrierCRNumber
                    .SelectedIndex = -1
                    .Items.Clear()
                    .LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
                    .SourceDataString = mastrPartyCRNumber
                    If mtblParty IsNot Nothing Then
                        .SourceDataTable = mtblParty
                    End If
                End With
                With Me.cmbInCarrierName1
                    .SelectedIndex = -1
                    .Items.Clear()
                    .LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
                    .SourceDataString = mastrPartyName
                    If mtblParty IsNot Nothing Then
                        .SourceDataTable = mtblParty
                    End If
                End With
                With Me.cmbImporterShortCode
                    .SelectedIndex = -1
                    .Items.Clear()
                    .LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
                    .SourceDataString = mastrPartyShortCode
                    If mtblParty IsNot Nothing Then
                        .SourceDataTable = mtblParty
                    End If
                End With
                With Me.cmbImporterCRNumber
                    .SelectedIndex = -1
                    .Items.Clear()
                    .LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
                    .SourceDataString = mastrPartyCRNumber
                    If mtblParty IsNot Nothing Then
                        .SourceDataTable = mtblParty
                    End If
                End With
                With Me.cmbImporterName1
                    .SelectedIndex = -1
                    .Items.Clear()
                    .LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
                    .SourceDataString = mastrPartyName
                    If mtblParty IsNot Nothing Then
                        .SourceDataTable = mtblParty
                    End If
                End With
                With Me.cmbClaimantShortCode
                    .SelectedIndex = -1
                    .Items.Clear()
                    .LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
                    .SourceDataString = mastrPartyShortCode
                    If mtblParty IsNot Nothing Then
                        .SourceDataTable = mtblParty
                    End If
                End With
                With Me.cmbClaimantCRNumber
                    .SelectedIndex = -1
                    .Items.Clear()
                    .LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
                    .SourceDataString = mastrPartyCRNumber
                    If mtblParty IsNot Nothing Then
                        .SourceDataTable = mtblParty
                    End If
                End With

                ' Set after a full pass. CheckAndClear_Party03List empties the items but leaves
                ' this flag, so a later call would not refill them.
                mbolListLoaded = True
            Else
                'Party List
                With Me.cmbInCarrierShortCode
                    ' Repeat calls leave the items in place and only drop the selection, so
                    ' Bind_Controls can then write the party values into Text.
                    .SelectedIndex = -1
                End With
                With Me.cmbInCarrierCRNumber
                    .SelectedIndex = -1
                End With
                With Me.cmbInCarrierName1
                    .SelectedIndex = -1
                End With
                With Me.cmbImporterShortCode
                    .SelectedIndex = -1
                End With
                With Me.cmbImporterCRNumber
                    .SelectedIndex = -1
                End With
                With Me.cmbImporterName1
                    .SelectedIndex = -1
                End With
                With Me.cmbClaimantShortCode
                    .SelectedIndex = -1
                End With
                With Me.cmbClaimantCRNumber
                    .SelectedIndex = -1
                End With
            End If
        Catch exp As Exception
            Throw exp
        End Try
    End Sub

    ''' <summary>
    ''' Kept as a separate step so that Bind_Controls applies rule states before copying values into
    ''' the controls.
    ''' </summary>
    Private Sub Init_State()
        Call Check_State_Fields()
    End Sub

    ''' <summary>
    ''' Runs three rule methods on the DeclarationField, passing values from the header and
    ''' transports; the trailing empty strings and False are fixed arguments. Any StateChange event
    ''' the object raises goes to State_Change, which clears a party's values on Disable. Calling
    ''' this after values are bound can therefore empty controls the user has filled.
    ''' </summary>
    Public Sub Check_State_Fields()
        ' With no DeclarationField assigned, nothing runs, and mobjTransports and mobjHeader are
        ' not touched here.
        If mobjDeclarationField IsNot Nothing Then
            'Carrier Party  -----------------------------------------------
            mobjDeclarationField.ChangeStateInwardCarrierPartyRule01(mobjHeader.MessageType, mobjTransports.IsInTransAirSea(), mobjHeader.DeclarationType, mobjTransports.InTransportMode(), "", "")

            'Claimant Party  -----------------------------------------------
            mobjDeclarationField.ChangeStateClaimantPartyRule01(mobjHeader.MessageType, mobjHeader.DeclarationType)

            'Importer Party  -----------------------------------------------
            mobjDeclarationField.ChangeStateImporterPartyRule00(mobjHeader.MessageType, mobjHeader.DeclarationType, False, "", "")

        End If
    End Sub

    ''' <summary>
    ''' Public entry point that shows the current parties: lists first, then rule states, then
    ''' values. GetParty must have run, otherwise the party dereferences below throw and the
    ''' exception is rethrown to the caller instead of being shown.
    ''' </summary>
    Public Sub Bind_Controls()

        Try
            'Call procedure to load the List into the Combo Boxes
            Call Load_List_Choices()
            ' Rule states come before values, so a Disable notification clears the Party before
            ' its values are copied, and the controls end up matching the cleared object.
            Call Init_State()

            'In Carrier Party
            cmbInCarrierShortCode.Text = mobjPartyInCarrier.ShortCode
            ' Writing Text here does not raise the controls' Validated events, so no trader lookup
            ' runs while binding.
            cmbInCarrierCRNumber.Text = mobjPartyInCarrier.PartyCRNumber
            cmbInCarrierName1.Text = mobjPartyInCarrier.PartyName1
            txtInCarrierName2.Text = mobjPartyInCarrier.PartyName2

            'Importer Party
            cmbImporterShortCode.Text = mobjPartyImporter.ShortCode
            cmbImporterCRNumber.Text = mobjPartyImporter.PartyCRNumber
            ' Each importer name is copied to a local so that it can be shortened for display
            ' without changing the Party.
            Dim strImporterName1 As String = mobjPartyImporter.PartyName1
            Dim strImporterName2 As String = mobjPartyImporter.PartyName2
            ' Importer names are cut to their first 35 characters for display only. A 40-character
            ' PartyName1 shows its first 35 characters while the Party keeps all 40 until a
            ' Validated handler copies the control text back. Len returns 0 for Nothing, so a
            ' missing name skips the cut.
            If Len(strImporterName1) > 35 Then
                strImporterName1 = strImporterName1.Substring(0, 35)
            End If
            If Len(strImporterName2) > 35 Then
                strImporterName2 = strImporterName2.Substring(0, 35)
            End If
            cmbImporterName1.Text = strImporterName1
            txtImporterName2.Text = strImporterName2

            'Claimant Party
            cmbClaimantShortCode.Text = mobjPartyClaimant.ShortCode
            cmbClaimantCRNumber.Text = mobjPartyClaimant.PartyCRNumber
            txtClaimantPartyName1.Text = mobjPartyClaimant.PartyName1
            txtClaimantPartyName2.Text = mobjPartyClaimant.PartyName2
            ' The NRIC box shows ICNumber as stored, without the nationality prefix that the
            ' claimant lookups add.
            txtClaimantNRICPassport.Text = mobjPartyClaimant.ICNumber
            Dim strClaimantName1 As String = mobjPartyClaimant.Name1
            ' The claimant contact name is cut the same way at 100 characters. For example, a
            ' 120-character Name1 shows characters 1 to 100.
            If Len(strClaimantName1) > 100 Then
                strClaimantName1 = strClaimantName1.Substring(0, 100)
            End If
            txtClaimantName1.Text = strClaimantName1

        Catch exp As Exception
            Throw exp
        End Try

    End Sub

    ''' <summary>
    ''' Selects or creates the three parties. With a non-empty collection, each is fetched by the
    ''' header's JobNumber, CRNumber and UserID followed by a type code. For example, "J1", "C2",
    ''' "U3" and the in-carrier code give the key "J1C2U3CG". With an empty collection, a field is
    ''' created only while it is still Nothing, so a second call keeps the parties from an earlier
    ''' call.
    ''' </summary>
    Public Sub GetParty(ByVal objParties As Parties)

        Try
            'Get Parties

            If objParties.Count <> 0 Then
                'InCarrier
                mobjPartyInCarrier = objParties.GetItem(mobjHeader.JobNumber & mobjHeader.CRNumber & mobjHeader.UserID & "CG")

                ' Keys are filled in only when all four key fields are blank; a party with even
                ' one of them set is left untouched. The inner checks then set each blank field
                ' from the header or the type code. The .Trim calls require these string fields to
                ' be non-Nothing.
                If Len(mobjPartyInCarrier.JobNumber.Trim) = 0 And Len(mobjPartyInCarrier.CRNumber.Trim) = 0 And Len(mobjPartyInCarrier.UserID.Trim) = 0 And Len(mobjPartyInCarrier.Type.Trim) = 0 Then
                    If Len(mobjPartyInCarrier.JobNumber.Trim) = 0 Then mobjPartyInCarrier.JobNumber = mobjHeader.JobNumber
                    If Len(mobjPartyInCarrier.CRNumber.Trim) = 0 Then mobjPartyInCarrier.CRNumber = mobjHeader.CRNumber
                    If Len(mobjPartyInCarrier.UserID.Trim) = 0 Then mobjPartyInCarrier.UserID = mobjHeader.UserID
                    If Len(mobjPartyInCarrier.Type.Trim) = 0 Then mobjPartyInCarrier.Type = "CG"
                End If

                'Importer
                mobjPartyImporter = objParties.GetItem(mobjHeader.JobNumber & mobjHeader.CRNumber & mobjHeader.UserID & "IM")

                ' Same rule for the importer, with its own type code.
                If Len(mobjPartyImporter.JobNumber.Trim) = 0 And Len(mobjPartyImporter.CRNumber.Trim) = 0 And Len(mobjPartyImporter.UserID.Trim) = 0 And Len(mobjPartyImporter.Type.Trim) = 0 Then
                    If Len(mobjPartyImporter.JobNumber.Trim) = 0 Then mobjPartyImporter.JobNumber = mobjHeader.JobNumber
                    If Len(mobjPartyImporter.CRNumber.Trim) = 0 Then mobjPartyImporter.CRNumber = mobjHeader.CRNumber
                    If Len(mobjPartyImporter.UserID.Trim) = 0 Then mobjPartyImporter.UserID = mobjHeader.UserID
                    If Len(mobjPartyImporter.Type.Trim) = 0 Then mobjPartyImporter.Type = "IM"
                End If

                'Claimant
                mobjPartyClaimant = objParties.GetItem(mobjHeader.JobNumber & mobjHeader.CRNumber & mobjHeader.UserID & "CC")

                ' Same rule for the claimant, with its own type code.
                If Len(mobjPartyClaimant.JobNumber.Trim) = 0 And Len(mobjPartyClaimant.CRNumber.Trim) = 0 And Len(mobjPartyClaimant.UserID.Trim) = 0 And Len(mobjPartyClaimant.Type.Trim) = 0 Then
                    If Len(mobjPartyClaimant.JobNumber.Trim) = 0 Then mobjPartyClaimant.JobNumber = mobjHeader.JobNumber
                    If Len(mobjPartyClaimant.CRNumber.Trim) = 0 Then mobjPartyClaimant.CRNumber = mobjHeader.CRNumber
                    If Len(mobjPartyClaimant.UserID.Trim) = 0 Then mobjPartyClaimant.UserID = mobjHeader.UserID
                    If Len(mobjPartyClaimant.Type.Trim) = 0 Then mobjPartyClaimant.Type = "CC"
                End If


            Else

                ' Empty collection. New parties get the header's keys and their type code but are
                ' not added to objParties.
                If mobjPartyInCarrier Is Nothing Then
                    'Create New Party
                    mobjPartyInCarrier = New Party
                    'Setup the new instance of the UC Object with the header data
                    If Len(mobjPartyInCarrier.JobNumber.Trim) = 0 Then
                        mobjPartyInCarrier.JobNumber = mobjHeader.JobNumber
                    End If
                    If Len(mobjPartyInCarrier.CRNumber.Trim) = 0 Then
                        mobjPartyInCarrier.CRNumber = mobjHeader.CRNumber
                    End If
                    If Len(mobjPartyInCarrier.UserID.Trim) = 0 Then
                        mobjPartyInCarrier.UserID = mobjHeader.UserID
                    End If
                    If Len(mobjPartyInCarrier.Type.Trim) = 0 Then
                        mobjPartyInCarrier.Type = "CG"
                    End If
                End If

                If mobjPartyImporter Is Nothing Then
                    'Create New Party
                    mobjPartyImporter = New Party
                    'Setup the new instance of the UC Object with the header data
                    If Len(mobjPartyImporter.JobNumber.Trim) = 0 Then
                        mobjPartyImporter.JobNumber = mobjHeader.JobNumber
                    End If
                    If Len(mobjPartyImporter.CRNumber.Trim) = 0 Then
                        mobjPartyImporter.CRNumber = mobjHeader.CRNumber
                    End If
                    If Len(mobjPartyImporter.UserID.Trim) = 0 Then
                        mobjPartyImporter.UserID = mobjHeader.UserID
                    End If
                    If Len(mobjPartyImporter.Type.Trim) = 0 Then
                        mobjPartyImporter.Type = "IM"
                    End If
                End If

                If mobjPartyClaimant Is Nothing Then
                    'Create New Party
                    mobjPartyClaimant = New Party
                    'Setup the new instance of the UC Object with the header data
                    If Len(mobjPartyClaimant.JobNumber.Trim) = 0 Then
                        mobjPartyClaimant.JobNumber = mobjHeader.JobNumber
                    End If
                    If Len(mobjPartyClaimant.CRNumber.Trim) = 0 Then
                        mobjPartyClaimant.CRNumber = mobjHeader.CRNumber
                    End If
                    If Len(mobjPartyClaimant.UserID.Trim) = 0 Then
                        mobjPartyClaimant.UserID = mobjHeader.UserID
                    End If
                    If Len(mobjPartyClaimant.Type.Trim) = 0 Then
                        mobjPartyClaimant.Type = "CC"
                    End If

                End If


            End If
        Catch exp As Exception
            Throw exp
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when at least one field marked Mandatory has blank or whitespace-only text,
    ''' meaning something required is missing. The ElseIf chain stops at the first such field: a
    ''' blank mandatory in-carrier CR number returns True without checking the rest. Short-code
    ''' combos and the three Name2 boxes are never checked.
    ''' </summary>
    Public Function Required_Mandatory() As Boolean
        ' Starts as False, so a pane where no field is mandatory always passes.
        Dim blnRequiredMandatory As Boolean = False

        If cmbInCarrierCRNumber.Mandatory = True AndAlso Len(cmbInCarrierCRNumber.Text.Trim) = 0 Then
            blnRequiredMandatory = True
        ElseIf cmbInCarrierName1.Mandatory = True AndAlso Len(cmbInCarrierName1.Text.Trim) = 0 Then
            blnRequiredMandatory = True
        ElseIf cmbImporterCRNumber.Mandatory = True AndAlso Len(cmbImporterCRNumber.Text.Trim) = 0 Then
            blnRequiredMandatory = True
        ElseIf cmbImporterName1.Mandatory = True AndAlso Len(cmbImporterName1.Text.Trim) = 0 Then
            blnRequiredMandatory = True
        ElseIf cmbClaimantCRNumber.Mandatory = True AndAlso Len(cmbClaimantCRNumber.Text.Trim) = 0 Then
            blnRequiredMandatory = True
        ElseIf txtClaimantPartyName1.Mandatory = True AndAlso Len(txtClaimantPartyName1.Text.Trim) = 0 Then
            blnRequiredMandatory = True
        ElseIf txtClaimantNRICPassport.Mandatory = True AndAlso Len(txtClaimantNRICPassport.Text.Trim) = 0 Then
            blnRequiredMandatory = True
        ElseIf txtClaimantName1.Mandatory = True AndAlso Len(txtClaimantName1.Text.Trim) = 0 Then
            blnRequiredMandatory = True
        End If

        ' False means no mandatory field was found empty.
        Return blnRequiredMandatory
    End Function

    '---------- TradEPermission Codes ----------

    Private Sub cmbInCarrierShortCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbInCarrierShortCode.DropDown
        ' DropDown for the in-carrier short code. A non-blank typed value is saved into the party
        ' first. The whole list is then fetched again from PartyTraderDC on every opening, so
        ' records added elsewhere appear without btnAdd_Click.
        Dim objComboBox As CalnoRixComboBox
        Dim objDS As DataSet
        Dim objPartyTrader As Interfaces.IPartyTrader
        Dim tblPartyTrader As DataTable
        objComboBox = CType(sender, CalnoRixComboBox)
        tblPartyTrader = Nothing

        Try
            ' Blank text does not clear the party here; clearing is left to the Validated handler.
            If Len(objComboBox.Text.Trim) <> 0 Then
                mobjPartyInCarrier.ShortCode = objComboBox.Text
            End If
            ' A new PartyTraderDC is created for each opening and released right after LoadProxy.
            objPartyTrader = New TradEConnectDC.PartyTraderDC
            objDS = objPartyTrader.LoadProxy
            objPartyTrader = Nothing

            ' tblPartyTrader was set to Nothing just above, so this always takes the first table
            ' of the fetched DataSet. A DataSet without tables makes Tables(0) throw, which goes
            ' to the Catch.
            If tblPartyTrader Is Nothing Then
                tblPartyTrader = objDS.Tables(0)
            End If
            ' Items are cleared and rebound each time, with the short-code array as the string
            ' source and the fresh table as data. Invalidate makes the combo repaint with the new
            ' list.
            With Me.cmbInCarrierShortCode
                .Items.Clear()
                .LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
                .SourceDataString = mastrPartyShortCode
                .SourceDataTable = tblPartyTrader
                .Invalidate()
            End With
        Catch exp As Exception
            ' Errors are shown to the user and logged through CalnoRixExceptionEvent only for
            ' users in the Administrator role. They are always logged through ErrorDatabase.
            MessageBox.Show("InCarrier Short Code: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Resolves the in-carrier party from a typed or picked short code. The text is stored first
    ''' and then looked up with LoadRecordByShCd. A record counts as found when its InhouseShortCode
    ''' is not Nothing.
    ''' </summary>
    Private Sub cmbInCarrierShortCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbInCarrierShortCode.Validated
        'Look For values if if enetered manually
        Dim objComboBox As CalnoRixComboBox
        Dim objPartyTrader As Interfaces.IPartyTrader
        Dim objCodeStructure As structPartyTrader

        objComboBox = CType(sender, CalnoRixComboBox)
        Try
            mobjPartyInCarrier.ShortCode = objComboBox.Text
            If Len(objComboBox.Text.Trim) <> 0 Then
                objPartyTrader = New TradEConnectDC.PartyTraderDC
                objCodeStructure = objPartyTrader.LoadRecordByShCd(objComboBox.Text)
                objPartyTrader = Nothing
                'Code
                If objCodeStructure.InhouseShortCode IsNot Nothing Then
                    ' A found record supplies CR number and all three company name lines.
                    ' PartyName3 is stored even though no control on this pane shows it.
                    mobjPartyInCarrier.PartyCRNumber = objCodeStructure.CompanyCRNumber
                    mobjPartyInCarrier.PartyName1 = objCodeStructure.CompanyName1
                    mobjPartyInCarrier.PartyName2 = objCodeStructure.CompanyName2
                    mobjPartyInCarrier.PartyName3 = objCodeStructure.CompanyName3

                    ' Setting the sibling controls' Text does not raise their Validated events, so
                    ' their own lookups are not set off by this update.
                    cmbInCarrierCRNumber.Text = mobjPartyInCarrier.PartyCRNumber
                    cmbInCarrierName1.Text = mobjPartyInCarrier.PartyName1
                    txtInCarrierName2.Text = mobjPartyInCarrier.PartyName2
                Else
                    ' Unknown codes are not kept: the short code stored above is blanked along
                    ' with the other four fields, and the combo is emptied too.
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
                ' Blank input clears the short code, CR number and names together, so erasing the
                ' short code also erases the other in-carrier fields.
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
        Catch exp As Exception
            MessageBox.Show("InCarrier Short Code: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Same refresh as the short-code DropDown, using the CR-number array. A non-blank typed value
    ''' goes into PartyCRNumber first.
    ''' </summary>
    Private Sub cmbInCarrierCRNumber_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbInCarrierCRNumber.DropDown
        Dim objComboBox As CalnoRixComboBox
        Dim objDS As DataSet
        Dim objPartyTrader As Interfaces.IPartyTrader
        Dim tblPartyTrader As DataTable
        objComboBox = CType(sender, CalnoRixComboBox)
        tblPartyTrader = Nothing

        Try
            If Len(objComboBox.Text.Trim) <> 0 Then
                mobjPartyInCarrier.PartyCRNumber = objComboBox.Text
            End If
            objPartyTrader = New TradEConnectDC.PartyTraderDC
            objDS = objPartyTrader.LoadProxy
            objPartyTrader = Nothing

            If tblPartyTrader Is Nothing Then
                tblPartyTrader = objDS.Tables(0)
            End If
            With Me.cmbInCarrierCRNumber
                .Items.Clear()
                .LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
                .SourceDataString = mastrPartyCRNumber
                .SourceDataTable = tblPartyTrader
                .Invalidate()
            End With
        Catch exp As Exception
            MessageBox.Show("InCarrier CRNumber: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Resolves the in-carrier by CR number through LoadRecordByCRNo. A record counts as found when
    ''' its CompanyCRNumber is not Nothing.
    ''' </summary>
    Private Sub cmbInCarrierCRNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbInCarrierCRNumber.Validated
        'Look For values if if enetered manually
        Dim objComboBox As CalnoRixComboBox
        Dim objPartyTrader As Interfaces.IPartyTrader
        Dim objCodeStructure As structPartyTrader

        objComboBox = CType(sender, CalnoRixComboBox)
        Try
            mobjPartyInCarrier.PartyCRNumber = objComboBox.Text
            If Len(objComboBox.Text.Trim) <> 0 Then
                objPartyTrader = New TradEConnectDC.PartyTraderDC
                objCodeStructure = objPartyTrader.LoadRecordByCRNo(objComboBox.Text)
                objPartyTrader = Nothing
                'Code
                If objCodeStructure.CompanyCRNumber IsNot Nothing Then
                    ' A hit fills the short code and the three name lines. The CR number stays as
                    ' the user typed it.
                    mobjPartyInCarrier.ShortCode = objCodeStructure.InhouseShortCode
                    mobjPartyInCarrier.PartyName1 = objCodeStructure.CompanyName1
                    mobjPartyInCarrier.PartyName2 = objCodeStructure.CompanyName2
                    mobjPartyInCarrier.PartyName3 = objCodeStructure.CompanyName3

                    cmbInCarrierShortCode.Text = mobjPartyInCarrier.ShortCode
                    cmbInCarrierName1.Text = mobjPartyInCarrier.PartyName1
                    txtInCarrierName2.Text = mobjPartyInCarrier.PartyName2
                Else
                    ' Unlike a short-code miss, the typed CR number is kept in both the party and
                    ' the combo; only the short code and names are blanked.
                    mobjPartyInCarrier.ShortCode = ""
                    mobjPartyInCarrier.PartyName1 = ""
                    mobjPartyInCarrier.PartyName2 = ""
                    mobjPartyInCarrier.PartyName3 = ""

                    cmbInCarrierShortCode.Text = mobjPartyInCarrier.ShortCode
                    cmbInCarrierName1.Text = mobjPartyInCarrier.PartyName1
                    txtInCarrierName2.Text = mobjPartyInCarrier.PartyName2
                End If
            Else
                ' Blank CR number: the party keeps the blank CR number stored above, and the short
                ' code and names are cleared to match.
                mobjPartyInCarrier.ShortCode = ""
                mobjPartyInCarrier.PartyName1 = ""
                mobjPartyInCarrier.PartyName2 = ""
                mobjPartyInCarrier.PartyName3 = ""

                cmbInCarrierShortCode.Text = mobjPartyInCarrier.ShortCode
                cmbInCarrierName1.Text = mobjPartyInCarrier.PartyName1
                txtInCarrierName2.Text = mobjPartyInCarrier.PartyName2
            End If
        Catch exp As Exception
            MessageBox.Show("InCarrier CR Number: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Refetches the list for the in-carrier name combo, using the name array. A non-blank typed
    ''' name goes into PartyName1 first.
    ''' </summary>
    Private Sub cmbInCarrierName1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbInCarrierName1.DropDown
        Dim objComboBox As CalnoRixComboBox
        Dim objDS As DataSet
        Dim objPartyTrader As Interfaces.IPartyTrader
        Dim tblPartyTrader As DataTable
        objComboBox = CType(sender, CalnoRixComboBox)
        tblPartyTrader = Nothing

        Try
            If Len(objComboBox.Text.Trim) <> 0 Then
                mobjPartyInCarrier.PartyName1 = objComboBox.Text
            End If
            objPartyTrader = New TradEConnectDC.PartyTraderDC
            objDS = objPartyTrader.LoadProxy
            objPartyTrader = Nothing

            If tblPartyTrader Is Nothing Then
                tblPartyTrader = objDS.Tables(0)
            End If
            With Me.cmbInCarrierName1
                .Items.Clear()
                .LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
                .SourceDataString = mastrPartyName
                .SourceDataTable = tblPartyTrader
                .Invalidate()
            End With
        Catch exp As Exception
            MessageBox.Show("InCarrier Name 1: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Resolves the in-carrier by its first name line through LoadRecordByNam1. A record counts as
    ''' found when its CompanyName1 is not Nothing.
    ''' </summary>
    Private Sub cmbInCarrierName1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbInCarrierName1.Validated
        'Look For values if if enetered manually
        Dim objComboBox As CalnoRixComboBox
        Dim objPartyTrader As Interfaces.IPartyTrader
        Dim objCodeStructure As structPartyTrader

        objComboBox = CType(sender, CalnoRixComboBox)
        Try
            mobjPartyInCarrier.PartyName1 = objComboBox.Text
            If Len(objComboBox.Text.Trim) <> 0 Then
                objPartyTrader = New TradEConnectDC.PartyTraderDC
                objCodeStructure = objPartyTrader.LoadRecordByNam1(objComboBox.Text)
                objPartyTrader = Nothing
                'Code
                If objCodeStructure.CompanyName1 IsNot Nothing Then
                    ' A hit fills the short code, CR number and the other name lines, and keeps
                    ' the typed Name1.
                    mobjPartyInCarrier.ShortCode = objCodeStructure.InhouseShortCode
                    mobjPartyInCarrier.PartyCRNumber = objCodeStructure.CompanyCRNumber
                    mobjPartyInCarrier.PartyName2 = objCodeStructure.CompanyName2
                    mobjPartyInCarrier.PartyName3 = objCodeStructure.CompanyName3

                    cmbInCarrierShortCode.Text = mobjPartyInCarrier.ShortCode
                    cmbInCarrierCRNumber.Text = mobjPartyInCarrier.PartyCRNumber
                    txtInCarrierName2.Text = mobjPartyInCarrier.PartyName2
                Else
                    ' On a miss, focus moves to Name2 before the prompt. Answering Yes keeps the
                    ' typed name in PartyName1 and leaves the short code, CR number and Name2 as
                    ' they were.
                    txtInCarrierName2.Focus()
                    ' Answering No blanks the combo and all five party fields, and the sibling
                    ' controls follow.
                    If System.Windows.Forms.MessageBox.Show("The Party is not found in Party Code Maintenance.  Is this a new Party?", "Party Not Found", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) = DialogResult.No Then
                        objComboBox.Text = ""
                        mobjPartyInCarrier.ShortCode = ""
                        mobjPartyInCarrier.PartyCRNumber = ""
                        mobjPartyInCarrier.PartyName1 = ""
                        mobjPartyInCarrier.PartyName2 = ""
                        mobjPartyInCarrier.PartyName3 = ""

                        cmbInCarrierShortCode.Text = mobjPartyInCarrier.ShortCode
                        cmbInCarrierCRNumber.Text = mobjPartyInCarrier.PartyCRNumber
                        txtInCarrierName2.Text = mobjPartyInCarrier.PartyName2
                    End If
                End If
            Else
                ' Blank name: PartyName1 already holds the blank text, so only the other identity
                ' fields are cleared.
                mobjPartyInCarrier.ShortCode = ""
                mobjPartyInCarrier.PartyCRNumber = ""
                mobjPartyInCarrier.PartyName2 = ""
                mobjPartyInCarrier.PartyName3 = ""

                cmbInCarrierShortCode.Text = mobjPartyInCarrier.ShortCode
                cmbInCarrierCRNumber.Text = mobjPartyInCarrier.PartyCRNumber
                txtInCarrierName2.Text = mobjPartyInCarrier.PartyName2
            End If
        Catch exp As Exception
            MessageBox.Show("InCarrier Name 1: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Name2 has no lookup. Leaving the box copies its text, blank included, straight into
    ''' PartyName2, and this is the only place where a hand-typed Name2 reaches the party.
    ''' </summary>
    Private Sub txtInCarrierName2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInCarrierName2.Validated
        Dim objTextBox As CalnoRixTextBox
        objTextBox = CType(sender, CalnoRixTextBox)

        Try
            mobjPartyInCarrier.PartyName2 = objTextBox.Text
        Catch exp As Exception
            MessageBox.Show("InCarrier Name 2: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Importer short-code list refresh, working the same way as the in-carrier one.
    ''' </summary>
    Private Sub cmbImporterShortCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbImporterShortCode.DropDown
        Dim objComboBox As CalnoRixComboBox
        Dim objDS As DataSet
        Dim objPartyTrader As Interfaces.IPartyTrader
        Dim tblPartyTrader As DataTable
        objComboBox = CType(sender, CalnoRixComboBox)
        tblPartyTrader = Nothing

        Try
            If Len(objComboBox.Text.Trim) <> 0 Then
                mobjPartyImporter.ShortCode = objComboBox.Text
            End If
            objPartyTrader = New TradEConnectDC.PartyTraderDC
            objDS = objPartyTrader.LoadProxy
            objPartyTrader = Nothing

            If tblPartyTrader Is Nothing Then
                tblPartyTrader = objDS.Tables(0)
            End If
            With Me.cmbImporterShortCode
                .Items.Clear()
                .LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
                .SourceDataString = mastrPartyShortCode
                .SourceDataTable = tblPartyTrader
                .Invalidate()
            End With
        Catch exp As Exception
            MessageBox.Show("Importer Short Code: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Importer lookup by short code. Unlike the in-carrier version, PartyName3 is never touched. A
    ''' miss or blank input keeps the typed short code and clears the CR number and names.
    ''' </summary>
    Private Sub cmbImporterShortCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbImporterShortCode.Validated
        'Look For values if if enetered manually
        Dim objComboBox As CalnoRixComboBox
        Dim objPartyTrader As Interfaces.IPartyTrader
        Dim objCodeStructure As structPartyTrader

        objComboBox = CType(sender, CalnoRixComboBox)
        Try
            mobjPartyImporter.ShortCode = objComboBox.Text
            If Len(objComboBox.Text.Trim) <> 0 Then
                objPartyTrader = New TradEConnectDC.PartyTraderDC
                objCodeStructure = objPartyTrader.LoadRecordByShCd(objComboBox.Text)
                objPartyTrader = Nothing
                'Code
                If objCodeStructure.InhouseShortCode IsNot Nothing Then
                    ' On a hit, only the CR number and two name lines come from the trader record.
                    mobjPartyImporter.PartyCRNumber = objCodeStructure.CompanyCRNumber
                    mobjPartyImporter.PartyName1 = objCodeStructure.CompanyName1
                    mobjPartyImporter.PartyName2 = objCodeStructure.CompanyName2

                    cmbImporterCRNumber.Text = mobjPartyImporter.PartyCRNumber
                    Dim strImporterName1 As String = mobjPartyImporter.PartyName1
                    Dim strImporterName2 As String = mobjPartyImporter.PartyName2
                    ' Displayed names are capped at 35 characters as in Bind_Controls, while the
                    ' party keeps the full looked-up names.
                    If Len(strImporterName1) > 35 Then
                        strImporterName1 = strImporterName1.Substring(0, 35)
                    End If
                    If Len(strImporterName2) > 35 Then
                        strImporterName2 = strImporterName2.Substring(0, 35)
                    End If
                    cmbImporterName1.Text = strImporterName1
                    txtImporterName2.Text = strImporterName2
                Else
                    ' On a miss, the short code stored above stays in both the party and the
                    ' combo.
                    mobjPartyImporter.PartyCRNumber = ""
                    mobjPartyImporter.PartyName1 = ""
                    mobjPartyImporter.PartyName2 = ""

                    cmbImporterCRNumber.Text = mobjPartyImporter.PartyCRNumber
                    cmbImporterName1.Text = mobjPartyImporter.PartyName1
                    txtImporterName2.Text = mobjPartyImporter.PartyName2
                End If

            Else
                mobjPartyImporter.PartyCRNumber = ""
                mobjPartyImporter.PartyName1 = ""
                mobjPartyImporter.PartyName2 = ""

                cmbImporterCRNumber.Text = mobjPartyImporter.PartyCRNumber
                cmbImporterName1.Text = mobjPartyImporter.PartyName1
                txtImporterName2.Text = mobjPartyImporter.PartyName2
            End If
        Catch exp As Exception
            MessageBox.Show("Importer Short Code: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Importer CR-number list refresh, using the CR-number array.
    ''' </summary>
    Private Sub cmbImporterCRNumber_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbImporterCRNumber.DropDown
        Dim objComboBox As CalnoRixComboBox
        Dim objDS As DataSet
        Dim objPartyTrader As Interfaces.IPartyTrader
        Dim tblPartyTrader As DataTable
        objComboBox = CType(sender, CalnoRixComboBox)
        tblPartyTrader = Nothing

        Try
            If Len(objComboBox.Text.Trim) <> 0 Then
                mobjPartyImporter.PartyCRNumber = objComboBox.Text
            End If
            objPartyTrader = New TradEConnectDC.PartyTraderDC
            objDS = objPartyTrader.LoadProxy
            objPartyTrader = Nothing

            If tblPartyTrader Is Nothing Then
                tblPartyTrader = objDS.Tables(0)
            End If
            With Me.cmbImporterCRNumber
                .Items.Clear()
                .LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
                .SourceDataString = mastrPartyCRNumber
                .SourceDataTable = tblPartyTrader
                .Invalidate()
            End With
        Catch exp As Exception
            MessageBox.Show("Importer CRNumber: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Importer lookup by CR number through LoadRecordByCRNo. A miss or blank input keeps the CR
    ''' number and clears the short code and names. Looked-up names are shown capped at 35
    ''' characters.
    ''' </summary>
    Private Sub cmbImporterCRNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbImporterCRNumber.Validated
        'Look For values if if enetered manually
        Dim objComboBox As CalnoRixComboBox
        Dim objPartyTrader As Interfaces.IPartyTrader
        Dim objCodeStructure As structPartyTrader

        objComboBox = CType(sender, CalnoRixComboBox)
        Try
            mobjPartyImporter.PartyCRNumber = objComboBox.Text
            If Len(objComboBox.Text.Trim) <> 0 Then
                objPartyTrader = New TradEConnectDC.PartyTraderDC
                objCodeStructure = objPartyTrader.LoadRecordByCRNo(objComboBox.Text)
                objPartyTrader = Nothing
                'Code
                If objCodeStructure.CompanyCRNumber IsNot Nothing Then
                    mobjPartyImporter.ShortCode = objCodeStructure.InhouseShortCode
                    mobjPartyImporter.PartyName1 = objCodeStructure.CompanyName1
                    mobjPartyImporter.PartyName2 = objCodeStructure.CompanyName2

                    cmbImporterShortCode.Text = mobjPartyImporter.ShortCode
                    Dim strImporterName1 As String = mobjPartyImporter.PartyName1
                    Dim strImporterName2 As String = mobjPartyImporter.PartyName2
                    If Len(strImporterName1) > 35 Then
                        strImporterName1 = strImporterName1.Substring(0, 35)
                    End If
                    If Len(strImporterName2) > 35 Then
                        strImporterName2 = strImporterName2.Substring(0, 35)
                    End If
                    cmbImporterName1.Text = strImporterName1
                    txtImporterName2.Text = strImporterName2
                Else
                    mobjPartyImporter.ShortCode = ""
                    mobjPartyImporter.PartyName1 = ""
                    mobjPartyImporter.PartyName2 = ""

                    cmbImporterShortCode.Text = mobjPartyImporter.ShortCode
                    cmbImporterName1.Text = mobjPartyImporter.PartyName1
                    txtImporterName2.Text = mobjPartyImporter.PartyName2
                End If
            Else
                ' Blank input clears the short code and names; the blank CR number was already
                ' stored above.
                mobjPartyImporter.ShortCode = ""
                mobjPartyImporter.PartyName1 = ""
                mobjPartyImporter.PartyName2 = ""

                cmbImporterShortCode.Text = mobjPartyImporter.ShortCode
                cmbImporterName1.Text = mobjPartyImporter.PartyName1
                txtImporterName2.Text = mobjPartyImporter.PartyName2
            End If
        Catch exp As Exception
            MessageBox.Show("Importer CR Number: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

    ''' <summary>
    ''' The importer name combo gets its table from LoadProxyBy35CompanyName1. Every other list on
    ''' this pane uses LoadProxy.
    ''' </summary>
    Private Sub cmbImporterName1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbImporterName1.DropDown
        Dim objComboBox As CalnoRixComboBox
        Dim objDS As DataSet
        Dim objPartyTrader As Interfaces.IPartyTrader
        Dim tblPartyTrader As DataTable
        objComboBox = CType(sender, CalnoRixComboBox)
        tblPartyTrader = Nothing

        Try
            If Len(objComboBox.Text.Trim) <> 0 Then
                mobjPartyImporter.PartyName1 = objComboBox.Text
            End If
            objPartyTrader = New TradEConnectDC.PartyTraderDC
            objDS = objPartyTrader.LoadProxyBy35CompanyName1()
            objPartyTrader = Nothing

            If tblPartyTrader Is Nothing Then
                tblPartyTrader = objDS.Tables(0)
            End If
            With Me.cmbImporterName1
                .Items.Clear()
                .LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
                .SourceDataString = mastrPartyName
                .SourceDataTable = tblPartyTrader
                .Invalidate()
            End With
        Catch exp As Exception
            MessageBox.Show("Importer Name 1: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Importer lookup by first name line through LoadRecordByCompanyName1, not the in-carrier's
    ''' LoadRecordByNam1. A hit fills the short code, CR number and Name2, and the Name2 box is set
    ''' without the 35-character cap.
    ''' </summary>
    Private Sub cmbImporterName1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbImporterName1.Validated
        'Look For values if if enetered manually

        Dim objComboBox As CalnoRixComboBox
        Dim objPartyTrader As Interfaces.IPartyTrader
        Dim objCodeStructure As structPartyTrader

        objComboBox = CType(sender, CalnoRixComboBox)
        Try
            mobjPartyImporter.PartyName1 = objComboBox.Text
            If Len(objComboBox.Text.Trim) <> 0 Then
                objPartyTrader = New TradEConnectDC.PartyTraderDC
                objCodeStructure = objPartyTrader.LoadRecordByCompanyName1(objComboBox.Text)
                objPartyTrader = Nothing
                'Code
                If objCodeStructure.CompanyName1 IsNot Nothing Then
                    mobjPartyImporter.ShortCode = objCodeStructure.InhouseShortCode
                    mobjPartyImporter.PartyCRNumber = objCodeStructure.CompanyCRNumber
                    mobjPartyImporter.PartyName2 = objCodeStructure.CompanyName2

                    cmbImporterShortCode.Text = mobjPartyImporter.ShortCode
                    cmbImporterCRNumber.Text = mobjPartyImporter.PartyCRNumber
                    txtImporterName2.Text = mobjPartyImporter.PartyName2
                Else
                    ' On a miss this shows the same new-party prompt as the in-carrier. No clears
                    ' the importer; Yes keeps the typed name and leaves the other fields as they
                    ' were.
                    txtImporterName2.Focus()
                    If System.Windows.Forms.MessageBox.Show("The Party is not found in Party Code Maintenance.  Is this a new Party?", "Party Not Found", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) = DialogResult.No Then
                        objComboBox.Text = ""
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
                ' Blank name clears the short code, CR number and Name2, since PartyName1 already
                ' holds the blank text.
                mobjPartyImporter.ShortCode = ""
                mobjPartyImporter.PartyCRNumber = ""
                mobjPartyImporter.PartyName2 = ""

                cmbImporterShortCode.Text = mobjPartyImporter.ShortCode
                cmbImporterCRNumber.Text = mobjPartyImporter.PartyCRNumber
                txtImporterName2.Text = mobjPartyImporter.PartyName2
            End If
        Catch exp As Exception
            MessageBox.Show("Importer Name 1: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the importer Name2 box back to the party. After Bind_Controls has shortened a long
    ''' name, validating this box stores the 35-character text.
    ''' </summary>
    Private Sub txtImporterName2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImporterName2.Validated
        Dim objTextBox As CalnoRixTextBox
        objTextBox = CType(sender, CalnoRixTextBox)

        Try
            mobjPartyImporter.PartyName2 = objTextBox.Text
        Catch exp As Exception
            MessageBox.Show("Importer Name 2: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Claimant short-code list refresh, working the same way as for the other parties.
    ''' </summary>
    Private Sub cmbClaimantShortCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbClaimantShortCode.DropDown
        Dim objComboBox As CalnoRixComboBox
        Dim objDS As DataSet
        Dim objPartyTrader As Interfaces.IPartyTrader
        Dim tblPartyTrader As DataTable
        objComboBox = CType(sender, CalnoRixComboBox)
        tblPartyTrader = Nothing

        Try
            If Len(objComboBox.Text.Trim) <> 0 Then
                mobjPartyClaimant.ShortCode = objComboBox.Text
            End If
            objPartyTrader = New TradEConnectDC.PartyTraderDC
            objDS = objPartyTrader.LoadProxy
            objPartyTrader = Nothing

            If tblPartyTrader Is Nothing Then
                tblPartyTrader = objDS.Tables(0)
            End If
            With Me.cmbClaimantShortCode
                .Items.Clear()
                .LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
                .SourceDataString = mastrPartyShortCode
                .SourceDataTable = tblPartyTrader
                .Invalidate()
            End With
        Catch exp As Exception
            MessageBox.Show("Claimant Short Code: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Claimant lookup by short code. Besides the CR number and company names, it also takes the
    ''' contact person's IC number and three name lines from the trader record. A miss or blank
    ''' input keeps the typed short code and clears all eight other fields.
    ''' </summary>
    Private Sub cmbClaimantShortCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbClaimantShortCode.Validated
        'Look For values if if enetered manually
        Dim objComboBox As CalnoRixComboBox
        Dim objPartyTrader As Interfaces.IPartyTrader
        Dim objCodeStructure As structPartyTrader

        objComboBox = CType(sender, CalnoRixComboBox)
        Try
            mobjPartyClaimant.ShortCode = objComboBox.Text
            If Len(objComboBox.Text.Trim) <> 0 Then
                objPartyTrader = New TradEConnectDC.PartyTraderDC
                objCodeStructure = objPartyTrader.LoadRecordByShCd(objComboBox.Text)
                objPartyTrader = Nothing
                'Code
                If objCodeStructure.InhouseShortCode IsNot Nothing Then
                    mobjPartyClaimant.PartyCRNumber = objCodeStructure.CompanyCRNumber
                    mobjPartyClaimant.PartyName1 = objCodeStructure.CompanyName1
                    mobjPartyClaimant.PartyName2 = objCodeStructure.CompanyName2
                    mobjPartyClaimant.PartyName3 = objCodeStructure.CompanyName3
                    ' The contact fields are filled only from the trader record; this pane shows
                    ' ICNumber and Name1 but not Name2 or Name3.
                    mobjPartyClaimant.ICNumber = objCodeStructure.ContactPersonICNumber
                    mobjPartyClaimant.Name1 = objCodeStructure.ContactPersonName1
                    mobjPartyClaimant.Name2 = objCodeStructure.ContactPersonName2
                    mobjPartyClaimant.Name3 = objCodeStructure.ContactPersonName3

                    cmbClaimantCRNumber.Text = mobjPartyClaimant.PartyCRNumber
                    txtClaimantPartyName1.Text = mobjPartyClaimant.PartyName1
                    txtClaimantPartyName2.Text = mobjPartyClaimant.PartyName2
                    ' The NRIC box shows the first character of ContactPersonNationality in front
                    ' of the IC number. For example, nationality "Abc" and IC "123" show "A123"
                    ' while ICNumber keeps "123". If the box is later validated, the prefixed text
                    ' replaces ICNumber.
                    txtClaimantNRICPassport.Text = Mid(objCodeStructure.ContactPersonNationality, 1, 1) & mobjPartyClaimant.ICNumber
                    Dim strClaimantName1 As String = mobjPartyClaimant.Name1
                    ' The displayed contact name is capped at 100 characters, as in Bind_Controls.
                    If Len(strClaimantName1) > 100 Then
                        strClaimantName1 = strClaimantName1.Substring(0, 100)
                    End If
                    txtClaimantName1.Text = strClaimantName1
                Else
                    ' On a miss, the short code stored above stays in the party and the combo.
                    mobjPartyClaimant.PartyCRNumber = ""
                    mobjPartyClaimant.PartyName1 = ""
                    mobjPartyClaimant.PartyName2 = ""
                    mobjPartyClaimant.PartyName3 = ""
                    mobjPartyClaimant.ICNumber = ""
                    mobjPartyClaimant.Name1 = ""
                    mobjPartyClaimant.Name2 = ""
                    mobjPartyClaimant.Name3 = ""

                    cmbClaimantCRNumber.Text = mobjPartyClaimant.PartyCRNumber
                    txtClaimantPartyName1.Text = mobjPartyClaimant.PartyName1
                    txtClaimantPartyName2.Text = mobjPartyClaimant.PartyName2
                    txtClaimantNRICPassport.Text = mobjPartyClaimant.ICNumber
                    txtClaimantName1.Text = mobjPartyClaimant.Name1
                End If
            Else
                mobjPartyClaimant.PartyCRNumber = ""
                mobjPartyClaimant.PartyName1 = ""
                mobjPartyClaimant.PartyName2 = ""
                mobjPartyClaimant.PartyName3 = ""
                mobjPartyClaimant.ICNumber = ""
                mobjPartyClaimant.Name1 = ""
                mobjPartyClaimant.Name2 = ""
                mobjPartyClaimant.Name3 = ""

                cmbClaimantCRNumber.Text = mobjPartyClaimant.PartyCRNumber
                txtClaimantPartyName1.Text = mobjPartyClaimant.PartyName1
                txtClaimantPartyName2.Text = mobjPartyClaimant.PartyName2
                txtClaimantNRICPassport.Text = mobjPartyClaimant.ICNumber
                txtClaimantName1.Text = mobjPartyClaimant.Name1
            End If
        Catch exp As Exception
            MessageBox.Show("Claimant Short Code: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Claimant CR-number list refresh, using the CR-number array.
    ''' </summary>
    Private Sub cmbClaimantCRNumber_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbClaimantCRNumber.DropDown
        Dim objComboBox As CalnoRixComboBox
        Dim objDS As DataSet
        Dim objPartyTrader As Interfaces.IPartyTrader
        Dim tblPartyTrader As DataTable
        objComboBox = CType(sender, CalnoRixComboBox)
        tblPartyTrader = Nothing

        Try
            If Len(objComboBox.Text.Trim) <> 0 Then
                mobjPartyClaimant.PartyCRNumber = objComboBox.Text
            End If
            objPartyTrader = New TradEConnectDC.PartyTraderDC
            objDS = objPartyTrader.LoadProxy
            objPartyTrader = Nothing

            If tblPartyTrader Is Nothing Then
                tblPartyTrader = objDS.Tables(0)
            End If
            With Me.cmbClaimantCRNumber
                .Items.Clear()
                .LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
                .SourceDataString = mastrPartyCRNumber
                .SourceDataTable = tblPartyTrader
                .Invalidate()
            End With
        Catch exp As Exception
            MessageBox.Show("Claimant CRNumber: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Claimant lookup by CR number through LoadRecordByCRNo. A hit fills the same contact fields
    ''' as the short-code lookup, including the nationality prefix on the NRIC box.
    ''' </summary>
    Private Sub cmbClaimantCRNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbClaimantCRNumber.Validated
        'Look For values if if enetered manually
        Dim objComboBox As CalnoRixComboBox
        Dim objPartyTrader As Interfaces.IPartyTrader
        Dim objCodeStructure As structPartyTrader

        objComboBox = CType(sender, CalnoRixComboBox)
        Try
            mobjPartyClaimant.PartyCRNumber = objComboBox.Text
            If Len(objComboBox.Text.Trim) <> 0 Then
                objPartyTrader = New TradEConnectDC.PartyTraderDC
                objCodeStructure = objPartyTrader.LoadRecordByCRNo(objComboBox.Text)
                objPartyTrader = Nothing
                'Code
                If objCodeStructure.CompanyCRNumber IsNot Nothing Then
                    ' A hit also overwrites the short code with the record's InhouseShortCode.
                    mobjPartyClaimant.ShortCode = objCodeStructure.InhouseShortCode
                    mobjPartyClaimant.PartyName1 = objCodeStructure.CompanyName1
                    mobjPartyClaimant.PartyName2 = objCodeStructure.CompanyName2
                    mobjPartyClaimant.PartyName3 = objCodeStructure.CompanyName3
                    mobjPartyClaimant.ICNumber = objCodeStructure.ContactPersonICNumber
                    mobjPartyClaimant.Name1 = objCodeStructure.ContactPersonName1
                    mobjPartyClaimant.Name2 = objCodeStructure.ContactPersonName2
                    mobjPartyClaimant.Name3 = objCodeStructure.ContactPersonName3

                    cmbClaimantShortCode.Text = mobjPartyClaimant.ShortCode
                    txtClaimantPartyName1.Text = mobjPartyClaimant.PartyName1
                    txtClaimantPartyName2.Text = mobjPartyClaimant.PartyName2
                    txtClaimantNRICPassport.Text = Mid(objCodeStructure.ContactPersonNationality, 1, 1) & mobjPartyClaimant.ICNumber
                    Dim strClaimantName1 As String = mobjPartyClaimant.Name1
                    If Len(strClaimantName1) > 100 Then
                        strClaimantName1 = strClaimantName1.Substring(0, 100)
                    End If
                    txtClaimantName1.Text = strClaimantName1
                Else
                    ' On a miss, and below for blank input, the short code and its combo keep
                    ' their previous values. Only the company names, IC number and contact names
                    ' are cleared.
                    mobjPartyClaimant.PartyName1 = ""
                    mobjPartyClaimant.PartyName2 = ""
                    mobjPartyClaimant.PartyName3 = ""
                    mobjPartyClaimant.ICNumber = ""
                    mobjPartyClaimant.Name1 = ""
                    mobjPartyClaimant.Name2 = ""
                    mobjPartyClaimant.Name3 = ""

                    txtClaimantPartyName1.Text = mobjPartyClaimant.PartyName1
                    txtClaimantPartyName2.Text = mobjPartyClaimant.PartyName2
                    txtClaimantNRICPassport.Text = mobjPartyClaimant.ICNumber
                    txtClaimantName1.Text = mobjPartyClaimant.Name1
                End If
            Else
                mobjPartyClaimant.PartyName1 = ""
                mobjPartyClaimant.PartyName2 = ""
                mobjPartyClaimant.PartyName3 = ""
                mobjPartyClaimant.ICNumber = ""
                mobjPartyClaimant.Name1 = ""
                mobjPartyClaimant.Name2 = ""
                mobjPartyClaimant.Name3 = ""

                txtClaimantPartyName1.Text = mobjPartyClaimant.PartyName1
                txtClaimantPartyName2.Text = mobjPartyClaimant.PartyName2
                txtClaimantNRICPassport.Text = mobjPartyClaimant.ICNumber
                txtClaimantName1.Text = mobjPartyClaimant.Name1
            End If
        Catch exp As Exception
            MessageBox.Show("Claimant CR Number: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

    ''' <summary>
    ''' The claimant company name boxes are plain text with no lookup, so their Validated handlers
    ''' only copy text into the party.
    ''' </summary>
    Private Sub txtClaimantPartyName1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtClaimantPartyName1.Validated
        Dim objTextBox As CalnoRixTextBox
        objTextBox = CType(sender, CalnoRixTextBox)

        Try
            mobjPartyClaimant.PartyName1 = objTextBox.Text
        Catch exp As Exception
            MessageBox.Show("Claimant Party Name 1: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Same as Name1: the box text, blank included, replaces PartyName2.
    ''' </summary>
    Private Sub txtClaimantPartyName2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtClaimantPartyName2.Validated
        Dim objTextBox As CalnoRixTextBox
        objTextBox = CType(sender, CalnoRixTextBox)

        Try
            mobjPartyClaimant.PartyName2 = objTextBox.Text
        Catch exp As Exception
            MessageBox.Show("Claimant Party Name 2: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Whatever the box shows becomes ICNumber, including a nationality prefix added by a lookup.
    ''' </summary>
    Private Sub txtClaimantNRICPassport_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtClaimantNRICPassport.Validated
        Dim objTextBox As CalnoRixTextBox
        objTextBox = CType(sender, CalnoRixTextBox)

        Try
            mobjPartyClaimant.ICNumber = objTextBox.Text
        Catch exp As Exception
            MessageBox.Show("Claimant NRIC/Passport: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the full box text into Name1. No 100-character cap is applied here; the cap is
    ''' applied only when values are written into the box.
    ''' </summary>
    Private Sub txtClaimantName1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtClaimantName1.Validated
        Dim objTextBox As CalnoRixTextBox
        objTextBox = CType(sender, CalnoRixTextBox)

        Try
            mobjPartyClaimant.Name1 = objTextBox.Text
        Catch exp As Exception
            MessageBox.Show("Claimant Name 1: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Declared WithEvents so that its StateChange event reaches State_Change. It is set only
    ''' through the DeclarationField property.
    ''' </summary>
    Private WithEvents mobjDeclarationField As DeclarationField

    ''' <summary>
    ''' Applies a field-state notification. The sender is a string "Type=State", split at its first
    ''' "=". For example, "ClaimantParty=Mandatory" has "=" at position 14, so Substring(14) gives
    ''' "Mandatory" and Substring(0, 13) gives "ClaimantParty". A blank sender leaves both parts
    ''' empty and matches no case. Text without "=" makes Substring(0, -1) throw, and that exception
    ''' is shown and logged.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Dim strSender As String
        Dim strType As String
        Dim strState As String
        Try
            ' The Object sender is converted to String by VB's implicit rules. A value that cannot
            ' be converted throws into the Catch.
            strSender = sender
            strType = ""
            strState = ""
            If Len(Trim(strSender)) > 0 Then
                strState = strSender.Substring(InStr(1, strSender, "="))
                strType = strSender.Substring(0, InStr(1, strSender, "=") - 1)
            End If

            ' Type names not listed here are ignored. In every case the short-code control is
            ' either disabled together with the party or set to Optional, so it never becomes
            ' Mandatory, while the CR and name controls take the state as given.
            Select Case strType
                Case "InCarrierParty"
                    If strState = "Disable" Then
                        ' Values are cleared before the control is disabled, so a disabled party
                        ' never keeps data in either the controls or the Party object.
                        Clear_Values_InCarrierParty()
                        Call ChangeState(Me.cmbInCarrierShortCode, strState)
                    Else
                        Call ChangeState(Me.cmbInCarrierShortCode, "Optional")
                    End If
                    Call ChangeState(Me.cmbInCarrierCRNumber, strState)
                    Call ChangeState(Me.cmbInCarrierName1, strState)
                Case "ClaimantParty"
                    If strState = "Disable" Then
                        Clear_Values_ClaimantParty()
                        Call ChangeState(Me.cmbClaimantShortCode, strState)
                        ' Claimant Name2 is switched with Enabled directly instead of ChangeState.
                        ' It is off only for Disable and on for every other state.
                        Me.txtClaimantPartyName2.Enabled = False
                    Else
                        Call ChangeState(Me.cmbClaimantShortCode, "Optional")
                        Me.txtClaimantPartyName2.Enabled = True
                    End If
                    ' All four claimant identity boxes follow the state, so a Mandatory
                    ' notification makes the contact name and NRIC required as well.
                    Call ChangeState(Me.cmbClaimantCRNumber, strState)
                    Call ChangeState(Me.txtClaimantPartyName1, strState)
                    Call ChangeState(Me.txtClaimantName1, strState)
                    Call ChangeState(Me.txtClaimantNRICPassport, strState)
                    If strState = "Mandatory" Then
                        Me.txtClaimantPartyName2.Enabled = True
                    End If
                Case "ImporterParty"
                    If strState = "Disable" Then
                        Clear_Values_ImporterParty()
                        Call ChangeState(Me.cmbImporterShortCode, strState)
                    Else
                        Call ChangeState(Me.cmbImporterShortCode, "Optional")
                    End If
                    Call ChangeState(Me.cmbImporterCRNumber, strState)
                    Call ChangeState(Me.cmbImporterName1, strState)

            End Select
            strState = Nothing
            strType = Nothing

        Catch exp As Exception
            ' Unlike Bind_Controls, this handler does not rethrow: a malformed notification is
            ' reported and the controls keep their previous states.
            MessageBox.Show("TradEConnect Error at Party03-State_Change: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by three Add buttons. It runs Add_PartyTraders, fetches the trader table again into
    ''' mtblParty, and rebinds every party combo to it. Each group's control text is saved before
    ''' the rebind and written back afterwards.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd1.Click, btnAdd2.Click, btnAdd3.Click
        Dim objPartyTrader As Interfaces.IPartyTrader

        Dim objDS As DataSet

        Dim strTempInCarrierShortCode As String = ""
        Dim strTempInCarrierCRNumber As String = ""
        Dim strTempInCarrierName1 As String = ""
        Dim strTempInCarrierName2 As String = ""

        Dim strTempImporterShortCode As String = ""
        Dim strTempImporterCRNumber As String = ""
        Dim strTempImporterName1 As String = ""
        Dim strTempImporterName2 As String = ""

        Dim strTempClaimantShortCode As String = ""
        Dim strTempClaimantCRNumber As String = ""
        Dim strTempClaimantPartyName1 As String = ""
        Dim strTempClaimantPartyName2 As String = ""
        Dim strTempClaimantNRICPassport As String = ""
        Dim strTempClaimantName1 As String = ""

        Try

            ' Add_PartyTraders runs before the fetch below, so the fetched table reflects whatever
            ' it changed. An exception in either call skips all rebinding.
            Call LoadCodeMaintenance.Add_PartyTraders()

            objPartyTrader = New TradEConnectDC.PartyTraderDC
            ' The first table of the fresh DataSet replaces the one supplied through
            ' PartyDataTable, and every combo below binds to it.
            objDS = objPartyTrader.LoadProxy

            'Party
            mtblParty = objDS.Tables(0)

            'Store values that may be lost after changing the list
            strTempInCarrierShortCode = cmbInCarrierShortCode.Text
            strTempInCarrierCRNumber = cmbInCarrierCRNumber.Text
            strTempInCarrierName1 = cmbInCarrierName1.Text
            strTempInCarrierName2 = txtInCarrierName2.Text

            ' The in-carrier combos are rebound with the same steps as the first run of
            ' Load_List_Choices, plus Invalidate to repaint.
            With Me.cmbInCarrierShortCode
                .SelectedIndex = -1
                .Items.Clear()
                .LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
                .SourceDataString = mastrPartyShortCode
                If mtblParty IsNot Nothing Then
                    .SourceDataTable = mtblParty
                End If
                .Invalidate()
            End With
            With Me.cmbInCarrierCRNumber
                .SelectedIndex = -1
                .Items.Clear()
                .LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
                .SourceDataString = mastrPartyCRNumber
                If mtblParty IsNot Nothing Then
                    .SourceDataTable = mtblParty
                End If
                .Invalidate()
            End With
            With Me.cmbInCarrierName1
                .SelectedIndex = -1
                .Items.Clear()
                .LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
                .SourceDataString = mastrPartyName
                If mtblParty IsNot Nothing Then
                    .SourceDataTable = mtblParty
                End If
                .Invalidate()
            End With

            'Set back all the existing values
            'Party
            cmbInCarrierShortCode.Text = strTempInCarrierShortCode
            ' Writing the text back touches only the controls and does not run the Validated
            ' lookups. The Party objects keep whatever the last Validated handler stored.
            cmbInCarrierCRNumber.Text = strTempInCarrierCRNumber
            cmbInCarrierName1.Text = strTempInCarrierName1
            txtInCarrierName2.Text = strTempInCarrierName2

            'Store values that may be lost after changing the list
            strTempImporterShortCode = cmbImporterShortCode.Text
            strTempImporterCRNumber = cmbImporterCRNumber.Text
            strTempImporterName1 = cmbImporterName1.Text
            strTempImporterName2 = txtImporterName2.Text

            ' The importer combos are rebound the same way, including the name combo, which here
            ' takes the LoadProxy table and not the one its DropDown uses.
            With Me.cmbImporterShortCode
                .SelectedIndex = -1
                .Items.Clear()
                .LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
                .SourceDataString = mastrPartyShortCode
                If mtblParty IsNot Nothing Then
                    .SourceDataTable = mtblParty
                End If
                .Invalidate()
            End With
            With Me.cmbImporterCRNumber
                .SelectedIndex = -1
                .Items.Clear()
                .LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
                .SourceDataString = mastrPartyCRNumber
                If mtblParty IsNot Nothing Then
                    .SourceDataTable = mtblParty
                End If
                .Invalidate()
            End With
            With Me.cmbImporterName1
                .SelectedIndex = -1
                .Items.Clear()
                .LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
                .SourceDataString = mastrPartyName
                If mtblParty IsNot Nothing Then
                    .SourceDataTable = mtblParty
                End If
                .Invalidate()
            End With

            'Set back all the existing values
            'Party
            cmbImporterShortCode.Text = strTempImporterShortCode
            cmbImporterCRNumber.Text = strTempImporterCRNumber
            cmbImporterName1.Text = strTempImporterName1
            txtImporterName2.Text = strTempImporterName2

            'Claimant

            'Store values that may be lost after changing the list
            strTempClaimantShortCode = cmbClaimantShortCode.Text
            strTempClaimantCRNumber = cmbClaimantCRNumber.Text
            strTempClaimantPartyName1 = txtClaimantPartyName1.Text
            strTempClaimantPartyName2 = txtClaimantPartyName2.Text
            strTempClaimantNRICPassport = txtClaimantNRICPassport.Text
            strTempClaimantName1 = txtClaimantName1.Text

            ' Only the two claimant combos are rebound. The four claimant text boxes are saved and
            ' written back unchanged.
            With Me.cmbClaimantShortCode
                .SelectedIndex = -1
                .Items.Clear()
                .LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
                .SourceDataString = mastrPartyShortCode
                If mtblParty IsNot Nothing Then
                    .SourceDataTable = mtblParty
                End If
                .Invalidate()
            End With
            With Me.cmbClaimantCRNumber
                .SelectedIndex = -1
                .Items.Clear()
                .LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
                .SourceDataString = mastrPartyCRNumber
                If mtblParty IsNot Nothing Then
                    .SourceDataTable = mtblParty
                End If
                .Invalidate()
            End With

            'Set back all the existing values
            'Party
            cmbClaimantShortCode.Text = strTempClaimantShortCode
            cmbClaimantCRNumber.Text = strTempClaimantCRNumber
            txtClaimantPartyName1.Text = strTempClaimantPartyName1
            txtClaimantPartyName2.Text = strTempClaimantPartyName2
            txtClaimantNRICPassport.Text = strTempClaimantNRICPassport
            txtClaimantName1.Text = strTempClaimantName1

        Catch exp As Exception
            MessageBox.Show("TradEConnect Error at Party03-btnAdd1_Click: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        Finally
            ' The locals are released whether the reload succeeded or not.
            objPartyTrader = Nothing
            objDS = Nothing

            strTempInCarrierShortCode = Nothing
            strTempInCarrierCRNumber = Nothing
            strTempInCarrierName1 = Nothing
            strTempInCarrierName2 = Nothing
            strTempImporterShortCode = Nothing
            strTempImporterCRNumber = Nothing
            strTempImporterName1 = Nothing
            strTempImporterName2 = Nothing
            strTempClaimantShortCode = Nothing
            strTempClaimantCRNumber = Nothing
            strTempClaimantPartyName1 = Nothing
            strTempClaimantPartyName2 = Nothing
            strTempClaimantNRICPassport = Nothing
            strTempClaimantName1 = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Clears the in-carrier controls and, when the party exists, its short code, CR number and
    ''' names. Key fields such as JobNumber and Type keep the values GetParty gave them. It is
    ''' called from State_Change on Disable.
    ''' </summary>
    Private Sub Clear_Values_InCarrierParty()
        cmbInCarrierShortCode.Text = ""
        cmbInCarrierCRNumber.Text = ""
        cmbInCarrierName1.Text = ""
        txtInCarrierName2.Text = ""
        If mobjPartyInCarrier IsNot Nothing Then
            mobjPartyInCarrier.ShortCode = ""
            mobjPartyInCarrier.PartyCRNumber = ""
            mobjPartyInCarrier.PartyName1 = ""
            mobjPartyInCarrier.PartyName2 = ""
            mobjPartyInCarrier.PartyName3 = ""
        End If
    End Sub

    ''' <summary>
    ''' Same for the importer, except that PartyName3 is not cleared; no code in this class handles
    ''' the importer's PartyName3.
    ''' </summary>
    Private Sub Clear_Values_ImporterParty()
        cmbImporterShortCode.Text = ""
        cmbImporterCRNumber.Text = ""
        cmbImporterName1.Text = ""
        txtImporterName2.Text = ""
        If mobjPartyImporter IsNot Nothing Then
            mobjPartyImporter.ShortCode = ""
            mobjPartyImporter.PartyCRNumber = ""
            mobjPartyImporter.PartyName1 = ""
            mobjPartyImporter.PartyName2 = ""
        End If
    End Sub

    ''' <summary>
    ''' Clearing the claimant also blanks the contact person's IC number and all three contact name
    ''' lines.
    ''' </summary>
    Private Sub Clear_Values_ClaimantParty()
        cmbClaimantShortCode.Text = ""
        cmbClaimantCRNumber.Text = ""
        txtClaimantPartyName1.Text = ""
        txtClaimantPartyName2.Text = ""
        txtClaimantNRICPassport.Text = ""
        txtClaimantName1.Text = ""
        If mobjPartyClaimant IsNot Nothing Then
            mobjPartyClaimant.ShortCode = ""
            mobjPartyClaimant.PartyCRNumber = ""
            mobjPartyClaimant.PartyName1 = ""
            mobjPartyClaimant.PartyName2 = ""
            mobjPartyClaimant.PartyName3 = ""
            mobjPartyClaimant.ICNumber = ""
            mobjPartyClaimant.Name1 = ""
            mobjPartyClaimant.Name2 = ""
            mobjPartyClaimant.Name3 = ""
        End If
    End Sub

    ''' <summary>
    ''' Empties the item lists of all eight combos, skipping those already empty. Text, the Party
    ''' objects and mbolListLoaded are left alone, so the lists come back only through a DropDown or
    ''' btnAdd_Click.
    ''' </summary>
    Public Sub CheckAndClear_Party03List()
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
        If cmbClaimantShortCode.Items.Count <> 0 Then
            cmbClaimantShortCode.Items.Clear()
        End If
        If cmbClaimantCRNumber.Items.Count <> 0 Then
            cmbClaimantCRNumber.Items.Clear()
        End If
    End Sub

#End Region

End Class
