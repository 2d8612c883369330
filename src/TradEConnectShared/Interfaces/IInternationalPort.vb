' Declares the contract for international port records keyed by port code, with a load by name.
' The CusCom variants use structInternationalPortTemp. The key is ByRef on every Save and Update.
Option Explicit On
Option Strict On

Imports TradEConnectShared.Structures

Namespace Interfaces
    Public Interface IInternationalPort
        Inherits IBaseInterface

        Function LoadProxyByName() As DataSet
        Function LoadRecord(ByVal strPortCode As String) As structInternationalPort
        Function LoadRecordCusCom(ByVal strPortCode As String) As structInternationalPortTemp
        ''' <summary>
        ''' Returns a single structure for a name, so the interface gives a caller no way to receive
        ''' more than one match.
        ''' </summary>
        Function LoadRecordByName(ByVal strPortName As String) As structInternationalPort
        Sub Save(ByVal sInternationalPort As structInternationalPort, ByRef strPortCode As String)
        Sub SaveCusCom(ByVal sInternationalPort As structInternationalPortTemp, ByRef strPortCode As String)
        Sub Update(ByVal sInternationalPort As structInternationalPort, ByRef strPortCode As String)
        ''' <summary>
        ''' UpdateCusCom uses the same key as Update but takes the Temp structure.
        ''' </summary>
        Sub UpdateCusCom(ByVal sInternationalPort As structInternationalPortTemp, ByRef strPortCode As String)
        Sub Delete(ByVal strPortCode As String)
    End Interface
End Namespace
