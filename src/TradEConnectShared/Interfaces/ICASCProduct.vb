' Declares the contract for CASC product records keyed by product code, plus a DataSet lookup by
' HS code. Save and Update take the product code ByRef, so the key can flow back to the caller.
Imports TradEConnectShared.Structures

Namespace Interfaces
    Public Interface ICASCProduct
        Inherits IBaseInterface

        Function LoadProxyByHSCode(ByVal strHSCode As String) As DataSet
        Function LoadRecord(ByVal strCASCProductCode As String) As structCASCProduct
        Sub Save(ByVal sCASCProduct As structCASCProduct, ByRef strCASCProductCode As String)
        Sub Update(ByVal sCASCProduct As structCASCProduct, ByRef strCASCProductCode As String)
        Sub Delete(ByVal strCASCProductCode As String)
    End Interface
End Namespace
