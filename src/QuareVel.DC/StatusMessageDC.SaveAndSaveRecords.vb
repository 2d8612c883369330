Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports TradEConnectDC
Imports CalnoRix.Utilities

Partial Public Class StatusMessageDC
    Inherits MarshalByRefObject
    Implements IStatusMessage

#Region " Member Variables Containing Error Information "

#End Region

#Region "Save Methods [MySQL]"
    ''' -----------------------------------------------------------------------------------
    ''' <Procedure>
    '''   <Name></Name>
    '''   <Purpose>To save status message.</Purpose>
    '''  <Notes></Notes>
    '''  <Parameters>
    '''     <Parameter Name="tr" IO="In" DataType="MySql.Data.MySqlClient.MySqlTransaction">MySqlTransaction</Parameter>
    '''     <Parameter Name="sStatusMessage" IO="In" DataType="QuareVel.Shared.Structures.structStatusMessage">structStatusMessage</Parameter>
    '''   </Parameters>
    '''  <Returns DataType="void"/>
    ''' </Procedure>
    ''' -----------------------------------------------------------------------------------
    <CLSCompliant(False)> Public Overloads Sub Save(ByVal tr As MySqlTransaction, ByVal sStatusMessage As structStatusMessage) Implements IStatusMessage.Save
        ' Copies the structure into this object's properties, then inserts one status message row
        ' and its detail rows on the caller's transaction. This method never commits or rolls back
        ' tr, so the caller decides the outcome of the whole save.
        Dim mcmdStatusMessage As New MySqlCommand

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

        Try
            With mcmdStatusMessage
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_STATUS_MESSAGE ( " & _
                                                           "Job_Number, " & _
                                                           "CR_Number, " & _
                                                           "User_ID, " & _
                                                           "Sequence_Number, " & _
                                                           "Status_Type, " & _
                                                           "Error_ID, " & _
                                                           "Message_Description_1, " & _
                                                           "Message_Description_2, " & _
                                                           "Error_Sequence, " & _
                                                           "Error_Trace_1, " & _
                                                           "Error_Trace_2, " & _
                                                           "Error_Trace_3, " & _
                                                           "Complete_Indicator, " & _
                                                           "Task_ID, " & _
                                                           "Time_Stamp) " & _
                                                    "VALUES ( " & _
                                                           "?Job_Number, " & _
                                                           "?CR_Number, " & _
                                                           "?User_ID, " & _
                                                           "?Sequence_Number, " & _
                                                           "?Status_Type, " & _
                                                           "?Error_ID, " & _
                                                           "?Message_Description_1, " & _
                                                           "?Message_Description_2, " & _
                                                           "?Error_Sequence, " & _
                                                           "?Error_Trace_1, " & _
                                                           "?Error_Trace_2, " & _
                                                           "?Error_Trace_3, " & _
                                                           "?Complete_Indicator, " & _
                                                           "?Task_ID, " & _
                                                           "?Time_Stamp)"

                .Parameters.Add("?Job_Number", JobNumber)
                .Parameters.Add("?CR_Number", CRNumber)
                .Parameters.Add("?User_ID", UserID)
                .Parameters.Add("?Sequence_Number", SequenceNumber)
                .Parameters.Add("?Status_Type", StatusType)
                .Parameters.Add("?Error_ID", ErrorID)
                .Parameters.Add("?Message_Description_1", MessageDescription1)
                .Parameters.Add("?Message_Description_2", MessageDescription2)
                .Parameters.Add("?Error_Sequence", ErrorSequence)
                .Parameters.Add("?Error_Trace_1", ErrorTrace1)
                .Parameters.Add("?Error_Trace_2", ErrorTrace2)
                .Parameters.Add("?Error_Trace_3", ErrorTrace3)
                ' The Boolean indicator is stored as 1 for True and 0 for False.
                If CompleteIndicator Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                ' Time_Stamp is the local time of this insert, not the TimeStamp value copied from
                ' sStatusMessage.
                .Parameters.Add("?Time_Stamp", DateTime.Now)
                .ExecuteNonQuery()
                ' Detail rows are saved after the message row and on the same transaction.
                ' Committing or rolling back tr therefore covers the message and all of its
                ' details together. A Nothing array saves no details, and an empty array runs the
                ' loop zero times.
                If Not Me.StatusMessageDetail Is Nothing Then
                    Dim mStatusMessageDetail As IStatusMessageDetail
                    Dim mintCount As Integer
                    For mintCount = 0 To Me.StatusMessageDetail.Length - 1
                        mStatusMessageDetail = New StatusMessageDetailDC()
                        mStatusMessageDetail.Save(tr, Me.StatusMessageDetail(mintCount))
                        mStatusMessageDetail = Nothing
                    Next
                End If
            End With
            mcmdStatusMessage = Nothing
        Catch exc As MySqlException
            ' Only users in the Administrator role get the LogNoPrompt entry.
            ' ErrorDatabase.LogException runs for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(exc)
            ErrorDatabase.LogException(exc)
            Throw
        Catch ex As Exception
            ' Any exception not handled above goes to the caller, which then owns the rollback of
            ' tr.
            Throw ex
        End Try
    End Sub

#End Region

#Region "Save Methods [SQLExpress]"

    '''<Procedure>
    '''     <Name></Name>
    '''     <Purpose>To save status message.</Purpose>
    '''     <Notes></Notes>
    '''     <Parameters>
    '''         <Parameter Name="tr" IO="I" DataType="SqlClient.SqlTransaction">SqlTransaction</Parameter>
    '''         <Parameter Name="sStatusMessage" IO="I" DataType="structStatusMessage"></Parameter>
    '''     </Parameters>
    '''     <Returns DataType="Void"></Returns> 
    '''</Procedure>
    ''' -----------------------------------------------------------------------------------
    <CLSCompliant(False)> Public Overloads Sub Save(ByVal tr As SqlClient.SqlTransaction, ByVal sStatusMessage As structStatusMessage) Implements IStatusMessage.Save
        ' Same flow as the MySQL overload, but this insert also writes Condition_Code. A
        ' SqlException is logged and rethrown; the caller shows it and rolls back tr.
        Dim mcmdStatusMessage As New SqlClient.SqlCommand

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
            With mcmdStatusMessage
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_STATUS_MESSAGE ( " & _
                                                           "Job_Number, " & _
                                                           "CR_Number, " & _
                                                           "User_ID, " & _
                                                           "Sequence_Number, " & _
                                                           "Status_Type, " & _
                                                           "Error_ID, " & _
                                                           "Message_Description_1, " & _
                                                           "Message_Description_2, " & _
                                                           "Error_Sequence, " & _
                                                           "Error_Trace_1, " & _
                                                           "Error_Trace_2, " & _
                                                           "Error_Trace_3, " & _
                                                           "Complete_Indicator, " & _
                                                           "Task_ID, " & _
                                                           "Time_Stamp, " & _
                                                           "Condition_Code) " & _
                                                    "VALUES ( " & _
                                                           "@Job_Number, " & _
                                                           "@CR_Number, " & _
                                                           "@User_ID, " & _
                                                           "@Sequence_Number, " & _
                                                           "@Status_Type, " & _
                                                           "@Error_ID, " & _
                                                           "@Message_Description_1, " & _
                                                           "@Message_Description_2, " & _
                                                           "@Error_Sequence, " & _
                                                           "@Error_Trace_1, " & _
                                                           "@Error_Trace_2, " & _
                                                           "@Error_Trace_3, " & _
                                                           "@Complete_Indicator, " & _
                                                           "@Task_ID, " & _
                                                           "@Time_Stamp, " & _
                                                           "@Condition_Code)"

                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@Status_Type", StatusType)
                .Parameters.AddWithValue("@Error_ID", ErrorID)
                ' Condition_Code comes last in the statement, but its parameter is added here.
                ' SqlClient binds parameters by name, so the order of the AddWithValue calls does
                ' not matter.
                .Parameters.AddWithValue("@Condition_Code", ConditionCode)
                .Parameters.AddWithValue("@Message_Description_1", MessageDescription1)
                .Parameters.AddWithValue("@Message_Description_2", MessageDescription2)
                .Parameters.AddWithValue("@Error_Sequence", ErrorSequence)
                .Parameters.AddWithValue("@Error_Trace_1", ErrorTrace1)
                .Parameters.AddWithValue("@Error_Trace_2", ErrorTrace2)
                .Parameters.AddWithValue("@Error_Trace_3", ErrorTrace3)
                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                .ExecuteNonQuery()

                ' Details are written only after the parent row succeeds and share tr with it. A
                ' Nothing or empty array skips the loop.
                If Not Me.StatusMessageDetail Is Nothing AndAlso Me.StatusMessageDetail.Length > 0 Then
                    Dim mStatusMessageDetail As IStatusMessageDetail
                    Dim mintCount As Integer
                    For mintCount = 0 To Me.StatusMessageDetail.Length - 1
                        mStatusMessageDetail = New StatusMessageDetailDC()
                        mStatusMessageDetail.Save(tr, Me.StatusMessageDetail(mintCount))
                        mStatusMessageDetail = Nothing
                    Next
                End If

            End With
            mcmdStatusMessage = Nothing
        Catch exc As SqlClient.SqlException
            ' Every caller shows the error and rolls back tr, so it is only logged here.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(exc)
            ErrorDatabase.LogException(exc)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region " Save Methods [SQLite] "

    '''<Procedure>
    '''     <Name></Name>
    '''     <Purpose>To save status message.</Purpose>
    '''     <Notes></Notes>
    '''     <Parameters>
    '''         <Parameter Name="tr" IO="I" DataType="System.Data.SQLite.SQLiteTransaction">SQLiteTransaction</Parameter>
    '''         <Parameter Name="sStatusMessage" IO="I" DataType="structStatusMessage"></Parameter>
    '''     </Parameters>
    '''     <Returns DataType="Void"></Returns> 
    '''</Procedure>
    ''' -----------------------------------------------------------------------------------
    <CLSCompliant(False)> Public Overloads Sub Save(ByVal tr As SQLiteTransaction, ByVal sStatusMessage As structStatusMessage) Implements IStatusMessage.Save
        ' SQLite overload of the same insert. It includes Condition_Code, and a SQLiteException
        ' is logged and rethrown to the caller.
        Dim mcmdStatusMessage As New SQLiteCommand

        JobNumber = sStatusMessage.JobNumber
        CRNumber = sStatusMessage.CRNumber
        UserID = sStatusMessage.UserID
        SequenceNumber = sStatusMessage.SequenceNumber
        StatusType = sStatusMessage.StatusType
        ErrorID = sStatusMessage.ErrorID
        ConditionCode = sStatusMessage.ConditionCode
        MessageDescription1 = sStatusMessage.MessageDescription1
        MessageDescription2 = sStatusMessage.MessageDescription2
        ErrorSequence = sStatusMessage.ErrorSequence
        ErrorTrace1 = sStatusMessage.ErrorTrace1
        ErrorTrace2 = sStatusMessage.ErrorTrace2
        ErrorTrace3 = sStatusMessage.ErrorTrace3
        CompleteIndicator = sStatusMessage.CompleteIndicator
        TaskID = sStatusMessage.TaskID
        TimeStamp = sStatusMessage.TimeStamp
        StatusMessageDetail = sStatusMessage.StatusMessageDetail

        Try
            With mcmdStatusMessage
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_STATUS_MESSAGE ( " & _
                                                           "Job_Number, " & _
                                                           "CR_Number, " & _
                                                           "User_ID, " & _
                                                           "Sequence_Number, " & _
                                                           "Status_Type, " & _
                                                           "Error_ID, " & _
                                                           "Message_Description_1, " & _
                                                           "Message_Description_2, " & _
                                                           "Error_Sequence, " & _
                                                           "Error_Trace_1, " & _
                                                           "Error_Trace_2, " & _
                                                           "Error_Trace_3, " & _
                                                           "Complete_Indicator, " & _
                                                           "Task_ID, " & _
                                                           "Time_Stamp, " & _
                                                           "Condition_Code) " & _
                                                    "VALUES ( " & _
                                                           "@Job_Number, " & _
                                                           "@CR_Number, " & _
                                                           "@User_ID, " & _
                                                           "@Sequence_Number, " & _
                                                           "@Status_Type, " & _
                                                           "@Error_ID, " & _
                                                           "@Message_Description_1, " & _
                                                           "@Message_Description_2, " & _
                                                           "@Error_Sequence, " & _
                                                           "@Error_Trace_1, " & _
                                                           "@Error_Trace_2, " & _
                                                           "@Error_Trace_3, " & _
                                                           "@Complete_Indicator, " & _
                                                           "@Task_ID, " & _
                                                           "@Time_Stamp, " & _
                                                           "@Condition_Code)"

                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@Status_Type", StatusType)
                .Parameters.AddWithValue("@Error_ID", ErrorID)
                .Parameters.AddWithValue("@Condition_Code", ConditionCode)
                .Parameters.AddWithValue("@Message_Description_1", MessageDescription1)
                .Parameters.AddWithValue("@Message_Description_2", MessageDescription2)
                .Parameters.AddWithValue("@Error_Sequence", ErrorSequence)
                .Parameters.AddWithValue("@Error_Trace_1", ErrorTrace1)
                .Parameters.AddWithValue("@Error_Trace_2", ErrorTrace2)
                .Parameters.AddWithValue("@Error_Trace_3", ErrorTrace3)
                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                .ExecuteNonQuery()

                ' The message row and its details run in the same transaction, so a commit or
                ' rollback of tr applies to all of them.
                If Not Me.StatusMessageDetail Is Nothing AndAlso Me.StatusMessageDetail.Length > 0 Then
                    Dim mintCount As Integer
                    For mintCount = 0 To Me.StatusMessageDetail.Length - 1
                        Dim mStatusMessageDetail As IStatusMessageDetail = New StatusMessageDetailDC()
                        mStatusMessageDetail.Save(tr, Me.StatusMessageDetail(mintCount))
                        mStatusMessageDetail = Nothing
                    Next
                End If

            End With
            mcmdStatusMessage = Nothing
        Catch exc As SQLiteException
            ' Every caller shows the error and rolls back tr, so it is only logged here.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(exc)
            ErrorDatabase.LogException(exc)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "SaveRecords Methods"
    ''' -----------------------------------------------------------------------------------
    ''' <Procedure>
    '''   <Name></Name>
    '''   <Purpose>To save all new status message records.</Purpose>
    '''  <Notes></Notes>
    '''  <Parameters>
    '''     <Parameter Name="dsStatusMessage" IO="In,Out" DataType="System.Data.DataSet">DataSet</Parameter>
    '''     <Parameter Name="strErrorMessage" IO="Out" DataType="String">String</Parameter>
    '''   </Parameters>
    '''  <Returns DataType="Boolean">Boolean</Returns>
    ''' </Procedure>
    ''' -----------------------------------------------------------------------------------
    Public Function SaveRecords(ByVal dsStatusMessage As DataSet, ByRef strJobNumber As String, _
                                ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements IStatusMessage.SaveRecords
        ' Opens its own connection and transaction for the configured database type and inserts
        ' every Added row from the first table. strJobNumber, strCRNumber and strUserID are only
        ' read here, as SELECT parameters. Returns True only when at least one row was inserted
        ' and committed.
        Dim mstrDatabaseType As String
        Dim mstrConnection As String
        Dim mcmdSelect As MySqlCommand
        Dim mconDatabase As MySqlConnection
        Dim madp As MySqlDataAdapter
        Dim mcbCommandBuilder As MySqlCommandBuilder
        Dim mtrDBTransaction As MySqlTransaction
        Dim mintRecordCount As Integer

        ' The database type comes from CalnoRixRegReader. Only the exact strings "MySQL",
        ' "SQLEXPRESS" and "SQLite" are handled below.
        mstrDatabaseType = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        mintRecordCount = 0
        Select Case mstrDatabaseType
            Case "MySQL"
                mstrConnection = CalnoRix.Utilities.CalnoRixRegReader.getConnString(mstrDatabaseType, "")
                mcmdSelect = New MySqlCommand
                mconDatabase = New MySqlConnection(mstrConnection)
                mtrDBTransaction = Nothing
                strErrorMessage = ""
                ' GetChanges returns a copy that holds only the changed rows, or Nothing when
                ' nothing changed. Update accepts the rows of that copy, so the rows in the
                ' caller's DataSet keep their Added state even after a successful save.
                dsStatusMessage = dsStatusMessage.GetChanges
                If Not dsStatusMessage Is Nothing Then
                    Try
                        mconDatabase.Open()
                        With mcmdSelect
                            .Connection = mconDatabase
                            ' Each command may run up to 120 seconds before the provider times
                            ' out.
                            .CommandTimeout = 120
                            ' This SELECT supplies the column list from which the command builder
                            ' derives the INSERT. Its WHERE values do not limit which rows are
                            ' inserted.
                            .CommandText = "SELECT * FROM TTEC_TED_STATUS_MESSAGE " & _
                                                "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                            .Parameters.Add("?Job_Number", strJobNumber)
                            .Parameters.Add("?CR_Number", strCRNumber)
                            .Parameters.Add("?User_ID", strUserID)
                        End With
                        madp = New MySqlDataAdapter(mcmdSelect)
                        mcbCommandBuilder = New MySqlCommandBuilder(madp)
                        ' The transaction is started only after Open succeeds. This is why it can
                        ' still be Nothing in the Catch blocks.
                        mtrDBTransaction = mconDatabase.BeginTransaction
                        ' The transaction must be attached before Update so that the generated
                        ' inserts run inside it.
                        mcmdSelect.Transaction = mtrDBTransaction
                        ' Only rows in the Added state are passed in, so Update only inserts.
                        ' Modified or deleted rows in the changes are ignored. The count is the
                        ' number of rows inserted; for example, three new rows add 3.
                        mintRecordCount = mintRecordCount + madp.Update(dsStatusMessage.Tables(0).Select("", "", DataViewRowState.Added))
                        ' If any row is left with an error, every insert from this call is rolled
                        ' back and the count is reset to 0, so the function returns False.
                        If Not dsStatusMessage.HasErrors Then
                            mtrDBTransaction.Commit()
                        Else
                            mtrDBTransaction.Rollback()
                            mintRecordCount = 0
                        End If
                    Catch exc As MySqlException
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(exc)
                        ErrorDatabase.LogException(exc)
                        mintRecordCount = 0
                        ' The transaction is Nothing when the failure happened before
                        ' BeginTransaction, for example when Open fails.
                        If Not mtrDBTransaction Is Nothing Then mtrDBTransaction.Rollback()
                        strErrorMessage = exc.Message
                    Catch exc As Exception
                        mintRecordCount = 0
                        If Not mtrDBTransaction Is Nothing Then mtrDBTransaction.Rollback()
                        strErrorMessage = exc.Message
                    Finally
                        ' The connection is closed after a commit, a rollback or an exception
                        ' alike.
                        mconDatabase.Close()
                    End Try
                Else
                    ' With no changes nothing is opened or written, and the function returns
                    ' False.
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case "SQLEXPRESS"
                Dim mcmdSelectSQL As System.Data.SqlClient.SqlCommand
                Dim mconDatabaseSQL As System.Data.SqlClient.SqlConnection
                Dim madpSQL As System.Data.SqlClient.SqlDataAdapter
                Dim mcbCommandBuilderSQL As System.Data.SqlClient.SqlCommandBuilder
                Dim mtrDBTransactionSQL As System.Data.SqlClient.SqlTransaction

                mstrConnection = CalnoRix.Utilities.CalnoRixRegReader.getConnString(mstrDatabaseType, "")
                mcmdSelectSQL = New System.Data.SqlClient.SqlCommand
                mconDatabaseSQL = New System.Data.SqlClient.SqlConnection(mstrConnection)
                mtrDBTransactionSQL = Nothing
                strErrorMessage = ""
                ' Same copy semantics as the MySQL branch: the caller's rows keep their Added
                ' state.
                dsStatusMessage = dsStatusMessage.GetChanges
                If Not dsStatusMessage Is Nothing Then
                    Try
                        mconDatabaseSQL.Open()
                        With mcmdSelectSQL
                            .Connection = mconDatabaseSQL
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_STATUS_MESSAGE " & _
                                                "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End With
                        madpSQL = New System.Data.SqlClient.SqlDataAdapter(mcmdSelectSQL)
                        mcbCommandBuilderSQL = New System.Data.SqlClient.SqlCommandBuilder(madpSQL)
                        ' The transaction is set on the SelectCommand before Update so the
                        ' builder's inserts run inside it.
                        mtrDBTransactionSQL = mconDatabaseSQL.BeginTransaction
                        mcmdSelectSQL.Transaction = mtrDBTransactionSQL
                        ' Only Added rows are sent, so Update only inserts.
                        mintRecordCount = mintRecordCount + madpSQL.Update(dsStatusMessage.Tables(0).Select("", "", DataViewRowState.Added))
                        ' Any row error undoes all inserts from this call.
                        If Not dsStatusMessage.HasErrors Then
                            mtrDBTransactionSQL.Commit()
                        Else
                            mtrDBTransactionSQL.Rollback()
                            mintRecordCount = 0
                        End If
                    Catch exc As SqlClient.SqlException
                        mstrErrorMessage = ""
                        ' The friendly text is only for the message box. strErrorMessage still
                        ' receives the raw exception text below.
                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", exc.Number.ToString)
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            MessageBox.Show("Status Message - Database SQL General Error.  Error has been logged.", "Save Status Message")
                        Else
                            MessageBox.Show("Status Message - " & mstrErrorMessage, "Save Status Message")
                        End If
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(exc)
                        ErrorDatabase.LogException(exc)
                        mintRecordCount = 0
                        ' Nothing when Open or command setup failed before the transaction began.
                        If Not mtrDBTransactionSQL Is Nothing Then mtrDBTransactionSQL.Rollback()
                        strErrorMessage = exc.Message
                    Catch exc As Exception
                        mintRecordCount = 0
                        If Not mtrDBTransactionSQL Is Nothing Then mtrDBTransactionSQL.Rollback()
                        strErrorMessage = exc.Message
                    Finally
                        ' The connection is closed on every path.
                        mconDatabaseSQL.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case "SQLite"
                Dim mcmdSelectSQLite As System.Data.SQLite.SQLiteCommand
                Dim mconDatabaseSQLite As System.Data.SQLite.SQLiteConnection
                Dim madpSQLite As System.Data.SQLite.SQLiteDataAdapter
                Dim mcbCommandBuilderSQLite As System.Data.SQLite.SQLiteCommandBuilder
                Dim mtrDBTransactionSQLite As System.Data.SQLite.SQLiteTransaction

                mstrConnection = CalnoRix.Utilities.CalnoRixRegReader.getConnString(mstrDatabaseType, "")
                mcmdSelectSQLite = New System.Data.SQLite.SQLiteCommand
                mconDatabaseSQLite = New System.Data.SQLite.SQLiteConnection(mstrConnection)
                mtrDBTransactionSQLite = Nothing
                strErrorMessage = ""
                ' Same copy semantics as the other branches: the rows in the caller's DataSet are
                ' not accepted here.
                dsStatusMessage = dsStatusMessage.GetChanges
                If Not dsStatusMessage Is Nothing Then
                    Try
                        mconDatabaseSQLite.Open()
                        With mcmdSelectSQLite
                            .Connection = mconDatabaseSQLite
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_STATUS_MESSAGE " & _
                                                "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End With
                        madpSQLite = New System.Data.SQLite.SQLiteDataAdapter(mcmdSelectSQLite)
                        mcbCommandBuilderSQLite = New System.Data.SQLite.SQLiteCommandBuilder(madpSQLite)
                        mtrDBTransactionSQLite = mconDatabaseSQLite.BeginTransaction
                        mcmdSelectSQLite.Transaction = mtrDBTransactionSQLite
                        ' Only Added rows are inserted, all inside the SQLite transaction started
                        ' above.
                        mintRecordCount = mintRecordCount + madpSQLite.Update(dsStatusMessage.Tables(0).Select("", "", DataViewRowState.Added))
                        ' Any row error undoes all inserts from this call and reports 0 rows.
                        If Not dsStatusMessage.HasErrors Then
                            mtrDBTransactionSQLite.Commit()
                        Else
                            mtrDBTransactionSQLite.Rollback()
                            mintRecordCount = 0
                        End If
                    Catch exc As SQLite.SQLiteException
                        ' The SQLite provider text is shown to the user and also returned through
                        ' strErrorMessage.
                        MessageBox.Show("Status Message - " & exc.Message, "Save Status Message")
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(exc)
                        ErrorDatabase.LogException(exc)
                        mintRecordCount = 0
                        If Not mtrDBTransactionSQLite Is Nothing Then mtrDBTransactionSQLite.Rollback()
                        strErrorMessage = exc.Message
                    Catch exc As Exception
                        mintRecordCount = 0
                        If Not mtrDBTransactionSQLite Is Nothing Then mtrDBTransactionSQLite.Rollback()
                        strErrorMessage = exc.Message
                    Finally
                        mconDatabaseSQLite.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            ' An unrecognised database type shows a message and saves nothing. strErrorMessage is
            ' not assigned in this branch, so it keeps the caller's value.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' False covers several cases: no changes, no Added rows, an unknown database type, a row
        ' error, or any exception.
        Return (mintRecordCount > 0)
    End Function
#End Region

#Region "SaveRecords Methods [MySQL]"
    ''' -----------------------------------------------------------------------------------
    ''' <Procedure>
    '''   <Name></Name>
    '''   <Purpose>To save all new status message records.</Purpose>
    '''  <Notes></Notes>
    '''  <Parameters>
    '''     <Parameter Name="tr" IO="In" DataType="MySql.Data.MySqlClient.MySqlTransaction">MySqlTransaction</Parameter>
    '''     <Parameter Name="dsStatusMessage" IO="In,Out" DataType="System.Data.DataSet">DataSet</Parameter>
    '''     <Parameter Name="strErrorMessage" IO="Out" DataType="String">String</Parameter>
    '''   </Parameters>
    '''  <Returns DataType="Boolean">Boolean</Returns>
    ''' </Procedure>
    ''' -----------------------------------------------------------------------------------
    <CLSCompliant(False)> Public Function SaveRecords(ByVal tr As MySqlTransaction, ByVal dsStatusMessage As DataSet, _
                            ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements IStatusMessage.SaveRecords

        ' Inserts the Added rows on the caller's transaction without committing. On a row error or
        ' an exception it rolls back tr itself. That also undoes any earlier work the caller did
        ' in tr, and a later Commit or Rollback on tr will fail.
        Dim mcmdSelect As New MySqlCommand
        Dim madp As MySqlDataAdapter
        Dim mcbCommandBuilder As MySqlCommandBuilder
        Dim mintRecordCount As Integer = 0

        strErrorMessage = ""
        ' GetChanges returns a copy, or Nothing when there are no changes. The caller's rows are
        ' not accepted by the Update below.
        dsStatusMessage = dsStatusMessage.GetChanges

        If Not dsStatusMessage Is Nothing Then
            Try

                With mcmdSelect
                    .Connection = tr.Connection
                    .Transaction = tr
                    ' This SELECT supplies the columns from which the command builder derives the
                    ' INSERT. The WHERE values do not restrict which rows are inserted.
                    .CommandText = "SELECT * FROM TTEC_TED_STATUS_MESSAGE " & _
                                     "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND " & _
                                     "User_ID = ?User_ID)"
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                End With

                madp = New MySqlDataAdapter(mcmdSelect)
                mcbCommandBuilder = New MySqlCommandBuilder(madp)

                ' Only Added rows are sent, so only inserts run. The count is the number of rows
                ' inserted.
                mintRecordCount = mintRecordCount + madp.Update(dsStatusMessage.Tables(0).Select("", "", DataViewRowState.Added))

                ' On success tr is left open for the caller to commit.
                If dsStatusMessage.HasErrors Then
                    tr.Rollback()
                    mintRecordCount = 0
                End If

            Catch exc As MySqlException
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(exc)
                ErrorDatabase.LogException(exc)
                mintRecordCount = 0
                tr.Rollback()
                strErrorMessage = exc.Message
            Catch exc As Exception
                mintRecordCount = 0
                tr.Rollback()
                strErrorMessage = exc.Message
            End Try
        Else
            ' With no changes nothing is written, tr is left untouched, and the function returns
            ' False.
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        Return (mintRecordCount > 0)
    End Function
#End Region

End Class
