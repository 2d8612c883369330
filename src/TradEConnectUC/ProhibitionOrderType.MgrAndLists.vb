' Loads prohibition order types from TradEConnectDC.ProhibitionOrderTypeDC.LoadProxy and offers
' them in three shapes: a shared keyed dictionary, a BindingList for data binding and a plain
' List. Each class reads the first table of the returned DataSet. For each row it builds one
' ProhibitionOrderType from the trimmed PO_Type_Code and PO_Type_Description columns, and each
' class keeps its own copy of the rows. The two lists look codes up case-insensitively, while the
' manager relies on the dictionary's exact key match. Refresh on any of them clears the current
' contents and reads the data source again.
Imports System.ComponentModel

#Region " ProhibitionOrderType Controller Class "
Public Class ProhibitionOrderTypeMgr
    Inherits DictionaryBase

#Region " Manager Methods "
    ''' <summary>
    ''' Shared across the process; holds the one manager that GetInstance returns until
    ''' GetInstanceRefresh replaces it.
    ''' </summary>
    Private Shared mobjProhibitionOrderTypeMgr As ProhibitionOrderTypeMgr

    ''' <summary>
    ''' The first call constructs the manager, which loads every row at once. Later calls return the
    ''' same object without re-reading, so newer data appears only after Refresh or
    ''' GetInstanceRefresh.
    ''' </summary>
    Public Shared Function GetInstance() As ProhibitionOrderTypeMgr
        If mobjProhibitionOrderTypeMgr Is Nothing Then
            mobjProhibitionOrderTypeMgr = New ProhibitionOrderTypeMgr()
        End If
        Return mobjProhibitionOrderTypeMgr
    End Function

    ''' <summary>
    ''' Protected so that callers go through GetInstance; construction itself queries the data
    ''' source via Load.
    ''' </summary>
    Protected Sub New()
        MyBase.New()
        Load()
    End Sub

    Public Sub Add(ByVal obj As ProhibitionOrderType)
        ' Keyed by the trimmed code set in Load. The underlying Hashtable throws an
        ' ArgumentException on a second entry with the same key, and keys match case-sensitively,
        ' so "ab" and "AB" are distinct.
        Dictionary.Add(obj.POTypeCode, obj)
    End Sub

    Public Function Item(ByVal Key As Object) As ProhibitionOrderType
        ' A key that is not present yields Nothing rather than an exception.
        Return CType(Dictionary.Item(Key), ProhibitionOrderType)
    End Function

    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub
#End Region

    Private Sub Load()
        Dim dr As DataRow
        Dim ds As DataSet
        Dim obj As TradEConnectShared.Interfaces.IProhibitionOrderType = New TradEConnectDC.ProhibitionOrderTypeDC()
        ' Retrieve data set from business class. 
        ds = obj.LoadProxy

        obj = Nothing

        ' Iterate through list 
        For Each dr In ds.Tables(0).Rows
            ' Append to collection.
            Dim bo As New ProhibitionOrderType(Convert.ToString(dr.Item("PO_Type_Code")))
            With bo
                ' Loading is raised around the property assignments and cleared before the object
                ' is added.
                .Loading = True
                ' The constructor receives the untrimmed code, then this line overwrites it with
                ' the trimmed one, and Add keys on the trimmed value, so a stored "AB  " is found
                ' under "AB". Two rows that differ only by trailing spaces collide, and Add throws
                ' with the earlier rows already loaded.
                .POTypeCode = Convert.ToString(dr.Item("PO_Type_Code")).Trim
                .POTypeDescription = Convert.ToString(dr.Item("PO_Type_Description")).Trim
                .Loading = False
            End With
            Me.Add(bo)
        Next

        ds = Nothing
    End Sub

    Public Sub Refresh()
        ' Clears the same instance, so every holder of the GetInstance reference sees the reloaded
        ' contents; if Load throws, only the rows added before the failure remain.
        Dictionary.Clear()
        Load()
    End Sub

    ''' <summary>
    ''' Builds and loads a new manager and makes it the shared one; references obtained earlier
    ''' still point at the old object and its old data.
    ''' </summary>
    Public Shared Function GetInstanceRefresh() As ProhibitionOrderTypeMgr
        mobjProhibitionOrderTypeMgr = New ProhibitionOrderTypeMgr
        Return mobjProhibitionOrderTypeMgr
    End Function

End Class

Public Class ProhibitionOrderTypeList
    Inherits BindingList(Of ProhibitionOrderType)

    ''' <summary>
    ''' Returning True lets the IBindingList Find path reach FindCore below.
    ''' </summary>
    Protected Overloads Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Sub New(Optional ByVal blnLoad As Boolean = True)
        MyBase.new()

        If blnLoad Then
            Load()
        End If
    End Sub

    Private Sub Load()
        Dim dr As DataRow
        Dim ds As DataSet
        Dim obj As TradEConnectShared.Interfaces.IProhibitionOrderType = New TradEConnectDC.ProhibitionOrderTypeDC()
        ' Retrieve data set from business class. 
        ds = obj.LoadProxy

        obj = Nothing

        ' Iterate through list 
        For Each dr In ds.Tables(0).Rows
            ' Append to collection.
            Dim bo As New ProhibitionOrderType(Convert.ToString(dr.Item("PO_Type_Code")))
            With bo
                ' Unlike the manager, this code does not set Loading around these assignments.
                .POTypeCode = Convert.ToString(dr.Item("PO_Type_Code")).Trim
                .POTypeDescription = Convert.ToString(dr.Item("PO_Type_Description")).Trim
            End With
            Me.Add(bo)
        Next

        ds = Nothing
    End Sub 'Load

    Public Sub Refresh()
        Me.Clear()
        Load()
    End Sub 'Refresh

    ''' <summary>
    ''' Ignores prop and always matches on POTypeCode, lowercasing both sides. Key "ab" finds "AB",
    ''' but key " ab" does not, because stored codes are trimmed and the key is not; returns the
    ''' first matching index, or -1.
    ''' </summary>
    Protected Overloads Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Dim i As Integer
        While i < Me.Count
            If Me.Items(i).POTypeCode.ToLower = CStr(key).ToLower Then
                Return i
            End If
            i += 1
        End While
        Return -1
    End Function

    Public Function GetItem(ByVal key As Object) As ProhibitionOrderType
        ' Returns a new object filled from the first match, not the stored item, so edits to it do
        ' not reach the list; when nothing matches, the caller gets a blank ProhibitionOrderType,
        ' never Nothing.
        Dim obj As New ProhibitionOrderType
        For Each ProhibitionOrderType As ProhibitionOrderType In Me
            If ProhibitionOrderType.POTypeCode.ToLower = CStr(key).ToLower Then
                obj.POTypeCode = ProhibitionOrderType.POTypeCode.Trim()
                obj.POTypeDescription = ProhibitionOrderType.POTypeDescription.Trim()
                Exit For
            End If
        Next
        Return obj
    End Function
End Class

Public Class ProhibitionOrderTypes
    Inherits List(Of ProhibitionOrderType)

    Public Sub New(Optional ByVal blnLoad As Boolean = True)
        MyBase.new()

        If blnLoad Then
            Load()
        End If
    End Sub

    Private Sub Load()
        Dim dr As DataRow
        Dim ds As DataSet
        Dim obj As TradEConnectShared.Interfaces.IProhibitionOrderType
        Try
            obj = New TradEConnectDC.ProhibitionOrderTypeDC()
            ' Retrieve data set from business class. 
            ds = obj.LoadProxy

            obj = Nothing

            ' Iterate through list 
            For Each dr In ds.Tables(0).Rows
                ' Append to collection.
                Dim bo As New ProhibitionOrderType(Convert.ToString(dr.Item("PO_Type_Code")))
                With bo
                    .POTypeCode = Convert.ToString(dr.Item("PO_Type_Code")).Trim
                    .POTypeDescription = Convert.ToString(dr.Item("PO_Type_Description")).Trim
                End With
                Me.Add(bo)
            Next

            ds = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub 'Load

    Public Sub Refresh()
        Me.Clear()
        Load()
    End Sub 'Refresh


    ''' <summary>
    ''' List(Of T) has no such member to override, so this and FindCore are ordinary protected
    ''' members that only subclasses can reach and that List lookups do not use.
    ''' </summary>
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Dim i As Integer
        Try
            While i < Me.Count
                If Me.Item(i).POTypeCode.ToLower = CStr(key).ToLower Then
                    Return i
                End If
                i += 1
            End While
            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same case-insensitive copy-out as ProhibitionOrderTypeList.GetItem, with a blank object when
    ''' nothing matches.
    ''' </summary>
    Public Overloads Function GetItem(ByVal key As Object) As ProhibitionOrderType
        Dim obj As New ProhibitionOrderType
        Try
            For Each item As ProhibitionOrderType In Me
                If item.POTypeCode.ToLower = CStr(key).ToLower Then
                    obj.POTypeCode = item.POTypeCode.Trim()
                    obj.POTypeDescription = item.POTypeDescription.Trim()
                    Exit For
                End If
            Next
            Return obj
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
#End Region
