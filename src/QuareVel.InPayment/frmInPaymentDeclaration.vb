Imports CalnoRix.Windows.Control.Base.Forms
Imports System.Runtime.InteropServices
Imports QuareVel.Business.Rules
Imports CalnoRix.Utilities
Imports CalnoRix.Log
Imports TradEConnectUC.Interfaces
Imports TradEConnectShared.Structures
Imports TradEConnectShared.Constants
Imports TradEConnectShared.Enumerations
Imports TradEConnectShared.Interfaces

''' <summary>
''' The In Payment form contains the UI validation for Payment for In Payment declaration
''' </summary>
''' <remarks></remarks>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmInPaymentDeclaration
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on the explicit Dispose path. On the finalizer path
        ' (disposing False), other managed objects may already be finalized and must not be
        ' touched. The components field stays Nothing when no designer component needed a
        ' container, which is why it is tested first.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Form is disposed on both paths, so its window handle is released even when the
        ' component container is skipped.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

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
    Friend WithEvents Summary021 As CalnoRix.Windows.Control.QuareVel.Summary02
    Friend WithEvents Header031 As CalnoRix.Windows.Control.QuareVel.Header03
    Friend WithEvents tsbPrefEstSearch As System.Windows.Forms.ToolStripButton

#Region " Data Members "
    ''' <summary>
    ''' This is a Win32 call into kernel32. Passing -1 for both sizes asks Windows to trim the
    ''' working set of the given process. That pages memory out but does not shrink the managed
    ''' heap. A zero return means the call failed.
    ''' </summary>
    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer
    Private mstrXMLPath As String
    Private mobjInPayment As QuareVel.UC.InPayment
    Private mobjInTransport As QuareVel.UC.Transport
    Private mobjConfiguration As TradEConnectUC.Configuration
    ''' <summary>
    ''' WithEvents lets events raised by the declaration field object reach Handles clauses in this
    ''' class. While the field is Nothing, no such handler runs. Replacing the instance detaches the
    ''' handlers from the old object.
    ''' </summary>
    Dim WithEvents mobjDeclarationField As DeclarationField
    Dim mobjDeclarationFieldChanged As DeclarationFieldChanged
    Dim mobjCalculator As CalnoRix.Windows.Control.QuareVel.Calculator

