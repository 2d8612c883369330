' Builds in-memory collections of AuditTrail entries from DataSets returned by the IAuditTrail
' data component, reading the first table's CR_Number, User_ID, Execution_Date_Time, Function_Name
' and Action columns and trimming the text values. AuditTrailMgr is a lazily created shared
' instance that loads every proxy row when first requested and reloads only on Refresh.
' AuditTrails is a generic list filled at construction, either from the same proxy data or from a
' filtered LoadRecords query, optionally advancing a toolbar progress bar per row. It also offers
' case-insensitive lookup by CR number, a check for a CR number held by another user, and a
' newest-first sort by execution time.
Imports System.Data.SqlClient
Imports System.Data
Imports CalnoRix.Utilities
Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports TradEConnectShared.Interfaces
Imports System.Windows.Forms

Public Class AuditTrailMgr
    Inherits Collections.CollectionBase

#Region " Declarations "

    ''' <summary>
    ''' Shared by all callers; stays Nothing until the first GetInstance call.
    ''' </summary>
    Private Shared mobjAuditTrailMgr As AuditTrailMgr

#End Region

#Region " Constructrors "

    ''' <summary>
    ''' Creates and loads the manager on the first call and returns that same instance afterwards,
    ''' so its contents reflect that load until Refresh is called.
    ''' </summary>
    Public Shared Function GetInstance() As AuditTrailMgr

        If mobjAuditTrailMgr Is Nothing Then
            mobjAuditTrailMgr = New AuditTrailMgr()
        End If
        Return mobjAuditTrailMgr

    End Function

    ''' <summary>
    ''' Protected so outside code obtains the manager through GetInstance; construction itself
    ''' performs the database load.
    ''' </summary>
    Protected Sub New()
        Load()
    End Sub

#End Region

#Region " Collection Methods "

    Public Sub Add(ByVal obj As AuditTrail)
        List.Add(obj)
    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Integer) As AuditTrail
        Get
            ' Index is zero-based; an out-of-range index throws from the underlying list.
            Return CType(List(Index), AuditTrail)
        End Get
    End Property

    Public Sub Remove(ByVal Key As AuditTrail)
        List.Remove(Key)
    End Sub

    Public Sub RemoveAll()
        List.Clear()
    End Sub

#End Region

#Region " Private methods "

    Private Sub Load()
        Dim objAuditTrailImpl As IAuditTrail
        objAuditTrailImpl = New TradEConnectDC.AuditTrailDC()
        Dim odsAuditTrail As DataSet = objAuditTrailImpl.LoadProxy()
        objAuditTrailImpl = Nothing
        ' Only the first table of the DataSet is read; an empty table leaves the collection empty.
        For Each odrAuditTrail As DataRow In odsAuditTrail.Tables(0).Rows

            Dim objAuditTrail As New AuditTrail(Convert.ToString(odrAuditTrail("CR_Number")), _
                                                Convert.ToString(odrAuditTrail("User_ID")))

            With objAuditTrail
                ' Loading is set for the duration of the assignments so the setters skip Validate,
                ' then cleared so later edits validate normally.
                .Loading = True

                .CRNumber = Convert.ToString(odrAuditTrail("CR_Number")).Trim
                .UserID = Convert.ToString(odrAuditTrail("User_ID")).Trim
                ' A null time becomes CalnoRixConstant.MinDate instead of failing in
                ' Convert.ToDateTime.
                If IsDBNull(odrAuditTrail("Execution_Date_Time")) Then
                    .ExecutionDateTime = CalnoRixConstant.MinDate
                Else
                    .ExecutionDateTime = Convert.ToDateTime(odrAuditTrail("Execution_Date_Time"))
                End If
                .FunctionName = Convert.ToString(odrAuditTrail("Function_Name")).Trim
                .Action = Convert.ToString(odrAuditTrail("Action")).Trim
                .Loading = False
            End With

            Add(objAuditTrail)
        Next
        odsAuditTrail = Nothing
    End Sub

#End Region

#Region " public, Overloaded "
    Public Sub Refresh()
        ' Clearing first keeps the reload from adding a second copy of every entry.
        List.Clear()
        Load()
    End Sub

#End Region

End Class

Public Class AuditTrails
    Inherits List(Of AuditTrail)

    ''' <summary>
    ''' With blnLoad False the list starts empty and the other arguments are not used.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByRef objProgressBar As ToolStripProgressBar, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then Load(strCRNumber, strUserID, objProgressBar)
    End Sub

    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strFunction As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByRef objProgressBar As ToolStripProgressBar, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then Load(strCRNumber, strUserID, strFunction, dteDateFrom, dteDateTo, objProgressBar)
    End Sub

    ''' <summary>
    ''' Fills the list from the full LoadProxy result; a progress bar, if given, gets its Maximum
    ''' set to the row count and one PerformStep for each added row.
    ''' </summary>
    Private Sub Load(Optional ByVal strCRNumber As String = "", Optional ByVal strUserID As String = "", Optional ByRef objProgressBar As ToolStripProgressBar = Nothing)
        Try
            Dim objAuditTrailImpl As IAuditTrail
            objAuditTrailImpl = New TradEConnectDC.AuditTrailDC()
            Dim odsAuditTrail As DataSet = objAuditTrailImpl.LoadProxy()
            objAuditTrailImpl = Nothing
            If objProgressBar IsNot Nothing Then objProgressBar.Maximum = odsAuditTrail.Tables(0).Rows.Count
            For Each odrAuditTrail As DataRow In odsAuditTrail.Tables(0).Rows
                Dim objAuditTrail As New AuditTrail(Convert.ToString(odrAuditTrail("CR_Number")), _
                                                    Convert.ToString(odrAuditTrail("User_ID")))
                ' Unlike AuditTrailMgr.Load, Loading is never set here, so the setters run
                ' Validate as they would for user edits.
                With objAuditTrail
                    .CRNumber = Convert.ToString(odrAuditTrail("CR_Number")).Trim
                    .UserID = Convert.ToString(odrAuditTrail("User_ID")).Trim
                    If IsDBNull(odrAuditTrail("Execution_Date_Time")) Then
                        .ExecutionDateTime = CalnoRixConstant.MinDate
                    Else
                        .ExecutionDateTime = Convert.ToDateTime(odrAuditTrail("Execution_Date_Time"))
                    End If
                    .FunctionName = Convert.ToString(odrAuditTrail("Function_Name")).Trim
                    .Action = Convert.ToString(odrAuditTrail("Action")).Trim
                End With
                If objProgressBar IsNot Nothing Then objProgressBar.PerformStep()
                Add(objAuditTrail)
            Next
            odsAuditTrail = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same row mapping as the other overload, but the rows come from LoadRecords with the CR
    ''' number, user, function name and date range passed through, so the data component does the
    ''' filtering.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strFunction As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, Optional ByRef objProgressBar As ToolStripProgressBar = Nothing)
        Try
            Dim objAuditTrailImpl As IAuditTrail
            objAuditTrailImpl = New TradEConnectDC.AuditTrailDC()
            Dim odsAuditTrail As DataSet = objAuditTrailImpl.LoadRecords(strCRNumber, strUserID, strFunction, dteDateFrom, dteDateTo)
            objAuditTrailImpl = Nothing
            If objProgressBar IsNot Nothing Then objProgressBar.Maximum = odsAuditTrail.Tables(0).Rows.Count
            For Each odrAuditTrail As DataRow In odsAuditTrail.Tables(0).Rows
                Dim objAuditTrail As New AuditTrail(Convert.ToString(odrAuditTrail("CR_Number")), _
                                                    Convert.ToString(odrAuditTrail("User_ID")))
                With objAuditTrail
                    .CRNumber = Convert.ToString(odrAuditTrail("CR_Number")).Trim
                    .UserID = Convert.ToString(odrAuditTrail("User_ID")).Trim
                    If IsDBNull(odrAuditTrail("Execution_Date_Time")) Then
                        .ExecutionDateTime = CalnoRixConstant.MinDate
                    Else
                        .ExecutionDateTime = Convert.ToDateTime(odrAuditTrail("Execution_Date_Time"))
                    End If
                    .FunctionName = Convert.ToString(odrAuditTrail("Function_Name")).Trim
                    .Action = Convert.ToString(odrAuditTrail("Action")).Trim
                End With
                If objProgressBar IsNot Nothing Then objProgressBar.PerformStep()
                Add(objAuditTrail)
            Next
            odsAuditTrail = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Reloads through the unfiltered overload, so a list first built with filters no longer has
    ''' them applied after Refresh.
    ''' </summary>
    Public Sub Refresh()
        Clear()
        Me.Load("", "", Nothing)
    End Sub

    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Linear scan returning the index of the first entry whose CRNumber equals key ignoring case,
    ''' or -1; key must be a non-null String, and the match uses CRNumber whatever prop is.
    ''' </summary>
    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Dim intCounter As Integer
        Try
            While intCounter < Count
                If Me(intCounter).CRNumber.ToLower = CType(key, String).ToLower Then Return intCounter
                intCounter += 1
            End While
            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns a detached copy of the first case-insensitive CRNumber match with trimmed text
    ''' fields, so edits to the result don't touch the list; with no match it returns a new blank
    ''' AuditTrail rather than Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As AuditTrail
        Dim objAuditTrail As New AuditTrail
        Try
            For Each objATT As AuditTrail In Me
                If objATT.CRNumber.ToLower = CType(key, String).ToLower Then
                    objAuditTrail.CRNumber = objATT.CRNumber.Trim
                    objAuditTrail.UserID = objATT.UserID.Trim
                    objAuditTrail.ExecutionDateTime = objATT.ExecutionDateTime
                    objAuditTrail.FunctionName = objATT.FunctionName.Trim
                    objAuditTrail.Action = objATT.Action.Trim
                    Exit For
                End If
            Next
            Return objAuditTrail
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' True when another user already holds strCRNumber: an entry counts only if its trimmed
    ''' CRNumber is neither empty nor "0", equals strCRNumber exactly (case and spaces included) and
    ''' has a different UserID. With an entry (A1, u1), calling (A1, u2) gives True and (A1, u1)
    ''' gives False.
    ''' </summary>
    Public Function SequenceIsPreviouslyUsed(ByVal strCRNumber As String, ByVal strUserID As String) As Boolean
        Dim blnUsed As Boolean = False
        Try
            For Each objATT As AuditTrail In Me
                If (Not objATT.CRNumber.Trim = "0" And Len(objATT.CRNumber.Trim) > 0) AndAlso (objATT.CRNumber = strCRNumber And Not objATT.UserID = strUserID) Then
                    blnUsed = True
                    Exit For
                End If
            Next
            Return blnUsed
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sorts ascending by ExecutionDateTime and then reverses, giving newest first; entries with
    ''' equal times have no guaranteed order because List.Sort is not stable.
    ''' </summary>
    Public Sub DoSort()
        Sort(New Comparison(Of AuditTrail)(AddressOf SortAuditTrail))
        Reverse()
    End Sub

    ''' <summary>
    ''' Places Nothing before any entry, so after DoSort's Reverse any Nothing entries end up last.
    ''' </summary>
    Private Function SortAuditTrail(ByVal firstAuditTrail As AuditTrail, ByVal secondAuditTrail As AuditTrail) As Integer
        If firstAuditTrail Is Nothing Then
            If secondAuditTrail Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        Else
            If secondAuditTrail Is Nothing Then
                Return 1
            Else
                Return firstAuditTrail.ExecutionDateTime.CompareTo(secondAuditTrail.ExecutionDateTime)
            End If
        End If
    End Function

End Class
