' Declares maintenance for textile category records identified by the pair of category code and
' country, plus LoadProxyByCountry, which lists them for one country as a DataSet.
Option Strict On

Imports System.Data
Imports TradEConnectShared.Structures

Namespace Interfaces
    Public Interface ITextileCategory
        Inherits IBaseInterface

#Region "Public Function"
        Function LoadProxyByCountry(ByVal strCountry As String) As DataSet
        ''' <summary>
        ''' The country is ByRef here and in Save and Update but ByVal in Delete, so only those
        ''' calls can hand a changed country back to the caller.
        ''' </summary>
        Function LoadRecord(ByVal strCategoryCode As String, ByRef strCountry As String) As structTextileCategory
#End Region

#Region "Public Sub"
        Sub Save(ByVal sTextileCategory As structTextileCategory, ByRef strCategoryCode As String, ByRef strCountry As String)
        Sub Update(ByVal sTextileCategory As structTextileCategory, ByRef strCategoryCode As String, ByRef strCountry As String)
        Sub Delete(ByVal strCategoryCode As String, ByVal strCountry As String)
#End Region

    End Interface
End Namespace
