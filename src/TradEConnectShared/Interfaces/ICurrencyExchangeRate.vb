Imports TradEConnectShared.Structures
Namespace Interfaces
    ''' <summary>
    ''' Exchange rates are keyed by currency code and can also be selected by issue date.
    ''' </summary>
    Public Interface ICurrencyExchangeRate
        Inherits IBaseInterface

        Function LoadRecord(ByVal strCurrencyCode As String) As structCurrencyExchangeRate
        ''' <summary>
        ''' This overload adds the issue date and passes the currency code ByRef.
        ''' </summary>
        Function LoadRecord(ByVal dteIssueDate As DateTime, ByRef strCurrencyCode As String) As structCurrencyExchangeRate
        Function LoadCurrentProxy() As DataSet
        Function LoadOldListProxy() As DataSet
        'Begin : Modified (R22.04.04) -- Added load proxy to get old exchange rate
        Function LoadOldProxy(ByVal dteIssueDate As DateTime, ByVal dteStartDate As DateTime, ByVal dteEndDate As DateTime) As DataSet
        'End : Modified (R22.04.04)
        Sub Save(ByVal sCurrencyExchangeRate As structCurrencyExchangeRate, ByRef strCurrencyCode As String)
        ''' <summary>
        ''' All four key values are ByRef: issue date, start date, end date and currency code.
        ''' </summary>
        Sub Update(ByVal sCurrencyExchangeRate As structCurrencyExchangeRate, ByRef dteIssueDate As DateTime, ByRef dteStartDate As DateTime, ByRef dteEndDate As DateTime, ByRef strCurrencyCode As String)
        ''' <summary>
        ''' This overload removes one currency for an issue date; the next one takes only the issue
        ''' date.
        ''' </summary>
        Sub Delete(ByVal dteIssueDate As DateTime, ByVal strCurrencyCode As String)
        'Begin : Modified (R21.01.29) -- Issue Date is needed item to be deleted
        Sub Delete(ByVal dteIssueDate As DateTime)
        ''' <summary>
        ''' DeleteOldExRate is a separate member from Delete, and both take only the issue date.
        ''' </summary>
        Sub DeleteOldExRate(ByVal dteIssueDate As DateTime)
        'End : Modified (R21.01.29)
    End Interface
End Namespace
