Option Strict Off
Option Explicit On
Imports CalnoRix.Utilities
Imports QuareVel.UC
Imports CalnoRix.Reports
Imports TradEConnectDC

Imports TradEConnectShared.Structures
Imports TradEConnectShared.Variables


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmInPaymentUpdate
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Win32 SetProcessWorkingSetSize. A Declare inside a class is implicitly Shared, so it can
    ''' be called without a form instance. Passing -1 for both sizes asks Windows to trim as
    ''' many pages as it can from the working set. That only moves pages out of RAM and frees no
    ''' objects. Integer caps each size at 2,147,483,647 bytes.
    ''' </summary>
    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on the explicit Dispose path. On the finalizer path
        ' (disposing False), other managed objects may already be finalized and must not be
        ' touched.
        If disposing Then
            ' components stays Nothing when the designer never created the container, so the
            ' check avoids a NullReferenceException.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs on both paths and after the components. This lets the base Form release its own
        ' resources, including its child controls, whichever path ran.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsInPaymentUpdate As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbtnExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ilToolbar As System.Windows.Forms.ImageList
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents tpgHeader As System.Windows.Forms.TabPage
    Friend WithEvents tpgCargo As System.Windows.Forms.TabPage
    Friend WithEvents Header011 As CalnoRix.Windows.Control.QuareVel.Header01
    Friend WithEvents Header021 As CalnoRix.Windows.Control.QuareVel.Header02
    Friend WithEvents tpgTransport As System.Windows.Forms.TabPage
    Friend WithEvents InTransport021 As CalnoRix.Windows.Control.QuareVel.InTransport02
    Friend WithEvents InTransport011 As CalnoRix.Windows.Control.QuareVel.InTransport01
    Friend WithEvents tpgParty As System.Windows.Forms.TabPage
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
    Friend WithEvents tpgInvoiceGeneralInfo As System.Windows.Forms.TabPage
    Friend WithEvents tpgCharges As System.Windows.Forms.TabPage
    Friend WithEvents Item031 As CalnoRix.Windows.Control.QuareVel.Item03
    Friend WithEvents Item091 As CalnoRix.Windows.Control.QuareVel.Item09
    Friend WithEvents Container1 As CalnoRix.Windows.Control.QuareVel.Container
    Friend WithEvents Cargo01A1 As CalnoRix.Windows.Control.QuareVel.Cargo01A
    Friend WithEvents Calculator1 As CalnoRix.Windows.Control.QuareVel.Calculator
    Friend WithEvents CalnoRixCalculator1 As CalnoRix.Windows.Control.QuareVel.CalnoRixCalculator
    Friend WithEvents iError As System.Windows.Forms.ImageList
    Friend WithEvents Cargo02A1 As CalnoRix.Windows.Control.QuareVel.Cargo02A
    Friend WithEvents statStripInPaymentUpdate As System.Windows.Forms.StatusStrip
    Friend WithEvents tsStatusCRNumber As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusUserID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusMailboxID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusDateFormat As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Separator1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InTransport01A1 As CalnoRix.Windows.Control.QuareVel.InTransport01A
    Friend WithEvents tabAmendment As System.Windows.Forms.TabPage
    Friend WithEvents Update081 As CalnoRix.Windows.Control.QuareVel.Update08
    Friend WithEvents Update071 As CalnoRix.Windows.Control.QuareVel.Update07
    Friend WithEvents Update101 As CalnoRix.Windows.Control.QuareVel.Update10
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HsCodeOnlineSearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompanyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tspmnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbmnuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tspmnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHSCodeOnlineSearch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompanyUENOnlineSearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TradeExchageOnlineSearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbbtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbTradeExchange As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbUEN As System.Windows.Forms.ToolStripButton
    Friend WithEvents tspHSCode As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbmnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStrategicGoods As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tspStrategicGoods As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbbtnExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents Header031 As CalnoRix.Windows.Control.QuareVel.Header03
    Friend WithEvents tsbPrefEstSearch As System.Windows.Forms.ToolStripButton

