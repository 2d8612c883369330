' Keeps each place row from the SingaporePlaceDC data component as a SingaporePlace item in a
' BindingList, so bound controls see the additions and resets. The constructor and Refresh both
' run Load, which reads the first table of the LoadProxy dataset and copies each row's columns
' into a new item, trimming the strings. Lookups use a combined key: the lowercased
' InhouseShortCode followed directly by the lowercased PlaceCode, compared with the lowercased
' caller string. FindCore serves the binding list's Find and returns an index. GetItem returns a
' separate copy of the matching item.
Imports System.ComponentModel
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports CalnoRix.Utilities

Public Class SingaporePlaceList
    Inherits BindingList(Of SingaporePlace)

#Region " Constructors "

    ''' <summary>
    ''' initiates  collection
    ''' </summary>
    ''' <param name="blnLoad">Load data to collection</param>
    Public Sub New(Optional ByVal blnLoad As Boolean = True)
        ' Passing False builds an empty list; a later Refresh fills it.
        If blnLoad Then
            Load()
        End If
    End Sub

#End Region

#Region " Private Data Methods "

    ''' <summary>
    ''' Loads data
    ''' </summary>
    Private Sub Load()
        'For each row in data table.
        Dim objRowData As DataRow
        'Dataset to hold proxy data.
        Dim objDataSet As DataSet
        Dim iISingaporePlace As ISingaporePlace = New TradEConnectDC.SingaporePlaceDC
        ' Only Tables(0) is read. A column name missing from its rows throws ArgumentException
        ' from the DataRow indexer, which stops the load and keeps the items already added.
        objDataSet = iISingaporePlace.LoadProxy()
        iISingaporePlace = Nothing
        Dim objSingaporePlace As SingaporePlace
        For Each objRowData In objDataSet.Tables(0).Rows
            ' Convert.ToString turns a DBNull text column into an empty string, so null text
            ' becomes "" after Trim. The constructor gets the untrimmed short code, and the
            ' trimmed copy is then set on InhouseShortCode.
            objSingaporePlace = New SingaporePlace(Convert.ToString(objRowData("Inhouse_Short_Code")))
            With objSingaporePlace
                .InhouseShortCode = Convert.ToString(objRowData("Inhouse_Short_Code")).Trim
                .PlaceCode = Convert.ToString(objRowData("Place_Code")).Trim
                .PlaceDescription = Convert.ToString(objRowData("Place_Description")).Trim
                .PlaceNameAddress1 = Convert.ToString(objRowData("Place_Name_Address_1")).Trim
                .PlaceNameAddress2 = Convert.ToString(objRowData("Place_Name_Address_2")).Trim
                .PlaceNameAddress3 = Convert.ToString(objRowData("Place_Name_Address_3")).Trim
                .PlaceCategory = Convert.ToString(objRowData("Place_Category")).Trim
                .ReleaseNumber = Convert.ToString(objRowData("ReleaseNumber")).Trim
                ' Null dates become CalnoRixConstant.MinDate because Convert.ToDateTime does not
                ' accept DBNull.
                If IsDBNull(objRowData("ReleaseDate")) Then
                    .ReleaseDate = CalnoRixConstant.MinDate
                Else
                    .ReleaseDate = Convert.ToDateTime(objRowData("ReleaseDate"))
                End If
                .PreviousReleaseNumber = Convert.ToString(objRowData("PreviousReleaseNumber")).Trim
                If IsDBNull(objRowData("PreviousReleaseDate")) Then
                    .PreviousReleaseDate = CalnoRixConstant.MinDate
                Else
                    .PreviousReleaseDate = Convert.ToDateTime(objRowData("PreviousReleaseDate"))
                End If
                .ReferenceID = Convert.ToString(objRowData("ReferenceID")).Trim
                If IsDBNull(objRowData("EffectiveDate")) Then
                    .EffectiveDate = CalnoRixConstant.MinDate
                Else
                    .EffectiveDate = Convert.ToDateTime(objRowData("EffectiveDate"))
                End If
                If IsDBNull(objRowData("ExpiryDate")) Then
                    .ExpiryDate = CalnoRixConstant.MinDate
                Else
                    .ExpiryDate = Convert.ToDateTime(objRowData("ExpiryDate"))
                End If
            End With
            ' Add raises ListChanged with ItemAdded for every row, so bound controls update row by
            ' row during the load.
            Me.Add(objSingaporePlace)
        Next
        objDataSet = Nothing

    End Sub

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Clears collection of all date and reloads
    ''' </summary>
    Public Sub Refresh()
        ' Clear runs before Load, so a failing Load leaves only the rows read before the failure,
        ' not the previous contents.
        Me.Clear()
        Load()
    End Sub

#End Region

#Region " Find & GetItem Overrides "

    ''' <summary>
    ''' Value indicating search supported
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
    Get
        ' Returning True makes the binding list's Find call FindCore instead of throwing
        ' NotSupportedException.
        Return True
    End Get
    End Property
    
    ''' <summary>
    ''' search code
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer

        ' prop is ignored, and the key is always matched against InhouseShortCode and PlaceCode
        ' joined with no separator. For example, key "AbcXyz" matches short code "ABC" with place
        ' code "xyz", but "AB" with "CXYZ" matches as well, and the first index in list order
        ' wins. A key that is not a String throws InvalidCastException.
        For count As Integer = 0 To Me.Count - 1
            If Items(count).InhouseShortCode.ToLower & Items(count).PlaceCode.ToLower = CType(key, String).ToLower Then
                Return count
            End If

        Next

        Return -1
    End Function

    ''' <summary>
    ''' search code
    ''' </summary>
    ''' <param name="key"></param>
    ''' <returns>matched item</returns>
    Public Function GetItem(ByVal key As Object) As SingaporePlace
        ' The loop variable replaces the instance created here. When no item matches, the loop
        ' ends without a Return and the caller receives Nothing.
        Dim objSingaporePlace As New SingaporePlace
        For Each objSingaporePlace In Me
            ' The stored values were trimmed in Load and the key is not trimmed, so a padded key
            ' never matches.
            If objSingaporePlace.InhouseShortCode.ToLower & objSingaporePlace.PlaceCode.ToLower = CType(key, String).ToLower Then
                ' The match is returned as a new SingaporePlace with its fields copied, so edits
                ' to the result do not change the list item.
                Dim objItem As New SingaporePlace

                With objItem
                    .InhouseShortCode = objSingaporePlace.InhouseShortCode.Trim
                    .PlaceCode = objSingaporePlace.PlaceCode.Trim
                    .PlaceDescription = objSingaporePlace.PlaceDescription.Trim
                    .PlaceNameAddress1 = objSingaporePlace.PlaceNameAddress1.Trim
                    .PlaceNameAddress2 = objSingaporePlace.PlaceNameAddress2.Trim
                    .PlaceNameAddress3 = objSingaporePlace.PlaceNameAddress3.Trim
                    .PlaceCategory = objSingaporePlace.PlaceCategory.Trim
                    .ReleaseNumber = objSingaporePlace.ReleaseNumber
                    .ReleaseDate = objSingaporePlace.ReleaseDate
                    .PreviousReleaseNumber = objSingaporePlace.PreviousReleaseNumber
                    .PreviousReleaseDate = objSingaporePlace.PreviousReleaseDate
                    .ReferenceID = objSingaporePlace.ReferenceID
                    .EffectiveDate = objSingaporePlace.EffectiveDate
                    .ExpiryDate = objSingaporePlace.ExpiryDate
                End With
                Return objItem
            End If
        Next
    End Function

#End Region

End Class
