Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports CalnoRix.Utilities
Imports MySql.Data.MySqlClient
Imports QuareVel.Shared.Structures

Partial Public Class PermitApprovalConditionDC
    Inherits MarshalByRefObject

    ''' <summary>
    ''' Reads the approval conditions for one job, change request, user and condition type inside an
    ''' existing SQLite transaction.
    ''' </summary>
    <CLSCompliant(False)>
    Public Function LoadRecords(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strConditionType As String) As DataSet Implements QuareVel.Shared.Interfaces.IPermitApprovalCondition.LoadRecords
        Dim cmd As New SQLiteCommand()
        Dim da As New SQLiteDataAdapter(cmd)
        Dim ds As New DataSet()

        Try
            With cmd
                ' The command runs on the caller's connection and transaction. This method neither
                ' opens, commits nor closes them, so the caller owns their lifetime.
                .Connection = tr.Connection
                .Transaction = tr
                ' All four filters must match exactly. A row whose Condition_Type differs, even
                ' for the same job, change request and user, is not returned.
                .CommandText = "SELECT * FROM TTEC_TED_PERMIT_APPROVAL_CONDITION WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Condition_Type = @Condition_Type)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Condition_Type", strConditionType)
            End With
            ' On success the DataSet holds one table filled from the query. If no rows match, that
            ' table is empty rather than missing.
            da.Fill(ds)
            cmd = Nothing
        Catch ex As SQLiteException
            MessageBox.Show("Permit Approval Condition - " & ex.Message, "Load Permit Approval Condition")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' Inserts one condition row on its own connection, choosing the provider from the configured
    ''' database type. Each call opens and uses a new connection.
    ''' </summary>
    Public Sub Save(ByVal sPermitApprovalCondition As structPermitApprovalCondition) Implements QuareVel.Shared.Interfaces.IPermitApprovalCondition.Save
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()

        ' The insert reads these class members, not the struct, so they keep the last saved values
        ' after the call returns.
        JobNumber = sPermitApprovalCondition.JobNumber
        CRNumber = sPermitApprovalCondition.CRNumber
        UserID = sPermitApprovalCondition.UserID
        SequenceNumber = sPermitApprovalCondition.SequenceNumber
        AgencyCode = sPermitApprovalCondition.AgencyCode
        ConditionCode = sPermitApprovalCondition.ConditionCode
        ConditionCodeDescription1 = sPermitApprovalCondition.ConditionCodeDescription1
        ConditionCodeDescription2 = sPermitApprovalCondition.ConditionCodeDescription2
        ConditionCodeDescription3 = sPermitApprovalCondition.ConditionCodeDescription3
        ConditionCodeDescription4 = sPermitApprovalCondition.ConditionCodeDescription4
        ConditionCodeDescription5 = sPermitApprovalCondition.ConditionCodeDescription5
        ConditionCodeDescription6 = sPermitApprovalCondition.ConditionCodeDescription6
        ConditionCodeDescription7 = sPermitApprovalCondition.ConditionCodeDescription7
        CompleteIndicator = sPermitApprovalCondition.CompleteIndicator
        TaskID = sPermitApprovalCondition.TaskID
        TimeStamp = sPermitApprovalCondition.TimeStamp
        ConditionType = sPermitApprovalCondition.ConditionType

        ' The branch is chosen by the database type read from the registry. Only "MySQL",
        ' "SQLEXPRESS" and "SQLite" match, with exact spelling and case. Any other value writes
        ' nothing and raises no error.
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim conn As New MySqlConnection(strConnString)
                Dim cmd As New MySqlCommand()
                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        ' 120 seconds, in place of the provider's default timeout.
                        .CommandTimeout = 120
                        ' This MySQL insert writes only Condition_Code_Description_1 to _4 and no
                        ' Condition_Code. ConditionCode and descriptions 5 to 7 are copied from
                        ' the struct above but never sent on this path.
                        .CommandText = "INSERT INTO TTEC_TED_PERMIT_APPROVAL_CONDITION ( Job_Number, CR_Number, User_ID, Sequence_Number, Agency_Code, Condition_Code_Description_1, Condition_Code_Description_2, Condition_Code_Description_3, Condition_Code_Description_4, Complete_Indicator, Task_ID, Time_Stamp, Condition_Type) VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Sequence_Number, ?Agency_Code, ?Condition_Code_Description_1, ?Condition_Code_Description_2, ?Condition_Code_Description_3, ?Condition_Code_Description_4, ?Complete_Indicator, ?Task_ID, ?Time_Stamp, ?Condition_Type)"
                        ' MySql.Data binds parameters by their ?-prefixed names, not by position.
                        ' This is why ?Condition_Type can be added ahead of ?Complete_Indicator
                        ' even though the column list has it last.
                        .Parameters.Add("?Job_Number", JobNumber)
                        .Parameters.Add("?CR_Number", CRNumber)
                        .Parameters.Add("?User_ID", UserID)
                        .Parameters.Add("?Sequence_Number", SequenceNumber)
                        .Parameters.Add("?Agency_Code", AgencyCode)
                        .Parameters.Add("?Condition_Code_Description_1", ConditionCodeDescription1)
                        .Parameters.Add("?Condition_Code_Description_2", ConditionCodeDescription2)
                        .Parameters.Add("?Condition_Code_Description_3", ConditionCodeDescription3)
                        .Parameters.Add("?Condition_Code_Description_4", ConditionCodeDescription4)
                        .Parameters.Add("?Condition_Type", ConditionType)
                        ' The Boolean is stored as the integer 1 or 0, not as a provider Boolean.
                        If CompleteIndicator Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)
                        ' The row is stamped with the local clock at insert time. The TimeStamp
                        ' copied from the struct is not written on any path.
                        .Parameters.Add("?Time_Stamp", DateTime.Now)
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    conn.Close()
                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim conn As New SqlConnection(strConnString)
                Dim cmd As New SqlCommand()
                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        ' The SQL Server and SQLite inserts write all seventeen columns, including
                        ' Condition_Code and descriptions 5 to 7. Keep this column list and the
                        ' parameter names below in step.
                        .CommandText = "INSERT INTO TTEC_TED_PERMIT_APPROVAL_CONDITION ( Job_Number, CR_Number, User_ID, Sequence_Number, Agency_Code, Condition_Code_Description_1, Condition_Code_Description_2, Condition_Code_Description_3, Condition_Code_Description_4, Complete_Indicator, Task_ID, Time_Stamp, Condition_Type,Condition_Code,Condition_Code_Description_5,Condition_Code_Description_6,Condition_Code_Description_7) VALUES ( @Job_Number, @CR_Number, @User_ID, @Sequence_Number, @Agency_Code, @Condition_Code_Description_1, @Condition_Code_Description_2, @Condition_Code_Description_3, @Condition_Code_Description_4, @Complete_Indicator, @Task_ID, @Time_Stamp, @Condition_Type,@Condition_Code,@Condition_Code_Description_5,@Condition_Code_Description_6,@Condition_Code_Description_7)"
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@Agency_Code", AgencyCode)
                        .Parameters.AddWithValue("@Condition_Code", ConditionCode)
                        .Parameters.AddWithValue("@Condition_Code_Description_1", ConditionCodeDescription1)
                        .Parameters.AddWithValue("@Condition_Code_Description_2", ConditionCodeDescription2)
                        .Parameters.AddWithValue("@Condition_Code_Description_3", ConditionCodeDescription3)
                        .Parameters.AddWithValue("@Condition_Code_Description_4", ConditionCodeDescription4)
                        .Parameters.AddWithValue("@Condition_Code_Description_5", ConditionCodeDescription5)
                        .Parameters.AddWithValue("@Condition_Code_Description_6", ConditionCodeDescription6)
                        .Parameters.AddWithValue("@Condition_Code_Description_7", ConditionCodeDescription7)
                        .Parameters.AddWithValue("@Condition_Type", ConditionType)
                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    conn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    ' The SQL Server error number is looked up in the message catalogue. For
                    ' example, ex.Number 2627 is passed as the string "2627".
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())
                    ' A blank or whitespace-only lookup result means no catalogue entry exists, so
                    ' the generic text is shown instead.
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("Permit Approval Condition - Database SQL General Error.  Error has been logged.", "Save Permit Approval Condition")
                    Else
                        MessageBox.Show("Permit Approval Condition - " & mstrErrorMessage, "Save Permit Approval Condition")
                    End If
                    ' The detailed exception log is written only when the Windows user is in the
                    ' local Administrators role. ErrorDatabase.LogException runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try

            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim conn As New SQLiteConnection(strConnString)
                Dim cmd As New SQLiteCommand()
                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        ' The column list is the same as the SQL Server insert. SQLite accepts
                        ' @-prefixed named parameters here.
                        .CommandText = "INSERT INTO TTEC_TED_PERMIT_APPROVAL_CONDITION ( Job_Number, CR_Number, User_ID, Sequence_Number, Agency_Code, Condition_Code_Description_1, Condition_Code_Description_2, Condition_Code_Description_3, Condition_Code_Description_4, Complete_Indicator, Task_ID, Time_Stamp, Condition_Type,Condition_Code,Condition_Code_Description_5,Condition_Code_Description_6,Condition_Code_Description_7) VALUES ( @Job_Number, @CR_Number, @User_ID, @Sequence_Number, @Agency_Code, @Condition_Code_Description_1, @Condition_Code_Description_2, @Condition_Code_Description_3, @Condition_Code_Description_4, @Complete_Indicator, @Task_ID, @Time_Stamp, @Condition_Type,@Condition_Code,@Condition_Code_Description_5,@Condition_Code_Description_6,@Condition_Code_Description_7)"
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@Agency_Code", AgencyCode)
                        .Parameters.AddWithValue("@Condition_Code", ConditionCode)
                        .Parameters.AddWithValue("@Condition_Code_Description_1", ConditionCodeDescription1)
                        .Parameters.AddWithValue("@Condition_Code_Description_2", ConditionCodeDescription2)
                        .Parameters.AddWithValue("@Condition_Code_Description_3", ConditionCodeDescription3)
                        .Parameters.AddWithValue("@Condition_Code_Description_4", ConditionCodeDescription4)
                        .Parameters.AddWithValue("@Condition_Code_Description_5", ConditionCodeDescription5)
                        .Parameters.AddWithValue("@Condition_Code_Description_6", ConditionCodeDescription6)
                        .Parameters.AddWithValue("@Condition_Code_Description_7", ConditionCodeDescription7)
                        .Parameters.AddWithValue("@Condition_Type", ConditionType)
                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    conn.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("Permit Approval Condition - " & ex.Message, "Save Permit Approval Condition")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try
        End Select
    End Sub

    <CLSCompliant(False)>
    Public Sub Save(ByVal tr As MySqlTransaction, ByVal sPermitApprovalCondition As structPermitApprovalCondition) Implements QuareVel.Shared.Interfaces.IPermitApprovalCondition.Save
        Dim cmd As New MySqlCommand()

        JobNumber = sPermitApprovalCondition.JobNumber
        CRNumber = sPermitApprovalCondition.CRNumber
        UserID = sPermitApprovalCondition.UserID
        SequenceNumber = sPermitApprovalCondition.SequenceNumber
        AgencyCode = sPermitApprovalCondition.AgencyCode
        ConditionCode = sPermitApprovalCondition.ConditionCode
        ' ConditionType is assigned here and again below. Both come from the same struct field, so
        ' the result is the same.
        ConditionType = sPermitApprovalCondition.ConditionType
        ConditionCodeDescription1 = sPermitApprovalCondition.ConditionCodeDescription1
        ConditionCodeDescription2 = sPermitApprovalCondition.ConditionCodeDescription2
        ConditionCodeDescription3 = sPermitApprovalCondition.ConditionCodeDescription3
        ConditionCodeDescription4 = sPermitApprovalCondition.ConditionCodeDescription4
        ConditionCodeDescription5 = sPermitApprovalCondition.ConditionCodeDescription5
        ConditionCodeDescription6 = sPermitApprovalCondition.ConditionCodeDescription6
        ConditionCodeDescription7 = sPermitApprovalCondition.ConditionCodeDescription7
        CompleteIndicator = sPermitApprovalCondition.CompleteIndicator
        TaskID = sPermitApprovalCondition.TaskID
        TimeStamp = sPermitApprovalCondition.TimeStamp
        ConditionType = sPermitApprovalCondition.ConditionType

        Try
            With cmd
                ' The insert joins the caller's MySQL transaction. Committing or rolling back, and
                ' closing the connection, are left to the caller.
                .Connection = tr.Connection
                .Transaction = tr
                ' Same thirteen-column insert as the non-transactional MySQL path. Condition_Code
                ' and descriptions 5 to 7 are not written.
                .CommandText = "INSERT INTO TTEC_TED_PERMIT_APPROVAL_CONDITION ( Job_Number, CR_Number, User_ID, Sequence_Number, Agency_Code, Condition_Code_Description_1, Condition_Code_Description_2, Condition_Code_Description_3, Condition_Code_Description_4, Complete_Indicator, Task_ID, Time_Stamp, Condition_Type) VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Sequence_Number, ?Agency_Code, ?Condition_Code_Description_1, ?Condition_Code_Description_2, ?Condition_Code_Description_3, ?Condition_Code_Description_4, ?Complete_Indicator, ?Task_ID, ?Time_Stamp, ?Condition_Type)"
                .Parameters.Add("?Job_Number", JobNumber)
                .Parameters.Add("?CR_Number", CRNumber)
                .Parameters.Add("?User_ID", UserID)
                .Parameters.Add("?Sequence_Number", SequenceNumber)
                .Parameters.Add("?Agency_Code", AgencyCode)
                .Parameters.Add("?Condition_Code_Description_1", ConditionCodeDescription1)
                .Parameters.Add("?Condition_Code_Description_2", ConditionCodeDescription2)
                .Parameters.Add("?Condition_Code_Description_3", ConditionCodeDescription3)
                .Parameters.Add("?Condition_Code_Description_4", ConditionCodeDescription4)
                .Parameters.Add("?Condition_Type", ConditionType)
                If CompleteIndicator Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                .Parameters.Add("?Time_Stamp", DateTime.Now)
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch ex As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    <CLSCompliant(False)>
    Public Sub Save(ByVal tr As SqlTransaction, ByVal sPermitApprovalCondition As structPermitApprovalCondition) Implements QuareVel.Shared.Interfaces.IPermitApprovalCondition.Save
        Dim cmd As New SqlCommand()

        JobNumber = sPermitApprovalCondition.JobNumber
        CRNumber = sPermitApprovalCondition.CRNumber
        UserID = sPermitApprovalCondition.UserID
        SequenceNumber = sPermitApprovalCondition.SequenceNumber
        AgencyCode = sPermitApprovalCondition.AgencyCode
        ConditionCode = sPermitApprovalCondition.ConditionCode
        ConditionCodeDescription1 = sPermitApprovalCondition.ConditionCodeDescription1
        ConditionCodeDescription2 = sPermitApprovalCondition.ConditionCodeDescription2
        ConditionCodeDescription3 = sPermitApprovalCondition.ConditionCodeDescription3
        ConditionCodeDescription4 = sPermitApprovalCondition.ConditionCodeDescription4
        ConditionCodeDescription5 = sPermitApprovalCondition.ConditionCodeDescription5
        ConditionCodeDescription6 = sPermitApprovalCondition.ConditionCodeDescription6
        ConditionCodeDescription7 = sPermitApprovalCondition.ConditionCodeDescription7
        CompleteIndicator = sPermitApprovalCondition.CompleteIndicator
        TaskID = sPermitApprovalCondition.TaskID
        TimeStamp = sPermitApprovalCondition.TimeStamp
        ConditionType = sPermitApprovalCondition.ConditionType

        Try
            With cmd
                ' The command must use the transaction's own connection. SqlClient rejects a
                ' command whose Transaction does not belong to its Connection.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_PERMIT_APPROVAL_CONDITION ( Job_Number, CR_Number, User_ID, Sequence_Number, Agency_Code, Condition_Code_Description_1, Condition_Code_Description_2, Condition_Code_Description_3, Condition_Code_Description_4, Complete_Indicator, Task_ID, Time_Stamp, Condition_Type,Condition_Code,Condition_Code_Description_5,Condition_Code_Description_6,Condition_Code_Description_7) VALUES ( @Job_Number, @CR_Number, @User_ID, @Sequence_Number, @Agency_Code, @Condition_Code_Description_1, @Condition_Code_Description_2, @Condition_Code_Description_3, @Condition_Code_Description_4, @Complete_Indicator, @Task_ID, @Time_Stamp, @Condition_Type,@Condition_Code,@Condition_Code_Description_5,@Condition_Code_Description_6,@Condition_Code_Description_7)"
                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@Agency_Code", AgencyCode)
                .Parameters.AddWithValue("@Condition_Code", ConditionCode)
                .Parameters.AddWithValue("@Condition_Code_Description_1", ConditionCodeDescription1)
                .Parameters.AddWithValue("@Condition_Code_Description_2", ConditionCodeDescription2)
                .Parameters.AddWithValue("@Condition_Code_Description_3", ConditionCodeDescription3)
                .Parameters.AddWithValue("@Condition_Code_Description_4", ConditionCodeDescription4)
                .Parameters.AddWithValue("@Condition_Code_Description_5", ConditionCodeDescription5)
                .Parameters.AddWithValue("@Condition_Code_Description_6", ConditionCodeDescription6)
                .Parameters.AddWithValue("@Condition_Code_Description_7", ConditionCodeDescription7)
                .Parameters.AddWithValue("@Condition_Type", ConditionType)
                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch ex As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())
            If Len(mstrErrorMessage.Trim()) = 0 Then
                MessageBox.Show("Permit Approval Condition - Database SQL General Error.  Error has been logged.", "Save Permit Approval Condition")
            Else
                MessageBox.Show("Permit Approval Condition - " & mstrErrorMessage, "Save Permit Approval Condition")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
