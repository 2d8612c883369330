Imports System.IO
Imports QuareVel.UC
Imports QuareVel.Business.Rules
Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.Base.Others
Imports CalnoRix.Windows.Control.QuareVel
Imports TradEConnectDC
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures

''' <summary>
''' The In Non-Payment (INPDEC) declaration: frmMain.LoadINPDEC opens it on a new declaration and
''' the explorers on a saved or duplicated one. Each tab binds the CalnoRix.Windows.Control.QuareVel sections of one part of the
''' declaration; Save marks every tab that still misses a mandatory field and stores the
''' declaration as complete ("C") or partly completed ("I").
''' </summary>
Partial Public Class frmInNonPaymentDeclaration

#Region " Data Members "
    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer

    Private mstrXMLPath As String
    Private mobjInNonPayment As QuareVel.UC.InNonPayment
    Private mobjInTransport As QuareVel.UC.Transport
    Private mobjOutTransport As QuareVel.UC.Transport
    Private WithEvents mobjDeclarationField As DeclarationField
    Private mobjDeclarationFieldChanged As DeclarationFieldChanged
    Private mobjCalculator As CalnoRix.Windows.Control.QuareVel.Calculator
    Private WithEvents mbsInvoices As BindingSource
    Private WithEvents mbsItems As BindingSource

    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrMailboxID As String
    Private mstrRecordType As String
    Private mbolSaved As Boolean
    Private bolfrmBWClosed As Boolean = True
    Private mintPreviousTab As Integer

    ' Lookup lists, read once from the XML folder or the database and kept for the form's life.
    Private mtblDeclarationType, mtblBGIndicator, mtblCPCProcedureCodeLinkHS, mtblCargoPackingType, mtblContainerType, mtblContainerSize As DataTable
    Private mtblTransportMode, mtblVesselType, mtblSupportingDocumentType, mtblLicenseLinkHS, mtblImporterRelationship, mtblUnitPriceTermType As DataTable
    Private mtblCurrencyExchangeRate, mtblVehicleType, mtblUnitOfMeasurement, mtblEngineCapacityCode, mtblDangerousGoodsIndicator As DataTable
    Private mtblMarkingESDNP, mtblPreferentialIndicator, mtblUnitOfMeasurementLPA, mtblUnitOfMeasurementTNEKGM As DataTable
    Private msConfiguration As structConfiguration
    Private mbolConfigurationLoaded As Boolean

    Private ReadOnly mastrCodeDescription As String() = {"Code", "Description"}
    Private ReadOnly mastrPreviousPermitNumber As String() = {"Permit_Number", "Job_Number"}
    Private ReadOnly mastrSingaporePlaceShortCode As String() = {"Inhouse_Short_Code", "Place_Code", "Place_Description", "Place_Name_Address_1"}
    Private ReadOnly mastrSingaporePlaceCode As String() = {"Place_Code", "Place_Description", "Place_Name_Address_1"}
    Private ReadOnly mastrSingaporePlaceDescription As String() = {"Place_Description", "Place_Code", "Place_Name_Address_1"}
    Private ReadOnly mastrInternationalPortCode As String() = {"Port_Code", "Port_Name"}
    Private ReadOnly mastrInternationalPortName As String() = {"Port_Name", "Port_Code"}
    Private ReadOnly mastrCountry As String() = {"Country_Code", "Country_Name"}
    Private ReadOnly mastrCountryName As String() = {"Country_Name", "Country_Code"}
    Private ReadOnly mastrPartyTraderShortCode As String() = {"Inhouse_Short_Code", "Company_CR_Number", "Company_Name_1"}
    Private ReadOnly mastrPartyTraderCRNumber As String() = {"Company_CR_Number", "Inhouse_Short_Code", "Company_Name_1"}
    Private ReadOnly mastrPartyTraderName1 As String() = {"Company_Name_1", "Inhouse_Short_Code", "Company_CR_Number"}
    Private ReadOnly mastrSupplierCode As String() = {"Supplier_Manufacturer_Code", "Inhouse_Short_Code", "Company_Name_1"}
    Private ReadOnly mastrSupplierName1 As String() = {"Company_Name_1", "Inhouse_Short_Code", "Supplier_Manufacturer_Code"}
    Private ReadOnly mastrCurrencyExchangeRate As String() = {"Currency_Code", "Currency_Description", "Country_Code", "Currency_Exchange_Rate"}
    Private ReadOnly mastrHSShortCode As String() = {"Inhouse_Short_Code", "HS_Code", "Description_1", "Controlled_Indicator"}
    Private ReadOnly mastrHSCode As String() = {"HS_Code", "Inhouse_Short_Code", "Description_1", "Controlled_Indicator"}
    Private ReadOnly mastrUnitOfMeasurement As String() = {"UOM_Code", "UOM_Description"}
    Private ReadOnly mastrInvoice As String() = {"InvoiceNumber"}
