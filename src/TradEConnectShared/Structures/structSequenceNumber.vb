' Holds, for one company CR number and sequence range type, a start, end, current value and date
' for each of five numbering series: permit, warehouse receive, warehouse release, freight
' quotation and freight booking. It is the record type read and written through ISequenceNumber.
Option Strict On

Namespace Structures
    <Serializable()> _
    Public Structure structSequenceNumber
#Region "Private Constant"
#End Region

#Region "Private Member"
        Public CompanyCRNumber As String
        Public SequenceRangeType As String
        ''' <summary>
        ''' The structure does not check that a current sequence stays between its start and end
        ''' values; Integer caps each at 2,147,483,647.
        ''' </summary>
        Public PermitStartSequence As Integer
        Public PermitEndSequence As Integer
        Public PermitSequence As Integer
        Public PermitSequenceDate As Date
        Public WarehouseReceiveStartSequence As Integer
        Public WarehouseReceiveEndSequence As Integer
        Public WarehouseReceiveSequence As Integer
        Public WarehouseReceiveSequenceDate As Date
        Public WarehouseReleaseStartSequence As Integer
        Public WarehouseReleaseEndSequence As Integer
        Public WarehouseReleaseSequence As Integer
        Public WarehouseReleaseSequenceDate As Date
        Public FreightQuotationStartSequence As Integer
        Public FreightQuotationEndSequence As Integer
        Public FreightQuotationSequence As Integer
        Public FreightQuotationSequenceDate As Date
        Public FreightBookingStartSequence As Integer
        Public FreightBookingEndSequence As Integer
        Public FreightBookingSequence As Integer
        Public FreightBookingSequenceDate As Date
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
