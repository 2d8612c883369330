' Same fields as structSingaporePlace plus OperationCode; ISingaporePlace uses it in
' LoadRecordByShCdCusCom, SaveCusCom and UpdateCusCom, so both structures must be kept field for
' field in step.
Option Strict On

Namespace Structures
    <Serializable()> _
    Public Structure structSingaporePlaceTemp
#Region "Private Constant"
#End Region

#Region "Private Member"
        Public InhouseShortCode As String
        Public PlaceCode As String
        Public PlaceDescription As String
        Public PlaceNameAddress1 As String
        Public PlaceNameAddress2 As String
        Public PlaceNameAddress3 As String
        Public PlaceCategory As String
        Public ReleaseNumber As String
        Public ReleaseDate As Date
        Public PreviousReleaseNumber As String
        Public PreviousReleaseDate As Date
        Public ReferenceID As String
        Public EffectiveDate As Date
        Public ExpiryDate As Date
        ''' <summary>
        ''' The only field not in structSingaporePlace; Nothing until set.
        ''' </summary>
        Public OperationCode As String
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
