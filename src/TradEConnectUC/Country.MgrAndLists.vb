' Three collections of Country objects are filled from the same country data component: CountryMgr
' is a shared keyed dictionary, CountryList is a BindingList for data binding, and Countries is a
' plain generic list. Each one calls LoadProxy on a new CountryDC, walks the rows of the first
' table in the returned DataSet and maps every row to a Country. Null indicator columns become
' False and null date columns become the shared minimum-date constant. Refresh on each type clears
' the contents and reruns that type's own Load, and the two lists add case-insensitive lookup by
' country code.
Option Explicit On 
Imports System.ComponentModel

Public Class CountryMgr
    Inherits System.Collections.DictionaryBase

    ''' <summary>
    ''' Shared instance handed out by GetInstance; it is created on the first call and replaced
    ''' wholesale by GetInstanceRefresh.
    ''' </summary>
    Private Shared mobjCountryMgr As CountryMgr
    ''' <summary>
    ''' Builds and loads the manager on first use; later calls return the same object without
    ''' reloading it.
    ''' </summary>
    Public Shared Function GetInstance() As CountryMgr
        If mobjCountryMgr Is Nothing Then
            mobjCountryMgr = New CountryMgr
        End If

        Return mobjCountryMgr
    End Function

    ''' <summary>
    ''' Protected so that callers go through GetInstance or GetInstanceRefresh; the constructor
    ''' loads every row at once, so the manager is only empty when the source table is empty.
    ''' </summary>
    Protected Sub New()
        MyBase.New()
        Load()
    End Sub

