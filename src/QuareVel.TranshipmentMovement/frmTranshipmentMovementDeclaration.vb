Option Explicit On

Imports CalnoRix.Utilities
Imports System.ComponentModel
Imports System.Drawing
Imports System.Net.Mail

Imports CalnoRix.Windows.Control.Base.Others
Imports TradEConnectShared.FunctionPool
Imports CalnoRix.Windows.Control.QuareVel
Imports System.Runtime.InteropServices
Imports TradEConnectUC


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmTranshipmentMovementDeclaration
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only when called through Dispose, not from the
        ' finalizer, where they may already have been collected. The field stays Nothing when the
        ' designer placed no components needing disposal, hence the check.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form must always run its own cleanup, whichever branch was taken, so its window
        ' handle and child controls are released.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents OutTransport01B1 As CalnoRix.Windows.Control.QuareVel.OutTransport01B
    Friend WithEvents tpgHandlingAgentParties As System.Windows.Forms.TabPage
    Friend WithEvents Party052 As CalnoRix.Windows.Control.QuareVel.Party05
    Friend WithEvents CalnoRixCalculator2 As CalnoRix.Windows.Control.QuareVel.CalnoRixCalculator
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

#Region "Constant and Variables Declarations"


    ''' <summary>
    ''' Win32 call declared Public, so code outside the form can reach it through this class. A zero
    ''' return means the call failed; the process working set is left unchanged in that case.
    ''' </summary>
    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Int32

    ''' <summary>
    ''' Starts as Nothing, so tests should use String.IsNullOrEmpty rather than comparing with an
    ''' empty string alone.
    ''' </summary>
    Private mstrXMLPath As String
    Private mobjTranshipmentMovement As UC.TranshipmentMovement
    Private mobjConfiguration As Configuration

    Private mobjInTransport As UC.Transport
    Private mobjOutTransport As UC.Transport
    Private mobjDeclarationFieldChanged As QuareVel.Business.Rules.DeclarationFieldChanged
    Private mobjCalculator As CalnoRix.Windows.Control.QuareVel.Calculator

    ''' <summary>
    ''' Each lookup keeps a data access object, a dataset, a table and a string array side by side;
    ''' keep all four of a group in step when one is reloaded.
    ''' </summary>
    Private mdaMessageType As CalnoRixDataAccess
    Private mdsMessageType As DataSet
    Private mtblMessageType As DataTable
    ''' <summary>
    ''' Lookup arrays stay Nothing until filled, so reading Length or indexing before the matching
    ''' table is loaded throws NullReferenceException.
    ''' </summary>
    Private mastrMessageType() As String

    Private mdaDeclarationType As CalnoRixDataAccess
    Private mdsDeclarationType As DataSet
    Private mtblDeclarationType As DataTable
    Private mastrDeclarationType() As String
    Private mdaBGIndicator As CalnoRixDataAccess
    Private mdsBGIndicator As DataSet
    Private mtblBGIndicator As DataTable
    Private mastrBGIndicator() As String
    Private mdaCargoPackingType As CalnoRixDataAccess
    Private mdsCargoPackingType As DataSet
    Private mtblCargoPackingType As DataTable
    Private mastrCargoPackingType() As String
    ''' <summary>
    ''' A Date field starts as Date.MinValue, never Nothing, so an unset removal date must be tested
    ''' against that value rather than against Nothing.
    ''' </summary>
    Private mdatCargoRemovalDate As Date

    ''' <summary>
    ''' Place codes and place descriptions use separate lookup objects and datasets, so reloading
    ''' one leaves the other stale until it is reloaded too.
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

    ''' <summary>
    ''' Port codes and port names keep separate lookup objects, but both name arrays belong to this
    ''' group; the names array is filled from its own dataset, not from this one.
    ''' </summary>
    Private mobjInternationalPort As TradEConnectShared.Interfaces.IInternationalPort
    Private mdsInternationalPort As DataSet
    Private mtblInternationalPort As DataTable
    Private mastrInternationalPortCode() As String
    Private mastrInternationalPortName() As String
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
    ''' Handlers with Handles mbsInvoices follow this binding source, so replacing the instance
    ''' keeps them wired; binding a control to a separate BindingSource would not raise them.
    ''' </summary>
    Friend WithEvents mbsInvoices As BindingSource

    Private mobjCurrencyExchangeRate As TradEConnectShared.Interfaces.ICurrencyExchangeRate
    Private mdsCurrencyExchangeRate As DataSet
    Private mtblCurrencyExchangeRate As DataTable
    Private mastrCurrencyExchangeRate() As String

    Private mdaImporterRelationship As CalnoRix.Utilities.CalnoRixDataAccess
    Private mdsImporterRelationship As DataSet
    Private mtblImporterRelationship As DataTable
    Private mastrImporterRelationship() As String
    Private mdaUnitPriceTermType As CalnoRixDataAccess
    Private mdsUnitPriceTermType As DataSet
    Private mtblUnitPriceTermType As DataTable
    Private mastrUnitPriceTermType() As String

    Private mobjHSCode As TradEConnectShared.Interfaces.IHarmoniseSystemCode
    Private mdsHSCode As DataSet
    Private mtblHSCode As DataTable
    Private mastrHSShortCode() As String
    Private mastrHSCode() As String

    Private mobjCountry As TradEConnectShared.Interfaces.ICountry
    Private mdsCountry As DataSet
    Private mtblCountry As DataTable
    Private mastrCountry() As String
    ''' <summary>
    ''' Country codes and country names keep separate lookup objects and datasets, so each must be
    ''' loaded independently.
    ''' </summary>
    Private mobjCountryName As TradEConnectShared.Interfaces.ICountry
    Private mdsCountryName As DataSet
    Private mtblCountryName As DataTable
    Private mastrCountryName() As String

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
    ''' These unit lists are held apart from the general unit list, so filling the general list
    ''' leaves them empty.
    ''' </summary>
    Private mobjUnitOfMeasurementTNEKGM As TradEConnectShared.Interfaces.IUnitOfMeasurement
    Private mdsUnitOfMeasurementTNEKGM As DataSet
    Private mtblUnitOfMeasurementTNEKGM As DataTable
    Private mastrUnitOfMeasurementTNEKGM() As String
    ''' <summary>
    ''' A third unit list with its own dataset; it is not filled as a side effect of loading the
    ''' other two.
    ''' </summary>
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

    Private mobjCASCProductLinkHS As TradEConnectShared.Interfaces.ICASCProductLinkHS
    Private mdsCASCProductLinkHS As DataSet
    Private mtblCASCProductLinkHS As DataTable

    ''' <summary>
    ''' The invoice table has no data access field of its own here, unlike most lookups, so it must
    ''' be assigned from elsewhere before use.
    ''' </summary>
    Private mtblInvoice As DataTable
    Private mastrInvoice() As String

    Private mobjPreviousPermitNumber As TradEConnectShared.Interfaces.IHeaderViewPermit
    Private mdaPreviousPermitNumber As CalnoRixDataAccess
    Private mdsPreviousPermitNumber As DataSet
    Private mtblPreviousPermitNumber As DataTable
    Private mastrPreviousPermitNumber() As String

    ''' <summary>
    ''' Declared without WithEvents, so no Handles clause can attach to these two binding sources;
    ''' handlers must be added with AddHandler.
    ''' </summary>
    Private mbsItemDescriptions As BindingSource
    Private mbsItemMarksAndNumbers As BindingSource

    Private mbolRequiredMandatory As Boolean    '---submit

    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrMailboxID As String
    Private mobjIConfiguration As TradEConnectShared.Interfaces.IConfiguration
    Private msConfiguration As TradEConnectShared.Structures.structConfiguration

    ''' <summary>
    ''' Held as text, so it must be parsed before any arithmetic; an empty or non-numeric value
    ''' fails conversion.
    ''' </summary>
    Private mstrGSTRate As String

    ''' <summary>
    ''' Totals accumulate in Double, so sums of fractional weights can carry rounding error; compare
    ''' against a tolerance, not with equality.
    ''' </summary>
    Private mdblTotalItemNetWeightTNE As Double
    Private mdblTotalItemNetWeightKGM As Double

    Private mstrHSShortCodeValue As String

    Private mobjHeader As UC.Header
    Private mobjHeaderRemarks As UC.HeaderRemarksS
    Private mobjHeaderCustomsProcedureCodes As UC.HeaderCustomsProcedureCodes
    Private mobjCargo As UC.Cargo
    Private mobjTransports As UC.Transports
    Private mobjParties As UC.Parties
    ''' <summary>
    ''' Current invoice and item start as Nothing; members read through them fail until a selection
    ''' has been made.
    ''' </summary>
    Private mobjCurrentInvoice As UC.Invoice
    Private mobjCurrentItem As UC.Item
    Private mstrRecordType As String
    Private mbolSaved As Boolean
    ''' <summary>
    ''' These flags start False and become True only where the form code sets them; nothing here
    ''' loads a list.
    ''' </summary>
    Private mbolLoadListed As Boolean
    Private mbolOUTLoadListed As Boolean
    Private mbolInLoadListed As Boolean
    Private mbolHscodeLoaded As Boolean
    Private mbolCountryCodeLoaded As Boolean

    Private mobjLicenseLinkHS As TradEConnectShared.Interfaces.ILicenseLinkHS
    Private mdsLicenseLinkHS As DataSet
    Private mtblLicenseLinkHS As DataTable


    ''' <summary>
    ''' Starts False until set by the form code.
    ''' </summary>
    Private bolfrmBWClosed As Boolean

    Private mobjCPCProcedureCodeLinkHS As TradEConnectShared.Interfaces.ICustomsProcedureCodeLinkHS
    Private mdsCPCProcedureCodeLinkHS As DataSet
    Private mtblCPCProcedureCodeLinkHS As DataTable


#End Region

End Class
