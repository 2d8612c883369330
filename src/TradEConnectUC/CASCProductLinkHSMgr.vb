' Keeps one shared, lazily built dictionary of product-to-tariff links for lookup by exact key.
' GetInstance creates it on first use, and the protected constructor fills it at once from the
' first table returned by the ICASCProductLinkHS data component. Refresh reloads that same
' instance in place, while GetInstanceRefresh swaps in a freshly loaded one. Item and Remove
' expect a key built the same way Add builds it.
Imports TradEConnectShared.Interfaces
Imports TradEConnectDC
Imports CalnoRix.Utilities

''' <summary>
''' Shared cache of product-to-tariff links. The key is the trimmed InhouseShortCode, a tab
''' and the trimmed CASCProductCode, so "AB" and "123" give the key "AB" &amp; vbTab &amp; "123".
''' Keys are case-sensitive.
''' </summary>
Public Class CASCProductLinkHSMgr
    Inherits System.Collections.DictionaryBase

#Region "Field"
    ''' <summary>
    ''' The shared instance that GetInstance returns. It is Nothing until first use and is replaced
    ''' by GetInstanceRefresh.
    ''' </summary>
    Private Shared mobjCASCProductLinkHSMgr As CASCProductLinkHSMgr
#End Region

    ''' <summary>
    ''' Only the first call pays for the database load. Later calls return the cached object until
    ''' Refresh or GetInstanceRefresh runs.
    ''' </summary>
    Public Shared Function GetInstance() As CASCProductLinkHSMgr
        If (mobjCASCProductLinkHSMgr Is Nothing) Then
            mobjCASCProductLinkHSMgr = New CASCProductLinkHSMgr
        End If

        Return mobjCASCProductLinkHSMgr
    End Function


    ''' <summary>
    ''' If Load throws here, the exception leaves the constructor and the shared field is not
    ''' assigned.
    ''' </summary>
    Protected Sub New()
        'Multiple primary keys, iInhouseShortCode + iCASCProductCode
        Call Load()
    End Sub

    Public Sub Add(ByVal obj As CASCProductLinkHS)
        ' The tab keeps "A" + "B123" and "AB" + "123" apart. Adding a key that is already
        ' present throws and stops the load.
        Dictionary.Add(obj.InhouseShortCode + vbTab + obj.CASCProductCode, obj)
    End Sub

    ''' <summary>
    ''' DictionaryBase stores entries in a Hashtable, so an absent key returns Nothing instead of
    ''' throwing. The Object result is converted implicitly to CASCProductLinkHS.
    ''' </summary>
    Public Function Item(ByVal Key As Object) As CASCProductLinkHS
        Return Dictionary.Item(Key)
    End Function

    ''' <summary>
    ''' Removing a key that is not present does nothing.
    ''' </summary>
    Public Sub Remove(ByVal Key As Object)
        Call Dictionary.Remove(Key)
    End Sub

    Private Sub Load()
        Dim l_objCASCProductLinkHS As ICASCProductLinkHS = New CASCProductLinkHSDC
        Dim l_objSet As DataSet
        Dim l_objRow As DataRow
        Dim l_objCASCProductLinkHSItem As CASCProductLinkHS

        l_objSet = l_objCASCProductLinkHS.LoadProxy()
        l_objCASCProductLinkHS = Nothing

        For Each l_objRow In l_objSet.Tables(0).Rows
            l_objCASCProductLinkHSItem = New CASCProductLinkHS(Convert.ToString(l_objRow.Item("Inhouse_Short_Code")), Convert.ToString(l_objRow.Item("CASC_Product_Code")))

            With l_objCASCProductLinkHSItem
                ' Loading stays True while the fields are filled and is set back to False before
                ' the item is added to the dictionary.
                .Loading = True

                ' Add builds the key from these trimmed codes, not the raw column values.
                .InhouseShortCode = Convert.ToString(l_objRow.Item("Inhouse_Short_Code")).Trim
                .CASCProductCode = Convert.ToString(l_objRow.Item("CASC_Product_Code")).Trim
                .CASCProductQuantity = Convert.ToDouble(l_objRow.Item("CASC_Product_Quantity"))
                .CASCProductUOM = Convert.ToString(l_objRow.Item("CASC_Product_UOM")).Trim
                .Description1 = Convert.ToString(l_objRow.Item("Description_1")).Trim
                ' Nonzero means True, so 2 and -1 both give True.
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
                ' Null dates are stored as CalnoRixConstant.MinDate.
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

            Call Add(l_objCASCProductLinkHSItem)
        Next

        l_objSet = Nothing
    End Sub

    ''' <summary>
    ''' Reloads into the same instance, so every holder of it sees the new rows. If Load throws, the
    ''' cache keeps only the rows added before the failure.
    ''' </summary>
    Public Sub Refresh()
        Call Dictionary.Clear()
        Call Load()
    End Sub

    ''' <summary>
    ''' Replaces the shared instance instead of reloading it. Callers that kept the old object keep
    ''' seeing the old rows, and later GetInstance calls return the new one.
    ''' </summary>
    Public Shared Function GetInstanceRefresh() As CASCProductLinkHSMgr
        mobjCASCProductLinkHSMgr = New CASCProductLinkHSMgr
        Return mobjCASCProductLinkHSMgr
    End Function
End Class
