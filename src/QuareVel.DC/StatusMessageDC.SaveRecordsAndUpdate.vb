Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports MySql.Data.MySqlClient

Imports CalnoRix.Utilities
Imports QuareVel.Shared.Structures
Imports TradEConnectDC

Partial Public Class StatusMessageDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IStatusMessage

    ''' <summary>
    ''' Holds the text looked up for a SQL Server error number. It is shared by every method in this
    ''' class and overwritten on each failure.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function SaveRecords( _
        ByVal tr As SqlTransaction, _
        ByVal dsStatusMessage As DataSet, _
        ByRef strJobNumber As String, _
        ByRef strCRNumber As String, _
        ByRef strUserID As String, _
        ByRef strErrorMessage As String _
        ) As Boolean Implements QuareVel.Shared.Interfaces.IStatusMessage.SaveRecords

        'Refreshes the DataSet with only changed Records
        Dim cmdSelect As SqlCommand = New SqlCommand
        Dim cmdBuilder As SqlCommandBuilder
        Dim daAdapter As SqlDataAdapter
        Dim i As Integer = 0

        strErrorMessage = ""

        ' GetChanges returns a copy holding only changed rows, or Nothing when there are none. The
        ' caller's DataSet keeps its rows in the Added state even after a successful save.
        dsStatusMessage = dsStatusMessage.GetChanges()
        If dsStatusMessage Is Nothing = False Then

            Try

                With cmdSelect
                    .Connection = tr.Connection
                    .Transaction = tr
                    ' The command builder reads the table and column schema from this query to
                    ' generate the INSERT. The WHERE values do not limit which rows get inserted.
                    .CommandText = "SELECT * FROM TTEC_TED_STATUS_MESSAGE WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With

                daAdapter = New SqlDataAdapter(cmdSelect)
                ' The builder attaches itself to the adapter and supplies its InsertCommand.
                ' Without it, Update has no insert command for the added rows.
                cmdBuilder = New SqlCommandBuilder(daAdapter)

                ' Only rows in the Added state are sent, so modified or deleted rows in the
                ' changes are ignored. For example, 3 added rows and 1 modified row give i = 3.
                i += daAdapter.Update(dsStatusMessage.Tables(0).Select("", "", DataViewRowState.Added))

                ' Any row error rolls back the whole transaction and reports False even though
                ' rows were sent. strErrorMessage stays empty in this case.
                If dsStatusMessage.HasErrors Then
                    tr.Rollback()
                    i = 0
                End If

            Catch sqlError As SqlException
                'Status Message might fail for each instance

                mstrErrorMessage = ""

                ' Maps the SQL Server error number to a message. An empty result falls back to the
                ' general text below.
                mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlError.Number.ToString)

                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Status Message - Database SQL General Error.  Error has been logged.", "Save Status Message")
                Else
                    MessageBox.Show("Status Message - " & mstrErrorMessage, "Save Status Message")
                End If

                ' Administrators get an extra log entry; the error database is written for every
                ' user.
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(sqlError)
                End If

                ErrorDatabase.LogException(sqlError)
                i = 0
                tr.Rollback()
                ' The caller receives the raw exception text, not the mapped message shown to the
                ' user.
                strErrorMessage = sqlError.Message

                Exit Try
            Catch ex As Exception

                ' Other exceptions roll back silently: no message box and no log entry.
                i = 0
                tr.Rollback()
                strErrorMessage = ex.Message

                Exit Try
            End Try

        Else

            ' No changes means no rollback; tr remains usable by the caller.
            strErrorMessage = "No changes were contained in the DataSet."

        End If

        Return (i > 0)

    End Function
    ''' <summary>
    ''' SQLite version of the SQL Server SaveRecords, with the same transaction, Added-only and
    ''' return rules.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function SaveRecords( _
        ByVal tr As SQLiteTransaction, _
        ByVal dsStatusMessage As DataSet, _
        ByRef strJobNumber As String, _
        ByRef strCRNumber As String, _
        ByRef strUserID As String, _
        ByRef strErrorMessage As String _
        ) As Boolean Implements QuareVel.Shared.Interfaces.IStatusMessage.SaveRecords

        'Refreshes the DataSet with only changed Records
        Dim cmdSelect As SQLiteCommand = New SQLiteCommand
        Dim cmdBuilder As SQLiteCommandBuilder
        Dim daAdapter As SQLiteDataAdapter
        Dim i As Integer = 0

        strErrorMessage = ""

        dsStatusMessage = dsStatusMessage.GetChanges()
        If dsStatusMessage Is Nothing = False Then

            Try

                With cmdSelect
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_STATUS_MESSAGE WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With

                daAdapter = New SQLiteDataAdapter(cmdSelect)
                cmdBuilder = New SQLiteCommandBuilder(daAdapter)

                ' Only rows in the Added state are inserted, as in the SQL Server version.
                i += daAdapter.Update(dsStatusMessage.Tables(0).Select("", "", DataViewRowState.Added))

                If dsStatusMessage.HasErrors Then
                    tr.Rollback()
                    i = 0
                End If

            Catch sqlError As SQLiteException
                ' SQLite errors show the provider's own message; no number lookup is done.
                MessageBox.Show("Status Message - " & sqlError.Message, "Save Status Message")

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(sqlError)
                End If

                ErrorDatabase.LogException(sqlError)
                i = 0
                tr.Rollback()
                strErrorMessage = sqlError.Message

                Exit Try
            Catch ex As Exception

                i = 0
                tr.Rollback()
                strErrorMessage = ex.Message

                Exit Try
            End Try

        Else

            strErrorMessage = "No changes were contained in the DataSet."

        End If

        Return (i > 0)

    End Function

    ''' <summary>
    ''' Updates one status message row using a connection it opens itself, chosen by the configured
    ''' database type. Rows are matched on the four key parameters passed in, not on the key fields
    ''' of sStatusMessage. If no row matches, nothing changes and no error is raised.
    ''' </summary>
    Public Overloads Sub Update(ByVal sStatusMessage As structStatusMessage, _
                      ByRef strJobNumber As String, _
                      ByRef strCRNumber As String, _
                      ByRef strUserID As String, _
                      ByRef intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IStatusMessage.Update

        Dim cmdMySql As MySqlCommand
        Dim cmnMySql As MySqlConnection
        Dim strMySql As String
        Dim cmdSqlServer As SqlCommand
        Dim cmnSqlServer As SqlConnection
        Dim strSqlServer As String
        Dim cmdSQLite As SQLiteCommand
        Dim cmnSQLite As SQLiteConnection
        Dim strSQLite As String

        ' The type must match "MySQL", "SQLEXPRESS" or "SQLite" exactly; any other value writes
        ' nothing.
        Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        ' The parameters below read these properties, so the copy must happen before the command
        ' is built.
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

        Select Case strDatabaseType
            Case "MySQL"
                strMySql = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                cmnMySql = New MySqlConnection(strMySql)
                cmdMySql = New MySqlCommand
                Try
                    cmnMySql.Open()
                    With cmdMySql
                        .Connection = cmnMySql
                        ' Timeout in seconds.
                        .CommandTimeout = 120
                        ' MySQL uses ?name parameters. This statement does not set Condition_Code,
                        ' so that column keeps its stored value on MySQL.
                        .CommandText = "UPDATE TTEC_TED_STATUS_MESSAGE " & _
                            "SET Status_Type = ?Status_Type, Error_ID = ?Error_ID, Message_Description_1 = ?Message_Description_1, Message_Description_2 = ?Message_Description_2, " & _
                            "Error_Sequence = ?Error_Sequence, Error_Trace_1 = ?Error_Trace_1, Error_Trace_2 = ?Error_Trace_2, Error_Trace_3 = ?Error_Trace_3, " & _
                            "Complete_Indicator = ?Complete_Indicator, Task_ID = ?Task_ID, Time_Stamp = ?Time_Stamp " & _
                            "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
                        .Parameters.Add("?Status_Type", Me.StatusType)
                        .Parameters.Add("?Error_ID", Me.ErrorID)

                        .Parameters.Add("?Message_Description_1", Me.MessageDescription1)
                        .Parameters.Add("?Message_Description_2", Me.MessageDescription2)
                        .Parameters.Add("?Error_Sequence", Me.ErrorSequence)
                        .Parameters.Add("?Error_Trace_1", Me.ErrorTrace1)
                        .Parameters.Add("?Error_Trace_2", Me.ErrorTrace2)
                        .Parameters.Add("?Error_Trace_3", Me.ErrorTrace3)

                        ' The flag is stored as 1 or 0.
                        If Me.CompleteIndicator = True Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If

                        .Parameters.Add("?Task_ID", Me.TaskID)
                        ' The stored time is the time of this update; sStatusMessage.TimeStamp is
                        ' not written.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        ' The row key comes from the ByRef arguments; the struct's key fields only
                        ' fill the properties.
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With
                    cmdMySql = Nothing
                    cmnMySql.Close()
                Catch sqlError As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlError)
                    End If
                    ErrorDatabase.LogException(CType(sqlError, Exception))
                Catch ex As Exception
                    ' Non-provider exceptions are passed on to the caller.
                    Throw ex
                Finally
                    cmnMySql.Close()
                End Try
            Case "SQLEXPRESS"
                strSqlServer = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                cmnSqlServer = New SqlConnection(strSqlServer)
                cmdSqlServer = New SqlCommand
                Try
                    cmnSqlServer.Open()
                    With cmdSqlServer
                        .Connection = cmnSqlServer
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_TED_STATUS_MESSAGE " & _
                            "SET Status_Type = @Status_Type, Error_ID = @Error_ID, Message_Description_1 = @Message_Description_1, Message_Description_2 = @Message_Description_2, " & _
                            "Error_Sequence = @Error_Sequence, Error_Trace_1 = @Error_Trace_1, Error_Trace_2 = @Error_Trace_2, Error_Trace_3 = @Error_Trace_3, " & _
                            "Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, Time_Stamp = @Time_Stamp, " & _
                            "Condition_Code = @Condition_Code " & _
                            "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Status_Type", Me.StatusType)
                        .Parameters.AddWithValue("@Error_ID", Me.ErrorID)
                        .Parameters.AddWithValue("@Condition_Code", Me.ConditionCode)

                        .Parameters.AddWithValue("@Message_Description_1", Me.MessageDescription1)
                        .Parameters.AddWithValue("@Message_Description_2", Me.MessageDescription2)
                        .Parameters.AddWithValue("@Error_Sequence", Me.ErrorSequence)
                        .Parameters.AddWithValue("@Error_Trace_1", Me.ErrorTrace1)
                        .Parameters.AddWithValue("@Error_Trace_2", Me.ErrorTrace2)
                        .Parameters.AddWithValue("@Error_Trace_3", Me.ErrorTrace3)

                        If Me.CompleteIndicator = True Then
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
                        .ExecuteNonQuery()
                    End With
                    cmdSqlServer = Nothing
                    cmnSqlServer.Close()
                Catch sqlError As SqlException

                    mstrErrorMessage = ""

                    ' Same error number lookup as in SaveRecords; an empty result falls back to
                    ' the general text.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlError.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Status Message - Database SQL General Error.  Error has been logged.", "Update Status Message")
                    Else
                        MessageBox.Show("Status Message - " & mstrErrorMessage, "Update Status Message")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlError)
                    End If
                    ErrorDatabase.LogException(CType(sqlError, Exception))
                Catch ex As Exception
                    Throw ex
                Finally
                    cmnSqlServer.Close()
                End Try
            Case "SQLite"
                strSQLite = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                cmnSQLite = New SQLiteConnection(strSQLite)
                cmdSQLite = New SQLiteCommand
                Try
                    cmnSQLite.Open()
                    With cmdSQLite
                        .Connection = cmnSQLite
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_TED_STATUS_MESSAGE " & _
                            "SET Status_Type = @Status_Type, Error_ID = @Error_ID, Message_Description_1 = @Message_Description_1, Message_Description_2 = @Message_Description_2, " & _
                            "Error_Sequence = @Error_Sequence, Error_Trace_1 = @Error_Trace_1, Error_Trace_2 = @Error_Trace_2, Error_Trace_3 = @Error_Trace_3, " & _
                            "Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, Time_Stamp = @Time_Stamp, " & _
                            "Condition_Code = @Condition_Code " & _
                            "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Status_Type", Me.StatusType)
                        .Parameters.AddWithValue("@Error_ID", Me.ErrorID)
                        .Parameters.AddWithValue("@Condition_Code", Me.ConditionCode)

                        .Parameters.AddWithValue("@Message_Description_1", Me.MessageDescription1)
                        .Parameters.AddWithValue("@Message_Description_2", Me.MessageDescription2)
                        .Parameters.AddWithValue("@Error_Sequence", Me.ErrorSequence)
                        .Parameters.AddWithValue("@Error_Trace_1", Me.ErrorTrace1)
                        .Parameters.AddWithValue("@Error_Trace_2", Me.ErrorTrace2)
                        .Parameters.AddWithValue("@Error_Trace_3", Me.ErrorTrace3)

                        If Me.CompleteIndicator = True Then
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
                        .ExecuteNonQuery()
                    End With
                    cmdSQLite = Nothing
                    cmnSQLite.Close()
                Catch sqlError As SQLiteException
                    ' SQLite errors show the provider's own message.
                    MessageBox.Show("Status Message - " & sqlError.Message, "Update Status Message")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlError)
                    End If

                    ErrorDatabase.LogException(sqlError)
                Catch ex As Exception
                    Throw ex
                Finally
                    cmnSQLite.Close()
                End Try
            Case Else
                ' Only a prompt is shown; no update runs and no exception is raised.
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

    ''' <summary>
    ''' MySQL update inside the caller's transaction and connection. It neither commits nor rolls
    ''' back; transaction control stays with the caller. ConditionCode is neither copied nor written
    ''' here.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Update(ByVal tr As MySqlTransaction, ByVal sStatusMessage As structStatusMessage, _
                      ByRef strJobNumber As String, _
                      ByRef strCRNumber As String, _
                      ByRef strUserID As String, _
                      ByRef intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IStatusMessage.Update

        Dim cmdMySql As New MySqlCommand

        Me.JobNumber = sStatusMessage.JobNumber
        Me.CRNumber = sStatusMessage.CRNumber
        Me.UserID = sStatusMessage.UserID
        Me.SequenceNumber = sStatusMessage.SequenceNumber
        Me.StatusType = sStatusMessage.StatusType
        Me.ErrorID = sStatusMessage.ErrorID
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

        With cmdMySql
            Try
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_STATUS_MESSAGE " & _
                    "SET Status_Type = ?Status_Type, Error_ID = ?Error_ID, Message_Description_1 = ?Message_Description_1, Message_Description_2 = ?Message_Description_2, " & _
                    "Error_Sequence = ?Error_Sequence, Error_Trace_1 = ?Error_Trace_1, Error_Trace_2 = ?Error_Trace_2, Error_Trace_3 = ?Error_Trace_3, " & _
                    "Complete_Indicator = ?Complete_Indicator, Task_ID = ?Task_ID, Time_Stamp = ?Time_Stamp " & _
                    "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
                .Parameters.Add("?Status_Type", Me.StatusType)
                .Parameters.Add("?Error_ID", Me.ErrorID)

                .Parameters.Add("?Message_Description_1", Me.MessageDescription1)
                .Parameters.Add("?Message_Description_2", Me.MessageDescription2)
                .Parameters.Add("?Error_Sequence", Me.ErrorSequence)
                .Parameters.Add("?Error_Trace_1", Me.ErrorTrace1)
                .Parameters.Add("?Error_Trace_2", Me.ErrorTrace2)
                .Parameters.Add("?Error_Trace_3", Me.ErrorTrace3)

                If Me.CompleteIndicator = True Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If

                .Parameters.Add("?Task_ID", Me.TaskID)
                ' The stored time is the time of this update, not sStatusMessage.TimeStamp.
                .Parameters.Add("?Time_Stamp", Date.Now)
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            Catch sqlError As MySqlException
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(sqlError)
                End If
                ErrorDatabase.LogException(CType(sqlError, Exception))
                Throw
            Catch ex As Exception
                Throw ex
            End Try
        End With

        cmdMySql = Nothing

    End Sub
    ''' <summary>
    ''' SQL Server update inside the caller's transaction. A SqlException is shown, logged and
    ''' passed on; tr is not rolled back here, so the caller rolls it back.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Update(ByVal tr As SqlTransaction, ByVal sStatusMessage As structStatusMessage, _
                      ByRef strJobNumber As String, _
                      ByRef strCRNumber As String, _
                      ByRef strUserID As String, _
                      ByRef intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IStatusMessage.Update

        Dim cmdSqlServer As New SqlCommand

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
            With cmdSqlServer
                .Connection = tr.Connection
                .Transaction = tr
                ' Unlike the MySQL statement, this one also sets Condition_Code.
                .CommandText = "UPDATE TTEC_TED_STATUS_MESSAGE " & _
                    "SET Status_Type = @Status_Type, Error_ID = @Error_ID, Message_Description_1 = @Message_Description_1, Message_Description_2 = @Message_Description_2, " & _
                    "Error_Sequence = @Error_Sequence, Error_Trace_1 = @Error_Trace_1, Error_Trace_2 = @Error_Trace_2, Error_Trace_3 = @Error_Trace_3, " & _
                    "Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, Time_Stamp = @Time_Stamp, Condition_Code = @Condition_Code " & _
                    "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Status_Type", Me.StatusType)
                .Parameters.AddWithValue("@Error_ID", Me.ErrorID)
                .Parameters.AddWithValue("@Condition_Code", Me.ConditionCode)

                .Parameters.AddWithValue("@Message_Description_1", Me.MessageDescription1)
                .Parameters.AddWithValue("@Message_Description_2", Me.MessageDescription2)
                .Parameters.AddWithValue("@Error_Sequence", Me.ErrorSequence)
                .Parameters.AddWithValue("@Error_Trace_1", Me.ErrorTrace1)
                .Parameters.AddWithValue("@Error_Trace_2", Me.ErrorTrace2)
                .Parameters.AddWithValue("@Error_Trace_3", Me.ErrorTrace3)

                If Me.CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If

                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                ' The stored time is the time of this update, not sStatusMessage.TimeStamp.
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With

            cmdSqlServer = Nothing
        Catch sqlError As SqlException

            mstrErrorMessage = ""

            ' Maps the error number to a message; an empty result falls back to the general text.
            mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlError.Number.ToString)

            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Status Message - Database SQL General Error.  Error has been logged.", "Update Status Message")
            Else
                MessageBox.Show("Status Message - " & mstrErrorMessage, "Update Status Message")
            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqlError)
            End If
            ErrorDatabase.LogException(CType(sqlError, Exception))
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

End Class
