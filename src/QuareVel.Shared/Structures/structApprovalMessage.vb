' Serializable container joining a header, a status header, one TradeNetMessage and an array of
' status messages into a single approval message.
Namespace Structures

    <Serializable()> _
    Public Structure structApprovalMessage
        Public TradeNetMessage As structTradeNetMessage
        Public StatusMessage() As structStatusMessage
        Public StatusHeader As structStatusHeader
        Public Header As structHeader
    End Structure

End Namespace
