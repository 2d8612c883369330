' Declares lookups and maintenance for Singapore place records keyed by an inhouse short code,
' with a place code as a second key in one Delete overload. Some lookups return a DataSet and
' others a single structure. The CusCom members load and save structSingaporePlaceTemp, which adds
' OperationCode, instead of structSingaporePlace.
Option Strict On

Imports System.Data
Imports TradEConnectShared.Structures

Namespace Interfaces
    Public Interface ISingaporePlace
        Inherits IBaseInterface

#Region "Public Function"
        Function LoadProxyByCode(ByVal strPlaceCode As String) As DataSet
        Function LoadRecordByShortCode(ByVal strShortCode As String) As DataSet
        Function LoadProxyByDescription() As DataSet
        ''' <summary>
        ''' Returns a structSingaporePlace for a short code, whereas LoadRecordByShortCode returns
        ''' the same kind of lookup as a DataSet.
        ''' </summary>
        Function LoadRecordByShCd(ByVal strShortCode As String) As structSingaporePlace
        Function LoadRecordByShCdCusCom(ByVal strShortCode As String) As structSingaporePlaceTemp
        Function LoadRecordByDescription(ByVal strDescription As String) As DataSet
        Function LoadRecordByName(ByVal strName1 As String) As DataSet
#End Region

#Region "Public Sub"
        Sub Save(ByVal sSingaporePlace As structSingaporePlace, ByRef strInhouseShortCode As String)
        Sub SaveCusCom(ByVal sSingaporePlace As structSingaporePlaceTemp, ByRef strInhouseShortCode As String)
        Sub Update(ByVal sSingaporePlace As structSingaporePlace, ByRef strInhouseShortCode As String)
        Sub UpdateCusCom(ByVal sSingaporePlace As structSingaporePlaceTemp, ByRef strInhouseShortCode As String)
        Sub Delete(ByVal strInhouseShortCode As String)
        ''' <summary>
        ''' Overload that narrows the delete with the place code as well as the inhouse short code.
        ''' </summary>
        Sub Delete(ByVal strInhouseShortCode As String, ByVal strPlaceCode As String)
        ''' <summary>
        ''' DeleteOthers and DeleteWarehouses take no key argument at all.
        ''' </summary>
        Sub DeleteOthers()
        Sub DeleteWarehouses()
#End Region

    End Interface
End Namespace
