Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.QuareVel
Imports QuareVel.Business.Rules
Imports TradEConnectDC

''' <summary>
''' The form's shell: how frmInNonPaymentUpdateReference creates it and hands it the update, and
''' how each tab binds its sections when it is shown.
''' </summary>
Partial Public Class frmInNonPaymentUpdate

    Public Sub New(ByRef objInNonPaymentUpdate As UC.InNonPaymentUpdate)
        InitializeComponent()
        mobjInNonPaymentUpdate = objInNonPaymentUpdate
        mstrXMLPath = CalnoRixRegReader.getXMLDirectory
        mobjCalculator = New Calculator
        bolfrmBWClosed = True
    End Sub

    ''' <summary>
    ''' Closing validates the field being edited only, as Windows does. Mono's Close validates every
    ''' field of every section, and the invoice and item sections then remind once per field that
    ''' no invoice or item has been added.
    ''' </summary>
    Public Overrides Function ValidateChildren() As Boolean
        Return Validate()
    End Function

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
    ''' The job number of the permit the update was built from, shown on the Amendment tab.
    ''' </summary>
    Public WriteOnly Property JobNumberRef() As String
        Set(ByVal value As String)
            mstrJobNumberRef = value
        End Set
    End Property

    ''' <summary>
    ''' Call after the properties above: binds the Amendment tab; the other tabs bind when selected.
    ''' </summary>
    Public Sub Bind_Controls()
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        tsStatusMailboxID.Text = mstrMailboxID
        tsStatusDateFormat.Text = DateTime.Now.ToString

        mobjDeclarationField = New DeclarationField
        mobjDeclarationFieldChanged = New DeclarationFieldChanged
        tabInNonPaymentUpdate.DrawMode = TabDrawMode.OwnerDrawFixed

        If mstrRecordType = "New" Then
            mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage.DateCreated = DateTime.Now
            mobjInNonPaymentUpdate.InNonPayment.Header.DeclarantID = mstrMailboxID
        End If

        DoMainTab(0)

        ChangeState_MenuItem("&Save", mobjInNonPaymentUpdate.InNonPayment.Header.DeclarationIndicator)
        tsbtnSave.Enabled = mobjInNonPaymentUpdate.InNonPayment.Header.DeclarationIndicator
    End Sub

    Private Sub DoMainTab(ByVal iMainTab As Integer)
        With mobjInNonPaymentUpdate.InNonPayment
            Select Case iMainTab
                Case 0
                    AmendmentInitialize(mobjInNonPaymentUpdate.InNonPaymentUpdate, .Header, mobjInNonPaymentUpdate.InNonPaymentUpdate.Amendment, _
                                        mobjInNonPaymentUpdate.InNonPaymentUpdate.Amendment.AmendmentReasonsS, mobjInNonPaymentUpdate.InNonPaymentUpdate.Amendment.ExtensionReasonsS)
                Case 1
                    HeaderInitialize(.Header, .Cargo, .Items, .HeaderCustomsProcedureCodes)
                Case 2
                    CargoInitialize(.Cargo, .CargoTransportEquipments, .Header, .Items)
                Case 3
                    TransportInitialize(.Transports, .Header, .Parties, .Cargo, .Items)
                Case 4
                    PartyInitialize(.Parties, .Header, .Transports, .Cargo)
                Case 5
                    DocumentsInitialize(.Header, .Licences, .SupportingDocRefs)
                Case 6
                    InvoicesInitialize(.Invoices, .Header, .Cargo, .Items)
                Case 7
                    ItemsInitialize(.Items, .Header, .Cargo, .Transports, .Parties, .Invoices)
                Case 8
                    SummaryInitialize(.Summary, .Header, .HeaderRemarks, .Items, .Transports, .Cargo)
            End Select
        End With
    End Sub

    Private Sub HeaderInitialize(ByRef objHeader As UC.Header, ByVal objCargo As UC.Cargo, ByVal objItems As UC.Items, _
                                 ByRef objHeaderCustomsProcedureCodes As UC.HeaderCustomsProcedureCodes)
        mobjHeaderCustomsProcedureCodes = objHeaderCustomsProcedureCodes
        If mdaDeclarationType Is Nothing Then
            mdaDeclarationType = New CalnoRixDataAccess
            mdaDeclarationType.XMLFileName = mstrXMLPath & "INPDeclarationType.xml"
        End If
        If mdsDeclarationType Is Nothing Then mdsDeclarationType = mdaDeclarationType.GetData
        If mtblDeclarationType Is Nothing Then mtblDeclarationType = mdsDeclarationType.Tables(0)
        If mastrDeclarationType Is Nothing Then mastrDeclarationType = New String() {"Code", "Description"}

        If mdaBGIndicator Is Nothing Then
            mdaBGIndicator = New CalnoRixDataAccess
            mdaBGIndicator.XMLFileName = mstrXMLPath & "BankerGuaranteeIndicator.xml"
        End If
        If mdsBGIndicator Is Nothing Then mdsBGIndicator = mdaBGIndicator.GetData
        If mtblBGIndicator Is Nothing Then mtblBGIndicator = mdsBGIndicator.Tables(0)
        If mastrBGIndicator Is Nothing Then mastrBGIndicator = New String() {"Code", "Description"}
        If mastrPreviousPermitNumber Is Nothing Then mastrPreviousPermitNumber = New String() {"Permit_Number", "Job_Number"}

        Header011.PermitHeader = objHeader
        Header011.PermitCargo = objCargo
        Header011.PermitItems = objItems
        Header011.DeclarationTypeCodeDataTable = mtblDeclarationType
        Header011.DeclarationTypeCodeDataString = mastrDeclarationType
        Header011.DeclarationField = mobjDeclarationField
        Header011.Bind_Controls()

        Header021.PermitHeader = objHeader
        Header021.BankerGuaranteeIndicatorDataTable = mtblBGIndicator
        Header021.BankerGuaranteeIndicatorDataString = mastrBGIndicator
        Header021.PreviousPermitNumberDataString = mastrPreviousPermitNumber
        Header021.DeclarationField = mobjDeclarationField
        Header021.Bind_Controls()

        If mtblCPCProcedureCodeLinkHS Is Nothing Then
            mobjCPCProcedureCodeLinkHS = New CustomsProcedureCodeLinkHSDC
            mdsCPCProcedureCodeLinkHS = mobjCPCProcedureCodeLinkHS.LoadCustomsProcedureCode()
            mobjCPCProcedureCodeLinkHS = Nothing
            mtblCPCProcedureCodeLinkHS = mdsCPCProcedureCodeLinkHS.Tables(0)
        End If
        Header031.PermitHeader = objHeader
        Header031.PermitCustomsProcedureCodes = objHeaderCustomsProcedureCodes
        Header031.CustomsProcedureCodeLinkHSDataTable = mtblCPCProcedureCodeLinkHS
        Header031.DeclarationField = mobjDeclarationField
        Header031.Bind_Controls()
    End Sub

    Private Sub CargoInitialize(ByRef objCargo As UC.Cargo, ByRef objCargoTransportEquipments As UC.CargoTransportEquipments, _
                                ByVal objHeader As UC.Header, ByVal objItems As UC.Items)
        If Len(Trim(objCargo.CRNumber)) = 0 Then
            objCargo.CRNumber = objHeader.CRNumber
            objCargo.JobNumber = objHeader.JobNumber
            objCargo.UserID = objHeader.UserID
        End If
        If mdaCargoPackingType Is Nothing Then
            mdaCargoPackingType = New CalnoRixDataAccess
            mdaCargoPackingType.XMLFileName = mstrXMLPath & "CargoPackingType.xml"
        End If
        If mdsCargoPackingType Is Nothing Then mdsCargoPackingType = mdaCargoPackingType.GetData
        If mtblCargoPackingType Is Nothing Then mtblCargoPackingType = mdsCargoPackingType.Tables(0)
        If mastrCargoPackingType Is Nothing Then mastrCargoPackingType = New String() {"Code", "Description"}
        If mastrSingaporePlaceShortCode Is Nothing Then mastrSingaporePlaceShortCode = New String() {"Inhouse_Short_Code", "Place_Code", "Place_Description", "Place_Name_Address_1"}
        If mastrSingaporePlaceCode Is Nothing Then mastrSingaporePlaceCode = New String() {"Place_Code", "Place_Description", "Place_Name_Address_1"}
        If mastrSingaporePlaceDescription Is Nothing Then mastrSingaporePlaceDescription = New String() {"Place_Description", "Place_Code", "Place_Name_Address_1"}

        If mdaContainerType Is Nothing Then
            mdaContainerType = New CalnoRixDataAccess
            mdaContainerType.XMLFileName = mstrXMLPath & "ContainerType.xml"
        End If
        If mdsContainerType Is Nothing Then mdsContainerType = mdaContainerType.GetData
        If mtblContainerType Is Nothing Then mtblContainerType = mdsContainerType.Tables(0)
        If mdaContainerSize Is Nothing Then
            mdaContainerSize = New CalnoRixDataAccess
            mdaContainerSize.XMLFileName = mstrXMLPath & "ContainerSize.xml"
        End If
        If mdsContainerSize Is Nothing Then mdsContainerSize = mdaContainerSize.GetData
        If mtblContainerSize Is Nothing Then mtblContainerSize = mdsContainerSize.Tables(0)

        Cargo011.PermitHeader = objHeader
        Cargo011.PermitCargo = objCargo
        Cargo011.PermitItems = objItems
        Cargo011.PermitTransports = mobjInNonPaymentUpdate.InNonPayment.Transports
        Cargo011.CargoPackingTypeDataTable = mtblCargoPackingType
        Cargo011.CargoPackingTypeDataString = mastrCargoPackingType
        Cargo011.SingaporePlaceShortCodeDataString = mastrSingaporePlaceShortCode
        Cargo011.SingaporePlaceCodeDataString = mastrSingaporePlaceCode
        Cargo011.SingaporePlaceDescriptionDataString = mastrSingaporePlaceDescription
        Cargo011.DeclarationField = mobjDeclarationField
        Cargo011.Bind_Controls()

        Cargo021.PermitHeader = objHeader
        Cargo021.PermitCargo = objCargo
        Cargo021.PermitItems = objItems
        Cargo021.DeclarationField = mobjDeclarationField
        Cargo021.Bind_Controls()

        Container1.PermitHeader = objHeader
        Container1.PermitCargo = objCargo
        Container1.PermitContainers = objCargoTransportEquipments
        Container1.ContainerTypeDataTable = mtblContainerType
        Container1.ContainerSizeDataTable = mtblContainerSize
        Container1.DeclarationField = mobjDeclarationField
        Container1.Bind_Controls()
    End Sub

    ''' <summary>
    ''' Finds the stored inward ("IN") and outward ("OU") transports, or starts them from the
    ''' header, loads the lookups both sides use and binds both transport tabs. The same two objects
    ''' stay bound while the form is open.
    ''' </summary>
    Private Sub TransportInitialize(ByRef objTransports As UC.Transports, ByVal objHeader As UC.Header, _
                                    ByVal objParties As UC.Parties, ByVal objCargo As UC.Cargo, ByVal objItems As UC.Items)
        If mobjInTransport Is Nothing Then mobjInTransport = FindTransport(objTransports, objHeader, "IN", 1)
        If mobjOutTransport Is Nothing Then mobjOutTransport = FindTransport(objTransports, objHeader, "OU", 2)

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
        DoTransportTab(1, objTransports, objHeader, objParties, objCargo, objItems)
    End Sub

    ''' <summary>
    ''' The saved transport of the direction, or a new one keyed on the header. GetItem hands back a
    ''' blank transport (no direction) when none is saved.
    ''' </summary>
    Private Function FindTransport(ByVal objTransports As UC.Transports, ByVal objHeader As UC.Header, ByVal strDirection As String, ByVal intSequence As Integer) As UC.Transport
        Dim objTransport As UC.Transport = objTransports.GetItem(objHeader.JobNumber & objHeader.CRNumber & objHeader.UserID & strDirection)
        If Len(Trim(objTransport.Direction)) = 0 Then
            objTransport.JobNumber = objHeader.JobNumber
            objTransport.CRNumber = objHeader.CRNumber
            objTransport.UserID = objHeader.UserID
            objTransport.Direction = strDirection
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

                OutTransport01B2.PermitHeader = objHeader
                OutTransport01B2.PermitTransport = mobjOutTransport
                OutTransport01B2.DeclarationField = mobjDeclarationField
                OutTransport01B2.Bind_Controls()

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

                OutTransport041.PermitHeader = objHeader
                OutTransport041.PermitItems = objItems
                OutTransport041.PermitTransport = mobjOutTransport
                OutTransport041.PortCodeDataString = mastrInternationalPortCode
                OutTransport041.NextPortNameDataString = mastrInternationalPortName
                OutTransport041.FinalPortNameDataString = mastrInternationalPortName
                OutTransport041.CountryCodeDataString = mastrCountry
                OutTransport041.CountryNameDataString = mastrCountryName
                OutTransport041.DeclarationField = mobjDeclarationField
                OutTransport041.Bind_Controls()
        End Select
    End Sub

    ''' <summary>
    ''' Binds the four party tabs: declarant, inward carrier/importer/claimant, freight forwarder,
    ''' outward carrier/exporter/consignee.
    ''' </summary>
    Private Sub PartyInitialize(ByRef objParties As UC.Parties, ByVal objHeader As UC.Header, _
                                ByVal objTransports As UC.Transports, ByVal objCargo As UC.Cargo)
        If mastrPartyTraderShortCode Is Nothing Then mastrPartyTraderShortCode = New String() {"Inhouse_Short_Code", "Company_CR_Number", "Company_Name_1"}
        If mastrPartyTraderCRNumber Is Nothing Then mastrPartyTraderCRNumber = New String() {"Company_CR_Number", "Inhouse_Short_Code", "Company_Name_1"}
        If mastrPartyTraderName1 Is Nothing Then mastrPartyTraderName1 = New String() {"Company_Name_1", "Inhouse_Short_Code", "Company_CR_Number"}

        Party011.PermitHeader = objHeader
        Party011.PermitParties = objParties
        Party011.GetParty(objParties)
        Party011.PartyShortCodeDataString = mastrPartyTraderShortCode
        Party011.PartyCRNumberDataString = mastrPartyTraderCRNumber
        Party011.PartyNameDataString = mastrPartyTraderName1
        Party011.UserID = mstrUserID
        Party011.DeclarationField = mobjDeclarationField
        Party011.Bind_Controls()

        Party031.PermitHeader = objHeader
        Party031.PermitParties = objParties
        Party031.GetParty(objParties)
        Party031.PermitTransports = objTransports
        Party031.PartyShortCodeDataString = mastrPartyTraderShortCode
        Party031.PartyCRNumberDataString = mastrPartyTraderCRNumber
        Party031.PartyNameDataString = mastrPartyTraderName1
        Party031.DeclarationField = mobjDeclarationField
        Party031.Bind_Controls()

        Party061.PermitHeader = objHeader
        Party061.PermitParties = objParties
        Party061.GetParty(objParties)
        Party061.PermitTransports = objTransports
        Party061.PermitItems = mobjInNonPaymentUpdate.InNonPayment.Items
        Party061.PartyShortCodeDataString = mastrPartyTraderShortCode
        Party061.PartyCRNumberDataString = mastrPartyTraderCRNumber
        Party061.PartyNameDataString = mastrPartyTraderName1
        Party061.DeclarationField = mobjDeclarationField
        Party061.Bind_Controls()

        Party02A1.PermitHeader = objHeader
        Party02A1.PermitParties = objParties
        Party02A1.GetParty(objParties)
        Party02A1.PermitTransports = objTransports
        Party02A1.PermitCargo = objCargo
        Party02A1.PermitItems = mobjInNonPaymentUpdate.InNonPayment.Items
        Party02A1.PartyShortCodeDataString = mastrPartyTraderShortCode
        Party02A1.PartyCRNumberDataString = mastrPartyTraderCRNumber
        Party02A1.PartyNameDataString = mastrPartyTraderName1
        Party02A1.DeclarationField = mobjDeclarationField
        Party02A1.Bind_Controls()
    End Sub

    Private Sub DocumentsInitialize(ByVal objHeader As UC.Header, ByRef objLicences As UC.Licences, ByVal objSupportingDocRefs As UC.SupportingDocRefs)
        If mdaSupportingDocumentType Is Nothing Then
            mdaSupportingDocumentType = New CalnoRixDataAccess
            mdaSupportingDocumentType.XMLFileName = mstrXMLPath & "SupportingDocumentType.xml"
        End If
        If mdsSupportingDocumentType Is Nothing Then mdsSupportingDocumentType = mdaSupportingDocumentType.GetData
        If mtblSupportingDocumentType Is Nothing Then mtblSupportingDocumentType = mdsSupportingDocumentType.Tables(0)
        If mtblLicenseLinkHS Is Nothing Then
            mobjLicenseLinkHS = New LicenseLinkHSDC
            mdsLicenseLinkHS = mobjLicenseLinkHS.LoadLicenseCode
            mobjLicenseLinkHS = Nothing
            mtblLicenseLinkHS = mdsLicenseLinkHS.Tables(0)
        End If

        Document011.PermitHeader = objHeader
        Document011.LicenseLinkHSDataTable = mtblLicenseLinkHS
        Document011.PermitLicences = objLicences
        Document011.PermitSupportDocRefs = objSupportingDocRefs
        Document011.DocumentTypeDataTable = mtblSupportingDocumentType
        Document011.Bind_Controls()
    End Sub

End Class