#End Region

    Public Sub New(ByRef objInNonPayment As QuareVel.UC.InNonPayment)
        InitializeComponent()
        mobjInNonPayment = objInNonPayment
        mstrXMLPath = CalnoRixRegReader.getXMLDirectory
        mobjCalculator = New CalnoRix.Windows.Control.QuareVel.Calculator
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
    ''' Call after the properties above: binds the Header tab; the other tabs bind when selected.
    ''' Save follows the declaration indicator the Summary tab sets.
    ''' </summary>
    Public Sub Bind_Controls()
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        tsStatusMailboxID.Text = mstrMailboxID
        tsStatusDateFormat.Text = DateTime.Now.ToString
        mobjDeclarationField = New DeclarationField
        mobjDeclarationFieldChanged = New DeclarationFieldChanged
        tabInNonPayment.DrawMode = TabDrawMode.OwnerDrawFixed

        If mstrRecordType = "New" Then
            mobjInNonPayment.TradeNetMessage.DateCreated = DateTime.Now
            mobjInNonPayment.Header.DeclarantID = mstrMailboxID
        End If
        DoMainTab(0)
        ChangeState_MenuItem("&Save", mobjInNonPayment.Header.DeclarationIndicator)
    End Sub

    Private Sub DoMainTab(ByVal iMainTab As Integer)
        With mobjInNonPayment
            Select Case iMainTab
                Case 0 : HeaderInitialize(.Header, .Cargo, .Items, .HeaderCustomsProcedureCodes)
                Case 1 : CargoInitialize(.Cargo, .CargoTransportEquipments, .Header, .Items)
                Case 2 : TransportInitialize(.Transports, .Header, .Parties, .Cargo, .Items)
                Case 3 : PartyInitialize(.Parties, .Header, .Transports, .Cargo, .Items)
                Case 4 : DocumentsInitialize(.Header, .Licences, .SupportingDocRefs)
                Case 5 : InvoicesInitialize(.Invoices, .Header, .Cargo, .Items)
                Case 6 : ItemsInitialize(.Items, .Header, .Cargo, .Transports, .Parties, .Invoices)
                Case 7 : SummaryInitialize(.Summary, .Header, .HeaderRemarks, .Items, .Transports, .Cargo)
            End Select
        End With
    End Sub

#Region " Lookups "
    ''' <summary>
    ''' A lookup list of the program's XML folder, read on first use.
    ''' </summary>
    Private Function XMLTable(ByRef tblLookup As DataTable, ByVal strFileName As String) As DataTable
        If tblLookup Is Nothing Then
            Dim daLookup As New CalnoRixDataAccess
            daLookup.XMLFileName = mstrXMLPath & strFileName
            tblLookup = daLookup.GetData.Tables(0)
        End If
        Return tblLookup
    End Function
#End Region

