Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports System.Data.OleDb
Imports CalnoRix.Utilities
Imports CalnoRix.DALHelper
Imports CalnoRix.DALHelper.OleDbHelper

Imports QuareVel.Shared.Classes
Imports TradEConnectDC
Imports System.Data.Common
Imports System.Data.SQLite
Imports System.Windows.Forms
Partial Public Class PermitDC
    Inherits MarshalByRefObject
    Implements IPermit

#Region " Interface Implementation "

    ''' <summary>
    ''' Loads one permit matched on job number, CR number and user ID, then fills its CA, RE and SC
    ''' approval condition arrays. A SQLiteException is logged and rethrown; the caller shows it.
    ''' </summary>
    <CLSCompliant(False)> _
  Public Function Load(ByVal tr As SQLiteTransaction, _
    ByVal strJobNumber As String, _
    ByVal strCRNumber As String, _
    ByVal strUserID As String) As structPermit Implements IPermit.Load

        Dim obj As New SQLiteCommand
        Dim adt As New SQLiteDataAdapter(obj)
        Dim ds As New DataSet()
        Dim counter As Integer
        Dim strSet As IPermitApprovalCondition
        Dim newStruct As New structPermit

        Try
            With obj
                ' The query runs on the caller's connection and inside its transaction, so it sees
                ' rows the caller wrote but has not yet committed.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * " _
                    & "FROM TTEC_TED_PERMIT " _
                    & "WHERE (Job_Number = @Job_Number" _
                    & " AND CR_Number = @CR_Number" _
                    & " AND User_ID = @User_ID)"

                ' Parameter names must match the placeholders in the SQL text; the values are
                ' bound, never joined into the query.
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            ' Fill creates Tables(0) even when no row matches, so the row count check after the
            ' Try block can rely on that table existing.
            adt.Fill(ds)
            obj = Nothing
        Catch ex As SQLiteException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            ' The exception event object is only created when the current Windows user is an
            ' administrator.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Dim objApp As New CalnoRixExceptionEvent(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        Finally
            adt.SelectCommand.Dispose()
            adt.Dispose()
        End Try

        'To load the information retrieved from data store into structure 
        If ds.Tables(0).Rows.Count > 0 Then
            ' Only the first matching row is used; any further rows with the same three keys are
            ' ignored.
            With ds.Tables(0).Rows(0)
                ' Convert.ToString turns a DBNull column into an empty string, so the text fields
                ' need no null checks.
                newStruct.JobNumber = Convert.ToString(.Item("Job_Number"))
                newStruct.CRNumber = Convert.ToString(.Item("CR_Number"))
                newStruct.UserID = Convert.ToString(.Item("User_ID"))
                newStruct.PermitNumber = Convert.ToString(.Item("Permit_Number"))
                newStruct.CertificateNumber = Convert.ToString(.Item("Certificate_Number"))

                ' A null date becomes CalnoRixConstant.MinDate, so callers test for that constant
                ' rather than DBNull. The same rule applies to every date below.
                If IsDBNull(.Item("Permit_Approval_Date")) Then
                    newStruct.PermitApprovalDate = CalnoRixConstant.MinDate
                Else
                    newStruct.PermitApprovalDate = Convert.ToDateTime(.Item("Permit_Approval_Date"))
                End If
                If IsDBNull(.Item("Certificate_Approval_Date")) Then
                    newStruct.CertificateApprovalDate = CalnoRixConstant.MinDate
                Else
                    newStruct.CertificateApprovalDate = Convert.ToDateTime(.Item("Certificate_Approval_Date"))
                End If
                If IsDBNull(.Item("Original_Approval_Date")) Then
                    newStruct.OriginalApprovalDate = CalnoRixConstant.MinDate
                Else
                    newStruct.OriginalApprovalDate = Convert.ToDateTime(.Item("Original_Approval_Date"))
                End If
                If IsDBNull(.Item("Permit_Validity_Start_Date")) Then
                    newStruct.PermitValidityStartDate = CalnoRixConstant.MinDate
                Else
                    newStruct.PermitValidityStartDate = Convert.ToDateTime(.Item("Permit_Validity_Start_Date"))
                End If

                If IsDBNull(.Item("Permit_Validity_End_Date")) Then
                    newStruct.PermitValidityEndDate = CalnoRixConstant.MinDate
                Else
                    newStruct.PermitValidityEndDate = Convert.ToDateTime(.Item("Permit_Validity_End_Date"))
                End If

                If IsDBNull(.Item("CA_Approval_Date_Time")) Then
                    newStruct.CAApprovalDateTime = CalnoRixConstant.MinDate
                Else
                    newStruct.CAApprovalDateTime = Convert.ToDateTime(.Item("CA_Approval_Date_Time"))
                End If

                If IsDBNull(.Item("Permit_Approval_Date_Time")) Then
                    newStruct.PermitApprovalDateTime = CalnoRixConstant.MinDate
                Else
                    newStruct.PermitApprovalDateTime = Convert.ToDateTime(.Item("Permit_Approval_Date_Time"))
                End If

                ' A null complete indicator reads as False.
                If IsDBNull(.Item("Complete_Indicator")) Then
                    newStruct.CompleteIndicator = False
                Else
                    newStruct.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                newStruct.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    newStruct.TimeStamp = CalnoRixConstant.MinDate
                Else
                    newStruct.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If

            End With
        End If
        ds = Nothing
        counter = 0

        ' Condition groups are loaded even when no permit row matched. In that case the permit
        ' fields keep their defaults but the arrays are still filled.
        strSet = New PermitApprovalConditionDC
        ' "CAA" selects the rows stored in CAApprovalCondition. "REF" and "SCA" below feed
        ' REApprovalCondition and SCApprovalCondition.
        ds = strSet.LoadRecords(strJobNumber, strCRNumber, strUserID, "CAA")
        strSet = Nothing
        ' The upper bound is the row count minus one, so 3 rows give indices 0 to 2. Zero rows
        ' give ReDim (-1), an empty array rather than Nothing.
        ReDim newStruct.CAApprovalCondition(ds.Tables(0).Rows.Count - 1)
        For Each dr As DataRow In ds.Tables(0).Rows
            newStruct.CAApprovalCondition(counter).AgencyCode = Convert.ToString(dr.Item("Agency_Code"))
            newStruct.CAApprovalCondition(counter).ConditionCode = Convert.ToString(dr.Item("Condition_Code"))
            ' Complete_Indicator and Sequence_Number are converted without a null check, so these
            ' columns must hold values; a DBNull there throws. A null Time_Stamp becomes
            ' CalnoRixConstant.MinDate. The same holds in all three loops.
            newStruct.CAApprovalCondition(counter).CompleteIndicator = Convert.ToBoolean(dr.Item("Complete_Indicator"))
            newStruct.CAApprovalCondition(counter).ConditionCodeDescription1 = Convert.ToString(dr.Item("Condition_Code_Description_1"))
            newStruct.CAApprovalCondition(counter).ConditionCodeDescription2 = Convert.ToString(dr.Item("Condition_Code_Description_2"))
            newStruct.CAApprovalCondition(counter).ConditionCodeDescription3 = Convert.ToString(dr.Item("Condition_Code_Description_3"))
            newStruct.CAApprovalCondition(counter).ConditionCodeDescription4 = Convert.ToString(dr.Item("Condition_Code_Description_4"))
            newStruct.CAApprovalCondition(counter).ConditionCodeDescription5 = Convert.ToString(dr.Item("Condition_Code_Description_5"))
            newStruct.CAApprovalCondition(counter).ConditionCodeDescription6 = Convert.ToString(dr.Item("Condition_Code_Description_6"))
            newStruct.CAApprovalCondition(counter).ConditionCodeDescription7 = Convert.ToString(dr.Item("Condition_Code_Description_7"))
            newStruct.CAApprovalCondition(counter).ConditionType = Convert.ToString(dr.Item("Condition_Type"))
            newStruct.CAApprovalCondition(counter).CRNumber = Convert.ToString(dr.Item("CR_Number"))
            newStruct.CAApprovalCondition(counter).JobNumber = Convert.ToString(dr.Item("Job_Number"))
            newStruct.CAApprovalCondition(counter).SequenceNumber = Convert.ToInt32(dr.Item("Sequence_Number"))
            newStruct.CAApprovalCondition(counter).TaskID = Convert.ToString(dr.Item("Task_ID"))
            newStruct.CAApprovalCondition(counter).TimeStamp = If(IsDBNull(dr.Item("Time_Stamp")), CalnoRixConstant.MinDate, Convert.ToDateTime(dr.Item("Time_Stamp")))
            newStruct.CAApprovalCondition(counter).UserID = Convert.ToString(dr.Item("User_ID"))
            ' counter is the array index for the current row and must step once per row to stay in
            ' line with the ReDim size.
            counter += 1
        Next
        ds = Nothing
        ds = New DataSet()
        ' counter is reset before each group because every group fills its own array from index 0.
        counter = 0

        strSet = New PermitApprovalConditionDC
        ds = strSet.LoadRecords(strJobNumber, strCRNumber, strUserID, "REF")
        strSet = Nothing
        ReDim newStruct.REApprovalCondition(ds.Tables(0).Rows.Count - 1)
        For Each dr As DataRow In ds.Tables(0).Rows
            newStruct.REApprovalCondition(counter).AgencyCode = Convert.ToString(dr.Item("Agency_Code"))
            newStruct.REApprovalCondition(counter).ConditionCode = Convert.ToString(dr.Item("Condition_Code"))
            newStruct.REApprovalCondition(counter).CompleteIndicator = Convert.ToBoolean(dr.Item("Complete_Indicator"))
            newStruct.REApprovalCondition(counter).ConditionCodeDescription1 = Convert.ToString(dr.Item("Condition_Code_Description_1"))
            newStruct.REApprovalCondition(counter).ConditionCodeDescription2 = Convert.ToString(dr.Item("Condition_Code_Description_2"))
            newStruct.REApprovalCondition(counter).ConditionCodeDescription3 = Convert.ToString(dr.Item("Condition_Code_Description_3"))
            newStruct.REApprovalCondition(counter).ConditionCodeDescription4 = Convert.ToString(dr.Item("Condition_Code_Description_4"))
            newStruct.REApprovalCondition(counter).ConditionCodeDescription5 = Convert.ToString(dr.Item("Condition_Code_Description_5"))
            newStruct.REApprovalCondition(counter).ConditionCodeDescription6 = Convert.ToString(dr.Item("Condition_Code_Description_6"))
            newStruct.REApprovalCondition(counter).ConditionCodeDescription7 = Convert.ToString(dr.Item("Condition_Code_Description_7"))
            newStruct.REApprovalCondition(counter).ConditionType = Convert.ToString(dr.Item("Condition_Type"))
            newStruct.REApprovalCondition(counter).CRNumber = Convert.ToString(dr.Item("CR_Number"))
            newStruct.REApprovalCondition(counter).JobNumber = Convert.ToString(dr.Item("Job_Number"))
            newStruct.REApprovalCondition(counter).SequenceNumber = Convert.ToInt32(dr.Item("Sequence_Number"))
            newStruct.REApprovalCondition(counter).TaskID = Convert.ToString(dr.Item("Task_ID"))
            newStruct.REApprovalCondition(counter).TimeStamp = If(IsDBNull(dr.Item("Time_Stamp")), CalnoRixConstant.MinDate, Convert.ToDateTime(dr.Item("Time_Stamp")))
            newStruct.REApprovalCondition(counter).UserID = Convert.ToString(dr.Item("User_ID"))
            counter += 1
        Next
        ds = Nothing
        ds = New DataSet()
        ' Reset again so the SC array starts at index 0.
        counter = 0

        strSet = New PermitApprovalConditionDC
        ds = strSet.LoadRecords(strJobNumber, strCRNumber, strUserID, "SCA")
        strSet = Nothing
        ReDim newStruct.SCApprovalCondition(ds.Tables(0).Rows.Count - 1)
        For Each dr As DataRow In ds.Tables(0).Rows
            newStruct.SCApprovalCondition(counter).AgencyCode = Convert.ToString(dr.Item("Agency_Code"))
            newStruct.SCApprovalCondition(counter).ConditionCode = Convert.ToString(dr.Item("Condition_Code"))
            newStruct.SCApprovalCondition(counter).CompleteIndicator = Convert.ToBoolean(dr.Item("Complete_Indicator"))
            newStruct.SCApprovalCondition(counter).ConditionCodeDescription1 = Convert.ToString(dr.Item("Condition_Code_Description_1"))
            newStruct.SCApprovalCondition(counter).ConditionCodeDescription2 = Convert.ToString(dr.Item("Condition_Code_Description_2"))
            newStruct.SCApprovalCondition(counter).ConditionCodeDescription3 = Convert.ToString(dr.Item("Condition_Code_Description_3"))
            newStruct.SCApprovalCondition(counter).ConditionCodeDescription4 = Convert.ToString(dr.Item("Condition_Code_Description_4"))
            newStruct.SCApprovalCondition(counter).ConditionCodeDescription5 = Convert.ToString(dr.Item("Condition_Code_Description_5"))
            newStruct.SCApprovalCondition(counter).ConditionCodeDescription6 = Convert.ToString(dr.Item("Condition_Code_Description_6"))
            newStruct.SCApprovalCondition(counter).ConditionCodeDescription7 = Convert.ToString(dr.Item("Condition_Code_Description_7"))
            newStruct.SCApprovalCondition(counter).ConditionType = Convert.ToString(dr.Item("Condition_Type"))
            newStruct.SCApprovalCondition(counter).CRNumber = Convert.ToString(dr.Item("CR_Number"))
            newStruct.SCApprovalCondition(counter).JobNumber = Convert.ToString(dr.Item("Job_Number"))
            newStruct.SCApprovalCondition(counter).SequenceNumber = Convert.ToInt32(dr.Item("Sequence_Number"))
            newStruct.SCApprovalCondition(counter).TaskID = Convert.ToString(dr.Item("Task_ID"))
            newStruct.SCApprovalCondition(counter).TimeStamp = If(IsDBNull(dr.Item("Time_Stamp")), CalnoRixConstant.MinDate, Convert.ToDateTime(dr.Item("Time_Stamp")))
            newStruct.SCApprovalCondition(counter).UserID = Convert.ToString(dr.Item("User_ID"))
            counter += 1
        Next
        ds = Nothing
        ds = New DataSet()
        counter = 0


        Return newStruct
    End Function

#End Region

End Class
