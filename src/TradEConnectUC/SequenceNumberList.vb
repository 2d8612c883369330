' Holds the sequence-range rows returned by the data layer as a bindable list of SequenceNumber
' objects, so data-bound controls get change notifications. The constructor fills the list through
' Load unless told not to, and Refresh empties the list and refills it the same way. Items are
' identified by the lowercase concatenation of company number and range type. FindCore uses that
' key to serve BindingList.Find, and GetItem uses it to hand back a detached copy.
Imports System.ComponentModel
Imports TradEConnectShared
Imports TradEConnectShared.Interfaces
Imports TradEConnectDC
Imports CalnoRix.Utilities


Public Class SequenceNumberList
    Inherits BindingList(Of SequenceNumber)

    ''' <summary>
    ''' Pass False to get an empty list; a later Refresh still runs the full Load.
    ''' </summary>
    Public Sub New(Optional ByVal blnLoad As Boolean = True)

        If blnLoad Then
            Load()
        End If

    End Sub

    Private Sub Load()

        Dim itemRow As DataRow
        Dim dstData As DataSet

        ' The data-layer object serves this one LoadProxy call and is then dropped; rows are read
        ' from the first table of the returned DataSet.
        Dim objSequenceNumberDC As ISequenceNumber = New SequenceNumberDC     ' DataInterface

        dstData = objSequenceNumberDC.LoadProxy()

        objSequenceNumberDC = Nothing

        Dim objSequenceNumber As SequenceNumber

        For Each itemRow In dstData.Tables(0).Rows
            ' Company and range type go to the constructor untrimmed and are then set again
            ' trimmed, so stored values and lookup keys carry no padding. Every column, dates
            ' included, must be non-null: Convert.ToInt32 and Convert.ToDateTime throw
            ' InvalidCastException on DBNull, which stops the load and leaves the rows read so far
            ' in the list.
            objSequenceNumber = New SequenceNumber(Convert.ToString(itemRow("Company_CR_Number")), Convert.ToString(itemRow("Sequence_Range_Type")))
            With objSequenceNumber
                .CompanyCRNumber = Convert.ToString(itemRow("Company_CR_Number")).Trim
                .SequenceRangeType = Convert.ToString(itemRow("Sequence_Range_Type")).Trim
                .PermitStartSequence = Convert.ToInt32(itemRow("Permit_Start_Sequence"))
                .PermitEndSequence = Convert.ToInt32(itemRow("Permit_End_Sequence"))
                .PermitSequence = Convert.ToInt32(itemRow("Permit_Sequence"))
                .PermitSequenceDate = Convert.ToDateTime(itemRow("Permit_Sequence_Date"))

                .WarehouseReceiveStartSequence = Convert.ToInt32(itemRow("Warehouse_Receive_Start_Sequence"))
                .WarehouseReceiveEndSequence = Convert.ToInt32(itemRow("Warehouse_Receive_End_Sequence"))
                .WarehouseReceiveSequence = Convert.ToInt32(itemRow("Warehouse_Receive_Sequence"))
                .WarehouseReceiveSequenceDate = Convert.ToDateTime(itemRow("Warehouse_Receive_Sequence_Date"))

                .WarehouseReleaseStartSequence = Convert.ToInt32(itemRow("Warehouse_Release_Start_Sequence"))
                .WarehouseReleaseEndSequence = Convert.ToInt32(itemRow("Warehouse_Release_End_Sequence"))
                .WarehouseReleaseSequence = Convert.ToInt32(itemRow("Warehouse_Release_Sequence"))
                .WarehouseReleaseSequenceDate = Convert.ToDateTime(itemRow("Warehouse_Release_Sequence_Date"))

                .FreightQuotationStartSequence = Convert.ToInt32(itemRow("Freight_Quotation_Start_Sequence"))
                .FreightQuotationEndSequence = Convert.ToInt32(itemRow("Freight_Quotation_End_Sequence"))
                .FreightQuotationSequence = Convert.ToInt32(itemRow("Freight_Quotation_Sequence"))
                .FreightQuotationSequenceDate = Convert.ToDateTime(itemRow("Freight_Quotation_Sequence_Date"))

                .FreightBookingStartSequence = Convert.ToInt32(itemRow("Freight_Booking_Start_Sequence"))
                .FreightBookingEndSequence = Convert.ToInt32(itemRow("Freight_Booking_End_Sequence"))
                .FreightBookingSequence = Convert.ToInt32(itemRow("Freight_Booking_Sequence"))
                .FreightBookingSequenceDate = Convert.ToDateTime(itemRow("Freight_Booking_Sequence_Date"))

                .TimeStamp = Convert.ToDateTime(itemRow("Time_Stamp"))

            End With

            ' Each Add raises a ListChanged event to any bound control.
            Add(objSequenceNumber)

        Next

        dstData = Nothing

    End Sub

    Public Sub Refresh()

        ' Clear runs first so reloaded rows do not duplicate old ones; bound controls see a reset
        ' followed by one addition per row.
        Clear()

        Load()

    End Sub

    ''' <summary>
    ''' BindingList.Find calls this because SupportsSearchingCore returns True, and prop is ignored.
    ''' The key is compared case-insensitively with the company number followed directly by the
    ''' range type. For example, an item with company 1010 and type ACCT1 matches 1010acct1 or
    ''' 1010ACCT1. Returns the first matching index, or -1, and a Nothing key throws
    ''' NullReferenceException at ToLower.
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        ' Simple iterative search method.
        Dim i As Integer = 0
        While i < Count
            If Items(i).CompanyCRNumber.ToLower & Items(i).SequenceRangeType.ToLower = CType(key, String).ToLower Then
                Return i
            End If
            i += 1
        End While
        Return -1
    End Function

    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Uses the same key rule as FindCore but returns a new SequenceNumber with fields copied from
    ''' the first match, so editing the result leaves the list item unchanged. With no match it
    ''' returns the blank object from the parameterless constructor, never Nothing, so callers must
    ''' inspect its fields to detect a miss.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As SequenceNumber
        Dim objSequenceNumber As New SequenceNumber
        For Each objSequenceNumberTemp As SequenceNumber In Me
            If objSequenceNumberTemp.CompanyCRNumber.ToLower & objSequenceNumberTemp.SequenceRangeType.ToLower = CType(key, String).ToLower Then


                objSequenceNumber.CompanyCRNumber = objSequenceNumberTemp.CompanyCRNumber.Trim
                objSequenceNumber.SequenceRangeType = objSequenceNumberTemp.SequenceRangeType.Trim
                objSequenceNumber.PermitStartSequence = objSequenceNumberTemp.PermitStartSequence
                objSequenceNumber.PermitEndSequence = objSequenceNumberTemp.PermitEndSequence
                objSequenceNumber.PermitSequence = objSequenceNumberTemp.PermitSequence
                objSequenceNumber.PermitSequenceDate = objSequenceNumberTemp.PermitSequenceDate

                objSequenceNumber.WarehouseReceiveStartSequence = objSequenceNumberTemp.WarehouseReceiveStartSequence
                objSequenceNumber.WarehouseReceiveEndSequence = objSequenceNumberTemp.WarehouseReceiveEndSequence
                objSequenceNumber.WarehouseReceiveSequence = objSequenceNumberTemp.WarehouseReceiveSequence
                objSequenceNumber.WarehouseReceiveSequenceDate = objSequenceNumberTemp.WarehouseReceiveSequenceDate

                objSequenceNumber.WarehouseReleaseStartSequence = objSequenceNumberTemp.WarehouseReleaseStartSequence
                objSequenceNumber.WarehouseReleaseEndSequence = objSequenceNumberTemp.WarehouseReleaseEndSequence
                objSequenceNumber.WarehouseReleaseSequence = objSequenceNumberTemp.WarehouseReleaseSequence
                objSequenceNumber.WarehouseReleaseSequenceDate = objSequenceNumberTemp.WarehouseReleaseSequenceDate

                objSequenceNumber.FreightQuotationStartSequence = objSequenceNumberTemp.FreightQuotationStartSequence
                objSequenceNumber.FreightQuotationEndSequence = objSequenceNumberTemp.FreightQuotationEndSequence
                objSequenceNumber.FreightQuotationSequence = objSequenceNumberTemp.FreightQuotationSequence
                objSequenceNumber.FreightQuotationSequenceDate = objSequenceNumberTemp.FreightQuotationSequenceDate

                objSequenceNumber.FreightBookingStartSequence = objSequenceNumberTemp.FreightBookingStartSequence
                objSequenceNumber.FreightBookingEndSequence = objSequenceNumberTemp.FreightBookingEndSequence
                objSequenceNumber.FreightBookingSequence = objSequenceNumberTemp.FreightBookingSequence
                objSequenceNumber.FreightBookingSequenceDate = objSequenceNumberTemp.FreightBookingSequenceDate

                objSequenceNumber.TimeStamp = objSequenceNumberTemp.TimeStamp

                Exit For
            End If
        Next
        Return objSequenceNumber
    End Function


End Class
