' Declares the contract for license records keyed by license, plus a DataSet lookup by HS code,
' with the key ByRef on Save and Update.
Imports TradEConnectShared.Structures

Namespace Interfaces
    Public Interface ILicense
        Inherits IBaseInterface

        Function LoadProxyByHSCode(ByVal strHSCode As String) As DataSet
        Function LoadRecord(ByVal strLicense As String) As structLicense
        Sub Save(ByVal sLicense As structLicense, ByRef strLicense As String)
        Sub Update(ByVal sLicense As structLicense, ByRef strLicense As String)
        Sub Delete(ByVal strLicense As String)
    End Interface
End Namespace
