' Loads approval conditions for a job, change request, user and condition type into a dictionary
' held in a shared field. GetInstance constructs the manager on its first call, and the
' constructor runs Load. Load turns each row of the first returned table into a
' PermitApprovalCondition and stores it through Add under its Key. Later GetInstance calls ignore
' their arguments and return the same data, while Refresh clears the entries and loads again for
' new values. Item and Remove look entries up by exact, case-sensitive string keys.
Imports System
Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports QuareVel.DC

''' <summary>
''' Keyed store of approval conditions with one instance for the whole process. Each key is the job,
''' change request and user strings and the sequence number joined with no separator.
''' </summary>
Public Class PermitApprovalConditionMgr
    Inherits System.Collections.DictionaryBase

#Region "Singleton"

    ''' <summary>
    ''' Once set, this field is never reset to Nothing in this class, so the first loaded arguments
    ''' persist until Refresh.
    ''' </summary>
    Private Shared mobjPermitApprovalConditionMgr As PermitApprovalConditionMgr

    ''' <summary>
    ''' Only the first call's arguments reach Load. GetInstance("J1", ...) followed by
    ''' GetInstance("J9", ...) returns the same instance, still holding J1's rows.
    ''' </summary>
    Public Shared Function GetInstance(ByVal strJobNumber As String, _
                                       ByVal strCRNumber As String, _
                                       ByVal strUserID As String, _
                                       ByVal strConditionType As String) As PermitApprovalConditionMgr
        If (mobjPermitApprovalConditionMgr Is Nothing) Then
            mobjPermitApprovalConditionMgr = New PermitApprovalConditionMgr(strJobNumber, strCRNumber, strUserID, strConditionType)
        End If
        Return mobjPermitApprovalConditionMgr
    End Function

    ''' <summary>
    ''' Protected, so outside code goes through GetInstance, although a derived class could still
    ''' construct further instances.
    ''' </summary>
    Protected Sub New(ByVal strJobNumber As String, _
                      ByVal strCRNumber As String, _
                      ByVal strUserID As String, _
                      ByVal strConditionType As String)
        MyBase.New()
        Load(strJobNumber, strCRNumber, strUserID, strConditionType)
    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' The underlying Hashtable throws ArgumentException when an entry with the same Key is already
    ''' stored and ArgumentNullException when Key is Nothing.
    ''' </summary>
    Public Sub Add(ByVal obj As PermitApprovalCondition)
        Dictionary.Add(obj.Key, obj)
    End Sub

    ''' <summary>
    ''' A missing key yields Nothing rather than an exception, because the Hashtable indexer returns
    ''' Nothing for unknown keys. Keys compare case-sensitively, unlike the lists' FindCore.
    ''' </summary>
    Public Function Item(ByVal Key As Object) As PermitApprovalCondition
        Return CType(Dictionary.Item(Key), PermitApprovalCondition)
    End Function

    ''' <summary>
    ''' Removing a key that is not present does nothing.
    ''' </summary>
    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub

    Private Sub Load(ByVal strJobNumber As String, _
                     ByVal strCRNumber As String, _
                     ByVal strUserID As String, _
                     ByVal strConditionType As String)
        Try
            Dim objPermitApprovalConditionDC As IPermitApprovalCondition = New PermitApprovalConditionDC
            ' Only Tables(0) of the returned set is used, and an empty table leaves the dictionary
            ' empty.
            Dim dsPermitApprovalCondition As DataSet = objPermitApprovalConditionDC.LoadRecords(strJobNumber, strCRNumber, strUserID, strConditionType)
            objPermitApprovalConditionDC = Nothing
            Dim objPermitApprovalCondition As PermitApprovalCondition

            For Each drPermitApprovalCondition As DataRow In dsPermitApprovalCondition.Tables(0).Rows
                ' The constructor gets the key below, which has the sequence number appended. For
                ' example, job "J1", change request "C2", user "U3" and sequence 4 give "J1C2U34"
                ' both here and as Key. A null Sequence_Number makes Convert.ToInt32 throw.
                objPermitApprovalCondition = New PermitApprovalCondition(Convert.ToString(drPermitApprovalCondition.Item("Job_Number")).Trim & Convert.ToString(drPermitApprovalCondition.Item("CR_Number")).Trim & Convert.ToString(drPermitApprovalCondition.Item("User_ID")).Trim & Convert.ToInt32(drPermitApprovalCondition.Item("Sequence_Number")).ToString)
                With objPermitApprovalCondition
                    .Loading = True
                    ' Rows that repeat the job, change request, user and sequence number share
                    ' this key, so Add throws on the second such row. Because there is no
                    ' separator, ("AB","C") and ("A","BC") also produce the same key.
                    .Key = Convert.ToString(drPermitApprovalCondition.Item("Job_Number")).Trim & Convert.ToString(drPermitApprovalCondition.Item("CR_Number")).Trim & Convert.ToString(drPermitApprovalCondition.Item("User_ID")).Trim & Convert.ToInt32(drPermitApprovalCondition.Item("Sequence_Number")).ToString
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
                    ' A null Complete_Indicator is stored as False. A non-null value goes through
                    ' Convert.ToBoolean, which throws on text other than "True" or "False".
                    If (IsDBNull(drPermitApprovalCondition.Item("Complete_Indicator"))) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(drPermitApprovalCondition.Item("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(drPermitApprovalCondition.Item("Task_ID")).Trim
                    ' A null Time_Stamp becomes CalnoRixConstant.MinDate, because
                    ' Convert.ToDateTime would throw on DBNull.
                    If (IsDBNull(drPermitApprovalCondition.Item("Time_Stamp"))) Then
                        .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                    Else
                        .TimeStamp = Convert.ToDateTime(drPermitApprovalCondition.Item("Time_Stamp"))
                    End If
                    .Loading = False
                End With
                ' Calls this class's Add, so a duplicate key stops the load here with the earlier
                ' rows already stored.
                Add(objPermitApprovalCondition)
            Next
            dsPermitApprovalCondition = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Clears before loading so entries from the previous arguments do not mix with the new ones.
    ''' If Load throws, the dictionary keeps only the rows stored before the failure.
    ''' </summary>
    Public Sub Refresh(ByVal strJobNumber As String, _
                       ByVal strCRNumber As String, _
                       ByVal strUserID As String, _
                       ByVal strConditionType As String)
        Dictionary.Clear()
        Load(strJobNumber, strCRNumber, strUserID, strConditionType)
    End Sub

#End Region

End Class