#Region "PublicProcedures"
    ''' <summary>
    ''' Keys by CountryCode as already set on the object, and Load trims it first, so lookups must
    ''' use the trimmed code. DictionaryBase stores entries in a Hashtable, so a second country with
    ''' the same code raises ArgumentException and stops the load, and keys compare
    ''' case-sensitively.
    ''' </summary>
    Public Sub Add(ByVal obj As Country)

        Dictionary.Add(obj.CountryCode, obj)
    End Sub

    ''' <summary>
    ''' Returns Nothing when the key is absent, because the underlying dictionary yields Nothing for
    ''' a missing key and CType passes Nothing through.
    ''' </summary>
    Public Function Item(ByVal Key As Object) As Country
        Return CType(Dictionary.Item(Key), Country)
    End Function

    ''' <summary>
    ''' Removing a key that is not present does nothing.
    ''' </summary>
    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub
#End Region

#Region "PrivateProcedures"
    Private Sub Load()

        Dim objRow As DataRow
        Dim objData As DataSet

        Dim objCountry As Country

        Dim objDC As TradEConnectShared.Interfaces.ICountry
        objDC = New TradEConnectDC.CountryDC
        ' The component is cast to IBaseInterface because LoadProxy is reached through that
        ' interface rather than through ICountry.
        objData = CType(objDC, TradEConnectShared.Interfaces.IBaseInterface).LoadProxy

        objDC = Nothing

        For Each objRow In objData.Tables(0).Rows

            ' The constructor receives the raw, untrimmed code; the trimmed value assigned just
            ' below is the one that becomes the dictionary key.
            objCountry = New Country(CStr(objRow("Country_Code")))

            With objCountry
                ' Loading is raised around the bulk assignments and lowered before Add; only this
                ' manager sets it, and the two list classes do not.
                .Loading = True
                .CountryCode = CStr(objRow("Country_Code")).Trim
                ' Text columns go through CStr with no DBNull check, so a null in any of them
                ' raises InvalidCastException and aborts the whole load.
                .CountryName = CStr(objRow("Country_Name")).Trim
                ' A null indicator flag reads as False instead of failing.
                If IsDBNull(objRow("PO_Import_Indicator")) Then
                    .POImportIndicator = False
                Else
                    .POImportIndicator = CBool(objRow("PO_Import_Indicator"))
                End If
                If IsDBNull(objRow("PO_Export_Indicator")) Then
                    .POExportIndicator = False
                Else
                    .POExportIndicator = CBool(objRow("PO_Export_Indicator"))
                End If
                If IsDBNull(objRow("PO_Both_Indicator")) Then
                    .POBothIndicator = False
                Else
                    .POBothIndicator = CBool(objRow("PO_Both_Indicator"))
                End If
                .PODescription = CStr(objRow("PO_Description")).Trim
                .ReleaseNumber = CStr(objRow("ReleaseNumber")).Trim
                If IsDBNull(objRow("ReleaseDate")) Then
                    ' Null dates become the shared minimum-date constant, so callers compare
                    ' against that constant rather than checking for Nothing.
                    .ReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    .ReleaseDate = CDate(objRow("ReleaseDate"))
                End If
                .PreviousReleaseNumber = CStr(objRow("PreviousReleaseNumber")).Trim
                If IsDBNull(objRow("PreviousReleaseDate")) Then
                    .PreviousReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    .PreviousReleaseDate = CDate(objRow("PreviousReleaseDate"))
                End If
                .ReferenceID = CStr(objRow("ReferenceID")).Trim
                If IsDBNull(objRow("EffectiveDate")) Then
                    .EffectiveDate = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    .EffectiveDate = CDate(objRow("EffectiveDate"))
                End If
                If IsDBNull(objRow("ExpiryDate")) Then
                    .ExpiryDate = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    .ExpiryDate = CDate(objRow("ExpiryDate"))
                End If

                .Loading = False
            End With

            Add(objCountry)

        Next objRow

        objData = Nothing

    End Sub
    ''' <summary>
    ''' Reloads in place, so existing references to this instance see the new contents; if Load
    ''' throws, the dictionary is left holding only the rows added before the failure.
    ''' </summary>
    Public Sub Refresh()
        Dictionary.Clear()
        Load()
    End Sub

    ''' <summary>
    ''' Builds a fresh manager, which loads in its constructor, and makes it the shared instance;
    ''' callers still holding the previous instance keep its old data.
    ''' </summary>
    Public Shared Function GetInstanceRefresh() As CountryMgr
        mobjCountryMgr = New CountryMgr
        Return mobjCountryMgr
    End Function
#End Region

End Class
''' <summary>
''' Bindable list of countries; each Add raises a ListChanged event, so controls bound to it update
''' as rows arrive.
''' </summary>
Public Class CountryList
    Inherits BindingList(Of Country)

    ''' <summary>
    ''' Passing False gives an empty list for the caller to fill; the default loads from the data
    ''' component immediately.
    ''' </summary>
    Public Sub New(Optional ByVal blnLoad As Boolean = True)
        MyBase.New()
        If blnLoad Then Load()
    End Sub

#Region "PrivateProcedures"
    ''' <summary>
    ''' Uses the same row mapping as CountryMgr.Load, except that Loading is never set and duplicate
    ''' codes are kept, because items are appended rather than keyed.
    ''' </summary>
    Private Sub Load()

        Dim objRow As DataRow
        Dim objData As DataSet
        Dim objCountry As Country
        Dim objDC As TradEConnectShared.Interfaces.ICountry
        objDC = New TradEConnectDC.CountryDC
        objData = CType(objDC, TradEConnectShared.Interfaces.IBaseInterface).LoadProxy

        objDC = Nothing

        For Each objRow In objData.Tables(0).Rows

            objCountry = New Country(CStr(objRow("Country_Code")))

            With objCountry
                .CountryCode = CStr(objRow("Country_Code")).Trim
                .CountryName = CStr(objRow("Country_Name")).Trim
                If IsDBNull(objRow("PO_Import_Indicator")) Then
                    .POImportIndicator = False
                Else
                    .POImportIndicator = CBool(objRow("PO_Import_Indicator"))
                End If
                If IsDBNull(objRow("PO_Export_Indicator")) Then
                    .POExportIndicator = False
                Else
                    .POExportIndicator = CBool(objRow("PO_Export_Indicator"))
                End If
                If IsDBNull(objRow("PO_Both_Indicator")) Then
                    .POBothIndicator = False
                Else
                    .POBothIndicator = CBool(objRow("PO_Both_Indicator"))
                End If
                .PODescription = CStr(objRow("PO_Description")).Trim
                .ReleaseNumber = CStr(objRow("ReleaseNumber")).Trim
                If IsDBNull(objRow("ReleaseDate")) Then
                    .ReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    .ReleaseDate = CDate(objRow("ReleaseDate"))
                End If
                .PreviousReleaseNumber = CStr(objRow("PreviousReleaseNumber")).Trim
                If IsDBNull(objRow("PreviousReleaseDate")) Then
                    .PreviousReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    .PreviousReleaseDate = CDate(objRow("PreviousReleaseDate"))
                End If
                .ReferenceID = CStr(objRow("ReferenceID")).Trim
                If IsDBNull(objRow("EffectiveDate")) Then
                    .EffectiveDate = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    .EffectiveDate = CDate(objRow("EffectiveDate"))
                End If
                If IsDBNull(objRow("ExpiryDate")) Then
                    .ExpiryDate = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    .ExpiryDate = CDate(objRow("ExpiryDate"))
                End If

            End With

            Add(objCountry)

        Next objRow

        objData = Nothing

    End Sub
    ''' <summary>
    ''' Clear raises a reset ListChanged event, and then Load adds every row again.
    ''' </summary>
    Public Sub Refresh()
        Me.Clear()
        Load()
    End Sub
