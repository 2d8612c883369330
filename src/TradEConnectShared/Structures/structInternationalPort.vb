' Holds one international port code and name with PO import, export and both flags, a PO
' description, and release, reference, effective and expiry data.
Option Strict On

Namespace Structures
    <Serializable()> _
    Public Structure structInternationalPort
#Region "Private Constant"
#End Region

#Region "Private Member"
        Public PortCode As String
        Public PortName As String
        ''' <summary>
        ''' The three PO flags are independent Booleans, all False on a new instance.
        ''' </summary>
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
