Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Data.Common
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports QuareVel.Shared.Enumerations
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Interfaces

Partial Public Class ItemDescriptionDC
    Inherits MarshalByRefObject
    Implements IItemDescription

    ''' <summary>
    ''' Inserts one row using the caller's transaction. Nothing is committed here, so the caller
    ''' decides when the row takes effect.
    ''' </summary>
    <CLSCompliant(False)>
    Public Sub Save(ByVal tr As SQLiteTransaction, ByVal sItemDescription As structItemDescription) Implements IItemDescription.Save

        Dim cmd As New SQLiteCommand

        ' The structure's fields are first copied into this instance's properties, and the
        ' parameters below read those copies.
        JobNumber = sItemDescription.JobNumber
        CRNumber = sItemDescription.CRNumber
        UserID = sItemDescription.UserID
        ItemNumber = sItemDescription.ItemNumber
        DescriptionType = sItemDescription.DescriptionType
        SequenceNumber = sItemDescription.SequenceNumber
        Description1 = sItemDescription.Description1
        Description2 = sItemDescription.Description2
        Description3 = sItemDescription.Description3
        Description4 = sItemDescription.Description4
        Description5 = sItemDescription.Description5
        Description6 = sItemDescription.Description6
        Description7 = sItemDescription.Description7
        Description8 = sItemDescription.Description8
        Description9 = sItemDescription.Description9
        Description10 = sItemDescription.Description10
        Description11 = sItemDescription.Description11
        CompleteIndicator = sItemDescription.CompleteIndicator
        TaskID = sItemDescription.TaskID
        TimeStamp = sItemDescription.TimeStamp

        Try

            'NOTE: You should always use parameters when calling functions/procedures or queries with SQLite
            'this will prevent any possibility of sql injection
            With cmd
                .Connection = tr.Connection
                .Transaction = tr

                ' Insert the Item Description
                .CommandText = "INSERT INTO TTEC_TED_ITEM_DESCRIPTION ( Job_Number, CR_Number, User_ID, Item_Number, Description_Type, Sequence_Number, Description_1, Description_2, Description_3, Description_4, Description_5, Description_6, Description_7, Description_8, Description_9, Description_10,Description_11, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( @Job_Number, @CR_Number, @User_ID, @Item_Number, @Description_Type, @Sequence_Number, @Description_1, @Description_2, @Description_3, @Description_4, @Description_5, @Description_6, @Description_7, @Description_8, @Description_9, @Description_10, @Description_11, @Complete_Indicator, @Task_ID, @Time_Stamp)"

                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Item_Number", ItemNumber)
                .Parameters.AddWithValue("@Description_Type", DescriptionType)
                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@Description_1", Description1)
                .Parameters.AddWithValue("@Description_2", Description2)
                .Parameters.AddWithValue("@Description_3", Description3)
                .Parameters.AddWithValue("@Description_4", Description4)
                .Parameters.AddWithValue("@Description_5", Description5)
                .Parameters.AddWithValue("@Description_6", Description6)
                .Parameters.AddWithValue("@Description_7", Description7)
                .Parameters.AddWithValue("@Description_8", Description8)
                .Parameters.AddWithValue("@Description_9", Description9)
                .Parameters.AddWithValue("@Description_10", Description10)
                .Parameters.AddWithValue("@Description_11", Description11)

                ' The flag is stored as the integer 1 or 0, not as a boolean.
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If

                .Parameters.AddWithValue("@Task_ID", TaskID)
                ' The stored time stamp is the local clock at insert time, not the TimeStamp value
                ' copied from the structure above.
                .Parameters.AddWithValue("@Time_Stamp", System.DateTime.Now)

                .ExecuteNonQuery()
            End With
            cmd = Nothing

        Catch ex As SQLiteException
            ' Every caller shows the error and rolls back, so no message box here.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception

            Throw ex
        End Try


    End Sub

    ''' <summary>
    ''' Saves pending new rows over a connection and transaction of its own, picked by the
    ''' configured database type. The job, change request, user and item values feed only the schema
    ''' query; they do not filter which rows are inserted.
    ''' </summary>
    Public Function SaveRecords(ByVal dsItemDescription As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef strErrorMessage As String) As Boolean Implements IItemDescription.SaveRecords
        Dim intRowCount As Integer
        Dim strDatabaseType As String
        Dim connectionString As String
        Dim mySQLSaveCmd As MySqlCommand
        Dim mysqlConnection As MySqlConnection
        Dim myMySQLSaveAdapder As MySqlDataAdapter
        Dim mySQLCmdBuilder As MySqlCommandBuilder

        Dim sqlSaveCmd As SqlCommand
        Dim sqlConnection As SqlConnection
        Dim sqlSaveAdapter As SqlDataAdapter
        Dim sqlCmdBuilder As SqlCommandBuilder

        Dim sqliteSaveCmd As SQLiteCommand
        Dim sqliteConnection As SQLiteConnection
        Dim sqliteSaveAdapter As SQLiteDataAdapter
        Dim sqliteCmdBuilder As SQLiteCommandBuilder

        strDatabaseType = CalnoRixRegReader.getDatabaseType

        intRowCount = 0

        ' The configured value must be exactly one of these three names. Any other value only
        ' shows a configuration prompt and returns False without setting strErrorMessage.
        Select Case strDatabaseType
            Case "MySQL"
                connectionString = CalnoRixRegReader.getConnString(strDatabaseType, "")

                mySQLSaveCmd = New MySqlCommand
                mysqlConnection = New MySqlConnection(connectionString)

                Dim mysqlTransaction As MySqlTransaction = Nothing


                strErrorMessage = ""
                ' GetChanges returns a copy, or Nothing when nothing is pending. Update marks only
                ' the rows of that copy, so the caller's DataSet still holds its rows as Added
                ' after a successful save.
                dsItemDescription = dsItemDescription.GetChanges

                If Not dsItemDescription Is Nothing Then

                    'Connect to MySQL
                    Try
                        mysqlConnection.Open()

                        'create the select command and assign it to the DataAdapter
                        With mySQLSaveCmd
                            .Connection = mysqlConnection
                            ' The timeout is in seconds and also carries over to the generated
                            ' INSERT.
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number)"
                            ' CObj makes each call use the overload of Add that takes a value, so
                            ' the integer item number is not read as a parameter type.
                            .Parameters.Add("?Job_Number", CObj(strJobNumber))
                            .Parameters.Add("?CR_Number", CObj(strCRNumber))
                            .Parameters.Add("?User_ID", CObj(strUserID))
                            .Parameters.Add("?Item_Number", CObj(intItemNumber))
                        End With
                        myMySQLSaveAdapder = New MySqlDataAdapter(mySQLSaveCmd)
                        ' The builder generates the INSERT from the shape of this SELECT. No rows
                        ' from the SELECT are needed for that.
                        mySQLCmdBuilder = New MySqlCommandBuilder(myMySQLSaveAdapder)


                        mysqlTransaction = mysqlConnection.BeginTransaction
                        ' The generated INSERT takes its connection, transaction and timeout from
                        ' the select command, so the transaction must be attached before Update
                        ' runs.
                        mySQLSaveCmd.Transaction = mysqlTransaction

                        ' Only rows in the Added state of the first table are written. Modified or
                        ' deleted rows in the changes are not sent.
                        intRowCount += myMySQLSaveAdapder.Update(dsItemDescription.Tables(0).Select("", "", DataViewRowState.Added))

                        ' Any row error left in the copy rolls back the whole batch and forces a
                        ' False result, even if some rows were inserted.
                        If dsItemDescription.HasErrors = False Then
                            mysqlTransaction.Commit()
                        Else
                            mysqlTransaction.Rollback()
                            intRowCount = 0
                        End If

                    Catch exSQL As MySqlException

                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                        End If

                        ErrorDatabase.LogException(exSQL)

                        intRowCount = 0
                        ' The transaction is still Nothing if Open or BeginTransaction failed, so
                        ' a rollback is only tried when one was started.
                        If mysqlTransaction IsNot Nothing Then
                            mysqlTransaction.Rollback()
                        End If
                        strErrorMessage = exSQL.Message
                    Catch ex As Exception
                        intRowCount = 0
                        If mysqlTransaction IsNot Nothing Then
                            mysqlTransaction.Rollback()
                        End If
                        strErrorMessage = ex.Message

                    Finally

                        ' This runs on every path, so the connection opened above is always
                        ' closed.
                        mysqlConnection.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."

                End If

            Case "SQLEXPRESS"
                connectionString = CalnoRixRegReader.getConnString(strDatabaseType, "")

                sqlSaveCmd = New SqlCommand
                sqlConnection = New SqlConnection(connectionString)

                Dim sqlTransaction As SqlTransaction = Nothing

                strErrorMessage = ""
                dsItemDescription = dsItemDescription.GetChanges

                If Not dsItemDescription Is Nothing Then

                    'Connect to SQL Server
                    Try
                        sqlConnection.Open()

                        'create the select command and assign it to the DataAdapter
                        With sqlSaveCmd
                            .Connection = sqlConnection
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        End With
                        sqlSaveAdapter = New SqlDataAdapter(sqlSaveCmd)
                        sqlCmdBuilder = New SqlCommandBuilder(sqlSaveAdapter)


                        sqlTransaction = sqlConnection.BeginTransaction
                        ' As with MySQL, the generated INSERT picks up this transaction from the
                        ' select command.
                        sqlSaveCmd.Transaction = sqlTransaction

                        ' Only Added rows of the first table are sent.
                        intRowCount += sqlSaveAdapter.Update(dsItemDescription.Tables(0).Select("", "", DataViewRowState.Added))

                        If dsItemDescription.HasErrors = False Then
                            sqlTransaction.Commit()
                        Else
                            sqlTransaction.Rollback()
                            intRowCount = 0
                        End If

                    Catch exSQL As SqlException

                        mstrErrorMessage = ""
                        ' Maps the SQL Server error number to a configured message. A blank result
                        ' falls back to the generic text below.
                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Save Item Description")
                        Else
                            MessageBox.Show("Item Description - " + mstrErrorMessage, "Save Item Description")
                        End If

                        ' The detailed log is written only for users in the local Administrators
                        ' role. ErrorDatabase records every case.
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                        End If

                        ErrorDatabase.LogException(exSQL)

                        intRowCount = 0
                        If sqlTransaction IsNot Nothing Then
                            sqlTransaction.Rollback()
                        End If
                        strErrorMessage = exSQL.Message
                    Catch ex As Exception
                        intRowCount = 0
                        If sqlTransaction IsNot Nothing Then
                            sqlTransaction.Rollback()
                        End If
                        strErrorMessage = ex.Message

                    Finally

                        sqlConnection.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If

            Case "SQLite"
                connectionString = CalnoRixRegReader.getConnString(strDatabaseType, "")

                sqliteSaveCmd = New SQLiteCommand
                sqliteConnection = New SQLiteConnection(connectionString)

                Dim sqliteTransaction As SQLiteTransaction = Nothing

                strErrorMessage = ""
                dsItemDescription = dsItemDescription.GetChanges

                If Not dsItemDescription Is Nothing Then

                    'Connect to SQLite
                    Try
                        sqliteConnection.Open()

                        'create the select command and assign it to the DataAdapter
                        With sqliteSaveCmd
                            .Connection = sqliteConnection
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        End With
                        sqliteSaveAdapter = New SQLiteDataAdapter(sqliteSaveCmd)
                        sqliteCmdBuilder = New SQLiteCommandBuilder(sqliteSaveAdapter)


                        sqliteTransaction = sqliteConnection.BeginTransaction
                        ' As with MySQL, the generated INSERT picks up this transaction from the
                        ' select command.
                        sqliteSaveCmd.Transaction = sqliteTransaction

                        ' Only Added rows of the first table are sent.
                        intRowCount += sqliteSaveAdapter.Update(dsItemDescription.Tables(0).Select("", "", DataViewRowState.Added))

                        If dsItemDescription.HasErrors = False Then
                            sqliteTransaction.Commit()
                        Else
                            sqliteTransaction.Rollback()
                            intRowCount = 0
                        End If

                    Catch exSQL As SQLiteException

                        ' Unlike the MySQL branch, SQLite errors are also shown to the user before
                        ' being logged.
                        MessageBox.Show("Item Description - " + exSQL.Message, "Save Item Description")

                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                        End If

                        ErrorDatabase.LogException(exSQL)

                        intRowCount = 0
                        If sqliteTransaction IsNot Nothing Then
                            sqliteTransaction.Rollback()
                        End If
                        strErrorMessage = exSQL.Message
                    Catch ex As Exception
                        intRowCount = 0
                        If sqliteTransaction IsNot Nothing Then
                            sqliteTransaction.Rollback()
                        End If
                        strErrorMessage = ex.Message

                    Finally

                        sqliteConnection.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If


            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' The result is True only when at least one row was inserted and committed. Every failure
        ' path leaves the count at zero.
        Return (intRowCount > 0)
    End Function

    ''' <summary>
    ''' Works inside the caller's MySQL transaction and leaves its connection open. On success
    ''' nothing is committed here, so the caller must commit.
    ''' </summary>
    <CLSCompliant(False)>
    Public Function SaveRecords(ByVal tr As MySqlTransaction, ByVal dsItemDescription As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef strErrorMessage As String) As Boolean Implements IItemDescription.SaveRecords

        Dim mySQLCmdBuilder As MySqlCommandBuilder
        Dim cmd As New MySqlCommand
        Dim myMySQLSaveAdapder As MySqlDataAdapter

        Dim intRowCount As Integer

        intRowCount = 0
        strErrorMessage = ""
        dsItemDescription = dsItemDescription.GetChanges

        If Not dsItemDescription Is Nothing Then
            Try
                'create the select command and assign it to the DataAdapter
                With cmd
                    .Connection = tr.Connection
                    ' The generated INSERT takes this transaction from the select command, so
                    ' every insert joins the caller's work.
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number)"
                    .Parameters.Add("?Job_Number", CObj(strJobNumber))
                    .Parameters.Add("?CR_Number", CObj(strCRNumber))
                    .Parameters.Add("?User_ID", CObj(strUserID))
                    .Parameters.Add("?Item_Number", CObj(intItemNumber))
                End With
                myMySQLSaveAdapder = New MySqlDataAdapter(cmd)
                mySQLCmdBuilder = New MySqlCommandBuilder(myMySQLSaveAdapder)


                intRowCount += myMySQLSaveAdapder.Update(dsItemDescription.Tables(0).Select("", "", DataViewRowState.Added))

                ' Rolling back here also undoes everything else done in the caller's transaction,
                ' and leaves that transaction finished for the caller.
                If dsItemDescription.HasErrors Then
                    tr.Rollback()
                    intRowCount = 0
                End If

            Catch exSQL As MySqlException
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If

                ErrorDatabase.LogException(exSQL)

                intRowCount = 0
                ' After this rollback the caller's transaction can no longer be committed.
                tr.Rollback()
                strErrorMessage = exSQL.Message
            Catch ex As Exception
                intRowCount = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        Return (intRowCount > 0)

    End Function

    ''' <summary>
    ''' Works inside the caller's SQL Server transaction and leaves its connection open. The caller
    ''' must commit on success.
    ''' </summary>
    <CLSCompliant(False)>
    Public Function SaveRecords(ByVal tr As SqlTransaction, ByVal dsItemDescription As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef strErrorMessage As String) As Boolean Implements IItemDescription.SaveRecords

        Dim sqlcmdBuilder As SqlCommandBuilder
        Dim cmd As New SqlCommand
        Dim sqlSaveAdapter As SqlDataAdapter

        Dim intRowCount As Integer

        intRowCount = 0
        strErrorMessage = ""
        dsItemDescription = dsItemDescription.GetChanges

        If Not dsItemDescription Is Nothing Then
            Try
                'create the select command and assign it to the DataAdapter
                With cmd
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Item_Number", intItemNumber)
                End With
                sqlSaveAdapter = New SqlDataAdapter(cmd)
                sqlcmdBuilder = New SqlCommandBuilder(sqlSaveAdapter)


                intRowCount += sqlSaveAdapter.Update(dsItemDescription.Tables(0).Select("", "", DataViewRowState.Added))

                ' A rollback here discards all earlier work in the caller's transaction as well.
                If dsItemDescription.HasErrors Then
                    tr.Rollback()
                    intRowCount = 0
                End If

            Catch exSQL As SqlException

                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Save Item Description")
                Else
                    MessageBox.Show("Item Description - " + mstrErrorMessage, "Save Item Description")
                End If

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If

                ErrorDatabase.LogException(exSQL)

                intRowCount = 0
                ' After this rollback the caller's transaction can no longer be committed.
                tr.Rollback()
                strErrorMessage = exSQL.Message
            Catch ex As Exception
                intRowCount = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        Return (intRowCount > 0)

    End Function

    ''' <summary>
    ''' Works inside the caller's SQLite transaction and leaves its connection open. The caller must
    ''' commit on success.
    ''' </summary>
    <CLSCompliant(False)>
    Public Function SaveRecords(ByVal tr As SQLiteTransaction, ByVal dsItemDescription As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef strErrorMessage As String) As Boolean Implements IItemDescription.SaveRecords

        Dim sqliteCmdBuilder As SQLiteCommandBuilder
        Dim cmd As New SQLiteCommand
        Dim sqliteSaveAdapter As SQLiteDataAdapter

        Dim intRowCount As Integer

        intRowCount = 0
        strErrorMessage = ""
        dsItemDescription = dsItemDescription.GetChanges

        If Not dsItemDescription Is Nothing Then
            Try
                'create the select command and assign it to the DataAdapter
                With cmd
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Item_Number", intItemNumber)
                End With
                sqliteSaveAdapter = New SQLiteDataAdapter(cmd)
                sqliteCmdBuilder = New SQLiteCommandBuilder(sqliteSaveAdapter)


                intRowCount += sqliteSaveAdapter.Update(dsItemDescription.Tables(0).Select("", "", DataViewRowState.Added))

                ' A rollback here discards all earlier work in the caller's transaction as well.
                If dsItemDescription.HasErrors Then
                    tr.Rollback()
                    intRowCount = 0
                End If

            Catch exSQL As SQLiteException

                MessageBox.Show("Item Description - " + exSQL.Message, "Save Item Description")

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If

                ErrorDatabase.LogException(exSQL)

                intRowCount = 0
                ' After this rollback the caller's transaction can no longer be committed.
                tr.Rollback()
                strErrorMessage = exSQL.Message
            Catch ex As Exception
                intRowCount = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        Return (intRowCount > 0)

    End Function

End Class