#End Region

    ''' <summary>
    ''' Reports search support so that IBindingList.Find calls reach FindCore.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Ignores the property descriptor and always compares CountryCode, ignoring case, returning
    ''' the first matching index or -1. For example, the key "us" matches a stored "US" at index 3
    ''' and returns 3; the key is not trimmed, so " US" finds nothing.
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer

        Dim i As Integer
        For i = 0 To Count - 1
            If Items(i).CountryCode.ToLower = CStr(key).ToLower Then
                Return i
            End If
        Next i
        Return -1
    End Function

    ''' <summary>
    ''' Returns a new Country copied field by field from the first case-insensitive code match, so
    ''' edits to the result leave the list item unchanged. Code, name and PO description are trimmed
    ''' in the copy. When nothing matches, the result is a Country from the parameterless
    ''' constructor with none of these fields assigned, not Nothing.
    ''' </summary>
    Public Shadows Function GetItem(ByVal key As Object) As Country
        Dim objCountry As Country
        Dim objResult As New Country
        For Each objCountry In Me
            If objCountry.CountryCode.ToLower = CStr(key).ToLower Then
                With objResult
                    .CountryCode = objCountry.CountryCode.Trim
                    .CountryName = objCountry.CountryName.Trim
                    .POImportIndicator = objCountry.POImportIndicator
                    .POExportIndicator = objCountry.POExportIndicator
                    .POBothIndicator = objCountry.POBothIndicator
                    .PODescription = objCountry.PODescription.Trim
                    .ReleaseNumber = objCountry.ReleaseNumber
                    .ReleaseDate = objCountry.ReleaseDate
                    .PreviousReleaseNumber = objCountry.PreviousReleaseNumber
                    .PreviousReleaseDate = objCountry.PreviousReleaseDate
                    .ReferenceID = objCountry.ReferenceID
                    .EffectiveDate = objCountry.EffectiveDate
                    .ExpiryDate = objCountry.ExpiryDate
                End With
                ' Stops at the first match, so later entries with the same code are never copied.
                Exit For
            End If
        Next objCountry

        Return objResult
    End Function

End Class

''' <summary>
''' Plain List(Of Country) with the same loading and lookup as CountryList, but it raises no change
''' notifications.
''' </summary>
Public Class Countries
    Inherits System.Collections.Generic.List(Of Country)

    Public Sub New(Optional ByVal blnLoad As Boolean = True)
        MyBase.New()
        If blnLoad Then Load()
    End Sub

