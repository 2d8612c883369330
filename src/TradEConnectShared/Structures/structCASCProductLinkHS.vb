' Links a CASC product to an inhouse short code and records import, export and transhipment
' separately, each with an indicator, a control department and a description, plus release,
' reference, effective and expiry data. Instances fill the CASCProductLinkHS arrays of the HS code
' structures.
Option Strict On

Namespace Structures
    <Serializable()> _
    Public Structure structCASCProductLinkHS
#Region "Private Constant"
#End Region

#Region "Private Member"
        Public InhouseShortCode As String
        Public CASCProductCode As String
        Public CASCProductQuantity As Double
        Public CASCProductUOM As String
        Public Description1 As String
        ''' <summary>
        ''' Each Boolean indicator defaults to False, so a new instance marks none of the three
        ''' flows until a caller sets them.
        ''' </summary>
        Public ImportIndicator As Boolean
        Public ImportControlDepartement As String
        Public ImportCDDescription As String
        Public ExportIndicator As Boolean
        Public ExportControlDepartement As String
        Public ExportCDDescription As String
        Public TranshipmentIndicator As Boolean
        Public TranshipmentControlDepartement As String
        Public TranshipmentCDDescription As String
        ''' <summary>
        ''' ReleaseDate, PreviousReleaseDate, EffectiveDate and ExpiryDate all default to 1 January
        ''' 0001 when left unset.
        ''' </summary>
        Public ReleaseNumber As String
        Public ReleaseDate As Date
        Public PreviousReleaseNumber As String
        Public PreviousReleaseDate As Date
        Public ReferenceID As String
        Public EffectiveDate As Date
        Public ExpiryDate As Date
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
