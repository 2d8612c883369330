Imports System.Globalization

Public Class CalnoRixDate

    ''' <summary>The date as eight digits, year first: 5 March 2024 gives "20240305".</summary>
    Public Shared Function StringFormatDateNow(ByVal dteDate As Date) As String
        Return dteDate.ToString("yyyyMMdd", CultureInfo.InvariantCulture)
    End Function

End Class
