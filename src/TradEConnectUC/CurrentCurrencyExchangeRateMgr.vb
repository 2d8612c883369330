' Caches the current exchange rates as CurrencyExchangeRate objects in one shared DictionaryBase
' instance. Construction loads the rows from LoadCurrentProxy and builds an object for each row,
' with Loading set so the setters skip Validate. Each object is stored under a key built from its
' three dates and its currency code. Refresh reloads the same instance, while GetInstanceRefresh
' replaces it with a newly loaded one.
Imports System.Collections
Imports CalnoRix.Utilities

Public Class CurrentCurrencyExchangeRateMgr
    Inherits DictionaryBase
    Private Shared mobjCurrentCurrencyExchangeRateMgr As CurrentCurrencyExchangeRateMgr

    ''' <summary>
    ''' Creates and loads the instance on the first call only. Later calls return the cached data
    ''' until Refresh or GetInstanceRefresh runs.
    ''' </summary>
    Public Shared Function GetInstance() As CurrentCurrencyExchangeRateMgr
        If mobjCurrentCurrencyExchangeRateMgr Is Nothing Then
            mobjCurrentCurrencyExchangeRateMgr = New CurrentCurrencyExchangeRateMgr
        End If
        Return mobjCurrentCurrencyExchangeRateMgr
    End Function

    Protected Sub New()
        'we will load the collection
        Load()
    End Sub

    Public Sub Add(ByVal obj As CurrencyExchangeRate)
        ' The key is the ToString text of the three dates followed by the code, with no
        ' separators, so it depends on the current culture's date format. A second row with the
        ' same four values makes Dictionary.Add throw ArgumentException, which stops Load.
        Dictionary.Add(obj.IssueDate.ToString & obj.StartDate.ToString & obj.EndDate.ToString & obj.CurrencyCode, obj)
    End Sub

    Public Function Item(ByVal Key As Object) As CurrencyExchangeRate
        ' Keys must be built exactly as in Add. A key that is not present returns Nothing.
        Return CType(Dictionary.Item(Key), CurrencyExchangeRate)
    End Function

    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub

    Private Sub Load()
        'Load data to collection
        Dim dr As DataRow
        Dim obj As CurrencyExchangeRate
        Dim ds As DataSet
        Dim iExchangeRates As TradEConnectShared.Interfaces.ICurrencyExchangeRate

        iExchangeRates = New TradEConnectDC.CurrencyExchangeRateDC
        ds = iExchangeRates.LoadCurrentProxy
        iExchangeRates = Nothing

        For Each dr In ds.Tables(0).Rows
            ' The raw code is set through the constructor first. The trimmed assignment below
            ' leaves it untrimmed when it differs only by surrounding spaces, because the setter
            ' trims only the stored side, so the key keeps the raw code.
            obj = New CurrencyExchangeRate(Convert.ToString(dr.Item("Currency_Code")))
            With obj
                .Loading = True
                ' A null date becomes CalnoRixConstant.MinDate, matching the field default.
                If IsDBNull(dr.Item("Issue_Date")) Then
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
                ' Convert.ToString turns a null text column into an empty string, but a null rate
                ' or unit rate makes Convert throw and stops the load.
                .CurrencyExchangeRate = Convert.ToDecimal(dr.Item("Currency_Exchange_Rate"))
                .UnitRate = Convert.ToDouble(dr.Item("Unit_Rate"))
                .Remarks1 = Convert.ToString(dr.Item("Remarks_1")).Trim
                .Remarks2 = Convert.ToString(dr.Item("Remarks_2")).Trim
                .Remarks3 = Convert.ToString(dr.Item("Remarks_3")).Trim
                .Remarks4 = Convert.ToString(dr.Item("Remarks_4")).Trim
                .Remarks5 = Convert.ToString(dr.Item("Remarks_5")).Trim
                ' Cleared before the object is added, so later changes that callers make through
                ' the properties go through Validate.
                .Loading = False
            End With
            Add(obj)
        Next
        ds = Nothing
    End Sub

    Public Sub Refresh()
        'First, clear the collection
        Dictionary.Clear()

        'reload the collection
        Load()
    End Sub

    Public Overloads Shared Function GetInstanceRefresh() As CurrentCurrencyExchangeRateMgr
        ' Replaces the shared instance. Callers still holding the previous instance keep its old
        ' contents, unlike Refresh, which reloads in place.
        mobjCurrentCurrencyExchangeRateMgr = New CurrentCurrencyExchangeRateMgr
        Return mobjCurrentCurrencyExchangeRateMgr
    End Function

End Class
