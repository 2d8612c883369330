' Loads sequence-range rows for one company, or for all when no company is given, into a plain
' List of SequenceNumber objects, and writes them back. The company number given at construction
' is kept so that Refresh reloads the same scope. Lookup uses the lowercase
' company-plus-range-type key, and GetItem returns a detached copy. DeleteAndSave calls DeleteAll
' for a company and then SaveGridValue on each item, Save calls Save on each item, and DoSort
' orders items by range type, descending.
Imports System.ComponentModel
Imports TradEConnectShared
Imports TradEConnectShared.Interfaces
Imports TradEConnectDC
Imports CalnoRix.Utilities


Public Class SequenceNumbers
    Inherits List(Of SequenceNumber)

    ' Company number the list was constructed for; empty means every company
    Private mstrCompanyCRNumber As String = ""

    ' Load = true when the sequence number list is to be loaded in the initial instantiation
    Public Sub New(Optional ByVal blnLoad As Boolean = True, Optional ByVal strCompanyCRNumber As String = "")

        ' Stored even when blnLoad is False, so a later Refresh loads that company's rows.
        mstrCompanyCRNumber = strCompanyCRNumber

        ' Load the list when called for
        If blnLoad Then
            Load(strCompanyCRNumber)
        End If

    End Sub

    '/// <summary>
    '/// Fill the list with new SequenceNumber objects
    '/// Load from the database
    '/// </summary>
    Private Sub Load(Optional ByVal strCompanyCRNumber As String = "")

        Dim itemRow As DataRow
        Dim dstData As DataSet

        ' Select all  from the database
        Try
            Dim objSequenceNumberDC As ISequenceNumber = New SequenceNumberDC     ' DataInterface
            ' The length test uses the trimmed value. Nothing throws NullReferenceException here,
            ' and whitespace such as two spaces takes the LoadProxy path. A value like " 1010 " is
            ' passed to LoadProxyByCRNumber untrimmed, spaces included.
            If Len(strCompanyCRNumber.Trim) > 0 Then
                dstData = objSequenceNumberDC.LoadProxyByCRNumber(strCompanyCRNumber)
            Else
                dstData = objSequenceNumberDC.LoadProxy()
            End If

            objSequenceNumberDC = Nothing

            Dim objSequenceNumber As SequenceNumber

            ' Loop through the dataset and fill the collection
            For Each itemRow In dstData.Tables(0).Rows
                ' Company number and range type are kept as read, without Trim, so any padding in
                ' those columns becomes part of the FindCore and GetItem key; GetItem trims only
                ' its copy.
                objSequenceNumber = New SequenceNumber(Convert.ToString(itemRow("Company_CR_Number")), Convert.ToString(itemRow("Sequence_Range_Type")))
                With objSequenceNumber
                    .CompanyCRNumber = Convert.ToString(itemRow("Company_CR_Number"))
                    .SequenceRangeType = Convert.ToString(itemRow("Sequence_Range_Type"))
                    ' The sequence columns must not be null. Only the date columns fall back to
                    ' CalnoRixConstant.MinDate.
                    .PermitStartSequence = Convert.ToInt32(itemRow("Permit_Start_Sequence"))
                    .PermitEndSequence = Convert.ToInt32(itemRow("Permit_End_Sequence"))
                    .PermitSequence = Convert.ToInt32(itemRow("Permit_Sequence"))

                    If IsDBNull(itemRow("Permit_Sequence_Date")) Then
                        .PermitSequenceDate = CalnoRixConstant.MinDate
                    Else
                        .PermitSequenceDate = Convert.ToDateTime(itemRow("Permit_Sequence_Date"))
                    End If

                    .WarehouseReceiveStartSequence = Convert.ToInt32(itemRow("Warehouse_Receive_Start_Sequence"))
                    .WarehouseReceiveEndSequence = Convert.ToInt32(itemRow("Warehouse_Receive_End_Sequence"))
                    .WarehouseReceiveSequence = Convert.ToInt32(itemRow("Warehouse_Receive_Sequence"))
                    If IsDBNull(itemRow("Warehouse_Receive_Sequence_Date")) Then
                        .WarehouseReceiveSequenceDate = CalnoRixConstant.MinDate
                    Else
                        .WarehouseReceiveSequenceDate = Convert.ToDateTime(itemRow("Warehouse_Receive_Sequence_Date"))
                    End If

                    .WarehouseReleaseStartSequence = Convert.ToInt32(itemRow("Warehouse_Release_Start_Sequence"))
                    .WarehouseReleaseEndSequence = Convert.ToInt32(itemRow("Warehouse_Release_End_Sequence"))
                    .WarehouseReleaseSequence = Convert.ToInt32(itemRow("Warehouse_Release_Sequence"))
                    If IsDBNull(itemRow("Warehouse_Release_Sequence_Date")) Then
                        .WarehouseReleaseSequenceDate = CalnoRixConstant.MinDate
                    Else
                        .WarehouseReleaseSequenceDate = Convert.ToDateTime(itemRow("Warehouse_Release_Sequence_Date"))
                    End If

                    .FreightQuotationStartSequence = Convert.ToInt32(itemRow("Freight_Quotation_Start_Sequence"))
                    .FreightQuotationEndSequence = Convert.ToInt32(itemRow("Freight_Quotation_End_Sequence"))
                    .FreightQuotationSequence = Convert.ToInt32(itemRow("Freight_Quotation_Sequence"))
                    If IsDBNull(itemRow("Freight_Quotation_Sequence_Date")) Then
                        .FreightQuotationSequenceDate = CalnoRixConstant.MinDate
                    Else
                        .FreightQuotationSequenceDate = Convert.ToDateTime(itemRow("Freight_Quotation_Sequence_Date"))
                    End If

                    .FreightBookingStartSequence = Convert.ToInt32(itemRow("Freight_Booking_Start_Sequence"))
                    .FreightBookingEndSequence = Convert.ToInt32(itemRow("Freight_Booking_End_Sequence"))
                    .FreightBookingSequence = Convert.ToInt32(itemRow("Freight_Booking_Sequence"))
                    If IsDBNull(itemRow("Freight_Booking_Sequence_Date")) Then
                        .FreightBookingSequenceDate = CalnoRixConstant.MinDate
                    Else
                        .FreightBookingSequenceDate = Convert.ToDateTime(itemRow("Freight_Booking_Sequence_Date"))
                    End If

                    If IsDBNull(itemRow("Time_Stamp")) Then
                        .TimeStamp = CalnoRixConstant.MinDate
                    Else
                        .TimeStamp = Convert.ToDateTime(itemRow("Time_Stamp"))
                    End If

                End With

                Add(objSequenceNumber)
                objSequenceNumber = Nothing

            Next

            dstData = Nothing

        Catch ex As Exception
            ' The exception reaches the caller with the rows read before the failure still in the
            ' list; Throw ex restarts its stack trace at this point.
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Load is called with the company number given at construction, so a list built for one
    ''' company holds only that company's ranges after Refresh.
    ''' </summary>
    Public Sub Refresh()

        ' Clear comes first so reloaded rows replace the existing items rather than duplicate
        ' them.
        Clear()

        Load(mstrCompanyCRNumber)
    End Sub

    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Returns the index of the first item whose lowercase company number plus range type equals
    ''' the lowercased key, or -1 if none matches. For example, 1010 with ACCT1 matches 1010acct1.
    ''' The prop argument is ignored, and a Nothing key throws NullReferenceException.
    ''' </summary>
    Protected Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        ' Simple iterative search method.
        Dim i As Integer = 0
        Try
            While i < Count
                If Me(i).CompanyCRNumber.ToLower & Me(i).SequenceRangeType.ToLower = CType(key, String).ToLower Then
                    Return i
                End If
                i += 1
            End While
            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same key rule as FindCore. The result is a new object with fields copied from the first
    ''' match, company and range type trimmed, so changes to it do not reach the list. With no
    ''' match, the blank parameterless SequenceNumber comes back, never Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As SequenceNumber
        Dim objSequenceNumberResult As New SequenceNumber
        Try
            For Each objSequenceNumber As SequenceNumber In Me
                If objSequenceNumber.CompanyCRNumber.ToLower & objSequenceNumber.SequenceRangeType.ToLower = CType(key, String).ToLower Then

                    objSequenceNumberResult.CompanyCRNumber = objSequenceNumber.CompanyCRNumber.Trim
                    objSequenceNumberResult.SequenceRangeType = objSequenceNumber.SequenceRangeType.Trim
                    objSequenceNumberResult.PermitStartSequence = objSequenceNumber.PermitStartSequence
                    objSequenceNumberResult.PermitEndSequence = objSequenceNumber.PermitEndSequence
                    objSequenceNumberResult.PermitSequence = objSequenceNumber.PermitSequence
                    objSequenceNumberResult.PermitSequenceDate = objSequenceNumber.PermitSequenceDate

                    objSequenceNumberResult.WarehouseReceiveStartSequence = objSequenceNumber.WarehouseReceiveStartSequence
                    objSequenceNumberResult.WarehouseReceiveEndSequence = objSequenceNumber.WarehouseReceiveEndSequence
                    objSequenceNumberResult.WarehouseReceiveSequence = objSequenceNumber.WarehouseReceiveSequence
                    objSequenceNumberResult.WarehouseReceiveSequenceDate = objSequenceNumber.WarehouseReceiveSequenceDate

                    objSequenceNumberResult.WarehouseReleaseStartSequence = objSequenceNumber.WarehouseReleaseStartSequence
                    objSequenceNumberResult.WarehouseReleaseEndSequence = objSequenceNumber.WarehouseReleaseEndSequence
                    objSequenceNumberResult.WarehouseReleaseSequence = objSequenceNumber.WarehouseReleaseSequence
                    objSequenceNumberResult.WarehouseReleaseSequenceDate = objSequenceNumber.WarehouseReleaseSequenceDate

                    objSequenceNumberResult.FreightQuotationStartSequence = objSequenceNumber.FreightQuotationStartSequence
                    objSequenceNumberResult.FreightQuotationEndSequence = objSequenceNumber.FreightQuotationEndSequence
                    objSequenceNumberResult.FreightQuotationSequence = objSequenceNumber.FreightQuotationSequence
                    objSequenceNumberResult.FreightQuotationSequenceDate = objSequenceNumber.FreightQuotationSequenceDate

                    objSequenceNumberResult.FreightBookingStartSequence = objSequenceNumber.FreightBookingStartSequence
                    objSequenceNumberResult.FreightBookingEndSequence = objSequenceNumber.FreightBookingEndSequence
                    objSequenceNumberResult.FreightBookingSequence = objSequenceNumber.FreightBookingSequence
                    objSequenceNumberResult.FreightBookingSequenceDate = objSequenceNumber.FreightBookingSequenceDate

                    objSequenceNumberResult.TimeStamp = objSequenceNumber.TimeStamp

                    Exit For
                End If
            Next
            Return objSequenceNumberResult
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Sub DeleteAndSave(ByVal strCompanyCRNumber As String)
        Dim objSequenceNumber As SequenceNumber
        ' A throwaway instance built for the company, with range type ACCT1, serves only as the
        ' receiver of the DeleteAll call.
        Dim objSequenceNumberZero As New SequenceNumber(strCompanyCRNumber, "ACCT1")
        Try
            ' DeleteAll runs once, before any item is saved. If a later SaveGridValue throws,
            ' DeleteAll and the saves before it have already run and the remaining items are
            ' skipped; nothing here restores the earlier state.
            objSequenceNumberZero.DeleteAll(strCompanyCRNumber)
            For Each objSequenceNumber In Me
                ' Items are saved whatever their company number; nothing here checks them against
                ' strCompanyCRNumber.
                objSequenceNumber.SaveGridValue()
            Next

        Catch ex As Exception
            Throw ex
        Finally
            objSequenceNumberZero = Nothing
        End Try
    End Sub

    Public Sub Save()
        Dim objSequenceNumber As SequenceNumber
        Try
            ' Items are saved one at a time in list order. The first failure stops the loop and is
            ' rethrown, and saves already made stay in place.
            For Each objSequenceNumber In Me
                objSequenceNumber.Save()
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Protected ReadOnly Property SupportsSortingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' List.Sort orders items ascending by range type and Reverse flips the result to descending.
    ''' For example, ACCT1, ACCT3, ACCT2 becomes ACCT3, ACCT2, ACCT1. List.Sort is unstable, so
    ''' items sharing a range type may come out in any relative order.
    ''' </summary>
    Public Sub DoSort()
        Sort(AddressOf SortSequenceNumber)
        Reverse()

    End Sub

    ''' <summary>
    ''' Comparison used by DoSort. A Nothing item sorts before any real item, so it ends up last
    ''' after Reverse. Two items are compared with String.CompareTo on range type, which is
    ''' culture-sensitive and throws NullReferenceException if the first item's range type is
    ''' Nothing.
    ''' </summary>
    Private Function SortSequenceNumber(ByVal firstSequenceNumber As SequenceNumber, ByVal secondSequenceNumber As SequenceNumber) As Integer
        If firstSequenceNumber Is Nothing Then
            If secondSequenceNumber Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        Else
            If secondSequenceNumber Is Nothing Then
                Return 1
            Else
                Return firstSequenceNumber.SequenceRangeType.CompareTo(secondSequenceNumber.SequenceRangeType)
            End If
        End If
    End Function

End Class
