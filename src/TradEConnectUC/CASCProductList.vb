' Holds every CASC product from the data component's LoadProxy DataSet in a BindingList so that
' controls can bind to it, with one CASCProduct built per row of the first table. Searching is
' switched on, and both FindCore and GetItem match the product code case-insensitively by linear
' scan. GetItem returns a trimmed copy rather than the stored object, and Refresh reloads in place
' by clearing first.
#Region " Option Statements "

Option Explicit On
Option Strict On

#End Region

#Region " Imports "

Imports System.ComponentModel
Imports System.ComponentModel.PropertyDescriptor

Imports TradEConnectShared
Imports TradEConnectShared.Interfaces
Imports TradEConnectDC

#End Region

Public Class CASCProductList
    Inherits BindingList(Of CASCProduct)

#Region " Constructor "

    Public Sub New(Optional ByVal blnLoad As Boolean = True)
        MyBase.New()

        ' Passing False gives an empty list that Refresh can fill later.
        If blnLoad = True Then
            Call Load()
        End If
    End Sub

#End Region

#Region " Private Functions "

    Private Sub Load()

        ' Create the data component in TradEConnectDC
        Dim objICASCProduct As ICASCProduct = New CASCProductDC()
        Dim objDS As DataSet = objICASCProduct.LoadProxy()
        objICASCProduct = Nothing

        ' Loop through the rows in the dataset
        ' Create the CASCProduct object and add it to the list
        Dim objDR As DataRow
        For Each objDR In objDS.Tables(0).Rows
            Dim objCASCProduct As New CASCProduct(Convert.ToString(objDR.Item("CASC_Product_Code")))
            With objCASCProduct
                .CASCProductCode = Convert.ToString(objDR.Item("CASC_Product_Code")).Trim
                .Description1 = Convert.ToString(objDR.Item("Description_1")).Trim
                .Description2 = Convert.ToString(objDR.Item("Description_2")).Trim
                .CASCProductQuantity = Convert.ToDouble(objDR.Item("CASC_Product_Quantity"))
                .CASCProductUOM = Convert.ToString(objDR.Item("CASC_Product_UOM")).Trim
                .HSCode = Convert.ToString(objDR.Item("HS_Code")).Trim
            End With
            ' BindingList.Add raises ListChanged for each row, so bound controls update as loading
            ' proceeds.
            Me.Add(objCASCProduct)
        Next

        objDS = Nothing

    End Sub


    Public Sub Refresh()
        Me.Clear()
        Load()
    End Sub

#End Region


#Region "Implement Searching and Sorting"


    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The property descriptor is ignored and the key is always compared with the product code. For
    ''' example, a key of "abc1" finds an item coded "ABC1", and -1 means no match.
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer


        Dim intCnt As Integer
        While intCnt < Me.Count
            If Me.Items(intCnt).CASCProductCode.ToLower = CStr(key).ToLower Then
                Return intCnt
            End If
            intCnt += 1
        End While

        Return -1

    End Function

    Public Function GetItem(ByVal key As Object) As CASCProduct
        ' The result is a new object, so changes to it do not reach the list item. If no code
        ' matches, the loop ends without a Return and the function yields Nothing.
        Dim objDetail As New CASCProduct

        Dim objCASCProduct As CASCProduct
        For Each objCASCProduct In Me
            If objCASCProduct.CASCProductCode.ToLower = CStr(key).ToLower Then
                objDetail.CASCProductCode = objCASCProduct.CASCProductCode.Trim
                objDetail.Description1 = objCASCProduct.Description1.Trim
                objDetail.Description2 = objCASCProduct.Description2.Trim
                objDetail.CASCProductQuantity = objCASCProduct.CASCProductQuantity
                objDetail.CASCProductUOM = objCASCProduct.CASCProductUOM.Trim
                objDetail.HSCode = objCASCProduct.HSCode.Trim

                Return objDetail
            End If
        Next
    End Function


#End Region

End Class
