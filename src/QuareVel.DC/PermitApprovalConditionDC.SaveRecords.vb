Imports CalnoRix.Utilities
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports QuareVel.Shared
Imports TradEConnectDC.ErrorDatabase
Imports System.Data.SqlClient

Partial Public Class PermitApprovalConditionDC
    Inherits MarshalByRefObject
    Implements [Shared].Interfaces.IPermitApprovalCondition

#Region "Implements Shared.Interfaces.IPermitApprovalCondition"

    ''' <summary>
    ''' Description: This function gets added to the Dataset... It does the insertion to the database...
    ''' </summary>
    ''' <param name="tr">transaction variable</param>
    ''' <param name="sPermitApprovalCondition"></param>
    ''' <remarks>Modifications:
    '''          2009-04-16    add Condition_Type
    '''          2009-04-16    when contruct the recordset Condition_Type is not included</remarks>
    <CLSCompliant(False)>
    Public Sub Save(ByVal tr As SQLiteTransaction, ByVal sPermitApprovalCondition As [Shared].Structures.structPermitApprovalCondition) Implements [Shared].Interfaces.IPermitApprovalCondition.Save

        ' Inserts one condition row inside the caller's SQLite transaction. This method never
        ' commits or rolls back; the caller owns the transaction.
        Dim cmd As New SQLiteCommand

        With sPermitApprovalCondition

            ' The INSERT below reads these properties, not the structure, so every value must be
            ' copied here first.
            Me.JobNumber = .JobNumber
            Me.CRNumber = .CRNumber
            Me.UserID = .UserID
            Me.SequenceNumber = .SequenceNumber
            Me.AgencyCode = .AgencyCode
            Me.ConditionCode = .ConditionCode
            Me.ConditionCodeDescription1 = .ConditionCodeDescription1
            Me.ConditionCodeDescription2 = .ConditionCodeDescription2
            Me.ConditionCodeDescription3 = .ConditionCodeDescription3
            Me.ConditionCodeDescription4 = .ConditionCodeDescription4
            Me.ConditionCodeDescription5 = .ConditionCodeDescription5
            Me.ConditionCodeDescription6 = .ConditionCodeDescription6
            Me.ConditionCodeDescription7 = .ConditionCodeDescription7

            Me.CompleteIndicator = .CompleteIndicator
            Me.TaskID = .TaskID
            Me.TimeStamp = .TimeStamp
            Me.ConditionType = .ConditionType     'add Condition_Type

        End With

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                ' The parameters are bound by name, so the column order here can differ from the
                ' order of the AddWithValue calls below.
                .CommandText = "INSERT INTO TTEC_TED_PERMIT_APPROVAL_CONDITION ( Job_Number, CR_Number, User_ID, Sequence_Number, Agency_Code, Condition_Code_Description_1, Condition_Code_Description_2, Condition_Code_Description_3, Condition_Code_Description_4, Complete_Indicator, Task_ID, Time_Stamp, Condition_Type,Condition_Code,Condition_Code_Description_5,Condition_Code_Description_6,Condition_Code_Description_7) VALUES ( @Job_Number, @CR_Number, @User_ID, @Sequence_Number, @Agency_Code, @Condition_Code_Description_1, @Condition_Code_Description_2, @Condition_Code_Description_3, @Condition_Code_Description_4, @Complete_Indicator, @Task_ID, @Time_Stamp, @Condition_Type,@Condition_Code,@Condition_Code_Description_5,@Condition_Code_Description_6,@Condition_Code_Description_7)"

                .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                .Parameters.AddWithValue("@User_ID", Me.UserID)
                .Parameters.AddWithValue("@Sequence_Number", Me.SequenceNumber)
                .Parameters.AddWithValue("@Agency_Code", Me.AgencyCode)
                .Parameters.AddWithValue("@Condition_Code", Me.ConditionCode)
                .Parameters.AddWithValue("@Condition_Code_Description_1", Me.ConditionCodeDescription1)
                .Parameters.AddWithValue("@Condition_Code_Description_2", Me.ConditionCodeDescription2)
                .Parameters.AddWithValue("@Condition_Code_Description_3", Me.ConditionCodeDescription3)
                .Parameters.AddWithValue("@Condition_Code_Description_4", Me.ConditionCodeDescription4)
                .Parameters.AddWithValue("@Condition_Code_Description_5", Me.ConditionCodeDescription5)
                .Parameters.AddWithValue("@Condition_Code_Description_6", Me.ConditionCodeDescription6)
                .Parameters.AddWithValue("@Condition_Code_Description_7", Me.ConditionCodeDescription7)


                .Parameters.AddWithValue("@Condition_Type", Me.ConditionType)   'add Condition_Type

                ' The flag is stored as the integer 1 or 0, not as a boolean.
                If Me.CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                ' The stored Time_Stamp is the current clock time, not the TimeStamp copied from
                ' the structure.
                .Parameters.AddWithValue("@Time_Stamp", System.DateTime.Now)
                .ExecuteNonQuery()

            End With
            cmd = Nothing
        Catch eEX As SQLiteException
            ' A SQLite error is shown, logged and then rethrown, so the caller's
            ' transaction stays open for the caller to roll back.
            MessageBox.Show("Permit Approval Condition - " & eEX.Message, "Save Permit Approval Condition")
            ' Only users in the Administrators role get the extra LogNoPrompt entry; LogException
            ' runs for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(eEX)
            End If
            LogException(eEX)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Description: Saves a the list of Permit Approval Condition records.
    ''' </summary>
    ''' <param name="dsPermitApprovalCondition">A dataset containing the list of macro records to save.</param>
    ''' <returns>A boolean that represents the success of the operation.</returns>
    ''' <remarks>Modifications:
    '''          2009-04-14    add strCRNumber as input parameter
    '''          2009-04-16    add strConditionType</remarks>
    Public Function SaveRecords(ByVal dsPermitApprovalCondition As DataSet, ByRef strJobNumber As String,
                       ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String, ByVal strConditionType As String) As Boolean Implements [Shared].Interfaces.IPermitApprovalCondition.SaveRecords

        ' Saves the new rows of the first table in the DataSet, inside a transaction opened and
        ' committed here. The registry setting decides which provider is used.
        Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        ' The result is True only when at least one row was inserted. For example, three added
        ' rows make Update return 3, so the result is True. A DataSet holding only modified or
        ' deleted rows gives 0, so the result is False, and strErrorMessage stays empty.
        Dim intRecordsAffected As Integer = 0

        ' The type string is compared exactly as written, so the registry value must match one of
        ' these cases.
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim conn As New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                Dim dspt As MySqlDataAdapter
                Dim cb As MySqlCommandBuilder
                Dim trMySql As MySqlTransaction = Nothing
                strErrorMessage = ""
                ' GetChanges returns a copy, or Nothing when nothing changed. Update accepts
                ' changes on this copy only. The caller's rows stay in the Added state, so passing
                ' the same DataSet again inserts them again.
                dsPermitApprovalCondition = dsPermitApprovalCondition.GetChanges()
                If Not dsPermitApprovalCondition Is Nothing Then
                    Try
                        'Open the database connection...
                        conn.Open()
                        With cmd
                            .Connection = conn
                            ' The timeout is 120 seconds.
                            .CommandTimeout = 120
                            ' This SELECT only lets the command builder learn the table's columns
                            ' and derive the INSERT. The WHERE values do not limit which rows are
                            ' inserted; every added row in table 0 is written whatever its
                            ' Job_Number.
                            .CommandText = "SELECT * FROM TTEC_TED_PERMIT_APPROVAL_CONDITION " & _
                                "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Condition_Type = ?Condition_Type)"  'add Condition_Type
                            ' Connector/NET parameter names here use the ? prefix, matching the
                            ' placeholders in the command text.
                            .Parameters.Add("?Job_Number", strJobNumber)
                            .Parameters.Add("?CR_Number", strCRNumber)
                            .Parameters.Add("?User_ID", strUserID)
                            .Parameters.Add("?Condition_Type", strConditionType)
                        End With
                        'Construct the CommandBuilder
                        dspt = New MySqlDataAdapter(cmd)
                        ' cb is never read again. Building it attaches it to the adapter, and
                        ' Update relies on that to get an INSERT command. Removing this line
                        ' leaves Update with no command for added rows.
                        cb = New MySqlCommandBuilder(dspt)
                        'Start the Transaction
                        trMySql = conn.BeginTransaction()
                        ' The transaction must be set on the SELECT command before Update, because
                        ' the builder's generated INSERT takes its connection and transaction from
                        ' it.
                        cmd.Transaction = trMySql

                        'Update the Database.....
                        intRecordsAffected += dspt.Update(dsPermitApprovalCondition.Tables(0).Select("", "", DataViewRowState.Added))

                        ' If any row carries an error, the whole batch is rolled back and the
                        ' count is reset, so the method returns False and no partial insert is
                        ' committed.
                        If dsPermitApprovalCondition.HasErrors = False Then
                            trMySql.Commit()
                        Else
                            trMySql.Rollback()
                            intRecordsAffected = 0
                        End If

                    Catch exSQL As MySqlException
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                        End If
                        LogException(exSQL)
                        intRecordsAffected = 0
                        'If we get an Error Rollback....
                        If trMySql IsNot Nothing Then trMySql.Rollback()
                        'Output the Error Message....
                        strErrorMessage = exSQL.Message
                    Catch exGen As Exception
                        intRecordsAffected = 0
                        'If we get an Error Rollback....
                        If trMySql IsNot Nothing Then trMySql.Rollback()
                        'Output the Error Message....
                        strErrorMessage = exGen.Message
                    Finally
                        'Close the connection....
                        conn.Close()
                    End Try
                Else
                    ' With no changes the method returns False without opening a connection.
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cmd As New SqlCommand
                Dim conn As New SqlConnection(strConnString)
                Dim dspt As SqlDataAdapter
                Dim cb As SqlCommandBuilder
                Dim trSQL As SqlTransaction = Nothing
                strErrorMessage = ""
                dsPermitApprovalCondition = dsPermitApprovalCondition.GetChanges()
                If Not dsPermitApprovalCondition Is Nothing Then
                    Try
                        'Open the database connection...
                        conn.Open()
                        With cmd
                            .Connection = conn
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_PERMIT_APPROVAL_CONDITION " & _
                                "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Condition_Type = @Condition_Type)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Condition_Type", strConditionType)
                        End With
                        'Construct the CommandBuilder
                        dspt = New SqlDataAdapter(cmd)
                        cb = New SqlCommandBuilder(dspt)
                        'Start the Transaction
                        trSQL = conn.BeginTransaction()
                        cmd.Transaction = trSQL
                        'Update the Database.....
                        intRecordsAffected += dspt.Update(dsPermitApprovalCondition.Tables(0).Select("", "", DataViewRowState.Added))
                        If dsPermitApprovalCondition.HasErrors = False Then
                            trSQL.Commit()
                        Else
                            trSQL.Rollback()
                            intRecordsAffected = 0
                        End If

                    Catch exSQL As SqlException
                        mstrErrorMessage = ""
                        ' The user sees a message looked up by the SQL Server error number, or a
                        ' general message when the lookup comes back blank. The caller still gets
                        ' the provider's own message in strErrorMessage.
                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            MessageBox.Show("Permit Approval Condition - Database SQL General Error.  Error has been logged.", "Save Permit Approval Condition")
                        Else
                            MessageBox.Show("Permit Approval Condition - " & mstrErrorMessage, "Save Permit Approval Condition")
                        End If
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                        End If
                        LogException(exSQL)
                        intRecordsAffected = 0
                        'If we get an Error Rollback....
                        If trSQL IsNot Nothing Then trSQL.Rollback()
                        'Output the Error Message....
                        strErrorMessage = exSQL.Message
                    Catch exGen As Exception
                        intRecordsAffected = 0
                        'If we get an Error Rollback....
                        If trSQL IsNot Nothing Then trSQL.Rollback()
                        'Output the Error Message....
                        strErrorMessage = exGen.Message
                    Finally
                        'Close the connection....
                        conn.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case "SQLite"
                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cmd As New SQLiteCommand
                Dim conn As New SQLiteConnection(strConnString)
                Dim dspt As SQLiteDataAdapter
                Dim cb As SQLiteCommandBuilder
                Dim trSQLite As SQLiteTransaction = Nothing
                strErrorMessage = ""
                dsPermitApprovalCondition = dsPermitApprovalCondition.GetChanges()
                If Not dsPermitApprovalCondition Is Nothing Then
                    Try
                        'Open the database connection...
                        conn.Open()
                        With cmd
                            .Connection = conn
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_PERMIT_APPROVAL_CONDITION " & _
                                "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Condition_Type = @Condition_Type)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Condition_Type", strConditionType)
                        End With
                        'Construct the CommandBuilder
                        dspt = New SQLiteDataAdapter(cmd)
                        cb = New SQLiteCommandBuilder(dspt)
                        'Start the Transaction
                        trSQLite = conn.BeginTransaction()
                        cmd.Transaction = trSQLite
                        'Update the Database.....
                        intRecordsAffected += dspt.Update(dsPermitApprovalCondition.Tables(0).Select("", "", DataViewRowState.Added))
                        If dsPermitApprovalCondition.HasErrors = False Then
                            trSQLite.Commit()
                        Else
                            trSQLite.Rollback()
                            intRecordsAffected = 0
                        End If
                    Catch exSQL As SQLiteException
                        MessageBox.Show("Permit Approval Condition - " & exSQL.Message, "Save Permit Approval Condition")
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                        End If
                        LogException(exSQL)
                        intRecordsAffected = 0
                        'If we get an Error Rollback....
                        If trSQLite IsNot Nothing Then trSQLite.Rollback()
                        'Output the Error Message....
                        strErrorMessage = exSQL.Message
                    Catch exGen As Exception
                        intRecordsAffected = 0
                        'If we get an Error Rollback....
                        If trSQLite IsNot Nothing Then trSQLite.Rollback()
                        'Output the Error Message....
                        strErrorMessage = exGen.Message
                    Finally
                        'Close the connection....
                        conn.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case Else
                ' An unknown database type only shows this prompt. strErrorMessage keeps whatever
                ' value the caller passed in, and the method returns False.
                MessageBox.Show("Please check configuration.")
        End Select

        'Now return the number of records affected...
        Return (intRecordsAffected > 0)

    End Function

    ''' <summary>
    ''' Description: Saves a the list of Permit Approval Condition records.
    ''' </summary>
    ''' <param name="tr">transaction variable</param>
    ''' <param name="dsPermitApprovalCondition">A dataset containing the list of macro records to save.</param>
    ''' <returns>A boolean that represents the success of the operation.</returns>
    ''' <remarks>Modifications:
    '''          2009-04-14    add strCRNumber as input parameter</remarks>
    <CLSCompliant(False)>
    Public Function SaveRecords(ByVal tr As MySqlTransaction, ByVal dsPermitApprovalCondition As DataSet, ByRef strJobNumber As String,
                       ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String, ByVal strConditionType As String) As Boolean Implements QuareVel.Shared.Interfaces.IPermitApprovalCondition.SaveRecords

        ' Saves added rows inside the caller's MySQL transaction. On success nothing is committed
        ' here; the caller must commit. On row errors or exceptions this method rolls back the
        ' caller's transaction, so after a False result the caller must not use that transaction
        ' again.
        Dim intRecordsAffected As Integer = 0
        Dim dspt As MySqlDataAdapter
        Dim cb As MySqlCommandBuilder
        strErrorMessage = ""
        Dim cmd As New MySqlCommand
        dsPermitApprovalCondition = dsPermitApprovalCondition.GetChanges()
        If Not dsPermitApprovalCondition Is Nothing Then
            Try
                With cmd
                    ' The command runs on the transaction's own connection, which the caller must
                    ' have opened.
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_PERMIT_APPROVAL_CONDITION " & _
                        "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Condition_Type = ?Condition_Type)"
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    .Parameters.Add("?Condition_Type", strConditionType)
                End With

                'Construct the CommandBuilder
                dspt = New MySqlDataAdapter(cmd)
                cb = New MySqlCommandBuilder(dspt)
                'Update the Database.....
                'Run only on Inserted records....
                intRecordsAffected += dspt.Update(dsPermitApprovalCondition.Tables(0).Select("", "", DataViewRowState.Added))
                ' The rollback ends the caller's transaction, not just this batch.
                If dsPermitApprovalCondition.HasErrors = True Then
                    tr.Rollback()
                    intRecordsAffected = 0
                End If

            Catch exSQL As MySqlException
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                LogException(exSQL)
                intRecordsAffected = 0
                'If we get an Error Rollback....
                tr.Rollback()
                'Output the Error Message....
                strErrorMessage = exSQL.Message
            Catch exGen As Exception
                intRecordsAffected = 0
                'If we get an Error Rollback....
                tr.Rollback()
                'Output the Error Message....
                strErrorMessage = exGen.Message
            End Try
        Else
            ' The caller's transaction is left untouched when there is nothing to save.
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        'Now Return the number of Records affected...
        Return (intRecordsAffected > 0)

    End Function

    ''' <summary>
    ''' Description: Saves a the list of Permit Approval Condition records.
    ''' </summary>
    ''' <param name="tr">transaction variable</param>
    ''' <param name="dsPermitApprovalCondition">A dataset containing the list of macro records to save.</param>
    ''' <returns>A boolean that represents the success of the operation.</returns>
    ''' <remarks>Modifications:
    '''          2009-04-14    add strCRNumber as input parameter</remarks>
    <CLSCompliant(False)>
    Public Function SaveRecords(ByVal tr As SqlTransaction, ByVal dsPermitApprovalCondition As DataSet, ByRef strJobNumber As String,
                       ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String, ByVal strConditionType As String) As Boolean Implements QuareVel.Shared.Interfaces.IPermitApprovalCondition.SaveRecords

        ' This is the same contract as the MySQL overload, for SQL Server: no commit on success,
        ' and a rollback of the caller's transaction on failure.
        Dim intRecordsAffected As Integer = 0
        Dim dspt As SqlDataAdapter
        Dim cb As SqlCommandBuilder
        strErrorMessage = ""
        Dim cmd As New SqlCommand
        dsPermitApprovalCondition = dsPermitApprovalCondition.GetChanges()
        If Not dsPermitApprovalCondition Is Nothing Then
            Try
                With cmd
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_PERMIT_APPROVAL_CONDITION " & _
                        "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Condition_Type = @Condition_Type)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Condition_Type", strConditionType)
                End With

                'Construct the CommandBuilder
                dspt = New SqlDataAdapter(cmd)
                cb = New SqlCommandBuilder(dspt)
                'Update the Database.....
                'Run only on Inserted records....
                intRecordsAffected += dspt.Update(dsPermitApprovalCondition.Tables(0).Select("", "", DataViewRowState.Added))
                If dsPermitApprovalCondition.HasErrors = True Then
                    tr.Rollback()
                    intRecordsAffected = 0
                End If

            Catch exSQL As SqlException
                mstrErrorMessage = ""
                ' The friendly text is looked up by error number. The raw message is still
                ' returned in strErrorMessage.
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Permit Approval Condition - Database SQL General Error.  Error has been logged.", "Save Permit Approval Condition")
                Else
                    MessageBox.Show("Permit Approval Condition - " & mstrErrorMessage, "Save Permit Approval Condition")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                LogException(exSQL)
                intRecordsAffected = 0
                'If we get an Error Rollback....
                tr.Rollback()
                'Output the Error Message....
                strErrorMessage = exSQL.Message
            Catch exGen As Exception
                intRecordsAffected = 0
                'If we get an Error Rollback....
                tr.Rollback()
                'Output the Error Message....
                strErrorMessage = exGen.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        'Now Return the number of Records affected...
        Return (intRecordsAffected > 0)

    End Function

    ''' <summary>
    ''' Description: Saves a the list of Permit Approval Condition records.
    ''' </summary>
    ''' <param name="tr">transaction variable</param>
    ''' <param name="dsPermitApprovalCondition">A dataset containing the list of macro records to save.</param>
    ''' <returns>A boolean that represents the success of the operation.</returns>
    ''' <remarks>Modifications:
    '''          2009-04-14    add strCRNumber as input parameter</remarks>
    <CLSCompliant(False)>
    Public Function SaveRecords(ByVal tr As SQLiteTransaction, ByVal dsPermitApprovalCondition As DataSet, ByRef strJobNumber As String,
                       ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String, ByVal strConditionType As String) As Boolean Implements QuareVel.Shared.Interfaces.IPermitApprovalCondition.SaveRecords

        ' This is the same contract as the other transaction overloads, for SQLite: no commit on
        ' success, and a rollback of the caller's transaction on failure.
        Dim intRecordsAffected As Integer = 0
        Dim dspt As SQLiteDataAdapter
        Dim cb As SQLiteCommandBuilder
        strErrorMessage = ""
        Dim cmd As New SQLiteCommand
        dsPermitApprovalCondition = dsPermitApprovalCondition.GetChanges()
        If Not dsPermitApprovalCondition Is Nothing Then
            Try
                With cmd
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_PERMIT_APPROVAL_CONDITION " & _
                        "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Condition_Type = @Condition_Type)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Condition_Type", strConditionType)
                End With

                'Construct the CommandBuilder
                dspt = New SQLiteDataAdapter(cmd)
                cb = New SQLiteCommandBuilder(dspt)
                'Update the Database.....
                'Run only on Inserted records....
                intRecordsAffected += dspt.Update(dsPermitApprovalCondition.Tables(0).Select("", "", DataViewRowState.Added))
                If dsPermitApprovalCondition.HasErrors = True Then
                    tr.Rollback()
                    intRecordsAffected = 0
                End If

            Catch exSQL As SQLiteException
                ' Unlike the MySQL overload, a SQLite error is also shown to the user before the
                ' rollback.
                MessageBox.Show("Permit Approval Condition - " & exSQL.Message, "Save Permit Approval Condition")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                LogException(exSQL)
                intRecordsAffected = 0
                'If we get an Error Rollback....
                tr.Rollback()
                'Output the Error Message....
                strErrorMessage = exSQL.Message
            Catch exGen As Exception
                intRecordsAffected = 0
                'If we get an Error Rollback....
                tr.Rollback()
                'Output the Error Message....
                strErrorMessage = exGen.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        'Now Return the number of Records affected...
        Return (intRecordsAffected > 0)

    End Function


#End Region


End Class
