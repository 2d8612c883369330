Imports QuareVel.UC
Imports TradEConnectUC
Imports QuareVel.Business.Rules
Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.QuareVel
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports TradEConnectDC.DataCollection
Imports TradEConnectUC.Managers
Imports CalnoRix.Windows.Control
Imports TradEConnectShared.Classes
Imports QuareVel.Cancel
Imports QuareVel.Business.Rules.Enum
Imports TradEConnectUC.Structures

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmInNonPaymentUpdate
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed members are released only when disposing is True. On the finalizer path other
        ' managed objects may already be gone. components stays Nothing when the designer placed
        ' no non-visual components, hence the check.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths so the form always releases its window handle and child
        ' controls, even when components is Nothing.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Controls are declared Friend WithEvents so Handles clauses in this class can bind to their
    ''' events. Renaming a field here breaks every Handles clause that names it.
    ''' </summary>
    Friend WithEvents mnuInNonPaymentUpdate As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsInNonPaymentUpdate As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ilToolbar As System.Windows.Forms.ImageList
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents tabInNonPaymentUpdate As System.Windows.Forms.TabControl
    Friend WithEvents tpgHeader As System.Windows.Forms.TabPage
    Friend WithEvents tpgCargo As System.Windows.Forms.TabPage
    Friend WithEvents Header011 As CalnoRix.Windows.Control.QuareVel.Header01
    Friend WithEvents Header021 As CalnoRix.Windows.Control.QuareVel.Header02
    Friend WithEvents tpgTransport As System.Windows.Forms.TabPage
    Friend WithEvents tpgParty As System.Windows.Forms.TabPage
    Friend WithEvents tabParty As System.Windows.Forms.TabControl
    Friend WithEvents tpgDeclarantParties As System.Windows.Forms.TabPage
    Friend WithEvents tpgInCarrierParties As System.Windows.Forms.TabPage
    Friend WithEvents Party011 As CalnoRix.Windows.Control.QuareVel.Party01
    Friend WithEvents Party031 As CalnoRix.Windows.Control.QuareVel.Party03
    Friend WithEvents tpgFreightForwarderParties As System.Windows.Forms.TabPage
    Friend WithEvents Party061 As CalnoRix.Windows.Control.QuareVel.Party06
    Friend WithEvents tpgDocuments As System.Windows.Forms.TabPage
    Friend WithEvents Document011 As CalnoRix.Windows.Control.QuareVel.Document01
    Friend WithEvents tpgInvoices As System.Windows.Forms.TabPage
    Friend WithEvents tpgItems As System.Windows.Forms.TabPage
    Friend WithEvents tpgSummary As System.Windows.Forms.TabPage
    Friend WithEvents Summary011 As CalnoRix.Windows.Control.QuareVel.Summary01
    Friend WithEvents Remarks011 As CalnoRix.Windows.Control.QuareVel.Remarks01
    Friend WithEvents InvoiceList1 As CalnoRix.Windows.Control.QuareVel.InvoiceList
    Friend WithEvents ItemList1 As CalnoRix.Windows.Control.QuareVel.ItemList
    Friend WithEvents tabInvoice As System.Windows.Forms.TabControl
    Friend WithEvents tpgInvoiceGeneralInfo As System.Windows.Forms.TabPage
    Friend WithEvents tpgCharges As System.Windows.Forms.TabPage
    Friend WithEvents tabItem As System.Windows.Forms.TabControl
    Friend WithEvents tpgItemTab1 As System.Windows.Forms.TabPage
    Friend WithEvents tpgItemTab2 As System.Windows.Forms.TabPage
    Friend WithEvents Invoice021 As CalnoRix.Windows.Control.QuareVel.Invoice02
    Friend WithEvents Invoice011 As CalnoRix.Windows.Control.QuareVel.Invoice01
    Friend WithEvents Item031 As CalnoRix.Windows.Control.QuareVel.Item03
    Friend WithEvents Item04A1 As CalnoRix.Windows.Control.QuareVel.Item04A
    Friend WithEvents tpgItemTab4 As System.Windows.Forms.TabPage
    Friend WithEvents Item051 As CalnoRix.Windows.Control.QuareVel.Item05
    Friend WithEvents tpgItemTab5 As System.Windows.Forms.TabPage
    Friend WithEvents tpgItemTab3 As System.Windows.Forms.TabPage
    Friend WithEvents Item071 As CalnoRix.Windows.Control.QuareVel.Item07
    Friend WithEvents Item091 As CalnoRix.Windows.Control.QuareVel.Item09
    Friend WithEvents Item01B1 As CalnoRix.Windows.Control.QuareVel.Item01B
    Friend WithEvents Calculator1 As CalnoRix.Windows.Control.QuareVel.Calculator
    Friend WithEvents CalnoRixCalculator1 As CalnoRix.Windows.Control.QuareVel.CalnoRixCalculator
    Friend WithEvents iError As System.Windows.Forms.ImageList
    Friend WithEvents statStripInNonPaymentUpdate As System.Windows.Forms.StatusStrip
    Friend WithEvents tsStatusCRNumber As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusUserID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusMailboxID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusDateFormat As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Item061 As CalnoRix.Windows.Control.QuareVel.Item06
    Friend WithEvents Invoice03A1 As CalnoRix.Windows.Control.QuareVel.Invoice03A
    Friend WithEvents Cargo011 As CalnoRix.Windows.Control.QuareVel.Cargo01
    Friend WithEvents Container1 As CalnoRix.Windows.Control.QuareVel.Container
    Friend WithEvents Cargo021 As CalnoRix.Windows.Control.QuareVel.Cargo02
    Friend WithEvents tabTransport As System.Windows.Forms.TabControl
    Friend WithEvents tpgInwardTransport As System.Windows.Forms.TabPage
    Friend WithEvents tpgOutwardTransport As System.Windows.Forms.TabPage
    Friend WithEvents InTransport021 As CalnoRix.Windows.Control.QuareVel.InTransport02
    Friend WithEvents InTransport011 As CalnoRix.Windows.Control.QuareVel.InTransport01
    Friend WithEvents OutTransport041 As CalnoRix.Windows.Control.QuareVel.OutTransport04
    Friend WithEvents OutTransport031 As CalnoRix.Windows.Control.QuareVel.OutTransport03
    Friend WithEvents OutTransport021 As CalnoRix.Windows.Control.QuareVel.OutTransport02
    Friend WithEvents OutTransport011 As CalnoRix.Windows.Control.QuareVel.OutTransport01
    Friend WithEvents tpgOutwardCarrierParties As System.Windows.Forms.TabPage
    Friend WithEvents Party02A1 As CalnoRix.Windows.Control.QuareVel.Party02A
    Friend WithEvents OutTransport01B2 As CalnoRix.Windows.Control.QuareVel.OutTransport01B
    Friend WithEvents InTransport01A1 As CalnoRix.Windows.Control.QuareVel.InTransport01A
    Friend WithEvents tpgAmendment As System.Windows.Forms.TabPage
    Friend WithEvents Update071 As CalnoRix.Windows.Control.QuareVel.Update07
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HSCodeOnlineSearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompanyUENOnlineSearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TradeExchangeOnlineSearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbTradeExchange As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbUEN As System.Windows.Forms.ToolStripButton
    Friend WithEvents tspHSCode As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Separator1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Update111 As CalnoRix.Windows.Control.QuareVel.Update11
    Friend WithEvents tspStrategicGoods As System.Windows.Forms.ToolStripButton
    Friend WithEvents Header031 As CalnoRix.Windows.Control.QuareVel.Header03
    Friend WithEvents Summary021 As CalnoRix.Windows.Control.QuareVel.Summary02
    Friend WithEvents tsbPrefEstSearch As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' Windows API that sets the minimum and maximum working-set sizes of the process whose handle
    ''' is passed. It returns zero on failure, so a caller that needs to know whether the trim took
    ''' effect has to check the result. Being Public, it can be called from outside this form as
    ''' well.
    ''' </summary>
    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer

