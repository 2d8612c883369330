' Declares the record contract for prohibition order types: load one structProhibitionOrderType by
' type code, and save, update or delete by that code.
Option Strict On

Imports TradEConnectShared.Structures

Namespace Interfaces
    Public Interface IProhibitionOrderType
        Inherits IBaseInterface

#Region "Public Function"
        Function LoadRecord(ByVal strPOTypeCode As String) As structProhibitionOrderType
#End Region

#Region "Public Sub"
        ''' <summary>
        ''' The type code is ByRef in Save and Update but ByVal in Delete, so only the first two can
        ''' hand a new code back to the caller.
        ''' </summary>
        Sub Save(ByVal sProhibitionOrderType As structProhibitionOrderType, ByRef strPOTypeCode As String)
        Sub Update(ByVal sProhibitionOrderType As structProhibitionOrderType, ByRef strPOTypeCode As String)
        Sub Delete(ByVal strPOTypeCode As String)
#End Region

    End Interface
End Namespace