#End Region

    Private mstrXMLPath As String
    Private mobjInTransport As QuareVel.UC.Transport

    'Calculator
    Private mobjCalculator As CalnoRix.Windows.Control.QuareVel.Calculator

    '1. "Message Type" Field
    'Collection of Message Type
    Private mdaMessageType As CalnoRixDataAccess
    Private mdsMessageType As DataSet
    Private mtblMessageType As DataTable
    ''' <summary>
    ''' Array fields declared with empty bounds, like this one and the other mastr fields, are
    ''' Nothing until assigned or ReDim'd. Length, indexing or For Each on them throws until
    ''' then. The DataSet and DataTable fields beside them are Nothing until loaded as well.
    ''' </summary>
    Private mastrMessageType() As String
    'Collection of Declaration Type
    Private mdaDeclarationType As CalnoRixDataAccess
    Private mdsDeclarationType As DataSet
    Private mtblDeclarationType As DataTable
    Private mastrDeclarationType() As String

    '5. "BG Indicator" Field
    Private mdaBGIndicator As CalnoRixDataAccess
    Private mdsBGIndicator As DataSet
    Private mtblBGIndicator As DataTable
    Private mastrBGIndicator() As String


    '9. "Method of Payment" Field
    'This is generated in user control.

    '11. "Number and Kind of Packages" Field
    Private mdaCargoPackingType As CalnoRixDataAccess
    Private mdsCargoPackingType As DataSet
    Private mtblCargoPackingType As DataTable
    Private mastrCargoPackingType() As String

    '16. "Place of Despatch" Field
    'Data From Web Service
    Private mobjSingaporePlace As TradEConnectShared.Interfaces.ISingaporePlace
    Private mdsSingaporePlace As DataSet
    Private mtblSingaporePlace As DataTable
    Private mastrSingaporePlaceShortCode() As String
    Private mastrSingaporePlaceCode() As String
    '18. "Place of Despatch Description" Field
    'Data From Web Service
    Private mobjSingaporePlaceDescription As TradEConnectShared.Interfaces.ISingaporePlace
    Private mdsSingaporePlaceDescription As DataSet
    Private mtblSingaporePlaceDescription As DataTable
    Private mastrSingaporePlaceDescription() As String

    '25. "Mode of Transport at the Border" Field
    Private mdaTransportMode As CalnoRixDataAccess
    Private mdsTransportMode As DataSet
    Private mtblTransportMode As DataTable
    Private mastrTransportMode() As String

    '28. "Port of Loading" Field
    'Data From Web Service
    Private mobjInternationalPort As TradEConnectShared.Interfaces.IInternationalPort
    Private mdsInternationalPort As DataSet
    Private mtblInternationalPort As DataTable
    Private mastrInternationalPortCode() As String
    '29  "Port of Loading Name" Field
    'Data From Web Service
    Private mobjInternationalPortName As TradEConnectShared.Interfaces.IInternationalPort
    Private mdsInternationalPortName As DataSet
    Private mtblInternationalPortName As DataTable
    Private mastrInternationalPortName() As String

    '30.	"Port of Discharge" Field 
    '31. "Port of Discharge Desc" Field 
    '32. "Place of Transshipment" Field 
    '32.a "Destination Location Code"
    '33. "Description of Transshipment Place" Field 
    '34. "Final Destination" Field
    '35. "Total Number of Items" Field
    'At RUNTIME Calculation

    '36. "Unique Consignment Reference Number" Field
    ' 
    '39. "Importer Code" Field
    'Data From Web Service
    Private mobjPartyTrader As TradEConnectShared.Interfaces.IPartyTrader
    Private mdsPartyTrader As DataSet
    Private mtblPartyTrader As DataTable
    ''' <summary>
    ''' These four arrays only line up index by index if all of them are filled from the same
    ''' rows in the same order. Refilling one alone breaks any lookup that pairs them.
    ''' </summary>
    Private mastrPartyTraderShortCode() As String
    Private mastrPartyTraderCRNumber() As String
    Private mastrPartyTraderName1() As String
    Private mastrPartyTraderCode() As String

    '40. "Party Type Code Qualifier"
    'Same as 39.. and its not edit able

    '44. "UKM Number"
    '45.	"UKM Name 1"
    '46.	"UKM Name 2"
    '47.	"UKM Street No" 
    '48.	"UKM First Line of Address" 
    '49.	"UKM Second Line of Address"
    '50.	"UKM Floor Number" 
    '51.	"UKM Unit Number and Building"
    '52.	"UKM Postal Code" 
    '53.	"UKM City Name"
    '   5.  "UKM Country Code" 
    'All are user input and no value defined

    ' 54.  "Identity Number of Responsible Person"
    'User classes


    ' 55.  "Container Type"
    Private mdaContainerType As CalnoRixDataAccess
    Private mdsContainerType As DataSet
    Private mtblContainerType As DataTable

    ' 56.  "Container Size"
    Private mdaContainerSize As CalnoRixDataAccess
    Private mdsContainerSize As DataSet
    Private mtblContainerSize As DataTable

    ' 57.  "Supporting Document Type"
    Private mdaSupportingDocumentType As CalnoRixDataAccess
    Private mdsSupportingDocumentType As DataSet
    Private mtblSupportingDocumentType As DataTable


    '8/"Invoice Quantity", "Invoice Unit Price" and "Invoice Amount" are calculated

    '9."Invoice Currency Code" Field
    Private mobjCurrencyExchangeRate As TradEConnectShared.Interfaces.ICurrencyExchangeRate
    Private mdsCurrencyExchangeRate As DataSet
    Private mtblCurrencyExchangeRate As DataTable
    Private mastrCurrencyExchangeRate() As String

    '13/14 "Importer's Relationship With Overseas Supplier and Code"
    Private mdaImporterRelationship As CalnoRixDataAccess
    Private mdsImporterRelationship As DataSet
    Private mtblImporterRelationship As DataTable
    Private mastrImporterRelationship() As String

    ' 15. "Unit Price Term Type" Field.
    Private mdaUnitPriceTermType As CalnoRixDataAccess
    Private mdsUnitPriceTermType As DataSet
    Private mtblUnitPriceTermType As DataTable
    Private mastrUnitPriceTermType() As String

    ' The followings are changed to USER CONTROl

    ' 17. "Item Description"

    ' 18. "Item Marks and Numbers"

    'Item Does not have any inputs/display

    ' 20 "Harmonized Commodity Description and Coding System Code" Field
    Private mobjHSCode As TradEConnectShared.Interfaces.IHarmoniseSystemCode
    Private mdsHSCode As DataSet
    Private mtblHSCode As DataTable
    Private mastrHSShortCode() As String
    Private mastrHSCode() As String

    '21 Country of Origin Code'
    Private mobjCountry As TradEConnectShared.Interfaces.ICountry
    Private mdsCountry As DataSet
    Private mtblCountry As DataTable
    Private mastrCountry() As String

    '22 Engine Capacity Code'
    Private mdaEngineCapacityCode As CalnoRixDataAccess
    Private mdsEngineCapacityCode As DataSet
    Private mtblEngineCapacityCode As DataTable
    Private mastrEngineCapacityCode() As String

    '15. "Vehicle Identification Number" Field
    Private mdaVehicleType As CalnoRixDataAccess
    Private mdsVehicleType As DataSet
    Private mtblVehicleType As DataTable
    Private mastrVehicleType() As String

    '26. "Unit of Measurement Qualifier" Field
    Private mobjUnitOfMeasurement As TradEConnectShared.Interfaces.IUnitOfMeasurement
    Private mdsUnitOfMeasurement As DataSet
    Private mtblUnitOfMeasurement As DataTable

    '30. "Item Net Weight"

    Private mobjUnitOfMeasurementLPA As TradEConnectShared.Interfaces.IUnitOfMeasurement
    Private mdsUnitOfMeasurementLPA As DataSet
    Private mtblUnitOfMeasurementLPA As DataTable
    Private mastrUnitOfMeasurementLPA() As String

    '33. "Dangerous Goods Indicator" Field
    Private mdaDangerousGoodsIndicator As CalnoRixDataAccess
    Private mdsDangerousGoodsIndicator As DataSet
    Private mtblDangerousGoodsIndicator As DataTable
    Private mastrDangerousGoodsIndicator() As String

    '34. "Marking ESD NP Flag" Field
    Private mdaMarkingESDNP As CalnoRixDataAccess
    Private mdsMarkingESDNP As DataSet
    Private mtblMarkingESDNP As DataTable
    Private mastrMarkingESDNP() As String

    '41. "Preferential Indicator" Field
    Private mdaPreferentialIndicator As CalnoRixDataAccess
    Private mdsPreferentialIndicator As DataSet
    Private mtblPreferentialIndicator As DataTable
    Private mastrPreferentialIndicator() As String

    'Cascading Product
    Private mobjCASCProductLinkHS As TradEConnectShared.Interfaces.ICASCProductLinkHS
    Private mdsCASCProductLinkHS As DataSet
    Private mtblCASCProductLinkHS As DataTable

    'Cascading Invoice

    Private mtblInvoice As DataTable
    Private mastrInvoice() As String
    Private mobjPreviousPermitNumber As TradEConnectShared.Interfaces.IHeaderViewPermit
    Private mdaPreviousPermitNumber As CalnoRixDataAccess
    Private mdsPreviousPermitNumber As DataSet
    Private mtblPreviousPermitNumber As DataTable
    Private mastrPreviousPermitNumber() As String

    ''' <summary>
    ''' These two are not WithEvents, so no Handles clause can bind to them. Their events need
    ''' AddHandler, and a handler added that way stays on the old object if the field is
    ''' replaced.
    ''' </summary>
    Private mbsItemDescriptions As BindingSource
    Private mbsItemMarksAndNumbers As BindingSource

    'Properties
    Private mstrCRNumber As String
    ''' <summary>
    ''' This field, mstrCRNumber and mstrMailboxID default to Nothing, not to a zero-length
    ''' string. The &amp; operator and String.IsNullOrEmpty accept Nothing, but calling .Trim or
    ''' .Length on it throws.
    ''' </summary>
    Private mstrUserID As String
    Private mstrMailboxID As String

    Private mobjConfiguration As TradEConnectShared.Interfaces.IConfiguration
    Private msConfiguration As TradEConnectShared.Structures.structConfiguration
    ''' <summary>
    ''' The rate is held as text. With Option Strict Off, using it in arithmetic converts it
    ''' implicitly at that point, and text that is not a number raises InvalidCastException
    ''' there.
    ''' </summary>
    Private mstrGSTRate As String

    ' for calc the summary. - start
    ' for calc the summary. - end

    'PA+ Connect Part II
    'Added Header Customs Procedure Codes component for PayPal Enhancement
    Private mobjHeaderCustomsProcedureCodes As QuareVel.UC.HeaderCustomsProcedureCodes

    '1.1.3 Control Declaration Field Changes: Add Transport component

    '1.1.4 Control Declaration Field Changes: Add Parties component

    Private mstrJobNumberRef As String

    ' load after all were configured

    Private mbolHscodeLoaded As Boolean
    Private mbolCountryCodeLoaded As Boolean

    Private mobjLicenseLinkHS As TradEConnectShared.Interfaces.ILicenseLinkHS

    Private mdsLicenseLinkHS As DataSet
    Private mtblLicenseLinkHS As DataTable

    Private mobjCPCProcedureCodeLinkHS As TradEConnectShared.Interfaces.ICustomsProcedureCodeLinkHS
    Private mdsCPCProcedureCodeLinkHS As DataSet
    Private mtblCPCProcedureCodeLinkHS As DataTable

End Class
