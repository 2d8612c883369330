Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.QuareVel
Imports QuareVel.Business.Rules
Imports TradEConnectDC

''' <summary>
''' The form's shell: how the main window and the explorers create it and hand it a declaration,
''' and how each tab binds its sections when it is first shown.
''' </summary>
Partial Public Class frmTranshipmentMovementDeclaration

    Public Sub New(ByRef objTranshipmentMovement As UC.TranshipmentMovement)
        InitializeComponent()
        mobjTranshipmentMovement = objTranshipmentMovement
        mstrXMLPath = CalnoRixRegReader.getXMLDirectory
        mobjCalculator = New CalnoRix.Windows.Control.QuareVel.Calculator
        bolfrmBWClosed = True
    End Sub

    Public WriteOnly Property RecordType() As String
        Set(ByVal value As String)
            mstrRecordType = value
        End Set
    End Property

    Public WriteOnly Property CRNumber() As String
        Set(ByVal value As String)
            mstrCRNumber = value
        End Set
    End Property

    Public WriteOnly Property UserID() As String
        Set(ByVal value As String)
            mstrUserID = value
        End Set
    End Property

    Public WriteOnly Property MailboxID() As String
        Set(ByVal value As String)
            mstrMailboxID = value
        End Set
    End Property

    ''' <summary>
    ''' Call after the properties above: binds the Header tab; the other tabs bind when selected.
    ''' Save stays off until the Summary tab's declaration indicator turns it on.
    ''' </summary>
    Public Sub Bind_Controls()
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        tsStatusMailboxID.Text = mstrMailboxID
        tsStatusDateFormat.Text = DateTime.Now.ToString

        mobjDeclarationField = New DeclarationField
        mobjDeclarationFieldChanged = New DeclarationFieldChanged

        If mstrRecordType = "New" Then
            mobjTranshipmentMovement.TradeNetMessage.DateCreated = DateTime.Now
            mobjTranshipmentMovement.Header.DeclarantID = mstrMailboxID
        End If

        HeaderInitialize(mobjTranshipmentMovement.Header, mobjTranshipmentMovement.Cargo, mobjTranshipmentMovement.Items, mobjTranshipmentMovement.HeaderCustomsProcedureCodes)

        ChangeState_MenuItem("&Save", False)
        tsbtnSave.Enabled = False
    End Sub

    ''' <summary>
    ''' Closing validates the active field only, as on Windows; Mono's Close would validate every
    ''' field of every section and raise their reminders for fields never entered.
    ''' </summary>
    Public Overrides Function ValidateChildren() As Boolean
        Return Validate()
    End Function

    Private Sub DoMainTab(ByVal iMainTab As Integer)
        With mobjTranshipmentMovement
            Select Case iMainTab
                Case 1
                    CargoInitialize(.Cargo, .CargoTransportEquipments, .Header, .Items)
                Case 2
                    TransportInitialize(.Transports, .Header, .Parties, .Cargo, .Items)
                Case 3
                    PartyInitialize(.Parties, .Header, .Transports, .Cargo)
                Case 4
                    DocumentsInitialize(.Header, .Licences, .SupportingDocRefs)
                Case 5
                    ItemsInitialize(.Items, .Header, .Cargo, .Transports, .Parties)
                Case 6
                    SummaryInitialize(.Summary, .Header, .HeaderRemarks, .Items, .Transports, .Cargo)
            End Select
        End With
    End Sub

