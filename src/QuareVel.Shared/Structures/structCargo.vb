' Serializable record of cargo handling details: packing type, release, receipt and storage
' locations given as short code, code and category, plus a supply flag and removal and temporary
' import dates.
Namespace Structures

    <Serializable()> _
    Public Structure structCargo
        Public JobNumber As String
        Public CRNumber As String
        Public UserID As String
        Public CargoPackingType As String
        Public ReleaseLocationShortCode As String
        Public ReleaseLocationCode As String
        Public ReleaseLocationNameAddress As String
        Public ReleaseLocationCategory As String
        Public ReceiptLocationShortCode As String
        Public ReceiptLocationCode As String
        Public ReceiptLocationNameAddress As String
        Public ReceiptLocationCategory As String
        ''' <summary>
        ''' Storage location has no name-and-address field, unlike the release and receipt
        ''' locations.
        ''' </summary>
        Public StorageLocationShortCode As String
        Public StorageLocationCode As String
        Public StorageLocationCategory As String
        Public SupplyIndicator As Boolean
        ''' <summary>
        ''' Date fields hold Date.MinValue (1 January 0001) when never set, so an unset date cannot
        ''' be told apart by checking for Nothing.
        ''' </summary>
        Public ExhibitionTemporaryImportPeriod As Date
        Public ExhibitionTemporaryImportPeriodStart As Date
        Public RemovalStartDate As Date
        Public CompleteIndicator As Boolean
        Public TaskID As String
        Public TimeStamp As Date
    End Structure

End Namespace
