#Region " Option Statements "

Option Explicit On
Option Strict On

#End Region

#Region " Imports Statements "

Imports QuareVel.DC.Interfaces
Imports QuareVel.DC.Enumerations
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports TradEConnectShared
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports QuareVel.Shared.Enumerations

#End Region

#Region " PermitDC Class "

Partial Public Class PermitDC
    Inherits MarshalByRefObject
    Implements IPermit

#Region " Class Level Variable Declarations "

#End Region

#Region " Data Object Code "

#Region " Database Operations "

#Region " Load Function "

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Loads the permit form information from the database using the given criteria.
    ''' </summary>
    ''' <param name="tr">The sqltransaction object to query against</param>
    ''' <param name="strJobNumber">The business' job number to query</param>
    ''' <param name="strCRNumber">The facility identifier to query</param>
    ''' <param name="strUserID">The user id to query</param>
    ''' <returns>structPermit object</returns>
    ''' --------------------------------------------------------------------------------
    <System.CLSCompliant(False)> _
    Public Function Load(ByVal tr As System.Data.SqlClient.SqlTransaction, _
    ByVal strJobNumber As String, _
    ByVal strCRNumber As String, _
    ByVal strUserID As String) As structPermit Implements IPermit.Load
        Dim sqlCmd As New System.Data.SqlClient.SqlCommand
        Dim sqlDa As New System.Data.SqlClient.SqlDataAdapter(sqlCmd)
        Dim ds As New System.Data.DataSet
        Dim iRecordCount As Integer
        Dim i As IPermitApprovalCondition   'permitapprovalconditionDC
        Dim clsReturnStructure As New structPermit

        Try
            With sqlCmd
                ' ADO.NET refuses to run a command on a connection with an open local
                ' transaction unless the command names that transaction. The caller owns tr
                ' and must keep it and its connection open for the call.
                .Connection = tr.Connection
                .Transaction = tr

                ' Retrieve records
                .CommandText = "SELECT * FROM TTEC_TED_PERMIT WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                'add parameters
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            ' WITH(NOLOCK) lets this read skip locks held by other transactions, so it can
            ' return rows they have not committed. Fill adds the result as the first table of
            ' ds. A Nothing argument is sent as a parameter with no value, which SQL Server
            ' rejects with an error caught below.
            sqlDa.Fill(ds)
            sqlCmd = Nothing

        Catch sqlex As System.Data.SqlClient.SqlException
            ' Logged and rethrown: the caller shows the error and rolls back tr.

            ' Only members of the local Administrators role get the extra LogNoPrompt entry,
            ' while ErrorDatabase.LogException below runs for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                'Invoke the exception event and let the end user log the exception.
                Call CalnoRixExceptionEvent.LogNoPrompt(sqlex)
            End If

            'log the exception information.
            Call ErrorDatabase.LogException(sqlex)
            Throw

        Catch ex As Exception

            Throw ex

        End Try

        ' Only the first matching row is read, and any other rows with the same job, facility
        ' and user are ignored. With no match, the structure keeps the values it had from New,
        ' and the condition loads below still run.
        If ds.Tables(0).Rows.Count > 0 Then
            With ds.Tables(0).Rows(0)
                ' Convert.ToString returns an empty string for DBNull, so null text columns
                ' come back as "" without an IsDBNull check.
                clsReturnStructure.JobNumber = Convert.ToString(.Item("Job_Number"))
                clsReturnStructure.CRNumber = Convert.ToString(.Item("CR_Number"))
                clsReturnStructure.UserID = Convert.ToString(.Item("User_ID"))
                clsReturnStructure.PermitNumber = Convert.ToString(.Item("Permit_Number"))

                clsReturnStructure.CertificateNumber = Convert.ToString(.Item("Certificate_Number"))
                ' A null date is stored as CalnoRixConstant.MinDate, so callers test for that
                ' value to know the date was never set. The same rule applies to every date
                ' column below.
                If IsDBNull(.Item("Permit_Approval_Date")) = True Then
                    clsReturnStructure.PermitApprovalDate = CalnoRixConstant.MinDate
                Else
                    clsReturnStructure.PermitApprovalDate = Convert.ToDateTime(.Item("Permit_Approval_Date"))
                End If

                If IsDBNull(.Item("Certificate_Approval_Date")) = True Then
                    clsReturnStructure.CertificateApprovalDate = CalnoRixConstant.MinDate
                Else
                    clsReturnStructure.CertificateApprovalDate = Convert.ToDateTime(.Item("Certificate_Approval_Date"))
                End If

                If IsDBNull(.Item("Original_Approval_Date")) = True Then
                    clsReturnStructure.OriginalApprovalDate = CalnoRixConstant.MinDate
                Else
                    clsReturnStructure.OriginalApprovalDate = Convert.ToDateTime(.Item("Original_Approval_Date"))
                End If

                If IsDBNull(.Item("Permit_Validity_Start_Date")) = True Then
                    clsReturnStructure.PermitValidityStartDate = CalnoRixConstant.MinDate
                Else
                    clsReturnStructure.PermitValidityStartDate = Convert.ToDateTime(.Item("Permit_Validity_Start_Date"))
                End If

                If IsDBNull(.Item("Permit_Validity_End_Date")) = True Then
                    clsReturnStructure.PermitValidityEndDate = CalnoRixConstant.MinDate
                Else
                    clsReturnStructure.PermitValidityEndDate = Convert.ToDateTime(.Item("Permit_Validity_End_Date"))
                End If

                If IsDBNull(.Item("CA_Approval_Date_Time")) = True Then
                    clsReturnStructure.CAApprovalDateTime = CalnoRixConstant.MinDate
                Else
                    clsReturnStructure.CAApprovalDateTime = Convert.ToDateTime(.Item("CA_Approval_Date_Time"))
                End If

                If IsDBNull(.Item("Permit_Approval_Date_Time")) = True Then
                    clsReturnStructure.PermitApprovalDateTime = CalnoRixConstant.MinDate
                Else
                    clsReturnStructure.PermitApprovalDateTime = Convert.ToDateTime(.Item("Permit_Approval_Date_Time"))
                End If

                ' A null flag reads as not complete.
                If IsDBNull(.Item("Complete_Indicator")) = True Then
                    clsReturnStructure.CompleteIndicator = False
                Else
                    clsReturnStructure.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If

                clsReturnStructure.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) = True Then
                    clsReturnStructure.TimeStamp = CalnoRixConstant.MinDate
                Else
                    clsReturnStructure.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        ds = Nothing

        'load the approval condition tables
        System.Diagnostics.Debug.WriteLine("at FeeMessageDC:Load b4 CAA")
        ' iRecordCount is the write index into the current condition array and is reset to 0
        ' before each category.
        iRecordCount = 0
        i = New PermitApprovalConditionDC
        ' The fourth argument picks the condition category. "CAA" rows fill
        ' CAApprovalCondition, "REF" rows fill REApprovalCondition and "SCA" rows fill
        ' SCApprovalCondition.
        ds = i.LoadRecords(strJobNumber, strCRNumber, strUserID, "CAA")
        i = Nothing

        ' The upper bound is the row count minus one, so 3 rows give indices 0 to 2. With 0
        ' rows the bound is -1 and the array is empty rather than Nothing.
        ReDim clsReturnStructure.CAApprovalCondition(0 To ds.Tables(0).Rows.Count - 1)

        ' Each row fills the element at iRecordCount. The index must advance exactly once per
        ' row to stay in step with the ReDim size.
        For Each dr As DataRow In ds.Tables(0).Rows
            With dr
                clsReturnStructure.CAApprovalCondition(iRecordCount).AgencyCode = Convert.ToString(.Item("Agency_Code"))
                clsReturnStructure.CAApprovalCondition(iRecordCount).ConditionCode = Convert.ToString(.Item("Condition_Code"))
                ' Convert.ToBoolean and ToInt32 throw InvalidCastException on DBNull. So
                ' Complete_Indicator and Sequence_Number must never be null in condition rows,
                ' unlike the permit row above, where nulls are mapped to defaults. A null
                ' Time_Stamp becomes CalnoRixConstant.MinDate.
                clsReturnStructure.CAApprovalCondition(iRecordCount).CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                clsReturnStructure.CAApprovalCondition(iRecordCount).ConditionCodeDescription1 = Convert.ToString(.Item("Condition_Code_Description_1"))
                clsReturnStructure.CAApprovalCondition(iRecordCount).ConditionCodeDescription2 = Convert.ToString(.Item("Condition_Code_Description_2"))
                clsReturnStructure.CAApprovalCondition(iRecordCount).ConditionCodeDescription3 = Convert.ToString(.Item("Condition_Code_Description_3"))
                clsReturnStructure.CAApprovalCondition(iRecordCount).ConditionCodeDescription4 = Convert.ToString(.Item("Condition_Code_Description_4"))
                clsReturnStructure.CAApprovalCondition(iRecordCount).ConditionCodeDescription5 = Convert.ToString(.Item("Condition_Code_Description_5"))
                clsReturnStructure.CAApprovalCondition(iRecordCount).ConditionCodeDescription6 = Convert.ToString(.Item("Condition_Code_Description_6"))
                clsReturnStructure.CAApprovalCondition(iRecordCount).ConditionCodeDescription7 = Convert.ToString(.Item("Condition_Code_Description_7"))
                clsReturnStructure.CAApprovalCondition(iRecordCount).ConditionType = Convert.ToString(.Item("Condition_Type"))
                clsReturnStructure.CAApprovalCondition(iRecordCount).CRNumber = Convert.ToString(.Item("CR_Number"))
                clsReturnStructure.CAApprovalCondition(iRecordCount).JobNumber = Convert.ToString(.Item("Job_Number"))
                clsReturnStructure.CAApprovalCondition(iRecordCount).SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                clsReturnStructure.CAApprovalCondition(iRecordCount).TaskID = Convert.ToString(.Item("Task_ID"))
                clsReturnStructure.CAApprovalCondition(iRecordCount).TimeStamp = If(IsDBNull(.Item("Time_Stamp")), CalnoRixConstant.MinDate, Convert.ToDateTime(.Item("Time_Stamp")))
                clsReturnStructure.CAApprovalCondition(iRecordCount).UserID = Convert.ToString(.Item("User_ID"))
            End With

            iRecordCount += 1
        Next

        ds = Nothing
        ds = New DataSet
        iRecordCount = 0
        System.Diagnostics.Debug.WriteLine("at FeeMessageDC:Load b4 REF")
        i = New PermitApprovalConditionDC
        ds = i.LoadRecords(strJobNumber, strCRNumber, strUserID, "REF")
        i = Nothing

        ReDim clsReturnStructure.REApprovalCondition(0 To ds.Tables(0).Rows.Count - 1)

        For Each dr As DataRow In ds.Tables(0).Rows
            With dr
                clsReturnStructure.REApprovalCondition(iRecordCount).AgencyCode = Convert.ToString(.Item("Agency_Code"))
                clsReturnStructure.REApprovalCondition(iRecordCount).ConditionCode = Convert.ToString(.Item("Condition_Code"))
                clsReturnStructure.REApprovalCondition(iRecordCount).CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                clsReturnStructure.REApprovalCondition(iRecordCount).ConditionCodeDescription1 = Convert.ToString(.Item("Condition_Code_Description_1"))
                clsReturnStructure.REApprovalCondition(iRecordCount).ConditionCodeDescription2 = Convert.ToString(.Item("Condition_Code_Description_2"))
                clsReturnStructure.REApprovalCondition(iRecordCount).ConditionCodeDescription3 = Convert.ToString(.Item("Condition_Code_Description_3"))
                clsReturnStructure.REApprovalCondition(iRecordCount).ConditionCodeDescription4 = Convert.ToString(.Item("Condition_Code_Description_4"))
                clsReturnStructure.REApprovalCondition(iRecordCount).ConditionCodeDescription5 = Convert.ToString(.Item("Condition_Code_Description_5"))
                clsReturnStructure.REApprovalCondition(iRecordCount).ConditionCodeDescription6 = Convert.ToString(.Item("Condition_Code_Description_6"))
                clsReturnStructure.REApprovalCondition(iRecordCount).ConditionCodeDescription7 = Convert.ToString(.Item("Condition_Code_Description_7"))
                clsReturnStructure.REApprovalCondition(iRecordCount).ConditionType = Convert.ToString(.Item("Condition_Type"))
                clsReturnStructure.REApprovalCondition(iRecordCount).CRNumber = Convert.ToString(.Item("CR_Number"))
                clsReturnStructure.REApprovalCondition(iRecordCount).JobNumber = Convert.ToString(.Item("Job_Number"))
                clsReturnStructure.REApprovalCondition(iRecordCount).SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                clsReturnStructure.REApprovalCondition(iRecordCount).TaskID = Convert.ToString(.Item("Task_ID"))
                clsReturnStructure.REApprovalCondition(iRecordCount).TimeStamp = If(IsDBNull(.Item("Time_Stamp")), CalnoRixConstant.MinDate, Convert.ToDateTime(.Item("Time_Stamp")))
                clsReturnStructure.REApprovalCondition(iRecordCount).UserID = Convert.ToString(.Item("User_ID"))
            End With

            iRecordCount += 1
        Next

        ds = Nothing
        ds = New DataSet
        iRecordCount = 0
        System.Diagnostics.Debug.WriteLine("at FeeMessageDC:Load b4 SCA")
        i = New PermitApprovalConditionDC
        ds = i.LoadRecords(strJobNumber, strCRNumber, strUserID, "SCA")
        i = Nothing

        ReDim clsReturnStructure.SCApprovalCondition(0 To ds.Tables(0).Rows.Count - 1)

        For Each dr As DataRow In ds.Tables(0).Rows
            With dr
                clsReturnStructure.SCApprovalCondition(iRecordCount).AgencyCode = Convert.ToString(.Item("Agency_Code"))
                clsReturnStructure.SCApprovalCondition(iRecordCount).ConditionCode = Convert.ToString(.Item("Condition_Code"))
                clsReturnStructure.SCApprovalCondition(iRecordCount).CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                clsReturnStructure.SCApprovalCondition(iRecordCount).ConditionCodeDescription1 = Convert.ToString(.Item("Condition_Code_Description_1"))
                clsReturnStructure.SCApprovalCondition(iRecordCount).ConditionCodeDescription2 = Convert.ToString(.Item("Condition_Code_Description_2"))
                clsReturnStructure.SCApprovalCondition(iRecordCount).ConditionCodeDescription3 = Convert.ToString(.Item("Condition_Code_Description_3"))
                clsReturnStructure.SCApprovalCondition(iRecordCount).ConditionCodeDescription4 = Convert.ToString(.Item("Condition_Code_Description_4"))
                clsReturnStructure.SCApprovalCondition(iRecordCount).ConditionCodeDescription5 = Convert.ToString(.Item("Condition_Code_Description_5"))
                clsReturnStructure.SCApprovalCondition(iRecordCount).ConditionCodeDescription6 = Convert.ToString(.Item("Condition_Code_Description_6"))
                clsReturnStructure.SCApprovalCondition(iRecordCount).ConditionCodeDescription7 = Convert.ToString(.Item("Condition_Code_Description_7"))
                clsReturnStructure.SCApprovalCondition(iRecordCount).ConditionType = Convert.ToString(.Item("Condition_Type"))
                clsReturnStructure.SCApprovalCondition(iRecordCount).CRNumber = Convert.ToString(.Item("CR_Number"))
                clsReturnStructure.SCApprovalCondition(iRecordCount).JobNumber = Convert.ToString(.Item("Job_Number"))
                clsReturnStructure.SCApprovalCondition(iRecordCount).SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                clsReturnStructure.SCApprovalCondition(iRecordCount).TaskID = Convert.ToString(.Item("Task_ID"))
                clsReturnStructure.SCApprovalCondition(iRecordCount).TimeStamp = If(IsDBNull(.Item("Time_Stamp")), CalnoRixConstant.MinDate, Convert.ToDateTime(.Item("Time_Stamp")))
                clsReturnStructure.SCApprovalCondition(iRecordCount).UserID = Convert.ToString(.Item("User_ID"))
            End With

            iRecordCount += 1
        Next

        ds = Nothing
        ds = New DataSet
        iRecordCount = 0

        Return clsReturnStructure
    End Function

#End Region

#End Region

#End Region

End Class

#End Region
