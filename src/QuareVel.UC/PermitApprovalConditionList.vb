' Builds a bindable list of approval conditions from the rows that
' PermitApprovalConditionDC.LoadRecords returns for a job, change request, user and condition
' type. The constructor or Refresh runs Load, which turns each row of the first table into a
' PermitApprovalCondition and appends it, so bound controls get a change notice per item. Find on
' the list reaches FindCore, and GetItem returns a detached copy. Both match items on job, change
' request and user joined without separators, without regard to case. The list does not keep the
' four request values, so Refresh must be given them again.
Imports System
Imports System.ComponentModel
Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports QuareVel.DC

Public Class PermitApprovalConditionList
    Inherits System.ComponentModel.BindingList(Of PermitApprovalCondition)

#Region "Constructors"

    ''' <summary>
    ''' Passing blnLoad as False gives an empty list with no data access, which Refresh can fill
    ''' later.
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

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Appends to whatever the list already holds, so Refresh clears first. Any exception from the
    ''' data layer or a conversion reaches the caller, and rows added before the failure stay in the
    ''' list.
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

            ' Only the first table of the returned set is read, and an empty table leaves the list
            ' unchanged.
            For Each drPermitApprovalCondition As DataRow In dsPermitApprovalCondition.Tables(0).Rows
                ' The constructor gets job, change request, user and sequence number joined, but
                ' Key below omits the sequence. For job "A7", change request "R1", user "K9" and
                ' sequence 12, the argument is "A7R1K912" while Key is "A7R1K9", so rows that
                ' differ only in sequence share one Key.
                objPermitApprovalCondition = New PermitApprovalCondition(Convert.ToString(drPermitApprovalCondition.Item("Job_Number")).Trim & Convert.ToString(drPermitApprovalCondition.Item("CR_Number")).Trim & Convert.ToString(drPermitApprovalCondition.Item("User_ID")).Trim & Convert.ToInt32(drPermitApprovalCondition.Item("Sequence_Number")).ToString)
                With objPermitApprovalCondition
                    ' Loading stays True for every assignment from the row and is set False before
                    ' the item is added, so the item enters the list with the flag off.
                    .Loading = True
                    .Key = Convert.ToString(drPermitApprovalCondition.Item("Job_Number")).Trim & Convert.ToString(drPermitApprovalCondition.Item("CR_Number")).Trim & Convert.ToString(drPermitApprovalCondition.Item("User_ID")).Trim
                    ' Convert.ToString turns a DBNull column into an empty string, so these
                    ' properties are assigned a string rather than Nothing before FindCore and
                    ' GetItem call ToLower on them.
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
                    ' A null Complete_Indicator counts as incomplete. Otherwise Convert.ToBoolean
                    ' accepts a boolean, a number (non-zero is True) or the text "True" or
                    ' "False", and it throws on any other text.
                    If (IsDBNull(drPermitApprovalCondition.Item("Complete_Indicator"))) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(drPermitApprovalCondition.Item("Complete_Indicator"))
                    End If
                    ' Unlike PermitApprovalConditions.Load, this Load never assigns ConditionType,
                    ' so GetItem copies whatever value the item was constructed with.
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
                ' Adding to a BindingList raises ListChanged once for each item.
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
        ' Clear removes every item and raises a reset notice before Load refills the list.
        Me.Clear()
        Load(strJobNumber, strCRNumber, strUserID, strConditionType)
    End Sub

#End Region

#Region "Searchable Implementation"

    ''' <summary>
    ''' Returning True lets IBindingList.Find, as used by binding sources, reach FindCore.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The property descriptor is ignored, and every search matches on job, change request and
    ''' user. For an item holding "A7", "R1" and "K9", key "a7r1k9" returns its index. When rows
    ''' share those values and differ only by sequence, the first one wins, and -1 means no match. A
    ''' Nothing key makes ToLower throw.
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Try
            For i As Integer = 0 To Me.Count - 1
                With Me.Items(i)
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
    ''' Uses the same case-insensitive match as FindCore and copies the first matching item's fields
    ''' onto a new object, so edits to the result do not touch the list item. Key and Loading are
    ''' not copied. With no match, the new unfilled object is returned rather than Nothing, so
    ''' callers cannot detect a miss by testing for Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As PermitApprovalCondition
        Dim objPermitApprovalCondition As New PermitApprovalCondition
        Try
            For Each objItem As PermitApprovalCondition In Me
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
                        ' Keeps the first match when several items share job, change request and
                        ' user.
                        Exit For
                    End If
                End With
            Next
            Return objPermitApprovalCondition
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
