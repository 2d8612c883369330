Imports System.Data.Sql
Imports System.Data.SqlClient
Imports TradEConnectShared.Interfaces
Imports TradEConnectDC.Interfaces
Imports TradEConnectShared.Structures
Imports TradEConnectShared.Enums
Imports QuareVel.Business.Rules
Imports TradEConnectUC
Imports CalnoRix.Windows.Control.QuareVel
Imports CalnoRix.Windows.Control.Base
Imports CreateXML
Imports TradEConnectShared
Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base.Others
Imports System.Drawing.Printing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmOutwardUpdate
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CalnoRixCalculator1 As CalnoRix.Windows.Control.QuareVel.CalnoRixCalculator
    Friend WithEvents tpgItemTab6 As System.Windows.Forms.TabPage
    Friend WithEvents Item121 As CalnoRix.Windows.Control.QuareVel.Item12
    Friend WithEvents Item111 As CalnoRix.Windows.Control.QuareVel.Item11
    Friend WithEvents Item101 As CalnoRix.Windows.Control.QuareVel.Item10
    Friend WithEvents OutTransport01B1 As CalnoRix.Windows.Control.QuareVel.OutTransport01B
    Friend WithEvents InTransport01A1 As CalnoRix.Windows.Control.QuareVel.InTransport01A
    Friend WithEvents Certificate021 As CalnoRix.Windows.Control.QuareVel.Certificate02
    Friend WithEvents Item06C1 As CalnoRix.Windows.Control.QuareVel.Item06C
    Friend WithEvents tpgAmendment As System.Windows.Forms.TabPage
    Friend WithEvents Update081 As CalnoRix.Windows.Control.QuareVel.Update08
    Friend WithEvents Update071 As CalnoRix.Windows.Control.QuareVel.Update07
    Friend WithEvents Update101 As CalnoRix.Windows.Control.QuareVel.Update10
    Friend WithEvents Party02C1 As CalnoRix.Windows.Control.QuareVel.Party02C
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
    Friend WithEvents tspStrategicGoods As System.Windows.Forms.ToolStripButton
    Friend WithEvents StrategicCodeOnlineSearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Header031 As CalnoRix.Windows.Control.QuareVel.Header03
    Friend WithEvents tsbPrefEstSearch As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' Reference-type fields such as this String, the DataSets, the DataTables and the String
    ''' arrays start as Nothing, not as empty values. Code that reads them before they are assigned
    ''' must allow for Nothing.
    ''' </summary>
    Private mstrXMLPath As String
    Private mobjOutwardUpdate As QuareVel.UC.OutwardUpdate
    Private mobjInTransport As QuareVel.UC.Transport
    Private mobjOutTransport As QuareVel.UC.Transport
    Private mobjConfiguration As TradEConnectUC.Configuration
    Private mobjDeclarationFieldChanged As DeclarationFieldChanged
    Private mobjCalculator As Calculator
    Private mdaMessageType As CalnoRixDataAccess
    Private mdsMessageType As DataSet
    Private mtblMessageType As DataTable
    ''' <summary>
    ''' An array field declared with () and no bounds is Nothing until it is assigned. Reading
    ''' Length or indexing it before that raises a NullReferenceException.
    ''' </summary>
    Private mastrMessageType() As String

    Private mdaDeclarationType As CalnoRixDataAccess
    Private mdsDeclarationType As DataSet
    Private mtblDeclarationType As DataTable
    Private mastrDeclarationType() As String

    Private mdaApplicationProductType As CalnoRixDataAccess
    Private mdsApplicationProductType As DataSet
    Private mtblApplicationProductType As DataTable
    Private mastrApplicationProductType() As String

    Private mdaCertificateType As CalnoRixDataAccess
    Private mdsCertificateType As DataSet
    Private mtblCertificateType As DataTable
    Private mastrCertificateType() As String

    Private mdaBGIndicator As CalnoRixDataAccess
    Private mdsBGIndicator As DataSet
    Private mtblBGIndicator As DataTable
    Private mastrBGIndicator() As String

    Private mdaCargoPackingType As CalnoRixDataAccess
    Private mdsCargoPackingType As DataSet
    Private mtblCargoPackingType As DataTable
    Private mastrCargoPackingType() As String

    ''' <summary>
    ''' This instance and mobjSingaporePlaceDescription share an interface type but are separate
    ''' fields. Each can be assigned and used independently of the other.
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

    Private mdaTransportMode As CalnoRixDataAccess
    Private mdsTransportMode As DataSet
    Private mtblTransportMode As DataTable
    Private mastrTransportMode() As String

    Private mdaVesselTypeCode As CalnoRixDataAccess
    Private mdsVesselTypeCode As DataSet
    Private mtblVesselTypeCode As DataTable
    Private mastrVesselTypeCode() As String

    Private mobjInternationalPort As TradEConnectShared.Interfaces.IInternationalPort
    Private mdsInternationalPort As DataSet
    Private mtblInternationalPort As DataTable
    Private mastrInternationalPortCode() As String
    Private mastrInternationalPortName() As String

    ''' <summary>
    ''' This is a second field of the same IInternationalPort type, separate from
    ''' mobjInternationalPort, with its own DataSet and DataTable.
    ''' </summary>
    Private mobjInternationalPortName As TradEConnectShared.Interfaces.IInternationalPort
    Private mdsInternationalPortName As DataSet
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
    ''' Because this field is WithEvents, replacing the BindingSource instance also moves the
    ''' Handles-bound handlers to the new instance. The old instance stops raising events into this
    ''' form.
    ''' </summary>
    Friend WithEvents mbsInvoices As BindingSource

    Private mdaImporterRelationship As CalnoRixDataAccess
    Private mdsImporterRelationship As DataSet
    Private mtblImporterRelationship As DataTable
    Private mastrImporterRelationship() As String

    Private mdaUnitPriceTermType As CalnoRixDataAccess
    Private mdsUnitPriceTermType As DataSet
    Private mtblUnitPriceTermType As DataTable
    Private mastrUnitPriceTermType() As String


    Private mobjHSCode As IHarmoniseSystemCode
    Private mdsHSCode As DataSet
    Private mtblHSCode As DataTable
    Private mastrHSShortCode() As String
    Private mastrHSCode() As String

    Private mobjCountry As ICountry
    Private mdsCountry As DataSet
    Private mtblCountry As DataTable
    Private mastrCountry() As String

    Private mobjCountryName As ICountry
    Private mdsCountryName As DataSet
    Private mtblCountryName As DataTable
    Private mastrCountryName() As String

    Private mobjCurrencyExchangeRate As ICurrencyExchangeRate
    Private mdsCurrencyExchangeRate As DataSet
    Private mtblCurrencyExchangeRate As DataTable
    Private mastrCurrencyExchangeRate() As String

    Private mdaEngineCapacityCode As CalnoRixDataAccess
    Private mdsEngineCapacityCode As DataSet
    Private mtblEngineCapacityCode As DataTable
    Private mastrEngineCapacityCode() As String


    Private mdaVehicleType As CalnoRixDataAccess
    Private mdsVehicleType As DataSet
    Private mtblVehicleType As DataTable

    Private mobjUnitOfMeasurement As TradEConnectShared.Interfaces.IUnitOfMeasurement
    Private mdsUnitOfMeasurement As DataSet
    Private mtblUnitOfMeasurement As DataTable
    Private mastrUnitOfMeasurement() As String


    ''' <summary>
    ''' These are two more IUnitOfMeasurement fields alongside mobjUnitOfMeasurement. Each keeps its
    ''' own DataSet, DataTable and String array, so filling one leaves the others unchanged.
    ''' </summary>
    Private mobjUnitOfMeasurementTNEKGM As TradEConnectShared.Interfaces.IUnitOfMeasurement
    Private mdsUnitOfMeasurementTNEKGM As DataSet
    Private mtblUnitOfMeasurementTNEKGM As DataTable
    Private mastrUnitOfMeasurementTNEKGM() As String

    Private mobjUnitOfMeasurementLPA As TradEConnectShared.Interfaces.IUnitOfMeasurement
    Private mdsUnitOfMeasurementLPA As DataSet
    Private mtblUnitOfMeasurementLPA As DataTable
    Private mastrUnitOfMeasurementLPA() As String

    Private mdaDangerousGoodsIndicator As CalnoRixDataAccess
    Private mdsDangerousGoodsIndicator As DataSet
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

    Private mobjCASCProductLinkHS As ICASCProductLinkHS
    Private mdsCASCProductLinkHS As DataSet
    Private mtblCASCProductLinkHS As DataTable

    Private mtblInvoice As DataTable
    Private mastrInvoice() As String
    Private mobjPreviousPermitNumber As IHeaderViewPermit
    Private mdaPreviousPermitNumber As CalnoRixDataAccess
    Private mdsPreviousPermitNumber As DataSet
    Private mtblPreviousPermitNumber As DataTable
    Private mastrPreviousPermitNumber() As String

    ''' <summary>
    ''' These BindingSources are not WithEvents, so no Handles clause can bind to them. Their events
    ''' can only be wired with AddHandler, and a replaced instance keeps any handlers attached to
    ''' it.
    ''' </summary>
    Private mbsItemDescriptions As BindingSource
    Private mbsItemMarksAndNumbers As BindingSource

    Private mbolRequiredMandatory As Boolean

    ''' <summary>
    ''' These strings start as Nothing. Whatever fills them is separate from the status-strip labels
    ''' tsStatusCRNumber, tsStatusUserID and tsStatusMailboxID, which hold their own text.
    ''' </summary>
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrMailboxID As String

    Private mobjIConfiguration As TradEConnectShared.Interfaces.IConfiguration

    Private msConfiguration As TradEConnectShared.Structures.structConfiguration

    Private mstrGSTRate As String

    ''' <summary>
    ''' Separate Double totals are kept for the TNE and KGM units. Double can carry binary rounding
    ''' error, so a sum such as 0.1 + 0.2 gives 0.30000000000000004 instead of exactly 0.3.
    ''' </summary>
    Private mdblTotalItemNetWeightTNE As Double
    Private mdblTotalItemNetWeightKGM As Double

    Private mstrHSShortCodeValue As String

    Private mobjHeader As QuareVel.UC.Header
    Private mobjHeaderRemarks As QuareVel.UC.HeaderRemarksS
    Private mobjHeaderCustomsProcedureCodes As QuareVel.UC.HeaderCustomsProcedureCodes
    Private mobjCargo As QuareVel.UC.Cargo
    Private mobjTransports As QuareVel.UC.Transports
    Private mobjParties As QuareVel.UC.Parties
    Private mobjCertificate As QuareVel.UC.Certificate

    Private mobjTextileCategoryCode As TradEConnectShared.Interfaces.ITextileCategory
    Private mdsTextileCategoryCode As DataSet
    Private mtblTextileCategoryCode As DataTable
    Private mstrTextileCategoryCode() As String

    Private mobjCurrentInvoice As QuareVel.UC.Invoice
    Private mobjCurrentItem As QuareVel.UC.Item

    Private mstrRecordType As String


    ''' <summary>
    ''' These two fields share the CertificateDetailsOthersS type but are independent references.
    ''' Assigning one does not change the other.
    ''' </summary>
    Private mobjTRACertificateDetailsOthers As QuareVel.UC.CertificateDetailsOthersS
    Private mobjADDCertificateDetailsOthers As QuareVel.UC.CertificateDetailsOthersS


    Private mstrJobNumberRef As String

    ''' <summary>
    ''' VB initialises Boolean fields to False. Each of these flags reads False until code sets it,
    ''' including before the form is shown.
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

    ''' <summary>
    ''' Declare statements are implicitly Shared, so this kernel32 entry point can be called without
    ''' an instance of the form. Windows treats -1 for both sizes as a request to trim the process
    ''' working set. Other values set the minimum and maximum working set sizes in bytes. A zero
    ''' return means the call failed, and the reason then comes from the Win32 last error.
    ''' </summary>
    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container holds only the non-visual components the designer registered with it, such
        ' as image lists. The controls on the tab pages are released through the base Form's own
        ' disposal, not through this container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' This call stays outside the If so the base Form still releases its window handle and
        ' child controls when disposing is False. Moving it inside the block would skip that
        ' cleanup on the finalizer path.
        MyBase.Dispose(disposing)
    End Sub

End Class
