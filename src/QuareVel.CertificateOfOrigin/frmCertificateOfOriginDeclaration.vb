#Region "Imports"
Imports System
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports CalnoRix.Utilities
Imports QuareVel.Business.Rules
Imports TradEConnectShared.Interfaces
Imports QuareVel.UC
Imports CreateXML
Imports TradEConnectUC
Imports TradEConnectShared
#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmCertificateOfOriginDeclaration
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is False when the finalizer calls this, and then other managed objects must
        ' not be touched. components stays Nothing if nothing was added to the container.
        If disposing AndAlso components IsNot Nothing Then
            ' Only what sits in components is disposed here. The fields in Declarations, such as
            ' the lookup DataSets and BindingSources, are not touched by this method.
            components.Dispose()
        End If
        ' This runs even when components is Nothing, so the base form still releases its window
        ' handle and child controls.
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Friend WithEvents TradeExchangeOnlineSearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tspHSCode As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbUEN As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbTradeExchange As System.Windows.Forms.ToolStripButton
    Friend WithEvents Separator1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tspStrategicGoods As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPrefEstSearch As System.Windows.Forms.ToolStripButton

#Region "Declarations"
    Private mstrXMLPath As String
    Private mobjCertificateOfOrigin As QuareVel.UC.CertificateOfOrigin 'object for the UC of the whole pages of Certificate of Origin
    Private mobjOutTransport As QuareVel.UC.Transport 'object for the UC of the out transport
    Private mobjConfiguration As TradEConnectUC.Configuration 'object for the configuration object
    Private mobjDeclarationFieldChanged As DeclarationFieldChanged
    Private mobjCalculator As CalnoRix.Windows.Control.QuareVel.Calculator
    'Message Type
    Private mdaMessageType As CalnoRixDataAccess
    Private mdsMessageType As DataSet
    Private mtblMessageType As DataTable
    Private mastrMessageType() As String

    'Declaration Type
    Private mdaDeclarationType As CalnoRixDataAccess
    Private mdsDeclarationType As DataSet
    Private mtblDeclarationType As DataTable
    Private mastrDeclarationType() As String

    'Application Product Type
    Private mdaApplicationProductType As CalnoRixDataAccess
    Private mdsApplicationProductType As DataSet
    Private mtblApplicationProductType As DataTable
    Private mastrApplicationProductType() As String

    'Certificate Type
    Private mdaCertificateType As CalnoRixDataAccess
    Private mdsCertificateType As DataSet
    Private mtblCertificateType As DataTable
    Private mastrCertificateType() As String

    'Declaration Place Code
    'Country of Origin
    Private mobjSingaporePlace As ISingaporePlace
    Private mdsSingaporePlace As DataSet
    Private mtblSingaporePlace As DataTable
    Private mastrSingaporePlaceShortCode() As String
    Private mastrSingaporePlaceCode() As String

    'Declaration Place Description
    'Country of Origin Description
    Private mobjSingaporePlaceDescription As ISingaporePlace
    Private mdsSingaporePlaceDescription As DataSet
    Private mtblSingaporePlaceDescription As DataTable
    Private mastrSingaporePlaceDescription() As String

    'Transport Mode Code
    Private mdaTransportMode As CalnoRixDataAccess
    Private mdsTransportMode As DataSet
    Private mtblTransportMode As DataTable
    Private mastrTransportMode() As String

    'Vessel Type Code
    Private mdaVesselTypeCode As CalnoRixDataAccess
    Private mdsVesselTypeCode As DataSet
    Private mtblVesselTypeCode As DataTable
    Private mastrVesselTypeCode() As String

    'International Port Code
    Private mobjInternationalPort As IInternationalPort
    Private mdsInternationalPort As DataSet
    Private mtblInternationalPort As DataTable
    Private mastrInternationalPortCode() As String

    'International Port Name
    Private mastrInternationalPortName() As String
    Private mobjInternationalPortName As IInternationalPort
    Private mdsInternationalPortName As DataSet
    Private mtblInternationalPortName As DataTable

    'Trader's CR Number
    Private mobjPartyTrader As IPartyTrader
    Private mdsPartyTrader As DataSet
    Private mtblPartyTrader As DataTable
    Private mastrPartyTraderShortCode() As String
    Private mastrPartyTraderCRNumber() As String
    Private mastrPartyTraderName1() As String
    Private mastrPartyTraderCode() As String

    'Supporting Document Type Code
    Private mdaSupportingDocumentType As CalnoRixDataAccess
    Private mdsSupportingDocumentType As DataSet
    Private mtblSupportingDocumentType As DataTable

    'HS code
    Private mobjHSCode As IHarmoniseSystemCode
    Private mdsHSCode As DataSet
    Private mtblHSCode As DataTable
    Private mastrHSShortCode() As String
    Private mastrHSCode() As String

    'Country
    Private mobjCountry As ICountry
    Private mdsCountry As DataSet
    Private mtblCountry As DataTable
    Private mastrCountry() As String

    'Country name
    Private mobjCountryName As ICountry
    Private mdsCountryName As DataSet
    Private mtblCountryName As DataTable
    Private mastrCountryName() As String

    'Currency Exchange Rate
    Private mobjCurrencyExchangeRate As ICurrencyExchangeRate
    Private mdsCurrencyExchangeRate As DataSet
    Private mtblCurrencyExchangeRate As DataTable
    Private mastrCurrencyExchangeRate() As String

    'Unit of Measurement
    Private mobjUnitOfMeasurement As IUnitOfMeasurement
    Private mdsUnitOfMeasurement As DataSet
    Private mtblUnitOfMeasurement As DataTable
    Private mastrUnitOfMeasurement() As String

    'Previous Permit Number
    Private mobjPreviousPermitNumber As IHeaderViewPermit
    Private mdaPreviousPermitNumber As CalnoRix.Utilities.CalnoRixDataAccess
    Private mdsPreviousPermitNumber As DataSet
    Private mtblPreviousPermitNumber As DataTable
    Private mastrPreviousPermitNumber() As String


    ''' <summary>
    ''' Not WithEvents, so events from this source reach only handlers added with AddHandler.
    ''' </summary>
    Private mbsItemDescriptions As BindingSource
    Private mbsItemMarksAndNumbers As BindingSource

    ''' <summary>
    ''' A plain Boolean, so it starts as False until set.
    ''' </summary>
    Private mbolRequiredMandatory As Boolean
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrMailboxID As String
    Private msConfiguration As TradEConnectShared.Structures.structConfiguration
    ''' <summary>
    ''' Held as text, so it must be parsed before it can be used in a calculation.
    ''' </summary>
    Private mstrGSTRate As String

    'dont changed in HS code search result
    Private mstrHSShortCodeValue As String

    ' for QuareVel.UC
    Private mobjHeader As QuareVel.UC.Header
    Private mobjHeaderRemarks As QuareVel.UC.HeaderRemarksS

    Private mobjTransports As QuareVel.UC.Transports
    Private mobjCertificate As QuareVel.UC.Certificate

    'Textile Category Code
    Private mobjTextileCategoryCode As ITextileCategory
    Private mdsTextileCategoryCode As DataSet
    Private mtblTextileCategoryCode As DataTable
    Private mstrTextileCategoryCode() As String

    Private mobjCurrentInvoice As QuareVel.UC.Invoice
    Private mobjCurrentItem As QuareVel.UC.Item
    Private mobjParties As QuareVel.UC.Parties

    Private mstrRecordType As String

    Private mobjTRACertificateDetailsOthers As QuareVel.UC.CertificateDetailsOthersS
    Private mobjADDCertificateDetailsOthers As QuareVel.UC.CertificateDetailsOthersS

    'After validation with TES, user clicked on the "Save" button
    Private mbolSaved As Boolean

    ''' <summary>
    ''' Both flags start as False when the form is created.
    ''' </summary>
    Private mbolHscodeLoaded As Boolean
    Private mbolCountryCodeLoaded As Boolean

    Private bolfrmBWClosed As Boolean

    ''' <summary>
    ''' A Win32 call into kernel32. It acts on the working set of the whole process, not just this
    ''' form. It reports failure by returning zero rather than by raising an exception, so callers
    ''' must check the result. Being Public, it can be called from outside the form.
    ''' </summary>
    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer
#End Region
End Class
