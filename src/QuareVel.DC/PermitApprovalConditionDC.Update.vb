Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports CalnoRix.Utilities
Imports MySql.Data.MySqlClient
Imports TradEConnectDC
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures

Partial Public Class PermitApprovalConditionDC
    Inherits MarshalByRefObject
    Implements IPermitApprovalCondition

#Region " Public methods "

    ''' <summary>
    ''' Copies the condition into this object, then updates its row on its own connection for
    ''' the configured database type. The row is found by the key arguments and
    ''' strConditionType, not by the key fields inside sPermitApprovalCondition. If no row
    ''' matches, nothing is inserted and no error is raised.
    ''' </summary>
    Public Sub Update(
                     ByVal sPermitApprovalCondition As structPermitApprovalCondition,
                     ByRef strJobNumber As String,
                     ByRef strCRNumber As String,
                     ByRef strUserID As String,
                     ByRef intSequenceNumber As Integer,
                     strConditionType As String) Implements IPermitApprovalCondition.Update

        ' this method saves the current object to the database
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()

        ' These copies fill this object's properties. The UPDATE below reads only the non-key
        ' values from them, so the key values and ConditionType copied here do not choose
        ' which row is changed.
        With Me
            .JobNumber = sPermitApprovalCondition.JobNumber
            .CRNumber = sPermitApprovalCondition.CRNumber
            .UserID = sPermitApprovalCondition.UserID
            .SequenceNumber = sPermitApprovalCondition.SequenceNumber
            .ConditionType = sPermitApprovalCondition.ConditionType
            .AgencyCode = sPermitApprovalCondition.AgencyCode
            .ConditionCode = sPermitApprovalCondition.ConditionCode
            .ConditionCodeDescription1 = sPermitApprovalCondition.ConditionCodeDescription1
            .ConditionCodeDescription2 = sPermitApprovalCondition.ConditionCodeDescription2
            .ConditionCodeDescription3 = sPermitApprovalCondition.ConditionCodeDescription3
            .ConditionCodeDescription4 = sPermitApprovalCondition.ConditionCodeDescription4
            .ConditionCodeDescription5 = sPermitApprovalCondition.ConditionCodeDescription5
            .ConditionCodeDescription6 = sPermitApprovalCondition.ConditionCodeDescription6
            .ConditionCodeDescription7 = sPermitApprovalCondition.ConditionCodeDescription7
            .CompleteIndicator = sPermitApprovalCondition.CompleteIndicator
            .TaskID = sPermitApprovalCondition.TaskID
            .TimeStamp = sPermitApprovalCondition.TimeStamp
        End With

        ' The database type must be one of these three values to save anything. Any other
        ' value falls to Case Else.
        Select Case strDatabaseType
            Case "MySQL"
                ' Each call opens a new connection, and this branch closes it after the
                ' update.
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New MySqlConnection(strConnection)
                Dim cmd As New MySqlCommand

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        ' Allows up to 120 seconds. The transaction overloads leave the
                        ' provider's default timeout in place.
                        .CommandTimeout = 120
                        ' The MySQL statement sets Agency_Code, descriptions 1 to 4,
                        ' Complete_Indicator, Task_ID and Time_Stamp only. Condition_Code and
                        ' descriptions 5 to 7 keep their stored values on MySQL.
                        .CommandText = "UPDATE TTEC_TED_PERMIT_APPROVAL_CONDITION SET " &
                                       "Agency_Code = ?Agency_Code, " &
                                       "Condition_Code_Description_1 = ?Condition_Code_Description_1, " &
                                       "Condition_Code_Description_2 = ?Condition_Code_Description_2, " &
                                       "Condition_Code_Description_3 = ?Condition_Code_Description_3, " &
                                       "Condition_Code_Description_4 = ?Condition_Code_Description_4, " &
                                       "Complete_Indicator = ?Complete_Indicator, " &
                                       "Task_ID = ?Task_ID, " &
                                       "Time_Stamp = ?Time_Stamp " &
                                       "WHERE (Job_Number = ?Job_Number " &
                                       "AND CR_Number = ?CR_Number " &
                                       "AND User_ID = ?User_ID " &
                                       "AND Sequence_Number = ?Sequence_Number " &
                                       "AND Condition_Type = ?Condition_Type" &
                                       ")"

                        ' MySqlClient binds parameters by their ?-prefixed names. The order in
                        ' which they are added does not matter.
                        .Parameters.Add("?Agency_Code", Me.AgencyCode)
                        .Parameters.Add("?Condition_Code_Description_1", Me.ConditionCodeDescription1)
                        .Parameters.Add("?Condition_Code_Description_2", Me.ConditionCodeDescription2)
                        .Parameters.Add("?Condition_Code_Description_3", Me.ConditionCodeDescription3)
                        .Parameters.Add("?Condition_Code_Description_4", Me.ConditionCodeDescription4)
                        ' The row's Condition_Type comes from this argument, not from
                        ' sPermitApprovalCondition.ConditionType.
                        .Parameters.Add("?Condition_Type", strConditionType)

                        ' The Boolean is stored as the integer 1 or 0. The column therefore
                        ' holds a number whichever provider is in use.
                        If CompleteIndicator = True Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", Me.TaskID)
                        ' The stored time is the local clock at save time.
                        ' sPermitApprovalCondition.TimeStamp is not written.
                        .Parameters.Add("?Time_Stamp", Date.Now)

                        ' The WHERE key comes from these arguments. If they differ from the
                        ' struct's JobNumber, CRNumber, UserID or SequenceNumber, the row
                        ' named here is the one updated.
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)

                        ' A key that matches no row affects 0 rows. The count is not checked
                        ' and nothing is inserted.
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    cn.Close()

                Catch eSQL As MySqlException
                    ' The Windows built-in Administrators role gets an extra event log entry
                    ' with no prompt. The ErrorDatabase entry below is written for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(eSQL)
                    End If
                    Call ErrorDatabase.LogException(eSQL)
                Catch oEx As Exception
                    ' Any other exception reaches the caller. Database exceptions are handled
                    ' here and do not reach the caller.
                    Throw oEx
                Finally
                    cn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                ' Each call opens a new SQL Server connection, and this branch closes it after
                ' the update.
                Dim cn As New SqlConnection(strConnection)
                Dim cmd As New SqlCommand

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_TED_PERMIT_APPROVAL_CONDITION SET " &
                                       "Agency_Code = @Agency_Code, " &
                                       "Condition_Code = @Condition_Code, " &
                                       "Condition_Code_Description_1 = @Condition_Code_Description_1, " &
                                       "Condition_Code_Description_2 = @Condition_Code_Description_2, " &
                                       "Condition_Code_Description_3 = @Condition_Code_Description_3, " &
                                       "Condition_Code_Description_4 = @Condition_Code_Description_4, " &
                                       "Condition_Code_Description_5 = @Condition_Code_Description_5, " &
                                       "Condition_Code_Description_6 = @Condition_Code_Description_6, " &
                                       "Condition_Code_Description_7 = @Condition_Code_Description_7, " &
                                       "Complete_Indicator = @Complete_Indicator, " &
                                       "Task_ID = @Task_ID, " &
                                       "Time_Stamp = @Time_Stamp " &
                                       "WHERE (Job_Number = @Job_Number " &
                                       "AND CR_Number = @CR_Number " &
                                       "AND User_ID = @User_ID " &
                                       "AND Sequence_Number = @Sequence_Number " &
                                       "AND Condition_Type = @Condition_Type" &
                                       ")"

                        ' AddWithValue takes each parameter's type from the runtime type of
                        ' the value passed.
                        .Parameters.AddWithValue("@Agency_Code", Me.AgencyCode)
                        .Parameters.AddWithValue("@Condition_Code", Me.ConditionCode)
                        .Parameters.AddWithValue("@Condition_Code_Description_1", Me.ConditionCodeDescription1)
                        .Parameters.AddWithValue("@Condition_Code_Description_2", Me.ConditionCodeDescription2)
                        .Parameters.AddWithValue("@Condition_Code_Description_3", Me.ConditionCodeDescription3)
                        .Parameters.AddWithValue("@Condition_Code_Description_4", Me.ConditionCodeDescription4)
                        .Parameters.AddWithValue("@Condition_Code_Description_5", Me.ConditionCodeDescription5)
                        .Parameters.AddWithValue("@Condition_Code_Description_6", Me.ConditionCodeDescription6)
                        .Parameters.AddWithValue("@Condition_Code_Description_7", Me.ConditionCodeDescription7)
                        If CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .Parameters.AddWithValue("@Condition_Type", strConditionType)

                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    cn.Close()

                Catch eSQL As SqlException
                    ' The field is cleared first so that text from an earlier error cannot be
                    ' shown for this one.
                    mstrErrorMessage = ""
                    ' Looks up user-facing text keyed by the SQL Server error number, for
                    ' example "2627" for error 2627.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", eSQL.Number.ToString())
                    ' When the lookup gives an empty or all-blank string, a generic message is
                    ' shown instead.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' The user sees the message box, and the exception is logged. The
                        ' caller is not told the save failed.
                        MessageBox.Show("Permit Approval Condition - Database SQL General Error.  Error has been logged.", "Update Permit Approval Condition")
                    Else
                        MessageBox.Show("Permit Approval Condition - " & mstrErrorMessage, "Update Permit Approval Condition")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(eSQL)
                    End If
                    Call ErrorDatabase.LogException(eSQL)
                Catch oEx As Exception
                    Throw oEx
                Finally
                    cn.Close()
                End Try
            Case "SQLite"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                ' Each call opens a new SQLite connection, and this branch closes it after the
                ' update.
                Dim cn As New SQLiteConnection(strConnection)
                Dim cmd As New SQLiteCommand

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_TED_PERMIT_APPROVAL_CONDITION SET " &
                                           "Agency_Code = @Agency_Code, " &
                                           "Condition_Code = @Condition_Code, " &
                                           "Condition_Code_Description_1 = @Condition_Code_Description_1, " &
                                           "Condition_Code_Description_2 = @Condition_Code_Description_2, " &
                                           "Condition_Code_Description_3 = @Condition_Code_Description_3, " &
                                           "Condition_Code_Description_4 = @Condition_Code_Description_4, " &
                                           "Condition_Code_Description_5 = @Condition_Code_Description_5, " &
                                           "Condition_Code_Description_6 = @Condition_Code_Description_6, " &
                                           "Condition_Code_Description_7 = @Condition_Code_Description_7, " &
                                           "Complete_Indicator = @Complete_Indicator, " &
                                           "Task_ID = @Task_ID, " &
                                           "Time_Stamp = @Time_Stamp " &
                                           "WHERE (Job_Number = @Job_Number " &
                                           "AND CR_Number = @CR_Number " &
                                           "AND User_ID = @User_ID " &
                                           "AND Sequence_Number = @Sequence_Number " &
                                           "AND Condition_Type = @Condition_Type" &
                                           ")"

                        ' System.Data.SQLite matches @-prefixed parameters by name, so the
                        ' order of adding is free.
                        .Parameters.AddWithValue("@Agency_Code", Me.AgencyCode)
                        .Parameters.AddWithValue("@Condition_Code", Me.ConditionCode)
                        .Parameters.AddWithValue("@Condition_Code_Description_1", Me.ConditionCodeDescription1)
                        .Parameters.AddWithValue("@Condition_Code_Description_2", Me.ConditionCodeDescription2)
                        .Parameters.AddWithValue("@Condition_Code_Description_3", Me.ConditionCodeDescription3)
                        .Parameters.AddWithValue("@Condition_Code_Description_4", Me.ConditionCodeDescription4)
                        .Parameters.AddWithValue("@Condition_Code_Description_5", Me.ConditionCodeDescription5)
                        .Parameters.AddWithValue("@Condition_Code_Description_6", Me.ConditionCodeDescription6)
                        .Parameters.AddWithValue("@Condition_Code_Description_7", Me.ConditionCodeDescription7)
                        If CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .Parameters.AddWithValue("@Condition_Type", strConditionType)

                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    cn.Close()
                Catch eSQL As SQLiteException
                    ' SQLite errors show the provider's own message text. No lookup table is
                    ' used for them.
                    MessageBox.Show("Permit Approval Condition - " & eSQL.Message, "Update Permit Approval Condition")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(eSQL)
                    End If
                    Call ErrorDatabase.LogException(eSQL)
                Catch oEx As Exception
                    Throw oEx
                Finally
                    cn.Close()
                End Try

            ' An unrecognised database type only shows this message. Nothing is saved, and the
            ' caller gets no exception.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

    ''' <summary>
    ''' Same update as the MySQL branch above, but run inside the caller's MySqlTransaction.
    ''' This overload neither opens nor closes the connection, and it does not commit or roll
    ''' back. All of that belongs to the caller.
    ''' </summary>
    <CLSCompliant(False)>
    Public Sub Update(ByVal tr As MySqlTransaction,
                     ByVal sPermitApprovalCondition As structPermitApprovalCondition,
                     ByRef strJobNumber As String,
                     ByRef strCRNumber As String,
                     ByRef strUserID As String,
                     ByRef intSequenceNumber As Integer,
                     strConditionType As String) Implements IPermitApprovalCondition.Update

        ' this method saves the current object to the database

        Dim cmd As New MySqlCommand

        ' These copies fill this object's properties. The WHERE key and Condition_Type still
        ' come from the separate arguments below.
        With Me
            .JobNumber = sPermitApprovalCondition.JobNumber
            .CRNumber = sPermitApprovalCondition.CRNumber
            .UserID = sPermitApprovalCondition.UserID
            .SequenceNumber = sPermitApprovalCondition.SequenceNumber
            .AgencyCode = sPermitApprovalCondition.AgencyCode
            .ConditionCode = sPermitApprovalCondition.ConditionCode
            .ConditionCodeDescription1 = sPermitApprovalCondition.ConditionCodeDescription1
            .ConditionCodeDescription2 = sPermitApprovalCondition.ConditionCodeDescription2
            .ConditionCodeDescription3 = sPermitApprovalCondition.ConditionCodeDescription3
            .ConditionCodeDescription4 = sPermitApprovalCondition.ConditionCodeDescription4
            .ConditionCodeDescription5 = sPermitApprovalCondition.ConditionCodeDescription5
            .ConditionCodeDescription6 = sPermitApprovalCondition.ConditionCodeDescription6
            .ConditionCodeDescription7 = sPermitApprovalCondition.ConditionCodeDescription7
            .CompleteIndicator = sPermitApprovalCondition.CompleteIndicator
            .TaskID = sPermitApprovalCondition.TaskID
            .TimeStamp = sPermitApprovalCondition.TimeStamp
            .ConditionType = sPermitApprovalCondition.ConditionType
        End With

        Try
            With cmd
                ' The command uses the transaction's own connection, which must already be
                ' open. Enlisting the command in tr puts the update in the caller's commit or
                ' rollback.
                .Connection = tr.Connection
                .Transaction = tr

                ' As on the standalone MySQL path, only Agency_Code, descriptions 1 to 4,
                ' Complete_Indicator, Task_ID and Time_Stamp are written.
                .CommandText = "UPDATE TTEC_TED_PERMIT_APPROVAL_CONDITION SET " &
                                   "Agency_Code = ?Agency_Code, " &
                                   "Condition_Code_Description_1 = ?Condition_Code_Description_1, " &
                                   "Condition_Code_Description_2 = ?Condition_Code_Description_2, " &
                                   "Condition_Code_Description_3 = ?Condition_Code_Description_3, " &
                                   "Condition_Code_Description_4 = ?Condition_Code_Description_4, " &
                                   "Complete_Indicator = ?Complete_Indicator, " &
                                   "Task_ID = ?Task_ID, " &
                                   "Time_Stamp = ?Time_Stamp " &
                                   "WHERE (Job_Number = ?Job_Number " &
                                   "AND CR_Number = ?CR_Number " &
                                   "AND User_ID = ?User_ID " &
                                   "AND Sequence_Number = ?Sequence_Number " &
                                   "AND Condition_Type = ?Condition_Type" &
                                   ")"

                .Parameters.Add("?Agency_Code", Me.AgencyCode)
                .Parameters.Add("?Condition_Code_Description_1", Me.ConditionCodeDescription1)
                .Parameters.Add("?Condition_Code_Description_2", Me.ConditionCodeDescription2)
                .Parameters.Add("?Condition_Code_Description_3", Me.ConditionCodeDescription3)
                .Parameters.Add("?Condition_Code_Description_4", Me.ConditionCodeDescription4)
                ' Parameters bind by name, so adding Condition_Type before the SET values has
                ' no effect on the statement.
                .Parameters.Add("?Condition_Type", strConditionType)
                If CompleteIndicator = True Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", Me.TaskID)
                ' The stored time is the local clock at save time, not the incoming TimeStamp.
                .Parameters.Add("?Time_Stamp", Date.Now)

                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)

                ' A key that matches no row changes nothing, and the caller's transaction
                ' carries on.
                .ExecuteNonQuery()
            End With
            cmd = Nothing

        Catch eSQL As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(eSQL)
            End If
            Call ErrorDatabase.LogException(eSQL)
            Throw
        Catch oEx As Exception
            Throw oEx
        End Try
    End Sub

    ''' <summary>
    ''' SQL Server update inside the caller's SqlTransaction. It writes Condition_Code and all
    ''' seven descriptions. The connection and the transaction's commit or rollback belong to
    ''' the caller.
    ''' </summary>
    <CLSCompliant(False)>
    Public Sub Update(
                     ByVal tr As SqlTransaction,
                     ByVal sPermitApprovalCondition As structPermitApprovalCondition,
                     ByRef strJobNumber As String,
                     ByRef strCRNumber As String,
                     ByRef strUserID As String,
                     ByRef intSequenceNumber As Integer,
                     strConditionType As String) Implements IPermitApprovalCondition.Update

        ' this method saves the current object to the database
        Dim cmd As New SqlCommand

        With Me
            .JobNumber = sPermitApprovalCondition.JobNumber
            .CRNumber = sPermitApprovalCondition.CRNumber
            .UserID = sPermitApprovalCondition.UserID
            .SequenceNumber = sPermitApprovalCondition.SequenceNumber
            .AgencyCode = sPermitApprovalCondition.AgencyCode
            .ConditionCode = sPermitApprovalCondition.ConditionCode
            .ConditionCodeDescription1 = sPermitApprovalCondition.ConditionCodeDescription1
            .ConditionCodeDescription2 = sPermitApprovalCondition.ConditionCodeDescription2
            .ConditionCodeDescription3 = sPermitApprovalCondition.ConditionCodeDescription3
            .ConditionCodeDescription4 = sPermitApprovalCondition.ConditionCodeDescription4
            .ConditionCodeDescription5 = sPermitApprovalCondition.ConditionCodeDescription5
            .ConditionCodeDescription6 = sPermitApprovalCondition.ConditionCodeDescription6
            .ConditionCodeDescription7 = sPermitApprovalCondition.ConditionCodeDescription7
            .CompleteIndicator = sPermitApprovalCondition.CompleteIndicator
            .TaskID = sPermitApprovalCondition.TaskID
            .TimeStamp = sPermitApprovalCondition.TimeStamp
            .ConditionType = sPermitApprovalCondition.ConditionType
        End With


        Try
            With cmd
                ' tr.Connection must be open, and it stays open after this method returns.
                .Connection = tr.Connection
                .Transaction = tr
                ' The column list matches the standalone SQL Server branch, so both paths
                ' leave a row in the same state.
                .CommandText = "UPDATE TTEC_TED_PERMIT_APPROVAL_CONDITION SET " &
                               "Agency_Code = @Agency_Code, " &
                               "Condition_Code = @Condition_Code, " &
                               "Condition_Code_Description_1 = @Condition_Code_Description_1, " &
                               "Condition_Code_Description_2 = @Condition_Code_Description_2, " &
                               "Condition_Code_Description_3 = @Condition_Code_Description_3, " &
                               "Condition_Code_Description_4 = @Condition_Code_Description_4, " &
                               "Condition_Code_Description_5 = @Condition_Code_Description_5, " &
                               "Condition_Code_Description_6 = @Condition_Code_Description_6, " &
                               "Condition_Code_Description_7 = @Condition_Code_Description_7, " &
                               "Complete_Indicator = @Complete_Indicator, " &
                               "Task_ID = @Task_ID, " &
                               "Time_Stamp = @Time_Stamp " &
                               "WHERE (Job_Number = @Job_Number " &
                               "AND CR_Number = @CR_Number " &
                               "AND User_ID = @User_ID " &
                               "AND Sequence_Number = @Sequence_Number " &
                               "AND Condition_Type = @Condition_Type" &
                               ")"

                .Parameters.AddWithValue("@Agency_Code", Me.AgencyCode)
                .Parameters.AddWithValue("@Condition_Code", Me.ConditionCode)
                .Parameters.AddWithValue("@Condition_Code_Description_1", Me.ConditionCodeDescription1)
                .Parameters.AddWithValue("@Condition_Code_Description_2", Me.ConditionCodeDescription2)
                .Parameters.AddWithValue("@Condition_Code_Description_3", Me.ConditionCodeDescription3)
                .Parameters.AddWithValue("@Condition_Code_Description_4", Me.ConditionCodeDescription4)
                .Parameters.AddWithValue("@Condition_Code_Description_5", Me.ConditionCodeDescription5)
                .Parameters.AddWithValue("@Condition_Code_Description_6", Me.ConditionCodeDescription6)
                .Parameters.AddWithValue("@Condition_Code_Description_7", Me.ConditionCodeDescription7)
                ' Named parameters let Condition_Type be added here, ahead of the SET values
                ' it does not belong to.
                .Parameters.AddWithValue("@Condition_Type", strConditionType)
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                ' Affects 0 rows when the key does not exist. That outcome is not reported.
                .ExecuteNonQuery()
            End With
            cmd = Nothing

        Catch eSQL As SqlException
            mstrErrorMessage = ""
            ' Uses the same error-number text lookup as the standalone SQL Server branch.
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", eSQL.Number.ToString())
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Permit Approval Condition - Database SQL General Error.  Error has been logged.", "Update Permit Approval Condition")
            Else
                MessageBox.Show("Permit Approval Condition - " & mstrErrorMessage, "Update Permit Approval Condition")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(eSQL)
            End If
            Call ErrorDatabase.LogException(eSQL)
            Throw
        Catch oEx As Exception
            Throw oEx
        End Try

    End Sub

    ''' <summary>
    ''' SQLite update inside the caller's SQLiteTransaction. Its column list matches the SQL
    ''' Server overload. The connection and the transaction's commit or rollback belong to the
    ''' caller.
    ''' </summary>
    <CLSCompliant(False)>
    Public Sub Update(ByVal tr As SQLiteTransaction,
                     ByVal sPermitApprovalCondition As structPermitApprovalCondition,
                     ByRef strJobNumber As String,
                     ByRef strCRNumber As String,
                     ByRef strUserID As String,
                     ByRef intSequenceNumber As Integer,
                     strConditionType As String) Implements IPermitApprovalCondition.Update

        ' this method saves the current object to the database
        Dim cmd As New SQLiteCommand

        With Me
            .JobNumber = sPermitApprovalCondition.JobNumber
            .CRNumber = sPermitApprovalCondition.CRNumber
            .UserID = sPermitApprovalCondition.UserID
            .SequenceNumber = sPermitApprovalCondition.SequenceNumber
            .AgencyCode = sPermitApprovalCondition.AgencyCode
            .ConditionCode = sPermitApprovalCondition.ConditionCode
            .ConditionCodeDescription1 = sPermitApprovalCondition.ConditionCodeDescription1
            .ConditionCodeDescription2 = sPermitApprovalCondition.ConditionCodeDescription2
            .ConditionCodeDescription3 = sPermitApprovalCondition.ConditionCodeDescription3
            .ConditionCodeDescription4 = sPermitApprovalCondition.ConditionCodeDescription4
            .ConditionCodeDescription5 = sPermitApprovalCondition.ConditionCodeDescription5
            .ConditionCodeDescription6 = sPermitApprovalCondition.ConditionCodeDescription6
            .ConditionCodeDescription7 = sPermitApprovalCondition.ConditionCodeDescription7
            .CompleteIndicator = sPermitApprovalCondition.CompleteIndicator
            .TaskID = sPermitApprovalCondition.TaskID
            .TimeStamp = sPermitApprovalCondition.TimeStamp
            .ConditionType = sPermitApprovalCondition.ConditionType
        End With

        Try
            With cmd
                ' tr.Connection must already be open. Assigning tr makes the update part of
                ' the caller's transaction.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_PERMIT_APPROVAL_CONDITION SET " &
                               "Agency_Code = @Agency_Code, " &
                               "Condition_Code = @Condition_Code, " &
                               "Condition_Code_Description_1 = @Condition_Code_Description_1, " &
                               "Condition_Code_Description_2 = @Condition_Code_Description_2, " &
                               "Condition_Code_Description_3 = @Condition_Code_Description_3, " &
                               "Condition_Code_Description_4 = @Condition_Code_Description_4, " &
                               "Condition_Code_Description_5 = @Condition_Code_Description_5, " &
                               "Condition_Code_Description_6 = @Condition_Code_Description_6, " &
                               "Condition_Code_Description_7 = @Condition_Code_Description_7, " &
                               "Complete_Indicator = @Complete_Indicator, " &
                               "Task_ID = @Task_ID, " &
                               "Time_Stamp = @Time_Stamp " &
                               "WHERE (Job_Number = @Job_Number " &
                               "AND CR_Number = @CR_Number " &
                               "AND User_ID = @User_ID " &
                               "AND Sequence_Number = @Sequence_Number " &
                               "AND Condition_Type = @Condition_Type" &
                               ")"

                .Parameters.AddWithValue("@Agency_Code", Me.AgencyCode)
                .Parameters.AddWithValue("@Condition_Code", Me.ConditionCode)
                .Parameters.AddWithValue("@Condition_Code_Description_1", Me.ConditionCodeDescription1)
                .Parameters.AddWithValue("@Condition_Code_Description_2", Me.ConditionCodeDescription2)
                .Parameters.AddWithValue("@Condition_Code_Description_3", Me.ConditionCodeDescription3)
                .Parameters.AddWithValue("@Condition_Code_Description_4", Me.ConditionCodeDescription4)
                .Parameters.AddWithValue("@Condition_Code_Description_5", Me.ConditionCodeDescription5)
                .Parameters.AddWithValue("@Condition_Code_Description_6", Me.ConditionCodeDescription6)
                .Parameters.AddWithValue("@Condition_Code_Description_7", Me.ConditionCodeDescription7)
                .Parameters.AddWithValue("@Condition_Type", strConditionType)
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                ' The stored time is the local clock when this runs. The struct's TimeStamp is
                ' copied to this object but not written.
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch eSQL As SQLiteException
            MessageBox.Show("Permit Approval Condition - " & eSQL.Message, "Update Permit Approval Condition")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(eSQL)
            End If
            Call ErrorDatabase.LogException(eSQL)
            Throw
        Catch oEx As Exception
            Throw oEx
        End Try
    End Sub

#End Region

End Class
