' Keeps one shared dictionary of all CASC products keyed by product code, created on first request
' by GetInstance and loaded from the data component's LoadProxy DataSet. Rows are copied into
' CASCProduct objects with Loading set, so no validation runs during the copy. Refresh reloads the
' same instance, whereas GetInstanceRefresh replaces the shared instance and leaves earlier
' references holding the old data.
#Region " Option Statements "

Option Explicit On
Option Strict On

#End Region

#Region " Imports "

Imports TradEConnectShared
Imports TradEConnectShared.Interfaces
Imports TradEConnectDC

#End Region

Public Class CASCProductMgr
    Inherits DictionaryBase

#Region " Member Varialbles "

    Private Shared mobjCASCProductMgr As CASCProductMgr

#End Region


#Region " Public Functions "

    Public Shared Function GetInstance() As CASCProductMgr
        ' Created on the first call, which loads the whole table at that moment.
        If mobjCASCProductMgr Is Nothing Then
            mobjCASCProductMgr = New CASCProductMgr
        End If
        Return mobjCASCProductMgr
    End Function


#End Region

#Region " Constructor "

    ''' <summary>
    ''' Protected so that callers go through GetInstance or GetInstanceRefresh.
    ''' </summary>
    Protected Sub New()
        MyBase.New()
        Load()
    End Sub

#End Region

#Region " Public Subs and Functions "

    Public Sub Add(ByVal obj As CASCProduct)
        ' Keys are the trimmed product codes set by Load. A repeated code makes the underlying
        ' dictionary throw, which aborts the load.
        Dictionary.Add(obj.CASCProductCode, obj)
    End Sub

    Public Function Item(ByVal Key As Object) As CASCProduct

        ' Lookup is exact and case-sensitive, and a missing key yields Nothing rather than an
        ' exception.
        Return CType(Dictionary.Item(Key), CASCProduct)

    End Function

    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub

#End Region

#Region " Private Subs and Functions "

    Private Sub Load()

        ' Create the data component in TradEConnectDC
        Dim objICASCProduct As ICASCProduct = New CASCProductDC()
        Dim objDS As DataSet = objICASCProduct.LoadProxy()
        objICASCProduct = Nothing

        ' Loop through the rows in the dataset
        ' Create the CASCProduct object and add it to the manager
        Dim objDR As DataRow
        For Each objDR In objDS.Tables(0).Rows
            Dim objCASCProduct As New CASCProduct(Convert.ToString(objDR.Item("CASC_Product_Code")))
            With objCASCProduct
                .Loading = True
                .CASCProductCode = Convert.ToString(objDR.Item("CASC_Product_Code")).Trim
                .Description1 = Convert.ToString(objDR.Item("Description_1")).Trim
                .Description2 = Convert.ToString(objDR.Item("Description_2")).Trim
                .CASCProductQuantity = Convert.ToDouble(objDR.Item("CASC_Product_Quantity"))
                .CASCProductUOM = Convert.ToString(objDR.Item("CASC_Product_UOM")).Trim
                .HSCode = Convert.ToString(objDR.Item("HS_Code")).Trim
                .Loading = False
            End With
            Add(objCASCProduct)
        Next
        objDS = Nothing

    End Sub

    Public Sub Refresh()
        ' Empties and refills this same instance, so every holder of the shared reference sees the
        ' new data.
        Dictionary.Clear()
        Load()
    End Sub

#End Region

    Public Shared Function GetInstanceRefresh() As CASCProductMgr

        mobjCASCProductMgr = New CASCProductMgr
        Return mobjCASCProductMgr

    End Function
End Class
