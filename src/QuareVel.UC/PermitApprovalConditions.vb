' Holds approval conditions for a job, change request, user and condition type in a plain generic
' list that raises no change notifications. The loading constructor and Refresh run Load, which
' reads the first table from PermitApprovalConditionDC.LoadRecords and appends one
' PermitApprovalCondition per row, stamping each with the requested condition type. GetItem
' returns a copy of the first item whose job, change request and user match a key without regard
' to case. Two further constructors create an empty list, one of them also storing a key string.
Option Explicit On

Imports System
Imports System.ComponentModel
Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports QuareVel.DC

Public Class PermitApprovalConditions
    Inherits System.Collections.Generic.List(Of PermitApprovalCondition)

#Region "Members"

    ''' <summary>
    ''' Filled only by New(strKey), and it has no bearing on what Load puts in the list.
    ''' </summary>
    Private mstrKey As String

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Passing blnLoad as False skips the data access and leaves the list empty, as New() does.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, _
                   ByVal strCRNumber As String, _
                   ByVal strUserID As String, _
                   ByVal strConditionType As String, _
                   Optional ByVal blnLoad As Boolean = True)
        MyBase.New()
        If (blnLoad) Then
            Load(strJobNumber, strCRNumber, strUserID, strConditionType)
        End If
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal strKey As String)
        MyBase.New()
        mstrKey = strKey
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Appends without clearing, so Refresh clears before calling it. Exceptions from the data
    ''' layer or a conversion propagate, and rows already added stay in place.
    ''' </summary>
    Private Sub Load(ByVal strJobNumber As String, _
                     ByVal strCRNumber As String, _
                     ByVal strUserID As String, _
                     ByVal strConditionType As String)
        Try
            Dim objPermitApprovalConditionDC As IPermitApprovalCondition = New PermitApprovalConditionDC
            Dim dsPermitApprovalCondition As DataSet = objPermitApprovalConditionDC.LoadRecords(strJobNumber, strCRNumber, strUserID, strConditionType)
            objPermitApprovalConditionDC = Nothing
            Dim objPermitApprovalCondition As PermitApprovalCondition

            For Each drPermitApprovalCondition As DataRow In dsPermitApprovalCondition.Tables(0).Rows
                ' The constructor gets job, change request, user and sequence joined, while Key
                ' below drops the sequence. "A7", "R1", "K9" and sequence 12 give "A7R1K912" and
                ' "A7R1K9". A null Sequence_Number makes Convert.ToInt32 throw.
                objPermitApprovalCondition = New PermitApprovalCondition(Convert.ToString(drPermitApprovalCondition.Item("Job_Number")).Trim & Convert.ToString(drPermitApprovalCondition.Item("CR_Number")).Trim & Convert.ToString(drPermitApprovalCondition.Item("User_ID")).Trim & Convert.ToInt32(drPermitApprovalCondition.Item("Sequence_Number")).ToString)
                With objPermitApprovalCondition
                    .Loading = True
                    .Key = Convert.ToString(drPermitApprovalCondition.Item("Job_Number")).Trim & Convert.ToString(drPermitApprovalCondition.Item("CR_Number")).Trim & Convert.ToString(drPermitApprovalCondition.Item("User_ID")).Trim
                    ' Convert.ToString maps DBNull to an empty string, so Trim here and the later
                    ' ToLower calls get a string rather than Nothing.
                    .JobNumber = Convert.ToString(drPermitApprovalCondition.Item("Job_Number")).Trim
                    .CRNumber = Convert.ToString(drPermitApprovalCondition.Item("CR_Number")).Trim
                    .UserID = Convert.ToString(drPermitApprovalCondition.Item("User_ID")).Trim
                    .AgencyCode = Convert.ToString(drPermitApprovalCondition.Item("Agency_Code")).Trim
                    .ConditionCode = Convert.ToString(drPermitApprovalCondition.Item("Condition_Code")).Trim
                    .ConditionCodeDescription1 = Convert.ToString(drPermitApprovalCondition.Item("Condition_Code_Description_1")).Trim
                    .ConditionCodeDescription2 = Convert.ToString(drPermitApprovalCondition.Item("Condition_Code_Description_2")).Trim
                    .ConditionCodeDescription3 = Convert.ToString(drPermitApprovalCondition.Item("Condition_Code_Description_3")).Trim
                    .ConditionCodeDescription4 = Convert.ToString(drPermitApprovalCondition.Item("Condition_Code_Description_4")).Trim
                    .ConditionCodeDescription5 = Convert.ToString(drPermitApprovalCondition.Item("Condition_Code_Description_5")).Trim
                    .ConditionCodeDescription6 = Convert.ToString(drPermitApprovalCondition.Item("Condition_Code_Description_6")).Trim
                    .ConditionCodeDescription7 = Convert.ToString(drPermitApprovalCondition.Item("Condition_Code_Description_7")).Trim
                    ' ConditionType comes from the request argument, not from a column, so every
                    ' item of one load carries the same value. The BindingList version leaves it
                    ' unset.
                    .ConditionType = strConditionType
                    ' A null Complete_Indicator counts as not complete. Other values go through
                    ' Convert.ToBoolean, which throws on text other than "True" or "False".
                    If (IsDBNull(drPermitApprovalCondition.Item("Complete_Indicator"))) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(drPermitApprovalCondition.Item("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(drPermitApprovalCondition.Item("Task_ID")).Trim
                    ' A null Time_Stamp becomes CalnoRixConstant.MinDate, as in the manager,
                    ' because Convert.ToDateTime would throw on DBNull.
                    If (IsDBNull(drPermitApprovalCondition.Item("Time_Stamp"))) Then
                        .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                    Else
                        .TimeStamp = Convert.ToDateTime(drPermitApprovalCondition.Item("Time_Stamp"))
                    End If
                    .Loading = False
                End With
                ' List(Of T).Add raises no change events, so bound controls are not told about new
                ' rows.
                Me.Add(objPermitApprovalCondition)
            Next
            dsPermitApprovalCondition = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Public Methods"

    Public Sub Refresh(ByVal strJobNumber As String, _
                       ByVal strCRNumber As String, _
                       ByVal strUserID As String, _
                       ByVal strConditionType As String)
        ' Clear removes every item without raising events, and Load then refills the list for the
        ' new arguments.
        Me.Clear()
        Load(strJobNumber, strCRNumber, strUserID, strConditionType)
    End Sub

#End Region

#Region "Searchable Implementation"

    ''' <summary>
    ''' List(Of T) has no searching hooks, so this property and FindCore are ordinary protected
    ''' members rather than Overrides, and no data-binding Find call reaches them.
    ''' </summary>
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Ignores prop and returns the index of the first item whose job, change request and user,
    ''' joined and lowered, equal the lowered key, or -1 if none does. For an item holding "A7",
    ''' "R1" and "K9", key "A7r1k9" matches. A Nothing key makes ToLower throw.
    ''' </summary>
    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Try
            For i As Integer = 0 To Me.Count - 1
                With Me.Item(i)
                    If (.JobNumber.ToLower & .CRNumber.ToLower & .UserID.ToLower = CType(key, String).ToLower) Then
                        Return i
                    End If
                End With
            Next
            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Copies the first match onto a new object, so edits to the result leave the list item alone.
    ''' Key and Loading are not copied. A miss returns the new unfilled object, never Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As PermitApprovalCondition
        Dim objPermitApprovalCondition As New PermitApprovalCondition
        Try
            With Me
                For Each objItem As PermitApprovalCondition In Me
                    ' Skips Nothing entries, which List(Of T) accepts through Add or Insert.
                    If Not objItem Is Nothing Then
                        With objItem
                            If (.JobNumber.ToLower & .CRNumber.ToLower & .UserID.ToLower = CType(key, String).ToLower) Then
                                objPermitApprovalCondition.JobNumber = .JobNumber.Trim
                                objPermitApprovalCondition.CRNumber = .CRNumber.Trim
                                objPermitApprovalCondition.UserID = .UserID.Trim
                                objPermitApprovalCondition.AgencyCode = .AgencyCode
                                objPermitApprovalCondition.ConditionCode = .ConditionCode
                                objPermitApprovalCondition.ConditionCodeDescription1 = .ConditionCodeDescription1
                                objPermitApprovalCondition.ConditionCodeDescription2 = .ConditionCodeDescription2
                                objPermitApprovalCondition.ConditionCodeDescription3 = .ConditionCodeDescription3
                                objPermitApprovalCondition.ConditionCodeDescription4 = .ConditionCodeDescription4
                                objPermitApprovalCondition.ConditionCodeDescription5 = .ConditionCodeDescription5
                                objPermitApprovalCondition.ConditionCodeDescription6 = .ConditionCodeDescription6
                                objPermitApprovalCondition.ConditionCodeDescription7 = .ConditionCodeDescription7
                                objPermitApprovalCondition.ConditionType = .ConditionType
                                objPermitApprovalCondition.CompleteIndicator = .CompleteIndicator
                                objPermitApprovalCondition.TaskID = .TaskID
                                objPermitApprovalCondition.TimeStamp = .TimeStamp
                                ' Stops at the first match, so later items with the same job,
                                ' change request and user but another sequence are not considered.
                                Exit For
                            End If
                        End With
                    End If
                Next
            End With
            Return objPermitApprovalCondition
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
