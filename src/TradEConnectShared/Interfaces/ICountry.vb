' Declares the contract for country records keyed by country code. The CusCom variants use
' structCountryTemp with the same key, and the key is ByRef on every Save and Update.
Imports TradEConnectShared.Structures

Namespace Interfaces
    Public Interface ICountry
        Inherits IBaseInterface

        ''' <summary>
        ''' Takes no argument, unlike LoadRecord, which needs the code.
        ''' </summary>
        Function LoadProxyByName() As DataSet
        Function LoadRecord(ByVal strCountryCode As String) As structCountry
        ''' <summary>
        ''' Returns the Temp structure, so callers of the CusCom path never receive structCountry.
        ''' </summary>
        Function LoadRecordCusCom(ByVal strCountryCode As String) As structCountryTemp
        Sub Save(ByVal sCountry As structCountry, ByRef strCountryCode As String)
        Sub SaveCusCom(ByVal sCountry As structCountryTemp, ByRef strCountryCode As String)
        Sub Update(ByVal sCountry As structCountry, ByRef strCountryCode As String)
        Sub UpdateCusCom(ByVal sCountry As structCountryTemp, ByRef strCountryCode As String)
        Sub Delete(ByVal strCountryCode As String)
    End Interface
End Namespace