#Region "private declarations=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-="

    Private mstrXMLPath As String
    'Private declaration of the new controls
    Private mobjInNonPaymentUpdate As UC.InNonPaymentUpdate
    ''' <summary>
    ''' Two Transport instances are kept, one for the inward side and one for the outward side,
    ''' matching the inward and outward transport tabs.
    ''' </summary>
    Private mobjInTransport As UC.Transport
    Private mobjOutTransport As UC.Transport

    Private mobjConfiguration As TradEConnectUC.Configuration
    ''' <summary>
    ''' Because this is WithEvents, assigning a new object to the field unhooks the Handles-bound
    ''' handlers from the old object and hooks them to the new one. Setting it to Nothing stops
    ''' those handlers firing.
    ''' </summary>
    Private WithEvents mobjDeclarationField As DeclarationField
    Private mobjDeclarationFieldChanged As DeclarationFieldChanged

    Private mobjCalculator As Calculator

    ''' <summary>
    ''' Each lookup list below follows the same pattern: a data-access object, the DataSet it fills,
    ''' the DataTable taken from it, and a String array built for the list. Lists served through an
    ''' interface replace the data-access object with that interface.
    ''' </summary>
    Private mdaMessageType As CalnoRixDataAccess    'DataAdaptor
    Private mdsMessageType As DataSet            'DataSet
    Private mtblMessageType As DataTable
    ''' <summary>
    ''' Array fields like this one are declared without a size and stay Nothing until a list is
    ''' loaded into them. Reading Length or looping over one earlier raises NullReferenceException.
    ''' </summary>
    Private mastrMessageType() As String
    Private mdaDeclarationType As CalnoRixDataAccess    'DataAdaptor
    Private mdsDeclarationType As DataSet            'DataSet
    Private mtblDeclarationType As DataTable
    Private mastrDeclarationType() As String
    Private mdaBGIndicator As CalnoRixDataAccess    'DataAdaptor
    Private mdsBGIndicator As DataSet            'DataSet
    Private mtblBGIndicator As DataTable
    Private mastrBGIndicator() As String


    Private mdaCargoPackingType As CalnoRixDataAccess    'DataAdaptor
    Private mdsCargoPackingType As DataSet            'DataSet
    Private mtblCargoPackingType As DataTable
    Private mastrCargoPackingType() As String

    ''' <summary>
    ''' Singapore places use two separate interface fields, this one for codes and another for
    ''' descriptions, each with its own DataSet and table.
    ''' </summary>
    Private mobjSingaporePlace As TradEConnectShared.Interfaces.ISingaporePlace
    Private mdsSingaporePlace As DataSet
    Private mtblSingaporePlace As DataTable
    Private mastrSingaporePlaceShortCode() As String
    Private mastrSingaporePlaceCode() As String

    Private mobjSingaporePlaceDescription As TradEConnectShared.Interfaces.ISingaporePlace
    Private mdsSingaporePlaceDescription As DataSet
    Private mtblSingaporePlaceDescription As DataTable
    Private mastrSingaporePlaceDescription() As String

    Private mdaTransportMode As CalnoRixDataAccess    'DataAdaptor
    Private mdsTransportMode As DataSet            'DataSet
    Private mtblTransportMode As DataTable
    Private mastrTransportMode() As String
    Private mdaVesselTypeCode As CalnoRixDataAccess    'DataAdaptor
    Private mdsVesselTypeCode As DataSet            'DataSet
    Private mtblVesselTypeCode As DataTable
    Private mastrVesselTypeCode() As String
    ''' <summary>
    ''' International ports likewise keep one interface instance for codes and a second for names.
    ''' Both the code and name arrays are declared here.
    ''' </summary>
    Private mobjInternationalPort As TradEConnectShared.Interfaces.IInternationalPort
    Private mdsInternationalPort As DataSet            'DataSet
    Private mtblInternationalPort As DataTable
    Private mastrInternationalPortCode() As String
    Private mastrInternationalPortName() As String
    Private mobjInternationalPortName As TradEConnectShared.Interfaces.IInternationalPort
    Private mdsInternationalPortName As DataSet            'DataSet
    Private mtblInternationalPortName As DataTable

    Private mobjPartyTrader As TradEConnectShared.Interfaces.IPartyTrader
    Private mdsPartyTrader As DataSet
    Private mtblPartyTrader As DataTable
    Private mastrPartyTraderShortCode() As String
    Private mastrPartyTraderCRNumber() As String
    Private mastrPartyTraderName1() As String
    Private mastrPartyTraderCode() As String

    Private mdaContainerType As CalnoRixDataAccess
    Private mdsContainerType As DataSet
    Private mtblContainerType As DataTable

    Private mdaContainerSize As CalnoRixDataAccess
    Private mdsContainerSize As DataSet
    Private mtblContainerSize As DataTable

    Private mdaSupportingDocumentType As CalnoRixDataAccess
    Private mdsSupportingDocumentType As DataSet
    Private mtblSupportingDocumentType As DataTable

    ''' <summary>
    ''' WithEvents lets Handles clauses react to this binding source's list and position changes.
    ''' Replacing the instance re-targets those handlers automatically.
    ''' </summary>
    Private WithEvents mbsInvoices As BindingSource
    Private mobjCurrencyExchangeRate As ICurrencyExchangeRate
    Private mdsCurrencyExchangeRate As DataSet
    Private mtblCurrencyExchangeRate As DataTable
    Private mastrCurrencyExchangeRate() As String
    Private mdaImporterRelationship As CalnoRixDataAccess
    Private mdsImporterRelationship As DataSet
    Private mtblImporterRelationship As DataTable
    Private mastrImporterRelationship() As String

    Private mdaUnitPriceTermType As CalnoRixDataAccess
    Private mdsUnitPriceTermType As DataSet
    Private mtblUnitPriceTermType As DataTable
    Private mastrUnitPriceTermType() As String
    Private WithEvents mbsItems As BindingSource

    Private mobjHSCode As TradEConnectShared.Interfaces.IHarmoniseSystemCode
    Private mdsHSCode As DataSet
    Private mtblHSCode As DataTable
    Private mastrHSShortCode() As String
    Private mastrHSCode() As String

    ''' <summary>
    ''' Countries are split the same way, with one lookup for codes and another for names.
    ''' </summary>
    Private mobjCountry As TradEConnectShared.Interfaces.ICountry
    Private mdsCountry As DataSet
    Private mtblCountry As DataTable
    Private mastrCountry() As String
    Private mobjCountryName As TradEConnectShared.Interfaces.ICountry
    Private mdsCountryName As DataSet
    Private mtblCountryName As DataTable
    Private mastrCountryName() As String

    Private mdaEngineCapacityCode As CalnoRixDataAccess    'DataAdaptor
    Private mdsEngineCapacityCode As DataSet            'DataSet
    Private mtblEngineCapacityCode As DataTable
    Private mastrEngineCapacityCode() As String

    Private mdaVehicleType As CalnoRixDataAccess    'DataAdaptor
    Private mdsVehicleType As DataSet            'DataSet
    Private mtblVehicleType As DataTable
    Private mobjUnitOfMeasurement As TradEConnectShared.Interfaces.IUnitOfMeasurement
    Private mdsUnitOfMeasurement As DataSet
    Private mtblUnitOfMeasurement As DataTable
    Private mastrUnitOfMeasurement() As String

    Private mobjUnitOfMeasurementTNEKGM As TradEConnectShared.Interfaces.IUnitOfMeasurement
    Private mdsUnitOfMeasurementTNEKGM As DataSet
    Private mtblUnitOfMeasurementTNEKGM As DataTable
    Private mastrUnitOfMeasurementTNEKGM() As String


    Private mobjUnitOfMeasurementLPA As TradEConnectShared.Interfaces.IUnitOfMeasurement
    Private mdsUnitOfMeasurementLPA As DataSet
    Private mtblUnitOfMeasurementLPA As DataTable
    Private mastrUnitOfMeasurementLPA() As String

    Private mdaDangerousGoodsIndicator As CalnoRixDataAccess    'DataAdaptor
    Private mdsDangerousGoodsIndicator As DataSet            'DataSet
    Private mtblDangerousGoodsIndicator As DataTable
    Private mastrDangerousGoodsIndicator() As String

    Private mdaMarkingESDNP As CalnoRixDataAccess
    Private mdsMarkingESDNP As DataSet
    Private mtblMarkingESDNP As DataTable
    Private mastrMarkingESDNP() As String

    Private mdaPreferentialIndicator As CalnoRixDataAccess
    Private mdsPreferentialIndicator As DataSet
    Private mtblPreferentialIndicator As DataTable
    Private mastrPreferentialIndicator() As String

    Private mobjCASCProductLinkHS As TradEConnectShared.Interfaces.ICASCProductLinkHS
    Private mdsCASCProductLinkHS As DataSet
    Private mtblCASCProductLinkHS As DataTable


    ''' <summary>
    ''' The invoice table and array have no data-access or DataSet field of their own, unlike the
    ''' lookup lists above.
    ''' </summary>
    Private mtblInvoice As DataTable
    Private mastrInvoice() As String

    Private mobjPreviousPermitNumber As TradEConnectShared.Interfaces.IHeaderViewPermit
    Private mdaPreviousPermitNumber As CalnoRixDataAccess    'DataAdaptor
    Private mdsPreviousPermitNumber As DataSet
    Private mtblPreviousPermitNumber As DataTable
    Private mastrPreviousPermitNumber() As String
    ''' <summary>
    ''' Unlike the invoice and item binding sources, these two are not WithEvents. No Handles clause
    ''' can attach to their events.
    ''' </summary>
    Private mbsItemDescriptions As BindingSource
    Private mbsItemMarksAndNumbers As BindingSource
    Private mbolRequiredMandatory As Boolean 'if true all potentially mandatory fields will be treated as mandatory

    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrMailboxID As String
    Private mobjIConfiguration As IConfiguration
    Private msConfiguration As structConfiguration
    ''' <summary>
    ''' The GST rate is held as text and must be converted to a number before it is used in a
    ''' calculation.
    ''' </summary>
    Private mstrGSTRate As String
    ''' <summary>
    ''' The item net weight totals are kept as Double, one per unit. Repeated addition carries
    ''' binary rounding: 0.1 + 0.2 gives 0.30000000000000004, not 0.3.
    ''' </summary>
    Private mdblTotalItemNetWeightTNE As Double
    Private mdblTotalItemNetWeightKGM As Double
    Private mstrHSShortCodeValue As String

    Private mobjHeader As Header
    Private mobjHeaderRemarks As HeaderRemarksS
    Private mobjHeaderCustomsProcedureCodes As HeaderCustomsProcedureCodes
    Private mobjCargo As Cargo
    Private mobjTransports As Transports
    Private mobjParties As Parties
    Private mobjInvoices As Invoices
    Private mobjCurrentInvoice As Invoice
    Private mobjCurrentItem As Item
    Private mstrRecordType As String
    Private mobjAmendmentReasonsS As AmendmentReasonsS
    ''' <summary>
    ''' Extension reasons share the AmendmentReasonsS type with amendment reasons but are held in a
    ''' separate instance.
    ''' </summary>
    Private mobjExtensionReasonsS As AmendmentReasonsS
    Private mstrJobNumberRef As String
    ''' <summary>
    ''' Boolean fields start as False. Each load flag therefore reads as not yet loaded, and
    ''' mbolSaved as not saved, until the code sets them.
    ''' </summary>
    Private mbolSaved As Boolean
    Private mbolOUTLoadListed As Boolean
    Private mbolInLoadListed As Boolean
    Private mbolHscodeLoaded As Boolean
    Private mbolCountryCodeLoaded As Boolean
    Private mobjLicenseLinkHS As ILicenseLinkHS
    Private mdsLicenseLinkHS As DataSet
    Private mtblLicenseLinkHS As DataTable
    Private bolfrmBWClosed As Boolean
    Private mobjCPCProcedureCodeLinkHS As ICustomsProcedureCodeLinkHS
    Private mdsCPCProcedureCodeLinkHS As DataSet
    Private mtblCPCProcedureCodeLinkHS As DataTable
#End Region


End Class
