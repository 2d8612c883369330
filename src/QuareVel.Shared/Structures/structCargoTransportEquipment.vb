' Serializable record of one piece of transport equipment, with its ID, type and size codes,
' weight and seal ID, sequenced within a job.
Namespace Structures

    <Serializable()> _
    Public Structure structCargoTransportEquipment
        Public JobNumber As String
        Public CRNumber As String
        Public UserID As String
        Public SequenceNumber As Integer
        Public EquipmentID As String
        Public TypeCode As String
        Public SizeCode As String
        Public SizeTypeCode As String
        ''' <summary>
        ''' Held as Integer, so a fractional weight cannot be stored without rounding.
        ''' </summary>
        Public EquipmentWeightMeasureNumeric As Integer
        Public TransportEquipmentSealID As String
        Public CompleteIndicator As Boolean
        Public TaskID As String
        Public TimeStamp As Date
    End Structure

End Namespace
