' Holds the product-to-tariff link rows as a bindable list of CASCProductLinkHS items.
' Construction, unless blnLoad is False, and Refresh both pull one DataSet through the
' ICASCProductLinkHS data component. Each row of the DataSet's first table becomes an item with
' trimmed text, Boolean indicators and sentinel dates. Lookups by a joined code key go through
' FindCore, which the BindingList search calls, or through GetItem, which hands back a detached
' copy. Both lookups scan the list in order and stop at the first match.
Imports TradEConnectShared.Interfaces
Imports TradEConnectDC
Imports System.ComponentModel
Imports CalnoRix.Utilities

Public Class CASCProductLinkHSList
    Inherits BindingList(Of CASCProductLinkHS)

#Region "Constructor"
    ''' <summary>
    ''' Passing False gives an empty list that callers can fill with Add or load later through
    ''' Refresh.
    ''' </summary>
    Public Sub New(Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then Call Load()
    End Sub
#End Region

#Region "Load Data"
    Private Sub Load()
        ' The data component serves only the one LoadProxy call and is dropped right after it. The
        ' column names read below must exist in its result, or DataRow.Item throws.
        Dim l_objCASCProductLinkHS As ICASCProductLinkHS = New CASCProductLinkHSDC
        Dim l_objSet As DataSet
        Dim l_objRow As DataRow
        Dim l_objCASCProductLinkHSItem As CASCProductLinkHS

        l_objSet = l_objCASCProductLinkHS.LoadProxy()
        l_objCASCProductLinkHS = Nothing

        ' Only the first table is read. An empty table leaves the list empty without error, but a
        ' DataSet with no tables makes Tables(0) throw.
        For Each l_objRow In l_objSet.Tables(0).Rows
            ' The constructor receives the raw, untrimmed codes, and the next two lines then
            ' assign the trimmed values.
            l_objCASCProductLinkHSItem = New CASCProductLinkHS(Convert.ToString(l_objRow.Item("Inhouse_Short_Code")), Convert.ToString(l_objRow.Item("CASC_Product_Code")))
            With l_objCASCProductLinkHSItem
                .InhouseShortCode = Convert.ToString(l_objRow.Item("Inhouse_Short_Code")).Trim
                .CASCProductCode = Convert.ToString(l_objRow.Item("CASC_Product_Code")).Trim
                ' A null quantity or indicator throws and ends the load. Null text columns
                ' become empty strings, and null dates become CalnoRixConstant.MinDate.
                .CASCProductQuantity = Convert.ToDouble(l_objRow.Item("CASC_Product_Quantity"))
                .CASCProductUOM = Convert.ToString(l_objRow.Item("CASC_Product_UOM")).Trim
                .Description1 = Convert.ToString(l_objRow.Item("Description_1")).Trim
                ' Any nonzero value counts as set: 0 gives False, while 1 or -1 gives True.
                If (Convert.ToInt32(l_objRow.Item("Import_Indicator"))) = 0 Then
                    .ImportIndicator = False
                Else
                    .ImportIndicator = True
                End If
                If (Convert.ToInt32(l_objRow.Item("Export_Indicator"))) = 0 Then
                    .ExportIndicator = False
                Else
                    .ExportIndicator = True
                End If
                If (Convert.ToInt32(l_objRow.Item("Transhipment_Indicator"))) = 0 Then
                    .TranshipmentIndicator = False
                Else
                    .TranshipmentIndicator = True
                End If
                .IMCDDescription = Convert.ToString(l_objRow.Item("IM_CD_Description")).Trim
                .EXCDDescription = Convert.ToString(l_objRow.Item("EX_CD_Description")).Trim
                .TPCDDescription = Convert.ToString(l_objRow.Item("TP_CD_Description")).Trim
                .IMControlDepartement = Convert.ToString(l_objRow.Item("IM_Control_Departement")).Trim
                .EXControlDepartement = Convert.ToString(l_objRow.Item("EX_Control_Departement")).Trim
                .TPControlDepartement = Convert.ToString(l_objRow.Item("TP_Control_Departement")).Trim
                .ReleaseNumber = Convert.ToString(l_objRow.Item("ReleaseNumber")).Trim
                ' With the sentinel in place, callers compare against CalnoRixConstant.MinDate
                ' instead of handling DBNull.
                If IsDBNull(l_objRow.Item("ReleaseDate")) Then
                    .ReleaseDate = CalnoRixConstant.MinDate
                Else
                    .ReleaseDate = Convert.ToDateTime(l_objRow.Item("ReleaseDate"))
                End If
                .PreviousReleaseNumber = Convert.ToString(l_objRow.Item("PreviousReleaseNumber")).Trim
                If IsDBNull(l_objRow.Item("PreviousReleaseDate")) Then
                    .PreviousReleaseDate = CalnoRixConstant.MinDate
                Else
                    .PreviousReleaseDate = Convert.ToDateTime(l_objRow.Item("PreviousReleaseDate"))
                End If
                .ReferenceID = Convert.ToString(l_objRow.Item("ReferenceID")).Trim
                If IsDBNull(l_objRow.Item("EffectiveDate")) Then
                    .EffectiveDate = CalnoRixConstant.MinDate
                Else
                    .EffectiveDate = Convert.ToDateTime(l_objRow.Item("EffectiveDate"))
                End If
                If IsDBNull(l_objRow.Item("ExpiryDate")) Then
                    .ExpiryDate = CalnoRixConstant.MinDate
                Else
                    .ExpiryDate = Convert.ToDateTime(l_objRow.Item("ExpiryDate"))
                End If
            End With

            ' BindingList.Add raises a ListChanged ItemAdded event for each row, so bound controls
            ' see rows arrive as the load runs.
            Call Add(l_objCASCProductLinkHSItem)
        Next

        l_objSet = Nothing
    End Sub
#End Region

#Region "Refresh"
    ''' <summary>
    ''' Clear raises one Reset event before the reload. If Load throws partway, the list keeps only
    ''' the rows added before the failing one.
    ''' </summary>
    Public Sub Refresh()
        Call Me.Clear()
        Call Load()
    End Sub
#End Region

#Region "Override function to provide search capability"
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True 'Return false to disable searching on this property of list (below code is ignored)
        End Get
    End Property

    ''' <summary>
    ''' The prop argument is ignored, and the key is always compared case-insensitively with
    ''' InhouseShortCode and CASCProductCode joined without a separator. So "ab123" matches an item
    ''' with "AB" and "123" and also one with "A" and "B123", and the lower index wins. The key is
    ''' not trimmed, so " AB123" finds nothing and gives -1.
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Dim i As Integer = 0
        While i < Me.Count
            If Me.Items(i).InhouseShortCode.ToLower + Me.Items(i).CASCProductCode.ToLower = CStr(key).ToLower Then
                Return i
            End If
            i += 1
        End While
        Return -1
    End Function
#End Region

    ''' <summary>
    ''' Returns a new item filled from the first match, found the same way as in FindCore, so edits
    ''' to the result leave the listed item unchanged. With no match it returns a blank new
    ''' CASCProductLinkHS rather than Nothing, and callers must inspect its fields to detect a miss.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As CASCProductLinkHS
        Dim objCASCProductLinkHS As New CASCProductLinkHS

        For Each i_objCASCProductLinkHS As CASCProductLinkHS In Me
            If i_objCASCProductLinkHS.InhouseShortCode.ToLower + i_objCASCProductLinkHS.CASCProductCode.ToLower = CStr(key).ToLower Then
                ' Only the codes, UOM and Description1 are trimmed again on copy. The other fields
                ' are copied as stored.
                objCASCProductLinkHS.InhouseShortCode = i_objCASCProductLinkHS.InhouseShortCode.Trim
                objCASCProductLinkHS.CASCProductCode = i_objCASCProductLinkHS.CASCProductCode.Trim
                objCASCProductLinkHS.CASCProductQuantity = i_objCASCProductLinkHS.CASCProductQuantity
                objCASCProductLinkHS.CASCProductUOM = i_objCASCProductLinkHS.CASCProductUOM.Trim
                objCASCProductLinkHS.Description1 = i_objCASCProductLinkHS.Description1.Trim
                objCASCProductLinkHS.ImportIndicator = i_objCASCProductLinkHS.ImportIndicator
                objCASCProductLinkHS.ExportIndicator = i_objCASCProductLinkHS.ExportIndicator
                objCASCProductLinkHS.TranshipmentIndicator = i_objCASCProductLinkHS.TranshipmentIndicator
                objCASCProductLinkHS.IMControlDepartement = i_objCASCProductLinkHS.IMControlDepartement
                objCASCProductLinkHS.EXControlDepartement = i_objCASCProductLinkHS.EXControlDepartement
                objCASCProductLinkHS.TPControlDepartement = i_objCASCProductLinkHS.TPControlDepartement
                objCASCProductLinkHS.IMCDDescription = i_objCASCProductLinkHS.IMCDDescription
                objCASCProductLinkHS.EXCDDescription = i_objCASCProductLinkHS.EXCDDescription
                objCASCProductLinkHS.TPCDDescription = i_objCASCProductLinkHS.TPCDDescription
                objCASCProductLinkHS.ReleaseNumber = i_objCASCProductLinkHS.ReleaseNumber
                objCASCProductLinkHS.ReleaseDate = i_objCASCProductLinkHS.ReleaseDate
                objCASCProductLinkHS.PreviousReleaseNumber = i_objCASCProductLinkHS.PreviousReleaseNumber
                objCASCProductLinkHS.PreviousReleaseDate = i_objCASCProductLinkHS.PreviousReleaseDate
                objCASCProductLinkHS.ReferenceID = i_objCASCProductLinkHS.ReferenceID
                objCASCProductLinkHS.EffectiveDate = i_objCASCProductLinkHS.EffectiveDate
                objCASCProductLinkHS.ExpiryDate = i_objCASCProductLinkHS.ExpiryDate
                ' Stopping here means later items with the same joined key are never returned.
                Exit For
            End If
        Next

        Return objCASCProductLinkHS
    End Function

End Class