#Region " Message Type Binding"
    ''' <summary>
    ''' Each lookup region below keeps a data source, the DataSet it fills, the table taken from it
    ''' and, for most, a String array. All of them start as Nothing. UBound or a For Each over an
    ''' unassigned array throws, so test for Nothing before reading one.
    ''' </summary>
    Private mdaMessageType As CalnoRixDataAccess
    Private mdsMessageType As DataSet
    Private mtblMessageType As DataTable
    Private mastrMessageType() As String
#End Region

#Region " Declaration Type Binding"
    Private mdaDeclarationType As CalnoRixDataAccess
    Private mdsDeclarationType As DataSet
    Private mtblDeclarationType As DataTable
    Private mastrDeclarationType() As String
#End Region

#Region " BG Indicator Binding"
    Private mdaBGIndicator As CalnoRixDataAccess
    Private mdsBGIndicator As DataSet
    Private mtblBGIndicator As DataTable
    Private mastrBGIndicator() As String
#End Region

#Region " Cargo Packing Type Binding"
    Private mdaCargoPackingType As CalnoRixDataAccess
    Private mdsCargoPackingType As DataSet
    Private mtblCargoPackingType As DataTable
    Private mastrCargoPackingType() As String
#End Region

#Region " Place Code Binding "
    Private mobjSingaporePlace As ISingaporePlace
    Private mdsSingaporePlace As DataSet
    Private mtblSingaporePlace As DataTable
    Private mastrSingaporePlaceShortCode() As String
    Private mastrSingaporePlaceCode() As String
#End Region

#Region " Place Code Name Binding "
    Private mobjSingaporePlaceDescription As ISingaporePlace
    Private mdsSingaporePlaceDescription As DataSet
    Private mtblSingaporePlaceDescription As DataTable
    Private mastrSingaporePlaceDescription() As String
#End Region

#Region " Transport Mode Binding"
    Private mdaTransportMode As CalnoRixDataAccess
    Private mdsTransportMode As DataSet
    Private mtblTransportMode As DataTable
    Private mastrTransportMode() As String
#End Region

#Region " International Port Binding "
    Private mobjInternationalPort As IInternationalPort
    Private mdsInternationalPort As DataSet
    Private mtblInternationalPort As DataTable
    Private mastrInternationalPortCode() As String
#End Region

#Region " International Port Name Binding "
    Private mobjInternationalPortName As IInternationalPort
    Private mdsInternationalPortName As DataSet
    Private mtblInternationalPortName As DataTable
    Private mastrInternationalPortName() As String
#End Region

#Region " Party Trader Binding "
    Private mobjPartyTrader As IPartyTrader
    Private mdsPartyTrader As DataSet
    Private mtblPartyTrader As DataTable
    Private mastrPartyTraderShortCode() As String
    Private mastrPartyTraderCRNumber() As String
    Private mastrPartyTraderName1() As String
    Private mastrPartyTraderCode() As String
#End Region

#Region " Container Type Binding"
    Private mdaContainerType As CalnoRixDataAccess
    Private mdsContainerType As DataSet
    Private mtblContainerType As DataTable
#End Region

#Region " Container Size Binding"
    Private mdaContainerSize As CalnoRixDataAccess
    Private mdsContainerSize As DataSet
    Private mtblContainerSize As DataTable
#End Region

#Region " Supporting Document Type Binding "
    Private mdaSupportingDocumentType As CalnoRixDataAccess
    Private mdsSupportingDocumentType As DataSet
    Private mtblSupportingDocumentType As DataTable
#End Region

#Region "CurrencyCode Binding "
    ''' <summary>
    ''' WithEvents lets position and list changes on the invoice binding be handled in this class.
    ''' Assigning a different BindingSource moves those handlers to the new instance.
    ''' </summary>
    Private WithEvents mbsInvoices As BindingSource

    Private mobjCurrencyExchangeRate As ICurrencyExchangeRate
    Private mdsCurrencyExchangeRate As DataSet
    Private mtblCurrencyExchangeRate As DataTable
    Private mastrCurrencyExchangeRate() As String
#End Region

#Region " Importer Relationship Binding "
    Private mdaImporterRelationship As CalnoRixDataAccess
    Private mdsImporterRelationship As DataSet
    Private mtblImporterRelationship As DataTable
    Private mastrImporterRelationship() As String
#End Region

#Region " Unit Price Term Type Binding "
    Private mdaUnitPriceTermType As CalnoRixDataAccess
    Private mdsUnitPriceTermType As DataSet
    Private mtblUnitPriceTermType As DataTable
    Private mastrUnitPriceTermType() As String
#End Region

#Region " Hs Code Binding "
    ''' <summary>
    ''' The item binding is WithEvents for the same reason as the invoice binding. Reassigning it
    ''' detaches the handlers from the previous source.
    ''' </summary>
    Private WithEvents mbsItems As BindingSource

    Private mobjHSCode As IHarmoniseSystemCode
    Private mdsHSCode As DataSet
    Private mtblHSCode As DataTable
    Private mastrHSShortCode() As String
    Private mastrHSCode() As String
#End Region
#Region " Country Binding "
    Private mobjCountry As ICountry
    Private mdsCountry As DataSet
    Private mtblCountry As DataTable
    Private mastrCountry() As String
#End Region
#Region " EngineCapacity Binding "
    Private mdaEngineCapacityCode As CalnoRixDataAccess
    Private mdsEngineCapacityCode As DataSet
    Private mtblEngineCapacityCode As DataTable
    Private mastrEngineCapacityCode() As String
#End Region
#Region " Vehicle Type "
    Private mdaVehicleType As CalnoRixDataAccess
    Private mdsVehicleType As DataSet
    Private mtblVehicleType As DataTable
    Private mastrVehicleType() As String
#End Region

#Region " Unit Of Measurement "
    Private mobjUnitOfMeasurement As IUnitOfMeasurement
    Private mdsUnitOfMeasurement As DataSet
    Private mtblUnitOfMeasurement As DataTable
    Private mastrUnitOfMeasurement() As String
#End Region

#Region " Unit Of Measurement - QuantityTNE and NetWeightKGM"
    Private mobjUnitOfMeasurementTNEKGM As IUnitOfMeasurement
    Private mdsUnitOfMeasurementTNEKGM As DataSet
    Private mtblUnitOfMeasurementTNEKGM As DataTable
    Private mastrUnitOfMeasurementTNEKGM() As String
#End Region

#Region " Unit Of Measurement - LPA "
    Private mobjUnitOfMeasurementLPA As IUnitOfMeasurement
    Private mdsUnitOfMeasurementLPA As DataSet
    Private mtblUnitOfMeasurementLPA As DataTable
    Private mastrUnitOfMeasurementLPA() As String
#End Region

#Region "Dangerous Goods Indicator Binding"
    Private mdaDangerousGoodsIndicator As CalnoRixDataAccess
    Private mdsDangerousGoodsIndicator As DataSet
    Private mtblDangerousGoodsIndicator As DataTable
    Private mastrDangerousGoodsIndicator() As String
#End Region

#Region "Marking ESD NP Binding"
    Private mdaMarkingESDNP As CalnoRixDataAccess
    Private mdsMarkingESDNP As DataSet
    Private mtblMarkingESDNP As DataTable
    Private mastrMarkingESDNP() As String
#End Region

#Region " Preferential Indicator Binding "
    Private mdaPreferentialIndicator As CalnoRixDataAccess
    Private mdsPreferentialIndicator As DataSet
    Private mtblPreferentialIndicator As DataTable
    Private mastrPreferentialIndicator() As String
#End Region

#Region "CASC Product Code Banding"
    Private mobjCASCProductLinkHS As ICASCProductLinkHS
    Private mdsCASCProductLinkHS As DataSet
    Private mtblCASCProductLinkHS As DataTable
    Private mdaCASCProductCode As CalnoRixDataAccess
    Private mdsCASCProductCode As DataSet
    Private mtblCASCProductCode As DataTable
    Private mastrCASCProductLinkHS() As String
#End Region
    Private mtblInvoice As DataTable
    Private mastrInvoice() As String

#Region "Previous Document Ref Binding"
    Private mobjPreviousPermitNumber As IHeaderViewPermit
    Private mdaPreviousPermitNumber As CalnoRixDataAccess
    Private mdsPreviousPermitNumber As DataSet
    Private mtblPreviousPermitNumber As DataTable
    Private mastrPreviousPermitNumber() As String
#End Region

    ''' <summary>
    ''' These two sources are declared without WithEvents, so they raise no events to Handles
    ''' clauses in this class. Any handler for them has to be attached with AddHandler.
    ''' </summary>
    Private mbsItemDescriptions As BindingSource
    Private mbsItemMarksAndNumbers As BindingSource

    Private mbolRequiredMandatory As Boolean
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrMailboxID As String
    Private mobjIConfiguration As IConfiguration
    Private msConfiguration As structConfiguration
    ''' <summary>
    ''' The rate is held as text, so it must be converted before it takes part in any calculation.
    ''' An empty or non-numeric value fails that conversion.
    ''' </summary>
    Private mstrGSTRate As String
    ''' <summary>
    ''' Double keeps fractional tonnes and kilograms, but repeated additions accumulate binary
    ''' rounding error. For example, 0.1 added ten times is not exactly 1.0, so compare totals with
    ''' a tolerance rather than with =.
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
    Private mobjInvoices As QuareVel.UC.Invoices
    Private mobjCurrentInvoice As QuareVel.UC.Invoice
    Private mobjCurrentItem As QuareVel.UC.Item
    Private mstrRecordType As String

    Private mstrTestTab As String

    ''' <summary>
    ''' Boolean fields default to False, so each of these states reads as not saved or not loaded
    ''' until code sets it explicitly.
    ''' </summary>
    Private mbolSaved As Boolean
    Private mbolLoadListed As Boolean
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
