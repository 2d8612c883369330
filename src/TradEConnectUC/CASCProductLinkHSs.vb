' Loads the product-to-tariff link rows into a plain generic list of CASCProductLinkHS items,
' using the same row-to-item mapping as the bindable list and the cache. Construction, unless
' blnLoad is False, and Refresh both read the first table of the DataSet from the
' ICASCProductLinkHS data component. Lookups by a joined code key go through FindCore, which
' returns an index, or GetItem, which returns a detached copy. IsDirty asks each loaded item
' whether it has changed.
Imports TradEConnectShared.Interfaces
Imports TradEConnectDC
Imports System.ComponentModel
Imports CalnoRix.Utilities

Public Class CASCProductLinkHSs
    Inherits List(Of CASCProductLinkHS)

#Region "Constructor"
    ''' <summary>
    ''' With blnLoad False the list starts empty and no database call is made.
    ''' </summary>
    Public Sub New(Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then Call Load()
    End Sub
#End Region

#Region "Load Data"
    Private Sub Load()
        Dim l_objCASCProductLinkHS As ICASCProductLinkHS
        Dim l_objSet As DataSet
        Dim l_objRow As DataRow
        Dim l_objCASCProductLinkHSItem As CASCProductLinkHS

        Try
            ' One Try covers everything from creating the data component to adding the last row.
            ' Any exception is rethrown, and rows added before it stay in the list.
            l_objCASCProductLinkHS = New CASCProductLinkHSDC
            l_objSet = l_objCASCProductLinkHS.LoadProxy()
            l_objCASCProductLinkHS = Nothing

            ' Each row yields exactly one item, with no check for repeated codes, so duplicate
            ' rows become duplicate items. An empty first table leaves the list empty.
            For Each l_objRow In l_objSet.Tables(0).Rows
                l_objCASCProductLinkHSItem = New CASCProductLinkHS(Convert.ToString(l_objRow.Item("Inhouse_Short_Code")), Convert.ToString(l_objRow.Item("CASC_Product_Code")))
                With l_objCASCProductLinkHSItem
                    ' Loading stays True for the whole block of assignments and is set back to
                    ' False just before Add.
                    .Loading = True

                    .InhouseShortCode = Convert.ToString(l_objRow.Item("Inhouse_Short_Code")).Trim
                    .CASCProductCode = Convert.ToString(l_objRow.Item("CASC_Product_Code")).Trim
                    ' A null quantity or indicator throws. Null text becomes an empty string,
                    ' and null dates become CalnoRixConstant.MinDate.
                    .CASCProductQuantity = Convert.ToDouble(l_objRow.Item("CASC_Product_Quantity"))
                    .CASCProductUOM = Convert.ToString(l_objRow.Item("CASC_Product_UOM")).Trim
                    .Description1 = Convert.ToString(l_objRow.Item("Description_1")).Trim
                    ' 0 gives False and any other integer gives True, so a column holding 1 or -1
                    ' sets ImportIndicator.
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
                    ' A non-null value that cannot convert to DateTime throws and ends the load at
                    ' this row.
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
                    .Loading = False
                End With

                ' List(Of T).Add raises no change events, so nothing bound to this list hears
                ' about new rows.
                Call Add(l_objCASCProductLinkHSItem)
            Next

            l_objSet = Nothing
        Catch Ex As Exception
            Throw Ex
        End Try
    End Sub
#End Region

#Region "Refresh"
    ''' <summary>
    ''' Clear runs before Load, so a failed reload leaves only the rows added before the failure,
    ''' not the earlier contents.
    ''' </summary>
    Public Sub Refresh()
        Call Clear()
        Call Load()
    End Sub
#End Region

#Region "Function to provide search capability"
    ''' <summary>
    ''' List(Of T) has no member to override here, so this property and FindCore below are ordinary
    ''' protected members reached from derived code.
    ''' </summary>
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' prop is not read. The key is compared, case-insensitively and untrimmed, with
    ''' InhouseShortCode and CASCProductCode joined without a separator, so "ab123" matches both
    ''' "AB" with "123" and "A" with "B123". The lower index wins, and -1 means no match.
    ''' </summary>
    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Dim i As Integer = 0
        Try
            While i < Me.Count
                If Me.Item(i).InhouseShortCode.ToLower + Me.Item(i).CASCProductCode.ToLower = CStr(key).ToLower Then
                    Return i
                End If
                i += 1
            End While
            Return -1
        Catch Ex As Exception
            Throw Ex
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Matches as FindCore does, but returns a new CASCProductLinkHS copied from the first hit, so
    ''' editing it leaves the listed item unchanged. With no hit the blank new item comes back,
    ''' never Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As CASCProductLinkHS
        Dim objCASCProductLinkHS As New CASCProductLinkHS

        Try
            For Each i_objCASCProductLinkHS As CASCProductLinkHS In Me
                If i_objCASCProductLinkHS.InhouseShortCode.ToLower + i_objCASCProductLinkHS.CASCProductCode.ToLower = CStr(key).ToLower Then
                    ' Only the codes, UOM and Description1 are trimmed on copy. The other fields
                    ' pass through as stored.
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
                    Exit For
                End If
            Next

            Return objCASCProductLinkHS
        Catch Ex As Exception
            Throw Ex
        End Try
    End Function

    ''' <summary>
    ''' Returns True as soon as one item reports IsDirty and stops scanning, and an empty list gives
    ''' False. Whether an item is dirty is decided by CASCProductLinkHS itself.
    ''' </summary>
    Public Function IsDirty() As Boolean
        Dim l_blnDirty As Boolean = False
        Try
            For Each i_objCASCProductLinkHS As CASCProductLinkHS In Me
                If i_objCASCProductLinkHS.IsDirty Then
                    l_blnDirty = True
                    Exit For
                End If
            Next
        Catch Ex As Exception
            Throw Ex
        End Try
        Return l_blnDirty
    End Function
End Class