#Region " Transport "
    ''' <summary>
    ''' Finds the stored inward ("in") and outward ("ou") transports, or starts them from the header,
    ''' loads the lookups both sides use and binds the inward side.
    ''' </summary>
    Private Sub TransportInitialize(ByRef objTransports As UC.Transports, ByVal objHeader As UC.Header, _
                                    ByVal objParties As UC.Parties, ByVal objCargo As UC.Cargo, ByVal objItems As UC.Items)
        ' The transports the pages hold go back into the declaration first, as leaving the
        ' Transport page puts them: a transport typed on the page open at save is kept.
        If InTransport011.PermitTransport IsNot Nothing Then
            objTransports.Clear()
            objTransports.Add(InTransport011.PermitTransport)
            If OutTransport011.PermitTransport IsNot Nothing Then objTransports.Add(OutTransport011.PermitTransport)
        End If
        mobjInTransport = FindTransport(objTransports, objHeader, "in", 1)
        mobjOutTransport = FindTransport(objTransports, objHeader, "ou", 2)

        If mdaTransportMode Is Nothing Then
            mdaTransportMode = New CalnoRixDataAccess
            mdaTransportMode.XMLFileName = mstrXMLPath & "TransportMode.xml"
        End If
        If mdsTransportMode Is Nothing Then mdsTransportMode = mdaTransportMode.GetData
        If mtblTransportMode Is Nothing Then mtblTransportMode = mdsTransportMode.Tables(0)
        If mastrTransportMode Is Nothing Then mastrTransportMode = New String() {"Code", "Description"}

        If mdaVesselTypeCode Is Nothing Then
            mdaVesselTypeCode = New CalnoRixDataAccess
            mdaVesselTypeCode.XMLFileName = mstrXMLPath & "VesselType.xml"
        End If
        If mdsVesselTypeCode Is Nothing Then mdsVesselTypeCode = mdaVesselTypeCode.GetData
        If mtblVesselTypeCode Is Nothing Then mtblVesselTypeCode = mdsVesselTypeCode.Tables(0)
        If mastrVesselTypeCode Is Nothing Then mastrVesselTypeCode = New String() {"Vessel_Type_Code", "Vessel_Type_Description"}

        If mastrInternationalPortCode Is Nothing Then mastrInternationalPortCode = New String() {"Port_Code", "Port_Name"}
        If mastrInternationalPortName Is Nothing Then mastrInternationalPortName = New String() {"Port_Name", "Port_Code"}
        If mastrCountry Is Nothing Then mastrCountry = New String() {"Country_Code", "Country_Name"}
        If mastrCountryName Is Nothing Then mastrCountryName = New String() {"Country_Name", "Country_Code"}

        DoTransportTab(0, objTransports, objHeader, objParties, objCargo, objItems)
    End Sub

    Private Function FindTransport(ByVal objTransports As UC.Transports, ByVal objHeader As UC.Header, _
                                   ByVal strDirection As String, ByVal intSequence As Integer) As UC.Transport
        Dim objTransport As UC.Transport = Nothing
        If objTransports.Count <> 0 Then
            objTransport = objTransports.GetItem(objHeader.JobNumber & objHeader.CRNumber & objHeader.UserID & strDirection)
        End If
        If objTransport Is Nothing Then
            objTransport = New UC.Transport
            objTransport.JobNumber = objHeader.JobNumber
            objTransport.CRNumber = objHeader.CRNumber
            objTransport.UserID = objHeader.UserID
            objTransport.Direction = strDirection.ToUpper
            objTransport.SequenceNumber = intSequence
        End If
        Return objTransport
    End Function

    ''' <summary>
    ''' Binds the sections of transport tab 0 (inward) or 1 (outward).
    ''' </summary>
    Private Sub DoTransportTab(ByVal iTransportTab As Integer, ByRef objTransports As UC.Transports, ByVal objHeader As UC.Header, _
                               ByVal objParties As UC.Parties, ByVal objCargo As UC.Cargo, ByVal objItems As UC.Items)
        Select Case iTransportTab
            Case 0
                InTransport011.PermitTransport = mobjInTransport
                InTransport011.PermitHeader = objHeader
                InTransport011.PermitParties = objParties
                InTransport011.PermitCargo = objCargo
                InTransport011.TransportModeCodeDataTable = mtblTransportMode
                InTransport011.TransportModeCodeDataString = mastrTransportMode
                InTransport011.PortOfLoadingCodeDataString = mastrInternationalPortCode
                InTransport011.PortOfLoadingNameDataString = mastrInternationalPortName
                InTransport011.DeclarationField = mobjDeclarationField
                InTransport011.Bind_Controls()

                InTransport01A1.PermitHeader = objHeader
                InTransport01A1.PermitCargo = objCargo
                InTransport01A1.PermitTransport = mobjInTransport
                InTransport01A1.DeclarationField = mobjDeclarationField
                InTransport01A1.Bind_Controls()

                InTransport021.PermitHeader = objHeader
                InTransport021.PermitCargo = objCargo
                InTransport021.PermitTransport = mobjInTransport
                InTransport021.DeclarationField = mobjDeclarationField
                InTransport021.Bind_Controls()
            Case 1
                OutTransport011.PermitTransport = mobjOutTransport
                OutTransport011.PermitHeader = objHeader
                OutTransport011.PermitCargo = objCargo
                OutTransport011.PermitParties = objParties
                OutTransport011.PermitItems = objItems
                OutTransport011.TransportModeCodeDataTable = mtblTransportMode
                OutTransport011.TransportModeCodeDataString = mastrTransportMode
                OutTransport011.PortOfDischargeCodeDataString = mastrInternationalPortCode
                OutTransport011.PortOfDischargeNameDataString = mastrInternationalPortName
                OutTransport011.DeclarationField = mobjDeclarationField
                OutTransport011.Bind_Controls()

                OutTransport01B1.PermitHeader = objHeader
                OutTransport01B1.PermitTransport = mobjOutTransport
                OutTransport01B1.DeclarationField = mobjDeclarationField
                OutTransport01B1.Bind_Controls()

                OutTransport041.DeclarationField = mobjDeclarationField
                OutTransport041.PermitHeader = objHeader
                OutTransport041.PermitItems = objItems
                OutTransport041.PermitTransport = mobjOutTransport
                OutTransport041.PortCodeDataString = mastrInternationalPortCode
                OutTransport041.NextPortNameDataString = mastrInternationalPortName
                OutTransport041.FinalPortNameDataString = mastrInternationalPortName
                OutTransport041.CountryCodeDataString = mastrCountry
                OutTransport041.CountryNameDataString = mastrCountryName
                OutTransport041.Bind_Controls()

                OutTransport021.PermitHeader = objHeader
                OutTransport021.PermitCargo = objCargo
                OutTransport021.PermitTransport = mobjOutTransport
                OutTransport021.VesselTypeCodeDataTable = mtblVesselTypeCode
                OutTransport021.VesselTypeCodeDataString = mastrVesselTypeCode
                OutTransport021.DeclarationField = mobjDeclarationField
                OutTransport021.Bind_Controls()

                OutTransport031.PermitHeader = objHeader
                OutTransport031.PermitItems = objItems
                OutTransport031.PermitTransport = mobjOutTransport
                OutTransport031.CountryCodeDataString = mastrCountry
                OutTransport031.CountryNameDataString = mastrCountryName
                OutTransport031.DeclarationField = mobjDeclarationField
                OutTransport031.Bind_Controls()
        End Select
    End Sub

    ''' <summary>
    ''' Marks the transport page being left and binds the one entered.
    ''' </summary>
    Private Sub tabTransport_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabTransport.SelectedIndexChanged
        Static intPreviousTab As Integer = 0
        Try
            If tabTransport.SelectedIndex <> intPreviousTab Then
                tabTransport.TabPages(intPreviousTab).ImageIndex = If(RequiredMandatory(tabTransport.TabPages(intPreviousTab)), 0, -1)
                mbolRequiredMandatory = False
            End If
            With mobjTranshipmentMovement
                DoTransportTab(tabTransport.SelectedIndex, .Transports, .Header, .Parties, .Cargo, .Items)
            End With
            intPreviousTab = tabTransport.SelectedIndex
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error:tabTransport_SelectedIndexChanged " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region

