' Declares load, save, update and delete for unit of measurement records keyed by UOM code, plus
' DataSet reads covering two or three codes in one call.
Option Strict On

Imports System.Data
Imports TradEConnectShared.Structures

Namespace Interfaces
    Public Interface IUnitOfMeasurement
        Inherits IBaseInterface

#Region "Public Function"
        ''' <summary>
        ''' The overloads differ only in taking two or three codes; a single code goes through
        ''' LoadRecord, which returns a structure instead.
        ''' </summary>
        Function LoadRecords(ByVal strUOMCode1 As String, ByVal strUOMCode2 As String) As DataSet
        Function LoadRecords(ByVal strUOMCode1 As String, ByVal strUOMCode2 As String, _
                           ByVal strUOMCode3 As String) As DataSet
        Function LoadRecord(ByVal strUOMCode As String) As structUnitOfMeasurement
#End Region

#Region "Public Sub"
        Sub Save(ByVal sUnitOfMeasurement As structUnitOfMeasurement, ByRef strUOMCode As String)

        Sub Update(ByVal sUnitOfMeasurement As structUnitOfMeasurement, ByRef strUOMCode As String)
        Sub Delete(ByVal strUOMCode As String)
#End Region

    End Interface
End Namespace
