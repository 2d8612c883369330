' Keeps one process-wide dictionary of SequenceNumber objects keyed by company number joined to
' range type. GetInstance creates it on first call, and the protected constructor loads the
' data-layer rows at that moment, so later calls share the same objects without another database
' read. Refresh clears the dictionary and reloads it; objects fetched before that are no longer
' the ones stored. Each object's Loading flag is True only while its fields are being assigned.
Imports System.Collections
Imports TradEConnectShared
Imports TradEConnectShared.Interfaces
Imports TradEConnectDC
Imports CalnoRix.Utilities

Public Class SequenceNumberMgr
    Inherits DictionaryBase

    Private Shared mobjSequenceNumberMgr As SequenceNumberMgr

    Public Shared Function GetInstance() As SequenceNumberMgr

        ' If Load throws inside the constructor, this assignment never happens, so the next call
        ' attempts a fresh load.
        If mobjSequenceNumberMgr Is Nothing Then
            mobjSequenceNumberMgr = New SequenceNumberMgr
        End If

        Return mobjSequenceNumberMgr

    End Function

    ''' <summary>
    ''' Protected, so instances come only from GetInstance or a subclass.
    ''' </summary>
    Protected Sub New()
        Load()
    End Sub

    '/// <summary>
    '/// Add a SequenceNumber object to the collection
    '/// </summary>
    Public Sub Add(ByVal obj As SequenceNumber)


        ' The key is the exact concatenation, e.g. 1010 and ACCT1 give 1010ACCT1. The underlying
        ' Hashtable compares it case-sensitively, unlike the lowercase matching in the list
        ' classes. A second object with the same key makes Dictionary.Add throw ArgumentException.
        Dictionary.Add(obj.CompanyCRNumber & obj.SequenceRangeType, obj)

    End Sub

    '/// <summary>
    '/// Get a SequenceNumber object from the collection by key
    '/// </summary>
    Public ReadOnly Property Item(ByVal Key As Object) As SequenceNumber
        Get
            ' A missing key yields Nothing rather than an exception, because the Hashtable indexer
            ' returns null.
            Item = CType(Dictionary.Item(Key), SequenceNumber)
        End Get

    End Property

    '/// <summary>
    '/// Remove SequenceNumber object from the Collection
    '/// </summary>
    Public Sub Remove(ByVal Key As Object)

        ' Removing a key that is not present does nothing.
        Dictionary.Remove(Key)


    End Sub

    '/// <summary>
    '/// Fill the collection with new SequenceNumber objects
    '/// Load from the database
    '/// </summary>
    Private Sub Load()

        Dim itemRow As DataRow
        Dim dstData As DataSet
        Dim objSequenceNumberDB As TradEConnectShared.Interfaces.ISequenceNumber = New TradEConnectDC.SequenceNumberDC   '  DataInterface

        dstData = objSequenceNumberDB.LoadProxy

        objSequenceNumberDB = Nothing


        Dim objSequenceNumber As SequenceNumber

        For Each itemRow In dstData.Tables(0).Rows
            objSequenceNumber = New SequenceNumber(Convert.ToString(itemRow.Item("Company_CR_Number")), Convert.ToString(itemRow.Item("Sequence_Range_Type")))
            With objSequenceNumber
                ' Loading brackets only the field assignments; it is False again by the time Add
                ' stores the object.
                .Loading = True

                ' Trimmed values are set after construction, so the key Add builds from these
                ' properties contains no padding.
                .CompanyCRNumber = Convert.ToString(itemRow("Company_CR_Number")).Trim
                .SequenceRangeType = Convert.ToString(itemRow("Sequence_Range_Type")).Trim
                ' Sequence columns get no null check. A DBNull here makes Convert.ToInt32 throw
                ' InvalidCastException and stops the load midway, with the rows already added left
                ' in the dictionary.
                .PermitStartSequence = Convert.ToInt32(itemRow("Permit_Start_Sequence"))
                .PermitEndSequence = Convert.ToInt32(itemRow("Permit_End_Sequence"))
                .PermitSequence = Convert.ToInt32(itemRow("Permit_Sequence"))
                ' Null dates become CalnoRixConstant.MinDate instead of failing the load.
                If IsDBNull(itemRow("Permit_Sequence_Date")) Then
                    .PermitSequenceDate = CalnoRixConstant.MinDate()
                Else
                    .PermitSequenceDate = Convert.ToDateTime(itemRow("Permit_Sequence_Date"))
                End If

                .WarehouseReceiveStartSequence = Convert.ToInt32(itemRow("Warehouse_Receive_Start_Sequence"))
                .WarehouseReceiveEndSequence = Convert.ToInt32(itemRow("Warehouse_Receive_End_Sequence"))
                .WarehouseReceiveSequence = Convert.ToInt32(itemRow("Warehouse_Receive_Sequence"))
                If IsDBNull(itemRow("Warehouse_Receive_Sequence_Date")) Then
                    .WarehouseReceiveSequenceDate = CalnoRixConstant.MinDate()
                Else
                    .WarehouseReceiveSequenceDate = Convert.ToDateTime(itemRow("Warehouse_Receive_Sequence_Date"))
                End If

                .WarehouseReleaseStartSequence = Convert.ToInt32(itemRow("Warehouse_Release_Start_Sequence"))
                .WarehouseReleaseEndSequence = Convert.ToInt32(itemRow("Warehouse_Release_End_Sequence"))
                .WarehouseReleaseSequence = Convert.ToInt32(itemRow("Warehouse_Release_Sequence"))
                If IsDBNull(itemRow("Warehouse_Release_Sequence_Date")) Then
                    .WarehouseReleaseSequenceDate = CalnoRixConstant.MinDate()
                Else
                    .WarehouseReleaseSequenceDate = Convert.ToDateTime(itemRow("Warehouse_Release_Sequence_Date"))
                End If

                .FreightQuotationStartSequence = Convert.ToInt32(itemRow("Freight_Quotation_Start_Sequence"))
                .FreightQuotationEndSequence = Convert.ToInt32(itemRow("Freight_Quotation_End_Sequence"))
                .FreightQuotationSequence = Convert.ToInt32(itemRow("Freight_Quotation_Sequence"))
                If IsDBNull(itemRow("Freight_Quotation_Sequence_Date")) Then
                    .FreightQuotationSequenceDate = CalnoRixConstant.MinDate()
                Else
                    .FreightQuotationSequenceDate = Convert.ToDateTime(itemRow("Freight_Quotation_Sequence_Date"))
                End If

                .FreightBookingStartSequence = Convert.ToInt32(itemRow("Freight_Booking_Start_Sequence"))
                .FreightBookingEndSequence = Convert.ToInt32(itemRow("Freight_Booking_End_Sequence"))
                .FreightBookingSequence = Convert.ToInt32(itemRow("Freight_Booking_Sequence"))
                If IsDBNull(itemRow("Freight_Booking_Sequence_Date")) Then
                    .FreightBookingSequenceDate = CalnoRixConstant.MinDate()
                Else
                    .FreightBookingSequenceDate = Convert.ToDateTime(itemRow("Freight_Booking_Sequence_Date"))
                End If

                If IsDBNull(itemRow("Time_Stamp")) Then
                    .TimeStamp = CalnoRixConstant.MinDate()
                Else
                    .TimeStamp = Convert.ToDateTime(itemRow("Time_Stamp"))
                End If

                .Loading = False


            End With

            Add(objSequenceNumber)

        Next

        dstData = Nothing

    End Sub

    Public Sub Refresh()

        ' Clearing first keeps Add from throwing ArgumentException on keys that are already
        ' present.
        Dictionary.Clear()

        Load()

    End Sub

End Class