#Region " Party "
    ''' <summary>
    ''' Hands each party section the parties of the declaration, binds the declarant tab and
    ''' selects it; the other party tabs bind when selected (all of them when editing).
    ''' </summary>
    Private Sub PartyInitialize(ByRef objParties As UC.Parties, ByVal objHeader As UC.Header, _
                                ByVal objTransports As UC.Transports, ByVal objCargo As UC.Cargo)
        ' The parties the pages hold go back into the declaration first, as leaving a party page
        ' puts them: a party typed on the page still open is not replaced by a blank one.
        objParties.PutBack(objHeader.JobNumber & objHeader.CRNumber & objHeader.UserID, Party011.PermitPartyDeclarant, Party011.PermitPartyDeclaring, Party03A1.PermitPartyInCarrier, Party03A1.PermitPartyImporter, _
                           Party02B1.PermitPartyOutCarrier, Party02B1.PermitPartyConsignee, Party02B1.PermitPartyUltimateConsignee, Party061.PermitPartyFreightForwarder, Party052.PermitPartyHandlingAgent)
        Party011.DeclarationField = mobjDeclarationField
        Party011.PermitHeader = objHeader
        Party011.Check_State_Fields()
        Party011.GetParty(objParties)
        Party03A1.PermitHeader = objHeader
        Party03A1.GetParty(objParties)
        Party061.PermitHeader = objHeader
        Party061.GetParty(objParties)
        Party02B1.PermitHeader = objHeader
        Party02B1.GetParty(objParties)
        Party052.PermitHeader = objHeader
        Party052.GetParty(objParties)
        If mstrRecordType = "Edit" Then
            DoPartyTab(1, objParties, objHeader, objTransports, objCargo)
            DoPartyTab(2, objParties, objHeader, objTransports, objCargo)
            DoPartyTab(3, objParties, objHeader, objTransports, objCargo)
            DoPartyTab(4, objParties, objHeader, objTransports, objCargo)
        End If
        tabParty.SelectTab(0)
        DoPartyTab(0, objParties, objHeader, objTransports, objCargo)
    End Sub

    Private Sub DoPartyTab(ByVal iPartyTab As Integer, ByRef objParties As UC.Parties, ByVal objHeader As UC.Header, _
                           ByVal objTransports As UC.Transports, ByVal objCargo As UC.Cargo)
        Select Case iPartyTab
            Case 0
                If mastrPartyTraderShortCode Is Nothing Then mastrPartyTraderShortCode = New String(2) {"Inhouse_Short_Code", "Company_CR_Number", "Company_Name_1"}
                If mastrPartyTraderCRNumber Is Nothing Then mastrPartyTraderCRNumber = New String(2) {"Company_CR_Number", "Inhouse_Short_Code", "Company_Name_1"}
                If mastrPartyTraderName1 Is Nothing Then mastrPartyTraderName1 = New String(2) {"Company_Name_1", "Inhouse_Short_Code", "Company_CR_Number"}
                Party011.PermitHeader = objHeader
                Party011.PermitParties = objParties
                Party011.PartyShortCodeDataString = mastrPartyTraderShortCode
                Party011.PartyCRNumberDataString = mastrPartyTraderCRNumber
                Party011.PartyNameDataString = mastrPartyTraderName1
                Party011.UserID = mstrUserID
                Party011.DeclarationField = mobjDeclarationField
                Party011.Bind_Controls()
            Case 1
                PartyTab2Initialize(objHeader, objParties, objTransports, objCargo)
            Case 2
                PartyTab3Initialize(objHeader, objParties)
            Case 3
                PartyTab4Initialize(objHeader, objParties, objTransports, objCargo)
            Case 4
                PartyTab5Initialize(objHeader, objParties, objTransports, objCargo)
        End Select
    End Sub
#End Region

End Class
