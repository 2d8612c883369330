' Loads every CASC product from the data component's LoadProxy DataSet into a plain List, one
' CASCProduct per row of the first table, with Loading set so the setters skip validation. Lookups
' match the product code case-insensitively. GetItem returns a trimmed copy and, unlike
' CASCProductList.GetItem, never returns Nothing. Refresh clears the list and reloads it in place.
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
Public Class CASCProducts
    Inherits List(Of CASCProduct)

#Region " Constructor "

    Public Sub New(Optional ByVal blnLoad As Boolean = True)
        MyBase.New()

        ' False leaves the list empty until Refresh is called.
        If blnLoad = True Then
            Load()
        End If

    End Sub

#End Region

#Region " Private Sub/Function "

    Private Sub Load()
        Try

            ' Create the data component in TradEConnectDC
            Dim objICASCProduct As ICASCProduct = New CASCProductDC()
            Dim objDS As DataSet = objICASCProduct.LoadProxy()
            objICASCProduct = Nothing

            ' Loop through the rows in the dataset
            ' Create the Code object and add it to the list
            Dim objDR As DataRow
            For Each objDR In objDS.Tables(0).Rows

                ' The one-argument constructor leaves no rule broken, and the code is set again
                ' below in trimmed form.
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

                Me.Add(objCASCProduct)
            Next
            objDS = Nothing

        Catch excpt As Exception
            ' Rethrows to the caller; rows added before the failure stay in the list.
            Throw excpt
        End Try
    End Sub


    Public Sub Refresh()
        Me.Clear()
        Load()
    End Sub

    ''' <summary>
    ''' List(Of T) has no SupportsSearchingCore or FindCore to override, so these are ordinary
    ''' protected members that only derived classes can call.
    ''' </summary>
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer

        Try
            Dim intCnt As Integer
            While intCnt < Me.Count
                ' Case-insensitive, so "abc1" matches "ABC1". The property descriptor is not
                ' consulted, and -1 is returned when nothing matches.
                If Me(intCnt).CASCProductCode.ToLower = CStr(key).ToLower Then
                    Return intCnt
                End If
                intCnt += 1
            End While

            Return -1
        Catch excpt As Exception
            Throw excpt
        End Try
    End Function

    Public Function GetItem(ByVal key As Object) As CASCProduct
        Try
            ' Created up front with the code rule broken. When no code matches, this empty product
            ' is returned as is, so callers must check its code rather than test for Nothing.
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

                    ' Stops at the first match, so when codes repeat the earliest list entry wins.
                    Exit For
                End If
            Next

            Return objDetail
        Catch excpt As Exception
            Throw excpt
        End Try
    End Function


#End Region

End Class
