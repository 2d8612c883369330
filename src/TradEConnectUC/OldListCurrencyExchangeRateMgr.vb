' Holds the old-list exchange rates from LoadOldListProxy as CurrencyExchangeRate objects in one
' shared dictionary. It maps rows the same way as the current-rate manager, with Loading set
' during mapping, but keys each object only by issue date text and currency code. Refresh clears
' and reloads this instance, and GetInstanceRefresh builds and stores a new one.
Imports System.Collections
Imports CalnoRix.Utilities

Public Class OldListCurrencyExchangeRateMgr
    Inherits DictionaryBase

    Private Shared mobjOldListCurrencyExchangeRateMgr As OldListCurrencyExchangeRateMgr

    Public Shared Function GetInstance() As OldListCurrencyExchangeRateMgr
        If mobjOldListCurrencyExchangeRateMgr Is Nothing Then
            mobjOldListCurrencyExchangeRateMgr = New OldListCurrencyExchangeRateMgr
        End If
        Return mobjOldListCurrencyExchangeRateMgr
    End Function

    Protected Sub New()
        'we will load the collection
        Load()
    End Sub

    Public Sub Add(ByVal obj As CurrencyExchangeRate)
        ' Start and end dates are not part of the key. Two rows with the same issue date and code
        ' but different periods therefore collide, and Dictionary.Add throws ArgumentException,
        ' ending Load. A key is the issue date's ToString text followed directly by a code such as
        ' "USD".
        Dictionary.Add(obj.IssueDate.ToString & obj.CurrencyCode, obj)
    End Sub

    Public Function Item(ByVal Key As Object) As CurrencyExchangeRate
        ' Returns Nothing when the key is absent. A key must match Add's culture-formatted date
        ' text exactly.
        Return CType(Dictionary.Item(Key), CurrencyExchangeRate)
    End Function

    Public Sub Remove(ByVal Key As Object)
        ' Removing a key that is not present does nothing.
        Dictionary.Remove(Key)
    End Sub

    Private Sub Load()
        'Load data to collection
        Dim dr As DataRow
        Dim obj As CurrencyExchangeRate
        Dim ds As DataSet
        Dim iExchangeRates As TradEConnectShared.Interfaces.ICurrencyExchangeRate

        iExchangeRates = New TradEConnectDC.CurrencyExchangeRateDC
        ds = iExchangeRates.LoadOldListProxy
        iExchangeRates = Nothing

        For Each dr In ds.Tables(0).Rows
            ' As in the current-rate manager, the untrimmed code set here survives the trimmed
            ' assignment below when only surrounding spaces differ, so that raw form ends up in
            ' the key.
            obj = New CurrencyExchangeRate(Convert.ToString(dr.Item("Currency_Code")))
            With obj
                .Loading = True
                ' A null date becomes CalnoRixConstant.MinDate, matching the field default.
                If IsDBNull(dr.Item("Issue_Date")) Then
                    ' Every row with a null issue date gets the same date text in its key, so such
                    ' rows collide when they share a code.
                    .IssueDate = CalnoRixConstant.MinDate
                Else
                    .IssueDate = Convert.ToDateTime(dr.Item("Issue_Date"))
                End If
                If IsDBNull(dr.Item("Start_Date")) Then
                    .StartDate = CalnoRixConstant.MinDate
                Else
                    .StartDate = Convert.ToDateTime(dr.Item("Start_Date"))
                End If
                If IsDBNull(dr.Item("End_Date")) Then
                    .EndDate = CalnoRixConstant.MinDate
                Else
                    .EndDate = Convert.ToDateTime(dr.Item("End_Date"))
                End If
                .CurrencyCode = Convert.ToString(dr.Item("Currency_Code")).Trim
                .CurrencyDescription = Convert.ToString(dr.Item("Currency_Description")).Trim
                .CountryCode = Convert.ToString(dr.Item("Country_Code")).Trim
                .CurrencyExchangeRate = Convert.ToDecimal(dr.Item("Currency_Exchange_Rate"))
                .UnitRate = Convert.ToDouble(dr.Item("Unit_Rate"))
                .Remarks1 = Convert.ToString(dr.Item("Remarks_1")).Trim
                .Remarks2 = Convert.ToString(dr.Item("Remarks_2")).Trim
                .Remarks3 = Convert.ToString(dr.Item("Remarks_3")).Trim
                .Remarks4 = Convert.ToString(dr.Item("Remarks_4")).Trim
                .Remarks5 = Convert.ToString(dr.Item("Remarks_5")).Trim
                .Loading = False
            End With
            Add(obj)
        Next
        ds = Nothing
    End Sub

    ''' <summary>
    ''' Reloads into this same instance, so callers holding it see the new rows. If Load throws
    ''' partway through, the rows added before the failure stay in the dictionary.
    ''' </summary>
    Public Sub Refresh()
        'First, clear the collection
        Dictionary.Clear()

        'reload the collection
        Load()
    End Sub

    Public Overloads Shared Function GetInstanceRefresh() As OldListCurrencyExchangeRateMgr
        ' Swaps in a freshly loaded instance, so references taken earlier from GetInstance keep
        ' the old data.
        mobjOldListCurrencyExchangeRateMgr = New OldListCurrencyExchangeRateMgr
        Return mobjOldListCurrencyExchangeRateMgr
    End Function

End Class
