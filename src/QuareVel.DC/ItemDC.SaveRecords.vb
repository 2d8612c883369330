' Saves newly added item rows from a DataSet into TTEC_TED_ITEM on MySQL, SQL Server Express or
' SQLite. The first SaveRecords reads the database type and connection string through
' CalnoRixRegReader. It opens its own connection and owns the transaction until commit or
' rollback. The three overloads that take a transaction run the same insert inside the caller's
' transaction and never commit it. Each version reduces the DataSet to its changes, builds a
' parameterised select so a command builder can generate the insert, sends only the Added rows of
' the first table, and returns True when at least one row was written. Errors are logged and
' returned through strErrorMessage, and some branches also show a message box.
Imports QuareVel.Shared.Interfaces
Imports TradEConnectDC
Imports System.Data.SqlClient
Imports CalnoRix.Utilities
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports TradEConnectDC.ErrorDatabase

Partial Public Class ItemDC
    Inherits MarshalByRefObject
    Implements IItem

    ''' <summary>
    ''' Picks one of three provider branches by the configured database type string. Each branch
    ''' follows the same steps, so a change to one usually has to be repeated in the other two and
    ''' in the matching transaction overload below. The job, CR and user values only feed the
    ''' select's parameters; nothing here writes them into the rows. Example: two added rows and one
    ''' modified row give Update a count of 2 and a True result, and the modified row is never
    ''' saved.
    ''' </summary>
    Public Function SaveRecords(ByVal dsItem As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, _
                 ByRef strErrorMessage As String) As Boolean Implements IItem.SaveRecords

        ' Running count of inserted rows. The Boolean result is derived only from this count, and
        ' every failure path forces it back to 0.
        Dim intReturnValue As Integer
        Dim strDatabaseType As String
        ' Read once per call. Any value other than the three exact strings matched below falls to
        ' Case Else.
        strDatabaseType = CalnoRixRegReader.getDatabaseType
        intReturnValue = 0

        Select Case strDatabaseType
            Case Is = "MySQL"


                Dim mobjMySqlCommandBuilder As MySqlCommandBuilder
                Dim mobjDbCommand As New MySqlCommand
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim mobjSqlDataAdapter As MySqlDataAdapter
                Dim mobjSqlConnection As New MySqlConnection(strConnString)
                Dim mobjSqlTrans As MySqlTransaction = Nothing
                Dim mobjSqlException As SqlException
                Dim mobjException As Exception

                ' Cleared before any work, so a stale value in the caller's variable is not
                ' mistaken for a new failure.
                strErrorMessage = ""

                'Check the DataSet for Changes
                dsItem = dsItem.GetChanges
                ' GetChanges returns Nothing when the DataSet holds no added, modified or deleted
                ' rows, and that is the only path to the no-changes message. Because dsItem is
                ' ByVal, replacing it with the changes copy leaves the caller's DataSet and its
                ' row states as they were, so saved rows still show as Added there.
                If Not dsItem Is Nothing Then
                    Try
                        mobjSqlConnection.Open()

                        With mobjDbCommand
                            .Connection = mobjSqlConnection
                            .CommandTimeout = 120
                            ' The select only gives the command builder the table's schema so it
                            ' can generate the INSERT. Its WHERE clause and parameters do not
                            ' limit which rows are inserted. MySQL uses ?name markers here instead
                            ' of the @name markers of the other providers.
                            .CommandText = "SELECT * FROM TTEC_TED_ITEM " & _
                                           "WHERE (Job_Number = ?Job_Number " & _
                                             "AND CR_Number = ?CR_Number " & _
                                             "AND User_ID = ?User_ID)"
                            .Parameters.Add("?Job_Number", strJobNumber)
                            .Parameters.Add("?CR_Number", strCRNumber)
                            .Parameters.Add("?User_ID", strUserID)
                        End With

                        mobjSqlDataAdapter = New MySqlDataAdapter(mobjDbCommand)
                        ' Creating the builder is what gives the adapter an insert command during
                        ' Update; the builder is not referenced again after this line.
                        mobjMySqlCommandBuilder = New MySqlCommandBuilder(mobjSqlDataAdapter)

                        'Start Transaction
                        mobjSqlTrans = mobjSqlConnection.BeginTransaction
                        ' The transaction is attached to the select command before Update, so the
                        ' schema query and the generated insert both run inside it. Nothing
                        ' executes against the database until Update, so beginning the transaction
                        ' after the adapter exists is fine.
                        mobjDbCommand.Transaction = mobjSqlTrans

                        ' An empty filter and sort with DataViewRowState.Added pass only the new
                        ' rows of the first table, so modified and deleted rows in the changes
                        ' copy are ignored. Update returns the number of rows written; for
                        ' example, 3 new rows give 3.
                        intReturnValue += mobjSqlDataAdapter.Update(dsItem.Tables(0).Select("", "", DataViewRowState.Added))

                        ' A row error recorded during the update discards the whole batch. The
                        ' transaction is rolled back and the count is reset, so the method reports
                        ' False even if some inserts succeeded.
                        If dsItem.HasErrors = False Then
                            mobjSqlTrans.Commit()
                        Else
                            mobjSqlTrans.Rollback()
                            intReturnValue = 0
                        End If

                    Catch mobjSqlException
                        ' Only users in the built-in Administrator role get the extra
                        ' CalnoRixExceptionEvent log entry; ErrorDatabase logging happens for
                        ' everyone.
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mobjSqlException)
                        ErrorDatabase.LogException(mobjSqlException)


                        intReturnValue = 0
                        ' The transaction is still Nothing if the failure came from opening the
                        ' connection or building the command, so the rollback is guarded.
                        If mobjSqlTrans IsNot Nothing Then mobjSqlTrans.Rollback()
                        strErrorMessage = mobjSqlException.Message
                    Catch mobjException
                        intReturnValue = 0
                        If mobjSqlTrans IsNot Nothing Then mobjSqlTrans.Rollback()
                        strErrorMessage = mobjException.Message

                    Finally
                        ' Runs on every path, including after commit or rollback, so the
                        ' connection opened above never outlives the call.
                        mobjSqlConnection.Close()
                    End Try
                Else
                    ' The count stays at 0, so a call with nothing to save returns False with this
                    ' message rather than an empty one.
                    strErrorMessage = "No changes were contained in the DataSet."
                End If

            ' Same steps as the MySQL branch, using SqlClient with @name markers. AddWithValue
            ' infers each parameter's type from the string value.
            Case Is = "SQLEXPRESS"


                Dim mobjSqlCommandBuilder As SqlCommandBuilder
                Dim mobjDbCommand As New SqlClient.SqlCommand
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim mobjSqlDataAdapter As SqlClient.SqlDataAdapter
                Dim mobjSqlConnection As New SqlConnection(strConnString)
                Dim mobjSqlTrans As SqlTransaction = Nothing
                Dim mobjSqlException As SqlException
                Dim mobjException As Exception

                strErrorMessage = ""

                'Check the DataSet for Changes
                dsItem = dsItem.GetChanges
                If Not dsItem Is Nothing Then
                    Try
                        mobjSqlConnection.Open()

                        With mobjDbCommand
                            .Connection = mobjSqlConnection
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_ITEM " & _
                                           "WHERE (Job_Number = @Job_Number " & _
                                             "AND CR_Number = @CR_Number " & _
                                             "AND User_ID = @User_ID)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End With

                        mobjSqlDataAdapter = New SqlDataAdapter(mobjDbCommand)
                        mobjSqlCommandBuilder = New SqlCommandBuilder(mobjSqlDataAdapter)

                        'Start Transaction
                        mobjSqlTrans = mobjSqlConnection.BeginTransaction
                        mobjDbCommand.Transaction = mobjSqlTrans

                        intReturnValue += mobjSqlDataAdapter.Update(dsItem.Tables(0).Select("", "", DataViewRowState.Added))

                        If dsItem.HasErrors = False Then
                            mobjSqlTrans.Commit()
                        Else
                            mobjSqlTrans.Rollback()
                            intReturnValue = 0
                        End If

                    Catch mobjSqlException
                        mstrErrorMessage = ""
                        ' The SQL Server error number is looked up in an XML message table, and an
                        ' empty result falls back to a generic notice. The lookup goes into the
                        ' class-level mstrErrorMessage, while the caller still receives the raw
                        ' exception text through strErrorMessage.
                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", mobjSqlException.Number.ToString)
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            MessageBox.Show("Item - Database SQL General Error.  Error has been logged.", "Save Item")
                        Else
                            MessageBox.Show("Item - " & mstrErrorMessage, "Save Item")
                        End If

                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mobjSqlException)
                        ErrorDatabase.LogException(mobjSqlException)


                        intReturnValue = 0
                        If mobjSqlTrans IsNot Nothing Then mobjSqlTrans.Rollback()
                        strErrorMessage = mobjSqlException.Message
                    Catch mobjException
                        intReturnValue = 0
                        If mobjSqlTrans IsNot Nothing Then mobjSqlTrans.Rollback()
                        strErrorMessage = mobjException.Message

                    Finally
                        mobjSqlConnection.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            ' Same steps again with the SQLite provider. A SQLiteException is shown to the user
            ' with its own message text before it is logged.
            Case Is = "SQLite"

                Dim mobjSQLiteCommandBuilder As SQLiteCommandBuilder
                Dim mobjDbCommand As New SQLiteCommand
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim mobjSQLiteDataAdapter As SQLiteDataAdapter
                Dim mobjSQLiteConnection As New SQLiteConnection(strConnString)
                Dim mobjSQLiteTrans As SQLiteTransaction = Nothing
                Dim mobjSQLiteException As SQLiteException
                Dim mobjException As Exception

                strErrorMessage = ""

                'Check the DataSet for Changes
                dsItem = dsItem.GetChanges
                If Not dsItem Is Nothing Then
                    Try
                        mobjSQLiteConnection.Open()

                        With mobjDbCommand
                            .Connection = mobjSQLiteConnection
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_ITEM " & _
                                           "WHERE (Job_Number = @Job_Number " & _
                                             "AND CR_Number = @CR_Number " & _
                                             "AND User_ID = @User_ID)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End With

                        mobjSQLiteDataAdapter = New SQLiteDataAdapter(mobjDbCommand)
                        mobjSQLiteCommandBuilder = New SQLiteCommandBuilder(mobjSQLiteDataAdapter)

                        'Start Transaction
                        mobjSQLiteTrans = mobjSQLiteConnection.BeginTransaction
                        mobjDbCommand.Transaction = mobjSQLiteTrans

                        ' Same Added-only selection and row count as the other branches.
                        intReturnValue += mobjSQLiteDataAdapter.Update(dsItem.Tables(0).Select("", "", DataViewRowState.Added))

                        If dsItem.HasErrors = False Then
                            mobjSQLiteTrans.Commit()
                        Else
                            mobjSQLiteTrans.Rollback()
                            intReturnValue = 0
                        End If

                    Catch mobjSQLiteException
                        MessageBox.Show("Item - " & mobjSQLiteException.Message, "Save Item")
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mobjSQLiteException)
                        ErrorDatabase.LogException(mobjSQLiteException)

                        intReturnValue = 0
                        If mobjSQLiteTrans IsNot Nothing Then mobjSQLiteTrans.Rollback()
                        strErrorMessage = mobjSQLiteException.Message
                    Catch mobjException
                        intReturnValue = 0
                        If mobjSQLiteTrans IsNot Nothing Then mobjSQLiteTrans.Rollback()
                        strErrorMessage = mobjException.Message

                    Finally
                        mobjSQLiteConnection.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If


            Case Else
                ' An unrecognised database type does no work. The count stays 0, so the method
                ' returns False, and strErrorMessage keeps whatever value the caller passed in.
                MessageBox.Show("Please check configuration.")

        End Select

        ' True means at least one row was inserted and committed. False covers failure, no
        ' changes, changes with no added rows, and an unknown database type, so callers must read
        ' strErrorMessage to tell these apart; it is empty when only non-added rows existed.
        Return (intReturnValue > 0)

    End Function

    ''' <summary>
    ''' Runs the same insert on the caller's MySQL transaction and its connection, so nothing is
    ''' opened, closed or committed here and the caller decides when the work becomes permanent. On
    ''' a row error or an exception this method rolls back the caller's transaction itself. A False
    ''' result caused by no changes or zero added rows leaves the transaction untouched.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function SaveRecords(ByVal tr As MySqlTransaction, ByVal dsItem As DataSet, _
            ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, _
            ByRef strErrorMessage As String) As Boolean Implements IItem.SaveRecords

        Dim mobjMySqlCommandBuilder As MySqlCommandBuilder
        Dim mobjMySqlCommand As New MySqlCommand
        Dim mobjMySqlDataAdapter As MySqlDataAdapter
        Dim mobjMySqlException As SqlException
        Dim mobjException As Exception
        Dim intReturnValue As Integer = 0

        strErrorMessage = ""

        'Check the dataset for changes
        dsItem = dsItem.GetChanges
        If Not dsItem Is Nothing Then
            Try

                With mobjMySqlCommand
                    .Connection = tr.Connection
                    ' Taking both the connection and the transaction from tr keeps the schema
                    ' query and the generated insert inside the caller's unit of work.
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_ITEM " & _
                                   "WHERE (Job_Number = ?Job_Number " & _
                                     "AND CR_Number = ?CR_Number " & _
                                     "AND User_ID = ?User_ID)"
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                End With

                mobjMySqlDataAdapter = New MySqlDataAdapter(mobjMySqlCommand)
                mobjMySqlCommandBuilder = New MySqlCommandBuilder(mobjMySqlDataAdapter)

                ' Only the Added rows of the first table are sent, and the count drives the result
                ' as in the first overload.
                intReturnValue += mobjMySqlDataAdapter.Update(dsItem.Tables(0).Select("", "", DataViewRowState.Added))

                ' Unlike the first overload, there is no commit on success. A row error rolls back
                ' the caller's whole transaction, including writes the caller made before this
                ' call.
                If dsItem.HasErrors Then
                    tr.Rollback()
                    intReturnValue = 0
                End If

            Catch mobjMySqlException
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mobjMySqlException)
                ErrorDatabase.LogException(mobjMySqlException)

                intReturnValue = 0
                ' This rollback ends the caller's transaction, so any other writes made in it are
                ' discarded too.
                tr.Rollback()
                strErrorMessage = mobjMySqlException.Message
            Catch mobjException
                intReturnValue = 0
                tr.Rollback()
                strErrorMessage = mobjException.Message

            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        Return (intReturnValue > 0)

    End Function


    ''' <summary>
    ''' SQL Server counterpart of the overload above, with the same contract: no commit, and
    ''' rollback of the caller's transaction on row errors or exceptions. It also uses the XML
    ''' message lookup and message box from the SQLEXPRESS branch.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function SaveRecords(ByVal tr As SqlTransaction, ByVal dsItem As DataSet, _
            ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, _
            ByRef strErrorMessage As String) As Boolean Implements IItem.SaveRecords

        Dim mobjSqlCommandBuilder As SqlCommandBuilder
        Dim mobjSqlCommand As New SqlClient.SqlCommand
        Dim mobjSqlDataAdapter As SqlClient.SqlDataAdapter
        Dim mobjSqlException As SqlException
        Dim mobjException As Exception
        Dim intReturnValue As Integer = 0

        strErrorMessage = ""

        'Check the dataset for changes
        dsItem = dsItem.GetChanges
        If Not dsItem Is Nothing Then
            Try

                With mobjSqlCommand
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_ITEM " & _
                                   "WHERE (Job_Number = @Job_Number " & _
                                     "AND CR_Number = @CR_Number " & _
                                     "AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With

                mobjSqlDataAdapter = New SqlDataAdapter(mobjSqlCommand)
                mobjSqlCommandBuilder = New SqlCommandBuilder(mobjSqlDataAdapter)

                intReturnValue += mobjSqlDataAdapter.Update(dsItem.Tables(0).Select("", "", DataViewRowState.Added))

                If dsItem.HasErrors Then
                    tr.Rollback()
                    intReturnValue = 0
                End If

            Catch mobjSqlException
                mstrErrorMessage = ""
                ' Uses the same SQLEXPRESS key for the lookup as the first overload, so the same
                ' error numbers produce the same text.
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", mobjSqlException.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Item - Database SQL General Error.  Error has been logged.", "Save Item")
                Else
                    MessageBox.Show("Item - " & mstrErrorMessage, "Save Item")
                End If

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mobjSqlException)
                ErrorDatabase.LogException(mobjSqlException)

                intReturnValue = 0
                tr.Rollback()
                strErrorMessage = mobjSqlException.Message
            Catch mobjException
                intReturnValue = 0
                tr.Rollback()
                strErrorMessage = mobjException.Message

            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        Return (intReturnValue > 0)

    End Function

    ''' <summary>
    ''' SQLite counterpart with the same contract as the two overloads above. A SQLiteException is
    ''' shown to the user with its own message before logging and rollback.
    ''' </summary>
    <CLSCompliant(False)> _
Public Function SaveRecords(ByVal tr As SQLiteTransaction, ByVal dsItem As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, _
                ByRef strErrorMessage As String) As Boolean Implements IItem.SaveRecords

        Dim mobjSQLiteCommandBuilder As SQLiteCommandBuilder
        Dim mobjSQLiteCommand As New SQLiteCommand
        Dim mobjSQLiteDataAdapter As SQLiteDataAdapter
        Dim mobjSQLiteException As SQLiteException
        Dim mobjException As Exception
        Dim intReturnValue As Integer = 0

        strErrorMessage = ""

        'Check the dataset for changes
        dsItem = dsItem.GetChanges
        If Not dsItem Is Nothing Then
            Try

                With mobjSQLiteCommand
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_ITEM " & _
                                   "WHERE (Job_Number = @Job_Number " & _
                                     "AND CR_Number = @CR_Number " & _
                                     "AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With

                mobjSQLiteDataAdapter = New SQLiteDataAdapter(mobjSQLiteCommand)
                mobjSQLiteCommandBuilder = New SQLiteCommandBuilder(mobjSQLiteDataAdapter)

                ' The result counts only the rows inserted by this call. For example, it is 0 when
                ' the changes are all edits, which returns False without touching tr.
                intReturnValue += mobjSQLiteDataAdapter.Update(dsItem.Tables(0).Select("", "", DataViewRowState.Added))

                If dsItem.HasErrors Then
                    tr.Rollback()
                    intReturnValue = 0
                End If

            Catch mobjSQLiteException
                MessageBox.Show("Item - " & mobjSQLiteException.Message, "Save Item")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mobjSQLiteException)
                ErrorDatabase.LogException(mobjSQLiteException)

                intReturnValue = 0
                tr.Rollback()
                strErrorMessage = mobjSQLiteException.Message
            Catch mobjException
                intReturnValue = 0
                tr.Rollback()
                strErrorMessage = mobjException.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        ' As in the other transaction overloads, the result does not say whether the caller's
        ' transaction has been committed; that remains the caller's job.
        Return (intReturnValue > 0)

    End Function

End Class
