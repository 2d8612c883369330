Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Interfaces
Imports TradEConnectDC
Imports CalnoRix.Utilities

Partial Public Class StatusMessageDC
    Inherits MarshalByRefObject
    Implements IStatusMessage

#Region "Update methods"
    ''' <summary>
    ''' Updates the current record object in the database based on JobNumber, CRNumber, UserID, and SequenceNumber primary key values
    ''' </summary>
    ''' <param name="tr">A SQLiteTransaction representing a safety net for rolling back inserts, updates, and deletions that represent the atomic unit of work.</param>
    ''' <param name="sStatusMessage">Structure representing the database record represented by this object</param>
    ''' <param name="strJobNumber">The key value (pass by reference)</param>
    ''' <param name="strCRNumber">The key value (pass by reference)</param>
    ''' <param name="strUserID">The key value (pass by reference)</param>
    ''' <param name="intSequenceNumber">The key value (pass by reference)</param>
    ''' <remarks>The object state is preserved to provide some identifying information.</remarks>
    <CLSCompliant(False)> _
    Public Overloads Sub Update(ByVal tr As SQLiteTransaction, ByVal sStatusMessage As structStatusMessage, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer) Implements IStatusMessage.Update
        ' Runs on the caller's transaction and connection and never commits or rolls back, so the
        ' caller decides whether the change stays.
        Dim sqltCommand As New SQLiteCommand

        ' The object's fields take the new values before the command runs, so they hold them even
        ' when the UPDATE fails or matches no row.
        Me.JobNumber = sStatusMessage.JobNumber
        Me.CRNumber = sStatusMessage.CRNumber
        Me.UserID = sStatusMessage.UserID
        Me.SequenceNumber = sStatusMessage.SequenceNumber
        Me.StatusType = sStatusMessage.StatusType
        Me.ErrorID = sStatusMessage.ErrorID
        Me.ConditionCode = sStatusMessage.ConditionCode
        Me.MessageDescription1 = sStatusMessage.MessageDescription1
        Me.MessageDescription2 = sStatusMessage.MessageDescription2
        Me.ErrorSequence = sStatusMessage.ErrorSequence
        Me.ErrorTrace1 = sStatusMessage.ErrorTrace1
        Me.ErrorTrace2 = sStatusMessage.ErrorTrace2
        Me.ErrorTrace3 = sStatusMessage.ErrorTrace3
        Me.CompleteIndicator = sStatusMessage.CompleteIndicator
        Me.TaskID = sStatusMessage.TaskID
        Me.TimeStamp = sStatusMessage.TimeStamp

        Me.StatusMessageDetail = sStatusMessage.StatusMessageDetail

        Try
            With sqltCommand
                .Connection = tr.Connection
                .Transaction = tr
                ' The row is matched by the four key parameters, not by the key fields of
                ' sStatusMessage. A key that matches no row is not an error: nothing changes and
                ' nothing is reported.
                .CommandText = "UPDATE TTEC_TED_STATUS_MESSAGE " & _
                               "SET Status_Type = @Status_Type, Error_ID = @Error_ID, Message_Description_1 = @Message_Description_1, Message_Description_2 = @Message_Description_2, Error_Sequence = @Error_Sequence, Error_Trace_1 = @Error_Trace_1, Error_Trace_2 = @Error_Trace_2, Error_Trace_3 = @Error_Trace_3, Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, Time_Stamp = @Time_Stamp, Condition_Code = @Condition_Code " & _
                               "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Status_Type", Me.StatusType)
                .Parameters.AddWithValue("@Error_ID", Me.ErrorID)
                ' Parameters are bound by name, so their order need not follow the SET list.
                .Parameters.AddWithValue("@Condition_Code", Me.ConditionCode)
                .Parameters.AddWithValue("@Message_Description_1", Me.MessageDescription1)
                .Parameters.AddWithValue("@Message_Description_2", Me.MessageDescription2)
                .Parameters.AddWithValue("@Error_Sequence", Me.ErrorSequence)
                .Parameters.AddWithValue("@Error_Trace_1", Me.ErrorTrace1)
                .Parameters.AddWithValue("@Error_Trace_2", Me.ErrorTrace2)
                .Parameters.AddWithValue("@Error_Trace_3", Me.ErrorTrace3)
                ' The flag is written as 1 or 0.
                If Me.CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If

                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                ' The stored time is the moment of this update. sStatusMessage.TimeStamp only
                ' reaches the object's field.
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                .ExecuteNonQuery()
            End With
            sqltCommand = Nothing
        Catch ex As SQLiteException
            ' SQLite errors are shown and logged here, then rethrown so the caller knows the
            ' update failed.
            MessageBox.Show("Status Message - " & ex.Message, "Update Status Message")
            ' Only administrators get the extra event entry; ErrorDatabase logging happens for
            ' every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "UpdateRecords Methods"
    ''' <summary>Update records contained in a DataSet using the configured database provider</summary>
    ''' <param name="dsStatusMessage">DataSet containing the records to update in the database</param>
    ''' <param name="strJobNumber">The jobnumber for the dataset</param>
    ''' <param name="strCRNumber">The crnumber for the dataset</param>
    ''' <param name="strUserID">The userid for the dataset</param>
    ''' <param name="strErrorMessage">ByRef the error message</param>
    ''' <remarks>
    ''' The methods were organized in this fashion so different provider datasets could be passed to the right method according to our database provider.
    ''' </remarks>
    Public Overloads Function UpdateRecords(ByVal dsStatusMessage As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements IStatusMessage.UpdateRecords
        ' The provider is chosen at run time from configuration. Any value other than the three
        ' cases shows a prompt and returns False, and strErrorMessage is left as the caller passed
        ' it.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim intReturnValue As Integer = 0
        Select Case strDatabaseType
            Case "MySQL"
                Dim conn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim mySqlCmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim mySqlConn As New MySql.Data.MySqlClient.MySqlConnection(conn)
                Dim mySqlTrans As MySql.Data.MySqlClient.MySqlTransaction = Nothing

                strErrorMessage = ""
                ' GetChanges returns a copy holding only changed rows, or Nothing when there are
                ' none. Only the copy is written, so the caller's DataSet keeps its own row states
                ' after this call.
                dsStatusMessage = dsStatusMessage.GetChanges()

                If Not dsStatusMessage Is Nothing Then
                    Try
                        mySqlConn.Open()

                        With mySqlCmd
                            .Connection = mySqlConn
                            ' Timeout in seconds, set on the select command.
                            .CommandTimeout = 120
                            ' The select defines the table and columns from which the command
                            ' builder generates INSERT and UPDATE statements. The result must
                            ' include the table's primary key for UPDATE statements to be built.
                            .CommandText = "SELECT * FROM TTEC_TED_STATUS_MESSAGE " & _
                                "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                            .Parameters.Add("?Job_Number", strJobNumber)
                            .Parameters.Add("?CR_Number", strCRNumber)
                            .Parameters.Add("?User_ID", strUserID)
                        End With

                        Dim adapter As New MySql.Data.MySqlClient.MySqlDataAdapter(mySqlCmd)
                        ' Creating the builder attaches it to the adapter. Without it, Update has
                        ' no commands for added or modified rows. The variable itself is not read
                        ' again.
                        Dim cb As New MySql.Data.MySqlClient.MySqlCommandBuilder(adapter)

                        ' The transaction opens only after the connection is open, and the select
                        ' command must carry it because the builder reads the schema through that
                        ' command during Update.
                        mySqlTrans = mySqlConn.BeginTransaction()
                        mySqlCmd.Transaction = mySqlTrans

                        ' Only modified and added rows are passed, so deleted rows are never sent,
                        ' and only the first table is used. The result counts affected rows. For
                        ' example, two edits and one insert give 3.
                        intReturnValue += adapter.Update(dsStatusMessage.Tables(0).Select("", "", DataViewRowState.ModifiedCurrent Or DataViewRowState.Added))

                        ' A row error rolls back every row of this batch and forces a False
                        ' result.
                        If Not dsStatusMessage.HasErrors Then
                            mySqlTrans.Commit()
                        Else
                            mySqlTrans.Rollback()
                            intReturnValue = 0
                        End If
                    Catch ex As MySql.Data.MySqlClient.MySqlException
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(ex)
                        End If
                        ErrorDatabase.LogException(ex)
                        intReturnValue = 0
                        If mySqlTrans IsNot Nothing Then
                            mySqlTrans.Rollback()
                        End If
                        strErrorMessage = ex.Message
                    Catch ex As Exception
                        intReturnValue = 0
                        If mySqlTrans IsNot Nothing Then
                            mySqlTrans.Rollback()
                        End If
                        strErrorMessage = ex.Message
                    Finally
                        mySqlConn.Close()
                    End Try
                Else
                    ' An empty change set is reported as a failure with this message, and no
                    ' connection is opened.
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case "SQLEXPRESS"
                Dim conn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sqlCmd As New SqlCommand
                Dim sqlConn As New SqlConnection(conn)
                Dim sqlTrans As SqlTransaction = Nothing

                strErrorMessage = ""
                dsStatusMessage = dsStatusMessage.GetChanges()

                If Not dsStatusMessage Is Nothing Then
                    Try
                        sqlConn.Open()

                        With sqlCmd
                            .Connection = sqlConn
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_STATUS_MESSAGE " & _
                                "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End With

                        Dim adapter As New SqlDataAdapter(sqlCmd)
                        Dim cb As New SqlClient.SqlCommandBuilder(adapter)

                        sqlTrans = sqlConn.BeginTransaction()
                        sqlCmd.Transaction = sqlTrans

                        intReturnValue += adapter.Update(dsStatusMessage.Tables(0).Select("", "", DataViewRowState.ModifiedCurrent Or DataViewRowState.Added))

                        If Not dsStatusMessage.HasErrors Then
                            sqlTrans.Commit()
                        Else
                            sqlTrans.Rollback()
                            intReturnValue = 0
                        End If
                    Catch ex As SqlException
                        mstrErrorMessage = ""
                        ' The SQL Server error number selects a prepared message. A blank result
                        ' falls back to the general text.
                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            ' The user sees this text, while strErrorMessage below still receives
                            ' the provider's own message.
                            MessageBox.Show("Status Message - Database SQL General Error.  Error has been logged.", "Update Status Message")
                        Else
                            MessageBox.Show("Status Message - " & mstrErrorMessage, "Update Status Message")
                        End If
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(ex)
                        End If
                        ErrorDatabase.LogException(ex)
                        intReturnValue = 0
                        If sqlTrans IsNot Nothing Then
                            sqlTrans.Rollback()
                        End If
                        strErrorMessage = ex.Message
                    Catch ex As Exception
                        intReturnValue = 0
                        If sqlTrans IsNot Nothing Then
                            sqlTrans.Rollback()
                        End If
                        strErrorMessage = ex.Message
                    Finally
                        sqlConn.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case "SQLite"
                Dim conn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sqltCmd As New SQLiteCommand
                Dim sqltConn As New SQLiteConnection(conn)
                Dim sqltTrans As SQLiteTransaction = Nothing

                strErrorMessage = ""
                dsStatusMessage = dsStatusMessage.GetChanges()

                If Not dsStatusMessage Is Nothing Then
                    Try
                        sqltConn.Open()

                        With sqltCmd
                            .Connection = sqltConn
                            ' Timeout in seconds, as in the other branches.
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_STATUS_MESSAGE " & _
                                "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End With

                        Dim adapter As New SQLiteDataAdapter(sqltCmd)
                        Dim cb As New SQLiteCommandBuilder(adapter)

                        sqltTrans = sqltConn.BeginTransaction()
                        sqltCmd.Transaction = sqltTrans

                        intReturnValue += adapter.Update(dsStatusMessage.Tables(0).Select("", "", DataViewRowState.ModifiedCurrent Or DataViewRowState.Added))

                        If Not dsStatusMessage.HasErrors Then
                            sqltTrans.Commit()
                        Else
                            sqltTrans.Rollback()
                            intReturnValue = 0
                        End If
                    Catch ex As SQLiteException
                        MessageBox.Show("Status Message - " & ex.Message, "Update Status Message")
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(ex)
                        End If
                        ErrorDatabase.LogException(ex)
                        intReturnValue = 0
                        If sqltTrans IsNot Nothing Then
                            sqltTrans.Rollback()
                        End If
                        strErrorMessage = ex.Message
                    Catch ex As Exception
                        intReturnValue = 0
                        If sqltTrans IsNot Nothing Then
                            sqltTrans.Rollback()
                        End If
                        strErrorMessage = ex.Message
                    Finally
                        sqltConn.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case Else
                ' No connection is attempted and the method returns False.
                MessageBox.Show("Please check configuration.")
        End Select

        ' True only when at least one row was written and its transaction committed.
        Return (intReturnValue > 0)
    End Function

    ''' <summary>Update records contained in a DataSet derived from a MySqlCommand object</summary>
    ''' <param name = "tr">A CLSCompliant MySqlTransaction representing a safety net for rolling back inserts, updates, and deletions that represent the atomic unit of work.</param>
    ''' <param name="dsStatusMessage">DataSet containing the records to update in the database</param>
    ''' <param name="strJobNumber">The jobnumber for the dataset</param>
    ''' <param name="strCRNumber">The crnumber for the dataset</param>
    ''' <param name="strUserID">The userid for the dataset</param>
    ''' <param name="strErrorMessage">ByRef the error message</param>
    ''' <remarks>
    ''' The methods were organized in this fashion so different provider datasets could be passed to the right method according to our database provider.
    ''' </remarks>
    <CLSCompliant(False)> _
    Public Overloads Function UpdateRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal dsStatusMessage As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements IStatusMessage.UpdateRecords
        ' Uses the caller's transaction and connection and never commits. On a row error or
        ' exception it rolls back the whole transaction, including work done earlier in it, so the
        ' caller must check the result before committing or using the transaction again.
        Dim mySqlCmd As New MySql.Data.MySqlClient.MySqlCommand
        Dim intReturnValue As Integer = 0

        strErrorMessage = ""
        dsStatusMessage = dsStatusMessage.GetChanges()

        If Not dsStatusMessage Is Nothing Then
            Try
                With mySqlCmd
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_STATUS_MESSAGE " & _
                        "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                    ' MySQL parameters use the ? prefix to match the command text.
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                End With

                Dim adapter As New MySql.Data.MySqlClient.MySqlDataAdapter(mySqlCmd)
                ' The builder must exist before Update to supply the INSERT and UPDATE commands,
                ' as in the configured overload.
                Dim cb As New MySql.Data.MySqlClient.MySqlCommandBuilder(adapter)

                ' Only modified and added rows of the first table are sent. The count is of
                ' affected rows.
                intReturnValue += adapter.Update(dsStatusMessage.Tables(0).Select("", "", DataViewRowState.ModifiedCurrent Or DataViewRowState.Added))

                ' After this rollback the caller's transaction is finished. A success leaves it
                ' open for the caller to commit.
                If dsStatusMessage.HasErrors Then
                    tr.Rollback()
                    intReturnValue = 0
                End If
            Catch ex As MySql.Data.MySqlClient.MySqlException
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)
                intReturnValue = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            Catch ex As Exception
                intReturnValue = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            ' With no changes the transaction is left untouched, yet the result is still False.
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        Return (intReturnValue > 0)
    End Function

    ''' <summary>Update records contained in a DataSet derived from a SqlCommand object</summary>
    ''' <param name = "tr">A CLSCompliant SqlTransaction representing a safety net for rolling back inserts, updates, and deletions that represent the atomic unit of work.</param>
    ''' <param name="dsStatusMessage">DataSet containing the records to update in the database</param>
    ''' <param name="strJobNumber">The jobnumber for the dataset</param>
    ''' <param name="strCRNumber">The crnumber for the dataset</param>
    ''' <param name="strUserID">The userid for the dataset</param>
    ''' <param name="strErrorMessage">ByRef the error message</param>
    ''' <remarks>
    ''' The methods were organized in this fashion so different provider datasets could be passed to the right method according to our database provider.
    ''' </remarks>
    <CLSCompliant(False)> _
    Public Overloads Function UpdateRecords(ByVal tr As SqlClient.SqlTransaction, ByVal dsStatusMessage As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements IStatusMessage.UpdateRecords
        ' Uses the caller's transaction and never commits. Any failure rolls back the caller's
        ' whole transaction, including earlier work in it.
        Dim sqlCmd As New SqlCommand
        Dim intReturnValue As Integer = 0

        strErrorMessage = ""
        dsStatusMessage = dsStatusMessage.GetChanges()

        If Not dsStatusMessage Is Nothing Then
            Try
                With sqlCmd
                    .Connection = tr.Connection
                    ' The select command must carry the transaction, because SQL Server rejects
                    ' commands on a connection with a pending transaction unless they are enlisted
                    ' in it.
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_STATUS_MESSAGE " & _
                        "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With

                Dim adapter As New SqlDataAdapter(sqlCmd)
                ' Creating the builder is what gives the adapter its generated INSERT and UPDATE
                ' commands.
                Dim cb As New SqlClient.SqlCommandBuilder(adapter)

                intReturnValue += adapter.Update(dsStatusMessage.Tables(0).Select("", "", DataViewRowState.ModifiedCurrent Or DataViewRowState.Added))

                If dsStatusMessage.HasErrors Then
                    tr.Rollback()
                    intReturnValue = 0
                End If
            Catch ex As SqlException
                mstrErrorMessage = ""
                ' The prepared message is looked up by error number and shown to the user.
                ' strErrorMessage still gets the provider text.
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Status Message - Database SQL General Error.  Error has been logged.", "Update Status Message")
                Else
                    MessageBox.Show("Status Message - " & mstrErrorMessage, "Update Status Message")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)
                intReturnValue = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            Catch ex As Exception
                intReturnValue = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        ' True only when rows were written and the transaction was not rolled back here.
        Return (intReturnValue > 0)
    End Function

    ''' <summary>Update records contained in a DataSet derived from a SQLiteCommand object</summary>
    ''' <param name = "tr">A CLSCompliant SQLiteTransaction representing a safety net for rolling back inserts, updates, and deletions that represent the atomic unit of work.</param>
    ''' <param name="dsStatusMessage">DataSet containing the records to update in the database</param>
    ''' <param name="strJobNumber">The jobnumber for the dataset</param>
    ''' <param name="strCRNumber">The crnumber for the dataset</param>
    ''' <param name="strUserID">The userid for the dataset</param>
    ''' <param name="strErrorMessage">ByRef the error message</param>
    ''' <remarks>
    ''' The methods were organized in this fashion so different provider datasets could be passed to the right method according to our database provider.
    ''' </remarks>
    <CLSCompliant(False)> _
    Public Overloads Function UpdateRecords(ByVal tr As SQLiteTransaction, ByVal dsStatusMessage As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements IStatusMessage.UpdateRecords
        ' Uses the caller's transaction and never commits. A row error or exception rolls back the
        ' caller's whole transaction.
        Dim sqltCmd As New SQLiteCommand
        Dim intReturnValue As Integer = 0

        strErrorMessage = ""
        dsStatusMessage = dsStatusMessage.GetChanges()

        If Not dsStatusMessage Is Nothing Then
            Try
                With sqltCmd
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_STATUS_MESSAGE " & _
                        "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With

                Dim adapter As New SQLiteDataAdapter(sqltCmd)
                ' Creating the builder is what gives the adapter its generated INSERT and UPDATE
                ' commands.
                Dim cb As New SQLiteCommandBuilder(adapter)

                ' Only modified and added rows of the first table are sent. Deleted rows stay in
                ' the database.
                intReturnValue += adapter.Update(dsStatusMessage.Tables(0).Select("", "", DataViewRowState.ModifiedCurrent Or DataViewRowState.Added))

                If dsStatusMessage.HasErrors Then
                    tr.Rollback()
                    intReturnValue = 0
                End If
            Catch ex As SQLiteException
                ' SQLite errors are shown and logged, and the message is also returned through
                ' strErrorMessage.
                MessageBox.Show("Status Message - " & ex.Message, "Update Status Message")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)
                intReturnValue = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            Catch ex As Exception
                intReturnValue = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        ' False covers both failures and an empty change set. Only the failures roll back the
        ' transaction.
        Return (intReturnValue > 0)
    End Function

#End Region

End Class
