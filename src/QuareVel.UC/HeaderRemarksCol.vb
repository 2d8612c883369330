' Builds three in-memory collections of HeaderRemarks for one job number, CR number and user ID: a
' keyed dictionary, a bindable list and a plain generic list. Each has the same Load routine,
' which asks the data-access object for a DataSet, walks the rows of its first table and turns
' each row into a HeaderRemarks filled while its Loading flag is set. The key of each item is the
' trimmed job number, CR number and user ID followed by the sequence number, with no separator.
' Refresh clears and reloads, and the two lists offer case-insensitive lookup against that same
' concatenated key.
Imports QuareVel.Shared.Interfaces
Imports CalnoRix.Utilities
Imports System.ComponentModel
Public Class HeaderRemarksMgr
    Inherits DictionaryBase

    Shared mobjHeaderRemarksMgr As HeaderRemarksMgr

    ''' <summary>
    ''' Passing False for blnLoad gives an empty collection that can be filled later with Add or
    ''' Refresh.
    ''' </summary>
    Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then Load(strJobNumber, strCRNumber, strUserID)
    End Sub

    Public Sub Add(ByVal obj As HeaderRemarks)
        ' Keys come from HeaderRemarks.Key; the underlying Hashtable throws on a second item with
        ' the same key and on a null key.
        Dictionary.Add(obj.Key, obj)
    End Sub

    Public ReadOnly Property Item(ByVal Key As Object) As Item
        Get
            Return CType(Dictionary.Item(Key), Item)
        End Get
    End Property

    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub

    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Try

            Dim objHeaderRemark As HeaderRemarks
            Dim objHeaderRemarksDC As IHeaderRemarks = New DC.HeaderRemarksDC
            ' The three arguments select the rows; only the first table of the returned DataSet is
            ' read.
            Dim dtsHeaderRemarks As DataSet = objHeaderRemarksDC.LoadRecords(strJobNumber, strCRNumber, strUserID)
            objHeaderRemarksDC = Nothing
            For Each drHeaderRemarks As DataRow In dtsHeaderRemarks.Tables(0).Rows
                ' Key example: Job_Number "J1 ", CR_Number "CR9", User_ID "ann" and
                ' Sequence_Number 3 give "J1CR9ann3". A DBNull Sequence_Number makes
                ' Convert.ToInt32 throw here, abandoning the load.
                objHeaderRemark = New HeaderRemarks(Convert.ToString(drHeaderRemarks.Item("Job_Number")).Trim & Convert.ToString(drHeaderRemarks.Item("CR_Number")).Trim & Convert.ToString(drHeaderRemarks.Item("User_ID")).Trim & Convert.ToInt32(drHeaderRemarks.Item("Sequence_Number")).ToString)

                With objHeaderRemark
                    ' Loading is set before any property is assigned so the setters skip
                    ' validation for every column of the row, and it is cleared once the row is
                    ' copied.
                    .Loading = True
                    .Key = Convert.ToString(drHeaderRemarks.Item("Job_Number")).Trim & Convert.ToString(drHeaderRemarks.Item("CR_Number")).Trim & Convert.ToString(drHeaderRemarks.Item("User_ID")).Trim & Convert.ToInt32(drHeaderRemarks.Item("Sequence_Number")).ToString
                    ' Convert.ToString turns a DBNull text column into an empty string, so missing
                    ' text values arrive as "" rather than Nothing.
                    .JobNumber = Convert.ToString(drHeaderRemarks.Item("Job_Number")).Trim
                    .CRNumber = Convert.ToString(drHeaderRemarks.Item("CR_Number")).Trim
                    .UserID = Convert.ToString(drHeaderRemarks.Item("User_ID")).Trim
                    .SequenceNumber = Convert.ToInt32(drHeaderRemarks.Item("Sequence_Number"))
                    .Remarks = Convert.ToString(drHeaderRemarks.Item("Remarks")).Trim
                    ' Explicit null checks are needed because Convert.ToBoolean and
                    ' Convert.ToDateTime throw on DBNull; a null flag becomes False and a null
                    ' time stamp becomes CalnoRixConstant.MinDate.
                    If IsDBNull(drHeaderRemarks.Item("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(drHeaderRemarks.Item("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(drHeaderRemarks.Item("Task_ID")).Trim
                    If IsDBNull(drHeaderRemarks.Item("Time_Stamp")) Then
                        .TimeStamp = CalnoRixConstant.MinDate
                    Else
                        .TimeStamp = Convert.ToDateTime(drHeaderRemarks.Item("Time_Stamp"))
                    End If
                    .Loading = False
                End With
                ' An exception on any row, including a duplicate key here, leaves the rows already
                ' added in the collection.
                Add(objHeaderRemark)
            Next
            dtsHeaderRemarks = Nothing

        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ' Clearing first means a failed reload leaves the collection empty or partly filled rather
        ' than holding the old rows.
        Dictionary.Clear()
        Load(strJobNumber, strCRNumber, strUserID)
    End Sub

End Class

#Region " Strongly Typed Collection "
''' <summary>
''' Bindable version of the collection; BindingList.Find reaches FindCore below because searching is
''' switched on.
''' </summary>
Public Class HeaderRemarksList
    Inherits BindingList(Of HeaderRemarks)

    Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)

        If blnLoad Then Load(strJobNumber, strCRNumber, strUserID)

    End Sub

    ''' <summary>
    ''' Same row mapping as HeaderRemarksMgr.Load; Add here appends, so rows with equal keys are all
    ''' kept in row order.
    ''' </summary>
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Try

            Dim objHeaderRemark As HeaderRemarks
            Dim objHeaderRemarksDC As IHeaderRemarks = New DC.HeaderRemarksDC
            Dim dtsHeaderRemarks As DataSet = objHeaderRemarksDC.LoadRecords(strJobNumber, strCRNumber, strUserID)
            objHeaderRemarksDC = Nothing
            For Each drHeaderRemarks As DataRow In dtsHeaderRemarks.Tables(0).Rows
                objHeaderRemark = New HeaderRemarks(Convert.ToString(drHeaderRemarks.Item("Job_Number")).Trim & Convert.ToString(drHeaderRemarks.Item("CR_Number")).Trim & Convert.ToString(drHeaderRemarks.Item("User_ID")).Trim & Convert.ToInt32(drHeaderRemarks.Item("Sequence_Number")).ToString)

                With objHeaderRemark
                    .Loading = True
                    .Key = Convert.ToString(drHeaderRemarks.Item("Job_Number")).Trim & Convert.ToString(drHeaderRemarks.Item("CR_Number")).Trim & Convert.ToString(drHeaderRemarks.Item("User_ID")).Trim & Convert.ToInt32(drHeaderRemarks.Item("Sequence_Number")).ToString
                    .JobNumber = Convert.ToString(drHeaderRemarks.Item("Job_Number")).Trim
                    .CRNumber = Convert.ToString(drHeaderRemarks.Item("CR_Number")).Trim
                    .UserID = Convert.ToString(drHeaderRemarks.Item("User_ID")).Trim
                    .SequenceNumber = Convert.ToInt32(drHeaderRemarks.Item("Sequence_Number"))
                    .Remarks = Convert.ToString(drHeaderRemarks.Item("Remarks")).Trim
                    If IsDBNull(drHeaderRemarks.Item("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(drHeaderRemarks.Item("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(drHeaderRemarks.Item("Task_ID")).Trim
                    If IsDBNull(drHeaderRemarks.Item("Time_Stamp")) Then
                        .TimeStamp = CalnoRixConstant.MinDate
                    Else
                        .TimeStamp = Convert.ToDateTime(drHeaderRemarks.Item("Time_Stamp"))
                    End If
                    .Loading = False
                End With
                Add(objHeaderRemark)
            Next
            dtsHeaderRemarks = Nothing

        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub
    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ' Clear on a BindingList normally raises a reset notification for bound controls before
        ' the rows are reloaded.
        Me.Clear()
        Load(strJobNumber, strCRNumber, strUserID)
    End Sub

    'Define the class as searchable collection
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The property descriptor is ignored and key must be a String holding the concatenated key,
    ''' compared case-insensitively: "j1cr9ANN3" matches job "J1", CR "CR9", user "ann", sequence 3.
    ''' Returns the first matching index, or -1.
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Try
            Dim intCount As Integer
            For intCount = 0 To Me.Count - 1
                If Me.Items(intCount).JobNumber.ToLower & Me.Items(intCount).CRNumber.ToLower & Me.Items(intCount).UserID.ToLower & Me.Items(intCount).SequenceNumber.ToString.ToLower = CType(key, String).ToLower Then
                    Return intCount
                End If
            Next
            Return -1
        Catch ex As Exception
            Throw (ex)
        End Try

    End Function
    Public Function GetHeaderRemarks(ByVal key As Object) As HeaderRemarks
        Try
            ' Created before the search, so when nothing matches the caller gets this blank
            ' object, built by the default constructor with its JobNumber rule entry, rather than
            ' Nothing.
            Dim itmHeaderRemarks As New HeaderRemarks
            Dim objHeaderRemarks As HeaderRemarks
            For Each objHeaderRemarks In Me
                If CType(objHeaderRemarks.JobNumber.ToLower & _
                    objHeaderRemarks.CRNumber.ToLower() & _
                    objHeaderRemarks.UserID.ToLower & _
                    objHeaderRemarks.SequenceNumber.ToString.ToLower, String) = CType(key, String).ToLower Then
                    ' Values are copied into the new object through its setters, so the result is
                    ' a detached copy: edits to it do not reach the list item, and its Key stays
                    ' unset.
                    itmHeaderRemarks.JobNumber = objHeaderRemarks.JobNumber.Trim
                    itmHeaderRemarks.CRNumber = objHeaderRemarks.CRNumber.Trim
                    itmHeaderRemarks.UserID = objHeaderRemarks.UserID.Trim
                    itmHeaderRemarks.SequenceNumber = objHeaderRemarks.SequenceNumber
                    itmHeaderRemarks.Remarks = objHeaderRemarks.Remarks
                    itmHeaderRemarks.CompleteIndicator = objHeaderRemarks.CompleteIndicator
                    itmHeaderRemarks.TaskID = objHeaderRemarks.TaskID
                    itmHeaderRemarks.TimeStamp = objHeaderRemarks.TimeStamp
                    Exit For
                End If
            Next
            Return itmHeaderRemarks
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

End Class
''' <summary>
''' Plain generic list version; the parameterless constructor gives an empty list for callers that
''' fill it themselves.
''' </summary>
Public Class HeaderRemarksS
    Inherits System.Collections.Generic.List(Of HeaderRemarks)

    Public Sub New()
    End Sub

    Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)

        If blnLoad Then Load(strJobNumber, strCRNumber, strUserID)

    End Sub

    ''' <summary>
    ''' Same row mapping again; List.Add accepts equal keys and keeps row order.
    ''' </summary>
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Try

            Dim objHeaderRemark As HeaderRemarks
            Dim objHeaderRemarksDC As IHeaderRemarks = New DC.HeaderRemarksDC
            Dim dtsHeaderRemarks As DataSet = objHeaderRemarksDC.LoadRecords(strJobNumber, strCRNumber, strUserID)
            objHeaderRemarksDC = Nothing
            For Each drHeaderRemarks As DataRow In dtsHeaderRemarks.Tables(0).Rows
                objHeaderRemark = New HeaderRemarks(Convert.ToString(drHeaderRemarks.Item("Job_Number")).Trim & Convert.ToString(drHeaderRemarks.Item("CR_Number")).Trim & Convert.ToString(drHeaderRemarks.Item("User_ID")).Trim & Convert.ToInt32(drHeaderRemarks.Item("Sequence_Number")).ToString)

                With objHeaderRemark
                    .Loading = True
                    .Key = Convert.ToString(drHeaderRemarks.Item("Job_Number")).Trim & Convert.ToString(drHeaderRemarks.Item("CR_Number")).Trim & Convert.ToString(drHeaderRemarks.Item("User_ID")).Trim & Convert.ToInt32(drHeaderRemarks.Item("Sequence_Number")).ToString
                    .JobNumber = Convert.ToString(drHeaderRemarks.Item("Job_Number")).Trim
                    .CRNumber = Convert.ToString(drHeaderRemarks.Item("CR_Number")).Trim
                    .UserID = Convert.ToString(drHeaderRemarks.Item("User_ID")).Trim
                    .SequenceNumber = Convert.ToInt32(drHeaderRemarks.Item("Sequence_Number"))
                    .Remarks = Convert.ToString(drHeaderRemarks.Item("Remarks")).Trim
                    If IsDBNull(drHeaderRemarks.Item("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(drHeaderRemarks.Item("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(drHeaderRemarks.Item("Task_ID")).Trim
                    If IsDBNull(drHeaderRemarks.Item("Time_Stamp")) Then
                        .TimeStamp = CalnoRixConstant.MinDate
                    Else
                        .TimeStamp = Convert.ToDateTime(drHeaderRemarks.Item("Time_Stamp"))
                    End If
                    .Loading = False
                End With
                Add(objHeaderRemark)
            Next
            dtsHeaderRemarks = Nothing

        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub
    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Me.Clear()
        Load(strJobNumber, strCRNumber, strUserID)
    End Sub

    'Define the class as searchable collection
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Same match rule as HeaderRemarksList.FindCore, but List(Of T) has no FindCore to override,
    ''' so this is an ordinary Protected function reachable only from this class or a subclass.
    ''' </summary>
    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Try
            Dim intCount As Integer
            For intCount = 0 To Count - 1
                If Me(intCount).JobNumber.ToLower & Me(intCount).CRNumber.ToLower & Me(intCount).UserID.ToLower & Me(intCount).SequenceNumber.ToString.ToLower = CType(key, String).ToLower Then
                    Return intCount
                End If
            Next
            Return -1
        Catch ex As Exception
            Throw (ex)
        End Try

    End Function
    ''' <summary>
    ''' Works like GetHeaderRemarks, except that Nothing entries, which List(Of T) allows, are
    ''' passed over instead of failing on JobNumber; no match again returns a blank new object.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As HeaderRemarks
        Try
            Dim itmHeaderRemarks As New HeaderRemarks
            Dim objHeaderRemarks As HeaderRemarks
            With Me
                For Each objHeaderRemarks In Me
                    If Not objHeaderRemarks Is Nothing Then
                        If CType(objHeaderRemarks.JobNumber.ToLower & _
                            objHeaderRemarks.CRNumber.ToLower() & _
                            objHeaderRemarks.UserID.ToLower & _
                            objHeaderRemarks.SequenceNumber.ToString.ToLower, String) = CType(key, String).ToLower Then
                            itmHeaderRemarks.JobNumber = objHeaderRemarks.JobNumber.Trim
                            itmHeaderRemarks.CRNumber = objHeaderRemarks.CRNumber.Trim
                            itmHeaderRemarks.UserID = objHeaderRemarks.UserID.Trim
                            itmHeaderRemarks.SequenceNumber = objHeaderRemarks.SequenceNumber
                            itmHeaderRemarks.Remarks = objHeaderRemarks.Remarks
                            itmHeaderRemarks.CompleteIndicator = objHeaderRemarks.CompleteIndicator
                            itmHeaderRemarks.TaskID = objHeaderRemarks.TaskID
                            itmHeaderRemarks.TimeStamp = objHeaderRemarks.TimeStamp
                            Exit For
                        End If
                    End If
                Next
            End With
            Return itmHeaderRemarks
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
End Class
#End Region
