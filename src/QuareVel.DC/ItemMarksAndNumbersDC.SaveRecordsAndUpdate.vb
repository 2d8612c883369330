Imports System.Data.SqlClient
Imports TradEConnectDC
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Enums
Imports MySql.Data.MySqlClient
Imports CalnoRix.Utilities
Imports System.Data.SQLite
Imports System.Windows.Forms

Partial Public Class ItemMarksAndNumbersDC
    Inherits MarshalByRefObject
    Implements IItemMarksAndNumbers

#Region "     Public Functions    "

    ''' <summary>Saves Item Marks And Numbers records.</summary>
    ''' <param name="dsItemMarksAndNumbers">Required. TTEC_TED_ITEM_MARKS_AND_NUMBERS DataSet.</param>
    ''' <param name="strJobNumber">Required. Shared primary key field.</param>
    ''' <param name="strCRNumber">Required. Shared primary key field.</param>
    ''' <param name="strUserID">Required. Shared primary key field.</param>
    ''' <param name="intItemNumber">Required. Shared primary key field.</param>
    ''' <param name="strErrorMessage">Required. A string passed by reference that is filled with any error message text if a error is encountered.</param>
    ''' <returns>Returns true if successful otherwise false.</returns>
    Public Overloads Function SaveRecords(ByVal dsItemMarksAndNumbers As DataSet, _
                                ByRef strJobNumber As String, _
                                ByRef strCRNumber As String, _
                                ByRef strUserID As String, _
                                ByRef intItemNumber As Integer, _
                                ByRef strErrorMessage As String) As Boolean Implements IItemMarksAndNumbers.SaveRecords
        Dim sCheckDB As String
        Dim cbMySQLCommandBuilder As MySqlCommandBuilder
        Dim cbSqlCommandBuilder As SqlCommandBuilder
        Dim cbSQLiteCommandBuilder As SQLiteCommandBuilder
        Dim intCounter As Integer
        Dim strConnString As String
        Dim cnSQLConnection As MySqlConnection
        Dim daSQLDataAdapter As MySqlDataAdapter
        Dim cmdSQLCommand As MySqlCommand
        Dim stTrans As MySqlTransaction
        Dim DBConnectionSQLExpress As String
        Dim daDataAdapter As SqlDataAdapter
        Dim cmdCommand As SqlCommand
        Dim cnConnection As SqlConnection
        Dim stTransactionSQLExpress As SqlTransaction

        Dim DBConnectionSQLite As String
        Dim daSQLiteDataAdapter As SQLiteDataAdapter
        Dim cmdSQLiteCommand As SQLiteCommand
        Dim cnSQLiteConnection As SQLiteConnection
        Dim stSQLiteTransaction As SQLiteTransaction

        Dim strSQL As String

        'Get database type.
        sCheckDB = CalnoRixRegReader.getDatabaseType

        intCounter = 0
        ' sCheckDB must equal one of the three names below. Any other value skips every branch and
        ' nothing is saved.
        Select Case sCheckDB
            Case "MySQL"
                strConnString = CalnoRixRegReader.getConnString(sCheckDB, "")
                cmdSQLCommand = New MySqlCommand
                cnSQLConnection = New MySqlConnection(strConnString)
                stTrans = Nothing

                ' The message is cleared first, so a successful save hands back an empty message.
                strErrorMessage = ""
                ' GetChanges returns a copy that holds only the changed rows, or Nothing when
                ' there are none. The adapter works on that copy, so the caller's DataSet keeps
                ' its Added row states after a save.
                dsItemMarksAndNumbers = dsItemMarksAndNumbers.GetChanges()

                If Not dsItemMarksAndNumbers Is Nothing Then
                    Try
                        cnSQLConnection.Open()
                        With cmdSQLCommand
                            .Connection = cnSQLConnection
                            .CommandTimeout = 120
                            'Set SQL statement.
                            strSQL = "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS " & _
                                     "WHERE (Job_Number = ?Job_Number AND " & _
                                            "CR_Number = ?CR_Number AND " & _
                                             "User_ID = ?User_ID AND " & _
                                             "Item_Number = ?Item_Number)"
                            .CommandText = strSQL

                            'Add parameters.
                            .Parameters.Add("?Job_Number", strJobNumber)
                            ' The MySQL connector takes ?-prefixed names, while the other branches
                            ' use @. Each name must match its placeholder in strSQL.
                            .Parameters.Add("?CR_Number", strCRNumber)
                            .Parameters.Add("?User_ID", strUserID)
                            .Parameters.Add("?Item_Number", intItemNumber)

                        End With

                        'Create adapter.
                        daSQLDataAdapter = New MySqlDataAdapter(cmdSQLCommand)
                        'Create SQL command builder.
                        cbMySQLCommandBuilder = New MySqlCommandBuilder(daSQLDataAdapter)

                        ' The command builder builds its INSERT from this select command, so the
                        ' transaction must be on the select command for the insert to run inside
                        ' it. The transaction starts only after Open succeeds. If Open throws,
                        ' stTrans is still Nothing, which is why the catch blocks test it before
                        ' rolling back.
                        stTrans = cnSQLConnection.BeginTransaction()
                        'assign the transaction to the select command
                        cmdSQLCommand.Transaction = stTrans

                        ' Only rows in the Added state are sent, so only INSERTs run. Modified and
                        ' Deleted rows in the change set are ignored. The key values in the SELECT
                        ' do not limit what is inserted, because each new row carries its own key
                        ' columns.
                        intCounter = intCounter + daSQLDataAdapter.Update(dsItemMarksAndNumbers.Tables(0).Select("", "", DataViewRowState.Added))

                        ' If any row is left with an error, every insert of this call is rolled
                        ' back and the result is forced to False, so the save is all or nothing.
                        If dsItemMarksAndNumbers.HasErrors = False Then
                            stTrans.Commit()
                        Else
                            stTrans.Rollback()
                            intCounter = 0
                        End If
                    Catch ex As MySqlException
                        ' Only administrators get the LogNoPrompt entry.
                        ' ErrorDatabase.LogException runs for every user.
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(ex)
                        End If
                        ErrorDatabase.LogException(ex)
                        intCounter = 0
                        ' stTrans is Nothing when the failure came before BeginTransaction, for
                        ' example when Open failed.
                        If stTrans IsNot Nothing Then stTrans.Rollback()
                        strErrorMessage = ex.Message
                    Catch ex As Exception
                        ' Other exceptions are neither shown nor logged, and only their text
                        ' reaches the caller through strErrorMessage.
                        intCounter = 0
                        If stTrans IsNot Nothing Then stTrans.Rollback()
                        strErrorMessage = ex.Message
                    Finally
                        ' This runs on every path, so the connection opened above is closed
                        ' whether the save succeeded or not.
                        cnSQLConnection.Close()
                    End Try
                Else
                    ' Nothing is opened or written. The result is False with this message.
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case "SQLEXPRESS"
                DBConnectionSQLExpress = CalnoRixRegReader.getConnString(sCheckDB, "")
                cmdCommand = New SqlCommand
                cnConnection = New SqlConnection(DBConnectionSQLExpress)
                stTransactionSQLExpress = Nothing

                strErrorMessage = ""
                dsItemMarksAndNumbers = dsItemMarksAndNumbers.GetChanges()

                If dsItemMarksAndNumbers IsNot Nothing Then
                    Try
                        cnConnection.Open()
                        With cmdCommand
                            .Connection = cnConnection
                            .CommandTimeout = 120
                            'Set SQL statement.
                            strSQL = "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS " & _
                                     "WHERE (Job_Number = @Job_Number AND " & _
                                            "CR_Number = @CR_Number AND " & _
                                             "User_ID = @User_ID AND " & _
                                             "Item_Number = @Item_Number)"
                            .CommandText = strSQL

                            'Add parameters.
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Item_Number", intItemNumber)

                        End With

                        'Create Data Adapter.
                        daDataAdapter = New SqlDataAdapter(cmdCommand)
                        'Create SQL command builder.
                        cbSqlCommandBuilder = New SqlCommandBuilder(daDataAdapter)

                        stTransactionSQLExpress = cnConnection.BeginTransaction()
                        'assign the transaction to the select command
                        cmdCommand.Transaction = stTransactionSQLExpress

                        intCounter = intCounter + daDataAdapter.Update(dsItemMarksAndNumbers.Tables(0).Select("", "", DataViewRowState.Added))

                        If dsItemMarksAndNumbers.HasErrors = False Then
                            stTransactionSQLExpress.Commit()
                        Else
                            stTransactionSQLExpress.Rollback()
                            intCounter = 0
                        End If
                    Catch ex As SqlException
                        mstrErrorMessage = ""
                        ' The text shown is looked up by the SQL Server error number. A blank
                        ' result falls back to the generic message below.
                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                        If Len(mstrErrorMessage.Trim()) = 0 Then
                            MessageBox.Show("Item Marks And Numbers - Database SQL General Error.  Error has been logged.", "Save Item Marks And Numbers")
                        Else
                            MessageBox.Show("Item Marks And Numbers - " & mstrErrorMessage, "Save Item Marks And Numbers")
                        End If
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(ex)
                        End If
                        ErrorDatabase.LogException(ex)
                        intCounter = 0
                        ' The transaction is Nothing when the failure came before
                        ' BeginTransaction.
                        If stTransactionSQLExpress IsNot Nothing Then stTransactionSQLExpress.Rollback()
                        strErrorMessage = ex.Message
                    Catch ex As Exception
                        ' Other exceptions are neither shown nor logged, and only their text
                        ' reaches the caller through strErrorMessage.
                        intCounter = 0
                        If stTransactionSQLExpress IsNot Nothing Then stTransactionSQLExpress.Rollback()
                        strErrorMessage = ex.Message
                    Finally
                        cnConnection.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case "SQLite"
                DBConnectionSQLite = CalnoRixRegReader.getConnString(sCheckDB, "")
                cmdSQLiteCommand = New SQLiteCommand
                cnSQLiteConnection = New SQLiteConnection(DBConnectionSQLite)
                stSQLiteTransaction = Nothing

                strErrorMessage = ""
                dsItemMarksAndNumbers = dsItemMarksAndNumbers.GetChanges()

                If dsItemMarksAndNumbers IsNot Nothing Then
                    Try
                        cnSQLiteConnection.Open()
                        With cmdSQLiteCommand
                            .Connection = cnSQLiteConnection
                            .CommandTimeout = 120
                            'Set SQL statement.
                            strSQL = "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS " & _
                                     "WHERE (Job_Number = @Job_Number AND " & _
                                            "CR_Number = @CR_Number AND " & _
                                             "User_ID = @User_ID AND " & _
                                             "Item_Number = @Item_Number)"
                            .CommandText = strSQL

                            'Add parameters.
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Item_Number", intItemNumber)

                        End With

                        'Create Data Adapter.
                        daSQLiteDataAdapter = New SQLiteDataAdapter(cmdSQLiteCommand)
                        'Create SQLite command builder.
                        cbSQLiteCommandBuilder = New SQLiteCommandBuilder(daSQLiteDataAdapter)

                        stSQLiteTransaction = cnSQLiteConnection.BeginTransaction()
                        'assign the transaction to the select command
                        cmdSQLiteCommand.Transaction = stSQLiteTransaction

                        intCounter = intCounter + daSQLiteDataAdapter.Update(dsItemMarksAndNumbers.Tables(0).Select("", "", DataViewRowState.Added))

                        If dsItemMarksAndNumbers.HasErrors = False Then
                            stSQLiteTransaction.Commit()
                        Else
                            stSQLiteTransaction.Rollback()
                            intCounter = 0
                        End If
                    Catch ex As SQLiteException
                        ' SQLite errors show the driver's own message text, with no lookup.
                        MessageBox.Show("Item Marks And Numbers - " & ex.Message, "Save Item Marks And Numbers")
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(ex)
                        End If
                        ErrorDatabase.LogException(ex)
                        intCounter = 0
                        If stSQLiteTransaction IsNot Nothing Then stSQLiteTransaction.Rollback()
                        strErrorMessage = ex.Message
                    Catch ex As Exception
                        ' Other exceptions are neither shown nor logged, and only their text
                        ' reaches the caller through strErrorMessage.
                        intCounter = 0
                        If stSQLiteTransaction IsNot Nothing Then stSQLiteTransaction.Rollback()
                        strErrorMessage = ex.Message
                    Finally
                        cnSQLiteConnection.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
        End Select

        ' Returns True only when at least one row was inserted. A change set with no Added rows
        ' returns False with an empty message. A database type that matches no branch also returns
        ' False and leaves strErrorMessage as the caller passed it.
        Return intCounter > 0

    End Function

    ''' <summary>Used to save Item Marks And Numbers record(s) within a Transaction.</summary>
    ''' <param name="tr">Required. Transaction object.</param>
    ''' <param name="dsItemMarksAndNumbers">Required. TTEC_TED_ITEM_MARKS_AND_NUMBERS DataSet.</param>
    ''' <param name="strJobNumber">Required. Shared primary key field.</param>
    ''' <param name="strCRNumber">Required. Shared primary key field.</param>
    ''' <param name="strUserID">Required. Shared primary key field.</param>
    ''' <param name="intItemNumber">Required. Shared primary key field.</param>
    ''' <param name="strErrorMessage">Required. A string passed by reference that is filled with any error message text if a error is encountered.</param>
    ''' <returns>Returns true if successful otherwise false.</returns>
    <CLSCompliant(False)> _
    Public Overloads Function SaveRecords(ByVal tr As MySqlTransaction, _
                              ByVal dsItemMarksAndNumbers As DataSet, _
                              ByRef strJobNumber As String, _
                              ByRef strCRNumber As String, _
                              ByRef strUserID As String, _
                              ByRef intItemNumber As Integer, _
                              ByRef strErrorMessage As String) As Boolean Implements IItemMarksAndNumbers.SaveRecords
        ' This is the same insert-only save as the first overload, run on the caller's MySQL
        ' transaction instead of a new connection.
        Dim cbMySQLCommandBuilder As MySqlCommandBuilder
        Dim daSQLDataAdapter As MySqlDataAdapter
        Dim cmdSQLCommand As MySqlCommand = New MySqlCommand
        Dim intCounter As Integer
        Dim strSQL As String

        intCounter = 0

        strErrorMessage = ""
        ' When there are no changes, tr is left untouched and False is returned with a message.
        dsItemMarksAndNumbers = dsItemMarksAndNumbers.GetChanges()

        If Not dsItemMarksAndNumbers Is Nothing Then
            Try
                'assign the transaction to the select command
                With cmdSQLCommand
                    ' The caller owns tr and its connection. This overload never opens, closes or
                    ' commits, so the connection must already be open and committing is left to
                    ' the caller.
                    .Connection = tr.Connection
                    .Transaction = tr
                    'Set SQL statement.
                    strSQL = "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS " & _
                             "WHERE (Job_Number = ?Job_Number AND " & _
                                    "CR_Number = ?CR_Number AND " & _
                                     "User_ID = ?User_ID AND " & _
                                     "Item_Number = ?Item_Number)"
                    .CommandText = strSQL

                    'Add parameters.
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    .Parameters.Add("?Item_Number", intItemNumber)
                End With

                'Create adapter.
                daSQLDataAdapter = New MySqlDataAdapter(cmdSQLCommand)
                'Create SQL command builder.
                cbMySQLCommandBuilder = New MySqlCommandBuilder(daSQLDataAdapter)

                intCounter = intCounter + daSQLDataAdapter.Update(dsItemMarksAndNumbers.Tables(0).Select("", "", DataViewRowState.Added))

                ' On success nothing is committed here. On failure the caller's whole transaction
                ' is rolled back. False is also returned without a rollback when there are no
                ' changes or no Added rows, so False alone does not tell whether tr is still
                ' active.
                If dsItemMarksAndNumbers.HasErrors = True Then
                    tr.Rollback()
                    intCounter = 0
                End If
            Catch ex As MySqlException
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)
                intCounter = 0
                ' This rolls back everything the caller did earlier in the same transaction, not
                ' just the inserts made here.
                tr.Rollback()
                strErrorMessage = ex.Message
            Catch ex As Exception
                intCounter = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        Return intCounter > 0

    End Function

    ''' <summary>Used to save Item Marks And Numbers record(s) within a Transaction.</summary>
    ''' <param name="tr">Required. Transaction object.</param>
    ''' <param name="dsItemMarksAndNumbers">Required. TTEC_TED_ITEM_MARKS_AND_NUMBERS DataSet.</param>
    ''' <param name="strJobNumber">Required. Shared primary key field.</param>
    ''' <param name="strCRNumber">Required. Shared primary key field.</param>
    ''' <param name="strUserID">Required. Shared primary key field.</param>
    ''' <param name="intItemNumber">Required. Shared primary key field.</param>
    ''' <param name="strErrorMessage">Required. A string passed by reference that is filled with any error message text if a error is encountered.</param>
    ''' <returns>Returns true if successful otherwise false.</returns>
    <CLSCompliant(False)> _
    Public Overloads Function SaveRecords(ByVal tr As SqlTransaction, _
                              ByVal dsItemMarksAndNumbers As DataSet, _
                              ByRef strJobNumber As String, _
                              ByRef strCRNumber As String, _
                              ByRef strUserID As String, _
                              ByRef intItemNumber As Integer, _
                              ByRef strErrorMessage As String) As Boolean Implements IItemMarksAndNumbers.SaveRecords
        ' This is the same insert-only save, run on the caller's SQL Server transaction.
        Dim daDataAdapter As SqlDataAdapter
        Dim cmdCommand As SqlCommand = New SqlCommand
        Dim cbSqlCommandBuilder As SqlCommandBuilder
        Dim intCounter As Integer
        Dim strSQL As String

        intCounter = 0

        strErrorMessage = ""
        dsItemMarksAndNumbers = dsItemMarksAndNumbers.GetChanges()

        If Not dsItemMarksAndNumbers Is Nothing Then
            Try
                'assign the transaction to the select command
                With cmdCommand
                    .Connection = tr.Connection
                    .Transaction = tr
                    'Set SQL statement.
                    strSQL = "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS " & _
                             "WHERE (Job_Number = @Job_Number AND " & _
                                    "CR_Number = @CR_Number AND " & _
                                     "User_ID = @User_ID AND " & _
                                     "Item_Number = @Item_Number)"
                    .CommandText = strSQL

                    'Add parameters.
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Item_Number", intItemNumber)

                End With

                'Create Data Adapter.
                daDataAdapter = New SqlDataAdapter(cmdCommand)
                'Create SQL command builder.
                cbSqlCommandBuilder = New SqlCommandBuilder(daDataAdapter)

                intCounter = intCounter + daDataAdapter.Update(dsItemMarksAndNumbers.Tables(0).Select("", "", DataViewRowState.Added))

                ' On success nothing is committed here. On failure the caller's whole transaction
                ' is rolled back. False also comes back with tr still active when there are no
                ' changes or no Added rows.
                If dsItemMarksAndNumbers.HasErrors = True Then
                    tr.Rollback()
                    intCounter = 0
                End If
            Catch ex As SqlException
                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                ' The text shown is looked up by the SQL Server error number. A blank result falls
                ' back to the generic message.
                If Len(mstrErrorMessage.Trim()) = 0 Then
                    MessageBox.Show("Item Marks And Numbers - Database SQL General Error.  Error has been logged.", "Save Item Marks And Numbers")
                Else
                    MessageBox.Show("Item Marks And Numbers - " & mstrErrorMessage, "Save Item Marks And Numbers")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)
                intCounter = 0
                ' This rolls back all of the caller's earlier work in tr, not only this method's
                ' inserts.
                tr.Rollback()
                strErrorMessage = ex.Message
            Catch ex As Exception
                intCounter = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        Return intCounter > 0

    End Function

    ''' <summary>Used to save Item Marks And Numbers record(s) within a Transaction.</summary>
    ''' <param name="tr">Required. Transaction object.</param>
    ''' <param name="dsItemMarksAndNumbers">Required. TTEC_TED_ITEM_MARKS_AND_NUMBERS DataSet.</param>
    ''' <param name="strJobNumber">Required. Shared primary key field.</param>
    ''' <param name="strCRNumber">Required. Shared primary key field.</param>
    ''' <param name="strUserID">Required. Shared primary key field.</param>
    ''' <param name="intItemNumber">Required. Shared primary key field.</param>
    ''' <param name="strErrorMessage">Required. A string passed by reference that is filled with any error message text if a error is encountered.</param>
    ''' <returns>Returns true if successful otherwise false.</returns>
    <CLSCompliant(False)> _
    Public Overloads Function SaveRecords(ByVal tr As SQLiteTransaction, _
                              ByVal dsItemMarksAndNumbers As DataSet, _
                              ByRef strJobNumber As String, _
                              ByRef strCRNumber As String, _
                              ByRef strUserID As String, _
                              ByRef intItemNumber As Integer, _
                              ByRef strErrorMessage As String) As Boolean Implements IItemMarksAndNumbers.SaveRecords
        ' This is the same insert-only save, run on the caller's SQLite transaction.
        Dim cbCommandBuilder As SQLiteCommandBuilder
        Dim daDataAdapter As SQLiteDataAdapter
        Dim cmdCommand As SQLiteCommand = New SQLiteCommand
        Dim intCounter As Integer
        Dim strSQL As String

        intCounter = 0

        strErrorMessage = ""
        dsItemMarksAndNumbers = dsItemMarksAndNumbers.GetChanges()

        If Not dsItemMarksAndNumbers Is Nothing Then
            Try
                'assign the transaction to the select command
                With cmdCommand
                    .Connection = tr.Connection
                    .Transaction = tr
                    'Set SQL statement.
                    strSQL = "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS " & _
                             "WHERE (Job_Number = @Job_Number AND " & _
                                    "CR_Number = @CR_Number AND " & _
                                     "User_ID = @User_ID AND " & _
                                     "Item_Number = @Item_Number)"
                    .CommandText = strSQL

                    'Add parameters.
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Item_Number", intItemNumber)

                End With

                'Create Data Adapter.
                daDataAdapter = New SQLiteDataAdapter(cmdCommand)
                'Create command builder.
                cbCommandBuilder = New SQLiteCommandBuilder(daDataAdapter)

                intCounter = intCounter + daDataAdapter.Update(dsItemMarksAndNumbers.Tables(0).Select("", "", DataViewRowState.Added))

                ' On success nothing is committed here. On failure the caller's whole transaction
                ' is rolled back. False also comes back with tr still active when there are no
                ' changes or no Added rows.
                If dsItemMarksAndNumbers.HasErrors = True Then
                    tr.Rollback()
                    intCounter = 0
                End If
            Catch ex As SQLiteException
                MessageBox.Show("Item Marks And Numbers - " & ex.Message, "Save Item Marks And Numbers")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)
                intCounter = 0
                ' This rolls back all of the caller's earlier work in tr, not only this method's
                ' inserts.
                tr.Rollback()
                strErrorMessage = ex.Message
            Catch ex As Exception
                intCounter = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        Return intCounter > 0

    End Function

    ''' <summary>Updates a record in the TTEC_TED_ITEM_MARKS_AND_NUMBERS table.</summary>
    ''' <param name="sItemMarksAndNumbers">Required. Item Marks And Numbers values.</param>
    ''' <param name="strJobNumber">Required. Shared primary key field.</param>
    ''' <param name="strCRNumber">Required. Shared primary key field.</param>
    ''' <param name="strUserID">Required. Shared primary key field.</param>
    ''' <param name="intItemNumber">Required. Shared primary key field.</param>
    ''' <param name="intSequenceNumber">Required. Shared primary key field.</param>
    Public Overloads Sub Update(ByVal sItemMarksAndNumbers As structItemMarksAndNumbers, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef intSequenceNumber As Integer) Implements IItemMarksAndNumbers.Update
        ' Updates the single row named by the five key arguments. The key fields inside
        ' sItemMarksAndNumbers are copied below but are not used to find the row.
        Dim sCheckDB As String
        Dim strConnString As String
        Dim cnSQLConnection As MySqlConnection
        Dim cmdSQLCommand As MySqlCommand
        Dim DBConnectionSQLExpress As String
        Dim exSql As SqlException
        Dim exMySql As MySqlException
        Dim ex As Exception
        Dim cnConnection As SqlConnection
        Dim cmdCommand As SqlCommand
        Dim DBConnectionSQLite As String
        Dim cnSQLiteConnection As SQLiteConnection
        Dim cmdSQLiteCommand As SQLiteCommand
        Dim exSQLite As SQLiteException
        Dim strSQL As String

        'Get database type.
        sCheckDB = CalnoRixRegReader.getDatabaseType

        'Set properties.
        JobNumber = sItemMarksAndNumbers.JobNumber
        ' These members keep the values of the last call. The SET clause reads MarksAndNumbers,
        ' CompleteIndicator and TaskID from them, while the WHERE clause takes the ByRef key
        ' arguments instead.
        CRNumber = sItemMarksAndNumbers.CRNumber
        UserID = sItemMarksAndNumbers.UserID
        ItemNumber = sItemMarksAndNumbers.ItemNumber
        SequenceNumber = sItemMarksAndNumbers.SequenceNumber
        MarksAndNumbers = sItemMarksAndNumbers.MarksAndNumbers
        CompleteIndicator = sItemMarksAndNumbers.CompleteIndicator
        TaskID = sItemMarksAndNumbers.TaskID
        ' TimeStamp is copied here, but Time_Stamp is written from DateTime.Now below, so the
        ' struct's value is never stored.
        TimeStamp = sItemMarksAndNumbers.TimeStamp

        Select Case sCheckDB
            Case "MySQL"
                strConnString = CalnoRixRegReader.getConnString(sCheckDB, "")
                cnSQLConnection = New MySqlConnection(strConnString)
                cmdSQLCommand = New MySqlCommand

                Try
                    cnSQLConnection.Open()
                    'Set connection and command timeout values
                    With cmdSQLCommand
                        .Connection = cnSQLConnection
                        .CommandTimeout = 120
                        'Set SQL statement.
                        strSQL = "UPDATE TTEC_TED_ITEM_MARKS_AND_NUMBERS " & _
                                 "SET Marks_And_Numbers = ?Marks_And_Numbers, " & _
                                 "Complete_Indicator = ?Complete_Indicator, " & _
                                 "Task_ID = ?Task_ID, " & _
                                 "Time_Stamp = ?Time_Stamp " & _
                                 "WHERE (Job_Number = ?Job_Number " & _
                                 "AND CR_Number = ?CR_Number " & _
                                 "AND User_ID = ?User_ID " & _
                                 "AND Item_Number = ?Item_Number " & _
                                 "AND Sequence_Number = ?Sequence_Number)"
                        .CommandText = strSQL

                        'Add parameters.
                        .Parameters.Add("?Marks_And_Numbers", MarksAndNumbers)
                        ' The flag is stored as the integer 1 or 0 in every database, not as a
                        ' Boolean.
                        If CompleteIndicator Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)
                        ' This is the local clock of this machine at the moment of the call. Two
                        ' updates of one row from different machines are ordered by their own
                        ' clocks.
                        .Parameters.Add("?Time_Stamp", DateTime.Now)
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Item_Number", intItemNumber)
                        ' The affected-row count from ExecuteNonQuery is ignored. If no row
                        ' matches all five key values, nothing changes and no error is raised.
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)

                        'Execute the command.
                        .ExecuteNonQuery()
                    End With

                    cmdSQLCommand = Nothing
                    cnSQLConnection.Close()
                Catch exMySql
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exMySql)
                    End If
                    ErrorDatabase.LogException(exMySql)
                Catch ex
                    ' Any exception that is not a database exception of this branch goes on to the
                    ' caller.
                    Throw ex
                Finally
                    cnSQLConnection.Close()
                End Try
            Case "SQLEXPRESS"
                DBConnectionSQLExpress = CalnoRixRegReader.getConnString(sCheckDB, "")
                cnConnection = New SqlConnection(DBConnectionSQLExpress)
                cmdCommand = New SqlCommand

                Try
                    cnConnection.Open()
                    'Set connection and command timeout values
                    With cmdCommand
                        .Connection = cnConnection
                        .CommandTimeout = 120
                        'Set SQL statement.
                        strSQL = "UPDATE TTEC_TED_ITEM_MARKS_AND_NUMBERS " & _
                                 "SET Marks_And_Numbers = @Marks_And_Numbers, " & _
                                 "Complete_Indicator = @Complete_Indicator, " & _
                                 "Task_ID = @Task_ID, " & _
                                 "Time_Stamp = @Time_Stamp " & _
                                 "WHERE (Job_Number = @Job_Number " & _
                                 "AND CR_Number = @CR_Number " & _
                                 "AND User_ID = @User_ID " & _
                                 "AND Item_Number = @Item_Number " & _
                                 "AND Sequence_Number = @Sequence_Number)"
                        .CommandText = strSQL

                        'Add parameters.
                        .Parameters.AddWithValue("@Marks_And_Numbers", MarksAndNumbers)
                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                        'Execute the command.
                        .ExecuteNonQuery()
                    End With

                    cmdCommand = Nothing
                    cnConnection.Close()
                Catch exSql
                    ' The SqlException is shown and logged but not passed on, so the caller cannot
                    ' tell that the update failed.
                    mstrErrorMessage = ""
                    ' A blank lookup result falls back to the generic message below.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", exSql.Number.ToString)
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("Item Marks And Numbers - Database SQL General Error.  Error has been logged.", "Update Item Marks And Numbers")
                    Else
                        MessageBox.Show("Item Marks And Numbers - " & mstrErrorMessage, "Update Item Marks And Numbers")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exSql)
                    End If
                    ErrorDatabase.LogException(exSql)
                Catch ex
                    Throw ex
                Finally
                    cnConnection.Close()
                End Try
            Case "SQLite"
                DBConnectionSQLite = CalnoRixRegReader.getConnString(sCheckDB, "")
                cnSQLiteConnection = New SQLiteConnection(DBConnectionSQLite)
                cmdSQLiteCommand = New SQLiteCommand

                Try
                    cnSQLiteConnection.Open()
                    'Set connection and command timeout values
                    With cmdSQLiteCommand
                        .Connection = cnSQLiteConnection
                        .CommandTimeout = 120
                        'Set SQL statement.
                        strSQL = "UPDATE TTEC_TED_ITEM_MARKS_AND_NUMBERS " & _
                                 "SET Marks_And_Numbers = @Marks_And_Numbers, " & _
                                 "Complete_Indicator = @Complete_Indicator, " & _
                                 "Task_ID = @Task_ID, " & _
                                 "Time_Stamp = @Time_Stamp " & _
                                 "WHERE (Job_Number = @Job_Number " & _
                                 "AND CR_Number = @CR_Number " & _
                                 "AND User_ID = @User_ID " & _
                                 "AND Item_Number = @Item_Number " & _
                                 "AND Sequence_Number = @Sequence_Number)"
                        .CommandText = strSQL

                        'Add parameters.
                        .Parameters.AddWithValue("@Marks_And_Numbers", MarksAndNumbers)
                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                        'Execute the command.
                        .ExecuteNonQuery()
                    End With

                    cmdSQLiteCommand = Nothing
                    cnSQLiteConnection.Close()
                Catch exSQLite
                    ' The SQLite exception is shown and logged but not passed on, so the caller
                    ' gets no sign of failure.
                    MessageBox.Show("Item Marks And Numbers - " & exSQLite.Message, "Update Item Marks And Numbers")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exSQLite)
                    End If
                    ErrorDatabase.LogException(exSQLite)
                Catch ex
                    Throw ex
                Finally
                    cnSQLiteConnection.Close()
                End Try
            ' Only Update warns about an unknown database type. SaveRecords just returns False
            ' without a message.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

#End Region

End Class
