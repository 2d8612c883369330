' Same fields as structHarmoniseSystemCode in the same order, plus OperationCode placed just
' before the two arrays. Its arrays use the non-Temp structCASCProductLinkHS and
' structLicenseLinkHS, so an array can be handed between the two structures by reference, while
' every other field has to be copied one by one.
Option Strict On

Namespace Structures
    <Serializable()> _
     Public Structure structHarmoniseSystemCodeTemp
#Region "Private Constant"
#End Region

#Region "Private Member"
        Public InhouseShortCode As String
        Public HSCode As String
        Public SITCCode As String
        Public Description1 As String
        Public Description2 As String
        Public Description3 As String
        Public Description4 As String
        Public Description5 As String
        Public Description6 As String
        Public Description7 As String
        Public Description8 As String
        Public Description9 As String
        Public Description10 As String
        Public Description11 As String
        Public HSUOM As String
        Public HSType As String
        Public SixDigitAHTNIndicator As Boolean
        Public Brand As String
        Public Model As String
        Public ControlledIndicator As Boolean
        Public ImportIndicator As Boolean
        Public ImportCADescription As String
        Public ExportIndicator As Boolean
        Public ExportCADescription As String
        Public TranshipmentIndicator As Boolean
        Public TranshipmentCADescription As String
        Public DutyRateDescription As String
        Public DutyRateUOM As String
        Public DutyRateType As String
        Public DutyRate1Full As Double
        Public DutyRate2Excise As Double
        Public DutyRate3 As Double
        Public OtherTaxRate As Double
        Public PreferentialRate As Double
        Public POImportIndicator As Boolean
        Public POExportIndicator As Boolean
        Public POBothIndicator As Boolean
        Public PODescription As String
        Public ReleaseNumber As String
        Public ReleaseDate As Date
        Public PreviousReleaseNumber As String
        Public PreviousReleaseDate As Date
        Public ReferenceID As String
        Public EffectiveDate As Date
        Public ExpiryDate As Date
        ''' <summary>
        ''' The only field not found in structHarmoniseSystemCode.
        ''' </summary>
        Public OperationCode As String
        ''' <summary>
        ''' Nothing until allocated; copies of this structure share the same array instances with
        ''' the original.
        ''' </summary>
        Public CASCProductLinkHS() As structCASCProductLinkHS
        Public LicenseLinkHS() As structLicenseLinkHS
        Public TimeStamp As Date

#End Region

#Region "Property"
#End Region

#Region "Constructor"
#End Region

#Region "Private Function/Sub"
#End Region

#Region "Public Function/Sub"
#End Region

#Region "Event"
#End Region

    End Structure
End Namespace
