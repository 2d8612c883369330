Imports TradEConnectShared.Interfaces
Imports Business.Rules.Base
Imports TradEConnectDC
Imports CalnoRix.Utilities

''' <summary>
''' Shared collection of every place, keyed by short code followed by place code.
''' </summary>
Public Class SingaporePlaceMgr
    Inherits DictionaryBase

    Private Shared mobjSingaporePlaceMgr As SingaporePlaceMgr

    ''' <summary>
    ''' The first call creates the instance, and its constructor reads the whole table from the
    ''' database. Later calls return the same instance.
    ''' </summary>
    Public Shared Function GetInstance() As SingaporePlaceMgr

        If mobjSingaporePlaceMgr Is Nothing Then

            mobjSingaporePlaceMgr = New SingaporePlaceMgr()

        End If

        Return mobjSingaporePlaceMgr

    End Function
    Protected Sub New()

        'loads local collection with values read from db
        Load()

    End Sub


    ''' <summary>
    ''' The key is the two codes joined with no separator. "AB" with "CD1" and "ABC" with "D1" both
    ''' give "ABCD1", and a repeated key makes Dictionary.Add throw.
    ''' </summary>
    Public Sub Add(ByVal obj As SingaporePlace)
        'add to local collection
        Dictionary.Add(obj.InhouseShortCode & obj.PlaceCode, obj)

    End Sub

    'Passing the key of the item instead of the item index
    Public Function Item(ByVal Key As Object) As SingaporePlace
        'retrieve from local collection and pass back
        Return CType(Dictionary.Item(Key), SingaporePlace)
    End Function

    ''' <summary>
    ''' Item and Remove expect the joined key. Item returns Nothing for an unknown key.
    ''' </summary>
    Public Sub Remove(ByVal Key As Object)
        'remove from local collection
        Dictionary.Remove(Key)
    End Sub

    Private Sub Load()

        'instantiate data component and pass dataset back for reading

        Dim pSingaporePlace As ISingaporePlace = New SingaporePlaceDC
        Dim ds As DataSet = pSingaporePlace.LoadProxy
        pSingaporePlace = Nothing

        Dim objDataRow As DataRow
        Dim obj As SingaporePlace

        For Each objDataRow In ds.Tables(0).Rows

            ' The constructor keeps the value it is given, so the column is trimmed before it is
            ' passed. The trimmed value set below compares equal and is not assigned, and the
            ' dictionary key carries no padding.
            obj = New SingaporePlace(Convert.ToString(objDataRow("Inhouse_Short_Code")).Trim)

            With obj
                ' Suppresses Validate in every setter while the row is copied.
                .Loading = True
                .InhouseShortCode = Convert.ToString(objDataRow("Inhouse_Short_Code")).Trim
                .PlaceCode = Convert.ToString(objDataRow("Place_Code")).Trim
                .PlaceDescription = Convert.ToString(objDataRow("Place_Description")).Trim
                .PlaceNameAddress1 = Convert.ToString(objDataRow("Place_Name_Address_1")).Trim
                .PlaceNameAddress2 = Convert.ToString(objDataRow("Place_Name_Address_2")).Trim
                .PlaceNameAddress3 = Convert.ToString(objDataRow("Place_Name_Address_3")).Trim
                .PlaceCategory = Convert.ToString(objDataRow("Place_Category")).Trim
                .ReleaseNumber = Convert.ToString(objDataRow("ReleaseNumber")).Trim
                If IsDBNull(objDataRow("ReleaseDate")) Then
                    ' A null date column becomes CalnoRixConstant.MinDate(). A field that is never
                    ' set stays at Date.MinValue.
                    .ReleaseDate = CalnoRixConstant.MinDate()
                Else
                    .ReleaseDate = Convert.ToDateTime(objDataRow("ReleaseDate"))
                End If
                .PreviousReleaseNumber = Convert.ToString(objDataRow("PreviousReleaseNumber")).Trim
                If IsDBNull(objDataRow("PreviousReleaseDate")) Then
                    .PreviousReleaseDate = CalnoRixConstant.MinDate()
                Else
                    .PreviousReleaseDate = Convert.ToDateTime(objDataRow("PreviousReleaseDate"))
                End If
                .ReferenceID = Convert.ToString(objDataRow("ReferenceID")).Trim
                If IsDBNull(objDataRow("EffectiveDate")) Then
                    .EffectiveDate = CalnoRixConstant.MinDate()
                Else
                    .EffectiveDate = Convert.ToDateTime(objDataRow("EffectiveDate"))
                End If
                If IsDBNull(objDataRow("ExpiryDate")) Then
                    .ExpiryDate = CalnoRixConstant.MinDate()
                Else
                    .ExpiryDate = Convert.ToDateTime(objDataRow("ExpiryDate"))
                End If
                .Loading = False
            End With
            Add(obj)

        Next

        ds = Nothing

    End Sub

    ''' <summary>
    ''' The collection is cleared before reloading, so if Load throws, it is left empty or partly
    ''' filled.
    ''' </summary>
    Public Sub Refresh()

        Dictionary.Clear()
        Load()

    End Sub

    ''' <summary>
    ''' Replaces the shared instance with a freshly loaded one. Callers still holding the old
    ''' instance keep its old contents.
    ''' </summary>
    Public Shared Function GetInstanceRefresh() As SingaporePlaceMgr

        mobjSingaporePlaceMgr = New SingaporePlaceMgr()
        Return mobjSingaporePlaceMgr

    End Function
End Class