#Region " Sections "
    Private Sub HeaderInitialize(ByRef objHeader As Header, ByVal objCargo As Cargo, ByVal objItems As Items, ByRef objHeaderCustomsProcedureCodes As HeaderCustomsProcedureCodes)
        Header011.PermitHeader = objHeader
        Header011.PermitCargo = objCargo
        Header011.PermitItems = objItems
        Header011.DeclarationTypeCodeDataTable = XMLTable(mtblDeclarationType, "INPDeclarationType.xml")
        Header011.DeclarationTypeCodeDataString = mastrCodeDescription
        Header011.DeclarationField = mobjDeclarationField
        Header011.Bind_Controls()

        Header021.PermitHeader = objHeader
        Header021.BankerGuaranteeIndicatorDataTable = XMLTable(mtblBGIndicator, "BankerGuaranteeIndicator.xml")
        Header021.BankerGuaranteeIndicatorDataString = mastrCodeDescription
        Header021.PreviousPermitNumberDataString = mastrPreviousPermitNumber
        Header021.DeclarationField = mobjDeclarationField
        Header021.Bind_Controls()

        If mtblCPCProcedureCodeLinkHS Is Nothing Then mtblCPCProcedureCodeLinkHS = New CustomsProcedureCodeLinkHSDC().LoadCustomsProcedureCode().Tables(0)
        Header031.PermitHeader = objHeader
        Header031.PermitCustomsProcedureCodes = objHeaderCustomsProcedureCodes
        Header031.CustomsProcedureCodeLinkHSDataTable = mtblCPCProcedureCodeLinkHS
        Header031.DeclarationField = mobjDeclarationField
        Header031.Bind_Controls()
    End Sub

    Private Sub CargoInitialize(ByRef objCargo As Cargo, ByRef objCargoTransportEquipments As CargoTransportEquipments, ByVal objHeader As Header, ByVal objItems As Items)
        If Len(Trim(objCargo.CRNumber)) = 0 Then
            objCargo.CRNumber = objHeader.CRNumber
            objCargo.JobNumber = objHeader.JobNumber
            objCargo.UserID = objHeader.UserID
        End If
        Cargo011.PermitHeader = objHeader
        Cargo011.PermitCargo = objCargo
        Cargo011.PermitItems = objItems
        Cargo011.PermitTransports = mobjInNonPayment.Transports
        Cargo011.CargoPackingTypeDataTable = XMLTable(mtblCargoPackingType, "CargoPackingType.xml")
        Cargo011.CargoPackingTypeDataString = mastrCodeDescription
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
        Container1.ContainerTypeDataTable = XMLTable(mtblContainerType, "ContainerType.xml")
        Container1.ContainerSizeDataTable = XMLTable(mtblContainerSize, "ContainerSize.xml")
        Container1.DeclarationField = mobjDeclarationField
        Container1.Bind_Controls()
    End Sub

    ''' <summary>
    ''' Binds the inward ("IN") and outward ("OU") transport, found among the saved transports or
    ''' started from the header; the same two objects stay bound while the form is open.
    ''' </summary>
    Private Sub TransportInitialize(ByRef objTransports As Transports, ByVal objHeader As Header, ByVal objParties As Parties, ByVal objCargo As Cargo, ByVal objItems As Items)
        If mobjInTransport Is Nothing Then mobjInTransport = FindTransport(objTransports, objHeader, "IN", 1)
        If mobjOutTransport Is Nothing Then mobjOutTransport = FindTransport(objTransports, objHeader, "OU", 2)

        InTransport011.PermitTransport = mobjInTransport
        InTransport011.PermitHeader = objHeader
        InTransport011.PermitParties = objParties
        InTransport011.PermitCargo = objCargo
        InTransport011.TransportModeCodeDataTable = XMLTable(mtblTransportMode, "TransportMode.xml")
        InTransport011.TransportModeCodeDataString = mastrCodeDescription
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

        OutTransport011.PermitTransport = mobjOutTransport
        OutTransport011.PermitHeader = objHeader
        OutTransport011.PermitCargo = objCargo
        OutTransport011.PermitParties = objParties
        OutTransport011.PermitItems = objItems
        OutTransport011.TransportModeCodeDataTable = mtblTransportMode
        OutTransport011.TransportModeCodeDataString = mastrCodeDescription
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
        OutTransport021.VesselTypeCodeDataTable = XMLTable(mtblVesselType, "VesselType.xml")
        OutTransport021.VesselTypeCodeDataString = New String() {"Vessel_Type_Code", "Vessel_Type_Description"}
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
    End Sub

    ''' <summary>
    ''' The saved transport of the direction, or a new one keyed on the header. GetItem hands back a
    ''' blank transport (no direction) when none is saved.
    ''' </summary>
    Private Function FindTransport(ByVal objTransports As Transports, ByVal objHeader As Header, ByVal strDirection As String, ByVal intSequence As Integer) As Transport
        Dim objTransport As Transport = objTransports.GetItem(objHeader.JobNumber & objHeader.CRNumber & objHeader.UserID & strDirection)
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
    ''' Binds the four party tabs: declarant, inward carrier/importer/claimant, freight forwarder,
    ''' outward carrier/exporter/consignee.
    ''' </summary>
    Private Sub PartyInitialize(ByRef objParties As Parties, ByVal objHeader As Header, ByVal objTransports As Transports, ByVal objCargo As Cargo, ByVal objItems As Items)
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
        Party061.PermitItems = objItems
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
        Party02A1.PermitItems = objItems
        Party02A1.PartyShortCodeDataString = mastrPartyTraderShortCode
        Party02A1.PartyCRNumberDataString = mastrPartyTraderCRNumber
        Party02A1.PartyNameDataString = mastrPartyTraderName1
        Party02A1.DeclarationField = mobjDeclarationField
        Party02A1.Bind_Controls()
    End Sub

    Private Sub DocumentsInitialize(ByVal objHeader As Header, ByRef objLicences As Licences, ByVal objSupportingDocRefs As SupportingDocRefs)
        If mtblLicenseLinkHS Is Nothing Then mtblLicenseLinkHS = New LicenseLinkHSDC().LoadLicenseCode().Tables(0)
        Document011.PermitHeader = objHeader
        Document011.LicenseLinkHSDataTable = mtblLicenseLinkHS
        Document011.PermitLicences = objLicences
        Document011.PermitSupportDocRefs = objSupportingDocRefs
        Document011.DocumentTypeDataTable = XMLTable(mtblSupportingDocumentType, "SupportingDocumentType.xml")
        Document011.Bind_Controls()
    End Sub

    Private Sub InvoicesInitialize(ByRef objInvoices As Invoices, ByVal objHeader As Header, ByVal objCargo As Cargo, ByVal objItems As Items)
        If mbsInvoices Is Nothing Then mbsInvoices = New BindingSource
        mbsInvoices.DataSource = objInvoices
        InvoiceList1.PermitBindingSourceInvoices = mbsInvoices
        InvoiceList1.DeclarationField = mobjDeclarationField
        InvoiceList1.Bind_Controls()
        If mbsInvoices.Count <> 0 Then mbsInvoices.MoveFirst()
        Invoice011.InvoicesBindingSource = mbsInvoices
        Invoice021.InvoicesBindingSource = mbsInvoices
        Invoice03A1.InvoicesBindingSource = mbsInvoices
        BindInvoiceTabs()
        tabInvoice.SelectTab(0)
    End Sub

    ''' <summary>
    ''' Binds both invoice tabs to the current invoice.
    ''' </summary>
    Private Sub BindInvoiceTabs()
        With mobjInNonPayment
            Invoice011.PermitHeader = .Header
            Invoice011.PermitCargo = .Cargo
            Invoice011.PermitItems = .Items
            Invoice011.ImporterRelationshipDataTable = XMLTable(mtblImporterRelationship, "SupplierImporterRelationship.xml")
            Invoice011.ImporterRelationshipDataString = mastrCodeDescription
            Invoice011.PartyShortCodeDataString = mastrPartyTraderShortCode
            Invoice011.PartyCodeDataString = mastrSupplierCode
            Invoice011.PartyNameDataString = mastrSupplierName1
            Invoice011.DeclarationField = mobjDeclarationField
            Invoice011.Bind_Controls()
            Invoice021.PermitHeader = .Header
            Invoice021.PermitCargo = .Cargo
            Invoice021.DeclarationField = mobjDeclarationField
            Invoice021.Bind_Controls()
        End With
        If mtblCurrencyExchangeRate Is Nothing Then mtblCurrencyExchangeRate = New CurrencyExchangeRateDC().LoadCurrentProxy().Tables(0)
        Invoice03A1.UnitPriceTermTypeDataTable = XMLTable(mtblUnitPriceTermType, "UnitPriceTermType.xml")
        Invoice03A1.UnitPriceTermTypeDataString = mastrCodeDescription
        Invoice03A1.CurrencyCodeDataTable = mtblCurrencyExchangeRate
        Invoice03A1.CurrencyCodeDataString = mastrCurrencyExchangeRate
        Invoice03A1.DeclarationField = mobjDeclarationField
        Invoice03A1.Bind_Controls()
    End Sub

    Private Sub ItemsInitialize(ByRef objItems As Items, ByVal objHeader As Header, ByVal objCargo As Cargo, ByVal objTransports As Transports, ByVal objParties As Parties, ByVal objInvoices As Invoices)
        If mbsItems Is Nothing Then mbsItems = New BindingSource
        mbsItems.DataSource = objItems
        ItemList1.PermitBindingSourceItems = mbsItems
        ItemList1.DeclarationField = mobjDeclarationField
        ItemList1.PermitHeader = objHeader
        ItemList1.PermitCargo = objCargo
        ItemList1.Bind_Controls()
        Item01B1.ItemsBindingSource = mbsItems
        Item031.ItemsBindingSource = mbsItems
        Item04A1.ItemsBindingSource = mbsItems
        Item051.ItemsBindingSource = mbsItems
        Item061.ItemsBindingSource = mbsItems
        Item071.ItemsBindingSource = mbsItems
        If mbsItems.Count <> 0 Then mbsItems.MoveFirst()
        BindItemTabs()
        tabItem.SelectTab(0)
    End Sub

    ''' <summary>
    ''' Binds the five item tabs (general info, CASC product, additional CASC product, packing,
    ''' invoice info/tariff) to the current item.
    ''' </summary>
    Private Sub BindItemTabs()
        Dim objItem As Item = CType(mbsItems.Current, Item)
        With mobjInNonPayment
            Item01B1.HSShortCodeDataString = mastrHSShortCode
            Item01B1.HSCodeDataString = mastrHSCode
            Item01B1.CountryDataString = mastrCountry
            Item01B1.PermitHeader = .Header
            Item01B1.PermitCargo = .Cargo
            Item01B1.DeclarationField = mobjDeclarationField
            Item01B1.Bind_Controls()
            Item031.PermitHeader = .Header
            Item031.PermitTransports = .Transports
            Item031.PermitParties = .Parties
            Item031.DeclarationField = mobjDeclarationField
            Item031.Bind_Controls()

            If mtblUnitOfMeasurement Is Nothing Then mtblUnitOfMeasurement = New UnitOfMeasurementDC().LoadProxy().Tables(0)
            Item04A1.PermitHeader = .Header
            Item04A1.PermitCargo = .Cargo
            Item04A1.VehicleTypeDataTable = XMLTable(mtblVehicleType, "VehicleType.xml")
            Item04A1.CASCProductLinkHSDataTable = New CASCProductLinkHSDC().LoadProxyByInhouseShortCode1(If(objItem Is Nothing, "", objItem.ShortCode)).Tables(0)
            Item04A1.UnitOfMeasurementDataTable = mtblUnitOfMeasurement
            Item04A1.DeclarationField = mobjDeclarationField
            Item04A1.Bind_Controls(mbsItems)

            Item071.PermitHeader = .Header
            Item071.PermitCargo = .Cargo
            Item071.PermitInvoices = .Invoices
            Item071.EngineCapacityCodeDataTable = XMLTable(mtblEngineCapacityCode, "EngineCapacityCode.xml")
            Item071.EngineCapacityCodeDataString = mastrCodeDescription
            Item071.DeclarationField = mobjDeclarationField
            Item071.Bind_Controls(mbsItems)

            If mtblUnitOfMeasurementLPA Is Nothing Then
                mtblUnitOfMeasurementLPA = New UnitOfMeasurementDC().LoadRecords("LTR", "KGM", "LPA").Tables(0)
                If mtblUnitOfMeasurementLPA.Select("UOM_Code = 'LPA'").Length = 0 Then
                    Dim drRow As DataRow = mtblUnitOfMeasurementLPA.NewRow
                    drRow("UOM_Code") = "LPA"
                    drRow("UOM_Description") = "LITRE PER ALCOHOL"
                    mtblUnitOfMeasurementLPA.Rows.Add(drRow)
                End If
            End If
            Item051.PermitHeader = .Header
            Item051.PermitCargo = .Cargo
            Item051.UnitOfMeasurementDataString = mastrUnitOfMeasurement
            Item051.MarkingDataTable = XMLTable(mtblMarkingESDNP, "Marking.xml")
            Item051.MarkingDataString = mastrCodeDescription
            Item051.DGIndicatorDataTable = XMLTable(mtblDangerousGoodsIndicator, "DangerousGoodsIndicator.xml")
            Item051.DGIndicatorDataString = mastrCodeDescription
            Item051.PreferentialIndicatorDataTable = XMLTable(mtblPreferentialIndicator, "PreferentialIndicator.xml")
            Item051.PreferentialIndicatorDataString = mastrCodeDescription
            Item051.DeclarationField = mobjDeclarationField
            Item051.DeclarationFieldChanged = mobjDeclarationFieldChanged
            Item051.Bind_Controls(mbsItems)

            If Not mbolConfigurationLoaded Then
                Dim objConfiguration As IConfiguration = New ConfigurationDC
                msConfiguration = objConfiguration.LoadRecord(.Header.CRNumber)
                mbolConfigurationLoaded = True
            End If
            Item061.PermitHeader = .Header
            Item061.PermitCargo = .Cargo
            Item061.PermitInvoices = .Invoices
            Item061.Calculator = mobjCalculator
            Item061.InvoiceDataTable = .Invoices.GetInvoiceNumbers()
            Item061.InvoiceDataString = mastrInvoice
            Item061.CurrencyDataString = mastrCurrencyExchangeRate
            Item061.UnitOfMeasurementDataString = mastrUnitOfMeasurement
            Item061.DeclarationField = mobjDeclarationField
            Item061.DeclarationFieldChanged = mobjDeclarationFieldChanged
            Item061.GSTRate = msConfiguration.GSTRate / 100
            Item061.Bind_Controls(mbsItems)
            CalnoRixCalculator1.Calculator = mobjCalculator
            CalnoRixCalculator1.PermitInvoices = .Invoices
        End With
    End Sub

    Private Sub SummaryInitialize(ByRef objSummary As Summary, ByRef objHeader As Header, ByRef objHeaderRemarks As HeaderRemarksS, ByVal objItems As Items, ByVal objTransports As Transports, ByVal objCargo As Cargo)
        If mtblUnitOfMeasurementTNEKGM Is Nothing Then mtblUnitOfMeasurementTNEKGM = New UnitOfMeasurementDC().LoadRecords("TNE", "KGM").Tables(0)
        Summary011.PermitSummary = objSummary
        Summary011.PermitTransports = objTransports
        Summary011.PermitItems = objItems
        Summary011.PermitCargo = objCargo
        Summary011.PermitHeader = objHeader
        Summary011.DeclarationField = mobjDeclarationField
        Summary011.DeclarationFieldChanged = mobjDeclarationFieldChanged
        Summary011.UnitOfMeasurementDataString = mastrUnitOfMeasurement
        Summary011.UnitOfMeasurementDataTableTNEKGM = mtblUnitOfMeasurementTNEKGM
        Summary011.UnitOfMeasurementDataStringTNEKGM = mastrUnitOfMeasurement
        Summary011.TotalNetWeightTNEInfo = ItemList1.ItemTotalNetWeightTNE
        Summary011.TotalNetWeightKGMInfo = ItemList1.ItemTotalNetWeightKGM
        Summary011.Bind_Controls()
        Summary021.PermitHeader = objHeader
        Summary021.PermitSummary = objSummary
        Summary021.PermitItems = objItems
        Summary021.PermitCargo = objCargo
        Summary021.Bind_Controls()
        Remarks011.PermitHeader = objHeader
        Remarks011.PermitHeaderRemarks = objHeaderRemarks
        Remarks011.Bind_Controls()
    End Sub
#End Region

#Region " Tabs "
    ''' <summary>
    ''' Marks the tab being left and takes over what its sections hold, then binds the tab entered.
    ''' </summary>
    Private Sub tabInNonPayment_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInNonPayment.SelectedIndexChanged
        Try
            If tabInNonPayment.SelectedIndex = mintPreviousTab Then Exit Sub
            CollectSections()
            tabInNonPayment.TabPages(mintPreviousTab).ImageIndex = If(TabIncomplete(mintPreviousTab), 0, -1)
            DoMainTab(tabInNonPayment.SelectedIndex)
            mintPreviousTab = tabInNonPayment.SelectedIndex
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error:tabInNonPayment_SelectedIndexChanged " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub mbsInvoices_CurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbsInvoices.CurrentChanged
        If Invoice011.PermitHeader IsNot Nothing Then BindInvoiceTabs()
    End Sub

    Private Sub mbsItems_CurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbsItems.CurrentChanged
        If Item01B1.PermitHeader IsNot Nothing AndAlso mbsItems.Current IsNot Nothing Then BindItemTabs()
    End Sub

    ''' <summary>
    ''' Takes the transports, parties and invoices the sections built into the declaration, in the
    ''' order they are saved: inward then outward transport; declarant, declaring agent, importer,
    ''' inward carrier, claimant, freight forwarder, outward carrier, exporter, consignee.
    ''' </summary>
    Private Sub CollectSections()
        With mobjInNonPayment
            If mobjInTransport IsNot Nothing Then
                .Transports.Clear()
                .Transports.Add(mobjInTransport)
                .Transports.Add(mobjOutTransport)
            End If
            If Party011.PermitHeader IsNot Nothing Then
                .Parties.Clear()
                For Each objParty As Party In New Party() {Party011.PermitPartyDeclarant, Party011.PermitPartyDeclaring, Party031.PermitPartyImporter, Party031.PermitPartyInCarrier, _
                                                           Party031.PermitPartyClaimant, Party061.PermitPartyFreightForwarder, Party02A1.PermitPartyOutCarrier, _
                                                           Party02A1.PermitPartyExporter, Party02A1.PermitPartyConsignee}
                    If objParty IsNot Nothing Then .Parties.Add(objParty)
                Next
            End If
            If Invoice011.PermitHeader IsNot Nothing Then .Invoices = InvoiceList1.PermitInvoices
        End With
    End Sub

    ''' <summary>
    ''' True when the tab still misses a mandatory field. The Invoices and Items tabs are checked
    ''' for every invoice and item in turn; a declaration needs at least one item with a description.
    ''' </summary>
    Private Function TabIncomplete(ByVal intTab As Integer) As Boolean
        Dim tpgTab As TabPage = tabInNonPayment.TabPages(intTab)
        Select Case tpgTab.Name
            Case "tpgCargo"
                Return RequiredMandatory(tpgTab) OrElse mobjInNonPayment.CargoTransportEquipments.RequiredMandatory OrElse Container1.Check_Container
            Case "tpgTransport"
                Return SubTabsIncomplete(tabTransport)
            Case "tpgParty"
                Return SubTabsIncomplete(tabParty)
            Case "tpgDocuments"
                Return RequiredMandatory(tpgTab) OrElse mobjInNonPayment.SupportingDocRefs.RequiredMandatory
            Case "tpgInvoices"
                Dim bolIncomplete As Boolean = False
                If mbsInvoices IsNot Nothing Then
                    For intInvoice As Integer = 0 To mbsInvoices.Count - 1
                        mbsInvoices.Position = intInvoice
                        bolIncomplete = SubTabsIncomplete(tabInvoice, If(Invoice011.UseInvoiceIndicator, 2, 1)) Or bolIncomplete
                    Next
                End If
                Return bolIncomplete
            Case "tpgItems"
                If mbsItems Is Nothing OrElse mbsItems.Count = 0 Then Return True
                Dim bolIncomplete As Boolean = False
                For intItem As Integer = 0 To mbsItems.Count - 1
                    mbsItems.Position = intItem
                    Dim objItem As Item = CType(mbsItems.Current, Item)
                    bolIncomplete = SubTabsIncomplete(tabItem) Or bolIncomplete Or objItem.ItemDescriptions.Count = 0 _
                        OrElse String.IsNullOrEmpty(objItem.ItemDescriptions.Item(0).Description1)
                Next
                Return bolIncomplete
            Case Else
                Return RequiredMandatory(tpgTab)
        End Select
    End Function

    ''' <summary>
    ''' Marks the first intCount pages of a sub tab control and tells whether any is incomplete.
    ''' </summary>
    Private Function SubTabsIncomplete(ByVal tabControl As TabControl, Optional ByVal intCount As Integer = -1) As Boolean
        Dim bolIncomplete As Boolean = False
        If intCount < 0 Then intCount = tabControl.TabCount
        For intPage As Integer = 0 To tabControl.TabCount - 1
            Dim bolPage As Boolean = intPage < intCount AndAlso RequiredMandatory(tabControl.TabPages(intPage))
            tabControl.TabPages(intPage).ImageIndex = If(bolPage, 0, -1)
            bolIncomplete = bolIncomplete Or bolPage
        Next
        Return bolIncomplete
    End Function

    ''' <summary>
    ''' True when a section on the page holds a field marked Mandatory that is still empty: no text,
    ''' a zero amount, or no date. The supply indicator is the one check box that must be ticked.
    ''' </summary>
    Private Function RequiredMandatory(ByVal ctlParent As Control) As Boolean
        For Each ctlField As Control In ctlParent.Controls
            If TypeOf ctlField Is PaneCaption OrElse TypeOf ctlField Is GroupBox OrElse TypeOf ctlField Is Panel Then
                If RequiredMandatory(ctlField) Then Return True
            ElseIf TypeOf ctlField Is CalnoRixCheckBox Then
                If CType(ctlField, CalnoRixCheckBox).Mandatory AndAlso ctlField.Name = "cbxSupplyIndicator" AndAlso Not CType(ctlField, CheckBox).Checked Then Return True
            ElseIf TypeOf ctlField Is CalnoRixComboBox Then
                If CType(ctlField, CalnoRixComboBox).Mandatory AndAlso ctlField.Name <> "cmbSupplierManufacturerName1" AndAlso ctlField.Text = "" Then Return True
            ElseIf TypeOf ctlField Is CalnoRixNullableDateTimePicker Then
                Dim dtpField As CalnoRixNullableDateTimePicker = CType(ctlField, CalnoRixNullableDateTimePicker)
                If dtpField.Mandatory AndAlso (dtpField.Value Is Nothing OrElse CDate(dtpField.Value) = CalnoRixConstant.MinDate OrElse CDate(dtpField.Value) = Date.MinValue) Then Return True
            ElseIf TypeOf ctlField Is CalnoRixNumericTextBox Then
                If CType(ctlField, CalnoRixNumericTextBox).Mandatory AndAlso Val(ctlField.Text) = 0 Then Return True
            ElseIf TypeOf ctlField Is CalnoRixMaskedTextBox Then
                If CType(ctlField, CalnoRixMaskedTextBox).Mandatory AndAlso ctlField.Text = "" Then Return True
            ElseIf TypeOf ctlField Is CalnoRixTextBox Then
                If CType(ctlField, CalnoRixTextBox).Mandatory AndAlso ctlField.Text = "" Then Return True
            End If
        Next
        Return False
    End Function

    Private Sub tabInNonPayment_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles tabInNonPayment.DrawItem
        Dim tpgTab As TabPage = tabInNonPayment.TabPages(e.Index)
        Dim sf As New StringFormat With {.Alignment = StringAlignment.Center}
        Dim rText As New RectangleF(e.Bounds.X, e.Bounds.Y + 2, e.Bounds.Width, e.Bounds.Height - 2)
        Using brBack As New SolidBrush(If(tabInNonPayment.SelectedIndex = e.Index, Color.Lavender, tpgTab.BackColor))
            e.Graphics.FillRectangle(brBack, e.Bounds)
        End Using
        e.Graphics.DrawString(tpgTab.Text, tabInNonPayment.Font, Brushes.Black, rText, sf)
        If tpgTab.ImageIndex = 0 Then
            Dim rTab As Rectangle = tabInNonPayment.GetTabRect(e.Index)
            Using imgError As Bitmap = My.Resources._Error
                e.Graphics.DrawImage(imgError, New Point(rTab.X + rTab.Width - 15, 3))
            End Using
        End If
    End Sub
#End Region

#Region " Save and Exit "
    ''' <summary>
    ''' Checks every tab and sets the message status: "C" when nothing mandatory is missing, else
    ''' "I". The tab the user is on is bound again afterwards.
    ''' </summary>
    Private Sub Check_InNonPayment_CompleteIndicator()
        CollectSections()
        Dim bolIncomplete As Boolean = False
        For intTab As Integer = 0 To tabInNonPayment.TabCount - 1
            DoMainTab(intTab)
            Dim bolTab As Boolean = TabIncomplete(intTab)
            tabInNonPayment.TabPages(intTab).ImageIndex = If(bolTab, 0, -1)
            bolIncomplete = bolIncomplete Or bolTab
        Next
        CollectSections()
        mobjInNonPayment.TradeNetMessage.MessageStatus = If(bolIncomplete, "I", "C")
        tabInNonPayment.Invalidate()
    End Sub

    Private Sub tsbtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnSave.Click, SaveToolStripMenuItem.Click
        Try
            Cursor = Cursors.WaitCursor
            Check_InNonPayment_CompleteIndicator()
            ' Without the declaration indicator the declaration can only be partly completed.
            If Not mobjInNonPayment.Header.DeclarationIndicator Then mobjInNonPayment.TradeNetMessage.MessageStatus = "I"

            Select Case mstrRecordType
                Case "New" : mobjInNonPayment.Save()
                Case "Edit" : mobjInNonPayment.Update()
            End Select
            Cursor = Cursors.Default
            mbolSaved = True
            If mobjInNonPayment.TradeNetMessage.MessageStatus = "C" Then
                MessageBox.Show("Saved Successful   " & mobjInNonPayment.Header.JobNumber & "/" & mobjInNonPayment.TradeNetMessage.MessageType & ".", "In Non-Payment - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("Partial Saved Successful   " & mobjInNonPayment.Header.JobNumber & "/" & mobjInNonPayment.TradeNetMessage.MessageType & ".", "In Non-Payment - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            DeleteTempFile()
            Close()
        Catch ex As Exception
            Cursor = Cursors.Default
            MessageBox.Show("TradEConnect Error at tsbtnSave_Click: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click, tsbtnExit.Click
        Close()
    End Sub

    ''' <summary>
    ''' Closing without saving asks first: Yes saves (with the declaration indicator set, so the
    ''' completeness check decides the status), No leaves, Cancel stays.
    ''' </summary>
    Private Sub frmInNonPaymentDeclaration_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If mbolSaved Then Exit Sub
        Select Case MessageBox.Show("Do you want to SAVE your declaration before you exit?", "In Non-Payment - Exit", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Case Windows.Forms.DialogResult.Yes
                mobjInNonPayment.Header.DeclarationIndicator = True
                tsbtnSave_Click(tsbtnSave, EventArgs.Empty)
            Case Windows.Forms.DialogResult.Cancel
                e.Cancel = True
        End Select
        If Not e.Cancel Then DeleteTempFile()
    End Sub

    ''' <summary>
    ''' The HS code check file the item sections write for this job, removed once the form is done.
    ''' </summary>
    Private Sub DeleteTempFile()
        Dim strFile As String = CalnoRixRegReader.getSystemDirectory() & mobjInNonPayment.Header.JobNumber & "-objInvalidHSCode.dat"
        If File.Exists(strFile) Then File.Delete(strFile)
    End Sub

    Private Sub ChangeState_MenuItem(ByVal strMenuItem As String, ByVal bolEnabled As Boolean)
        For Each objMenuStripItem As ToolStripMenuItem In mnuInNonPayment.Items
            For Each objMenuItem As ToolStripItem In objMenuStripItem.DropDownItems
                If objMenuItem.Text = strMenuItem Then objMenuItem.Enabled = bolEnabled
            Next
        Next
        tsbtnSave.Enabled = bolEnabled
    End Sub

    ''' <summary>
    ''' The sections ask for Save to be turned on or off with "SaveItem=Enable" / "SaveItem=Disable".
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As EventArgs) Handles mobjDeclarationField.StateChange
        Dim strData As String = CStr(sender)
        If strData.StartsWith("SaveItem=") Then ChangeState_MenuItem("&Save", strData = "SaveItem=Enable")
    End Sub

    Public Sub FlushMemory()
        Try
            GC.Collect()
            GC.WaitForPendingFinalizers()
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then SetProcessWorkingSetSize(Process.GetCurrentProcess().Handle, -1, -1)
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region " Online searches "
    Private Sub OpenWebPage(ByVal strUrl As String)
        If Not bolfrmBWClosed Then Exit Sub
        Dim objBrowser As New frmWebBrowser(strUrl)
        AddHandler objBrowser.Disposed, AddressOf frmBWClose
        bolfrmBWClosed = False
        objBrowser.Show()
    End Sub

    Private Sub frmBWClose(ByVal sender As Object, ByVal e As EventArgs)
        bolfrmBWClosed = True
    End Sub

    Private Sub HSCodeOnlineSearchToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles HSCodeOnlineSearchToolStripMenuItem.Click, tspHSCode.Click
        OpenWebPage("https://www.tradexchange.gov.sg/tradexchange/default.portal?_nfpb=true&_nfls=false&_pageLabel=main_tn&_action=searchHSCA")
    End Sub

    Private Sub CompanyUENOnlineSearchToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CompanyUENOnlineSearchToolStripMenuItem.Click, tsbUEN.Click
        OpenWebPage("http://www.uen.gov.sg/uen/basicSearch.do")
    End Sub

    Private Sub TradeExchangeOnlineSearchToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TradeExchangeOnlineSearchToolStripMenuItem.Click, tsbTradeExchange.Click
        OpenWebPage("https://www.tradexchange.gov.sg/tradexchange/default.portal")
    End Sub

    Private Sub tspStrategicGoods_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tspStrategicGoods.Click
        OpenWebPage("https://www.tradexchange.gov.sg/tradexchange/default.portal?_nfpb=true&_nfls=false&_pageLabel=main_tn&_action=searchSTGC")
    End Sub

    Private Sub tsbPrefEstSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbPrefEstSearch.Click
        OpenWebPage("http://www.ava.gov.sg/Resources/PrdCodesForTradeNet/")
    End Sub
#End Region

End Class