#Region "PrivateProcedures"
    Private Sub Load()

        Dim objRow As DataRow
        Dim objData As DataSet
        Dim objCountry As Country
        ' The Catch rethrows whatever LoadProxy or the row mapping raises, so a failure reaches
        ' the caller with the list holding only the rows added before it.
        Try
            Dim objDC As TradEConnectShared.Interfaces.ICountry
            objDC = New TradEConnectDC.CountryDC
            objData = CType(objDC, TradEConnectShared.Interfaces.IBaseInterface).LoadProxy

            objDC = Nothing

            For Each objRow In objData.Tables(0).Rows

                objCountry = New Country(CStr(objRow("Country_Code")))

                With objCountry
                    .CountryCode = CStr(objRow("Country_Code")).Trim
                    .CountryName = CStr(objRow("Country_Name")).Trim
                    If IsDBNull(objRow("PO_Import_Indicator")) Then
                        .POImportIndicator = False
                    Else
                        .POImportIndicator = CBool(objRow("PO_Import_Indicator"))
                    End If
                    If IsDBNull(objRow("PO_Export_Indicator")) Then
                        .POExportIndicator = False
                    Else
                        .POExportIndicator = CBool(objRow("PO_Export_Indicator"))
                    End If
                    If IsDBNull(objRow("PO_Both_Indicator")) Then
                        .POBothIndicator = False
                    Else
                        .POBothIndicator = CBool(objRow("PO_Both_Indicator"))
                    End If
                    .PODescription = CStr(objRow("PO_Description")).Trim
                    .ReleaseNumber = CStr(objRow("ReleaseNumber")).Trim
                    If IsDBNull(objRow("ReleaseDate")) Then
                        .ReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .ReleaseDate = CDate(objRow("ReleaseDate"))
                    End If
                    .PreviousReleaseNumber = CStr(objRow("PreviousReleaseNumber")).Trim
                    If IsDBNull(objRow("PreviousReleaseDate")) Then
                        .PreviousReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .PreviousReleaseDate = CDate(objRow("PreviousReleaseDate"))
                    End If
                    .ReferenceID = CStr(objRow("ReferenceID")).Trim
                    If IsDBNull(objRow("EffectiveDate")) Then
                        .EffectiveDate = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .EffectiveDate = CDate(objRow("EffectiveDate"))
                    End If
                    If IsDBNull(objRow("ExpiryDate")) Then
                        .ExpiryDate = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .ExpiryDate = CDate(objRow("ExpiryDate"))
                    End If

                End With

                Add(objCountry)

            Next objRow

            objData = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub Refresh()
        Clear()
        Load()
    End Sub

#End Region

    ''' <summary>
    ''' List(Of T) has no SupportsSearchingCore or FindCore to override, so these are ordinary
    ''' protected members that are callable only from this class or a subclass.
    ''' </summary>
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Searches the same way as CountryList.FindCore: it returns the first index whose CountryCode
    ''' equals the key ignoring case, or -1 when none does, and it ignores the descriptor.
    ''' </summary>
    Protected Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer

        Dim i As Integer
        Try
            For i = 0 To Count - 1
                If Item(i).CountryCode.ToLower = CStr(key).ToLower Then
                    Return i
                End If
            Next i
            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Copies a match the same way as CountryList.GetItem, including returning a default Country
    ''' rather than Nothing when no code matches.
    ''' </summary>
    Public Shadows Function GetItem(ByVal key As Object) As Country
        Dim objCountry As Country
        Dim objResult As New Country
        Try
            For Each objCountry In Me
                If objCountry.CountryCode.ToLower = CStr(key).ToLower Then
                    With objResult
                        .CountryCode = objCountry.CountryCode.Trim
                        .CountryName = objCountry.CountryName.Trim
                        .POImportIndicator = objCountry.POImportIndicator
                        .POExportIndicator = objCountry.POExportIndicator
                        .POBothIndicator = objCountry.POBothIndicator
                        .PODescription = objCountry.PODescription.Trim
                        .ReleaseNumber = objCountry.ReleaseNumber
                        .ReleaseDate = objCountry.ReleaseDate
                        .PreviousReleaseNumber = objCountry.PreviousReleaseNumber
                        .PreviousReleaseDate = objCountry.PreviousReleaseDate
                        .ReferenceID = objCountry.ReferenceID
                        .EffectiveDate = objCountry.EffectiveDate
                        .ExpiryDate = objCountry.ExpiryDate
                    End With
                    Exit For
                End If
            Next objCountry

            Return objResult
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
