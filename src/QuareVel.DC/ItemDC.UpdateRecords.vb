Imports System.Windows.Forms
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports QuareVel.Shared

Partial Public Class ItemDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IItem

    ''' <summary>
    ''' Saves inserted and changed item rows for one job, change request and user in its own
    ''' transaction on the configured engine. Returns True only when at least one row was
    ''' written and committed; strErrorMessage holds the reason otherwise.
    ''' </summary>
    Public Function UpdateRecords(ByVal dsItem As System.Data.DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.IItem.UpdateRecords

        ' DESCRIPTION:  To insert records from a dataset into the database.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim intRowCount As Integer = 0

        Select Case strDatabaseType

            Case "MySQL"

                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objMSMc As MySql.Data.MySqlClient.MySqlCommand = Nothing
                Dim objMSCb As MySql.Data.MySqlClient.MySqlCommandBuilder
                Dim objMSDa As MySql.Data.MySqlClient.MySqlDataAdapter
                Dim objMSCon As MySql.Data.MySqlClient.MySqlConnection = Nothing
                Dim objMSTrans As MySql.Data.MySqlClient.MySqlTransaction = Nothing

                objMSMc = New MySql.Data.MySqlClient.MySqlCommand
                objMSCon = New MySql.Data.MySqlClient.MySqlConnection(strConString)
                strErrorMessage = ""

                ' GetChanges returns a copy holding only changed rows, or Nothing when there
                ' are none, so Update accepts changes on the copy and the caller's DataSet
                ' keeps its pending row states.
                dsItem = dsItem.GetChanges
                If Not dsItem Is Nothing Then
                    Try
                        objMSCon.Open()
                        With objMSMc
                            .Connection = objMSCon
                            ' CommandTimeout is in seconds, so each statement may run for up
                            ' to two minutes.
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_ITEM " & _
                                            "WHERE (Job_Number = ?Job_Number " & _
                                                  "AND CR_Number = ?CR_Number " & _
                                                  "AND User_ID = ?User_ID)"
                            ' The MySQL parameter names use the ? prefix, so they must match
                            ' the placeholders in the SQL text exactly.
                            .Parameters.Add("?Job_Number", strJobNumber)
                            .Parameters.Add("?CR_Number", strCRNumber)
                            .Parameters.Add("?User_ID", strUserID)

                        End With

                        objMSDa = New MySql.Data.MySqlClient.MySqlDataAdapter(objMSMc)
                        ' The builder attaches itself to the adapter and generates the INSERT
                        ' and UPDATE statements from the SELECT, so it is needed even though
                        ' the variable is never read.
                        objMSCb = New MySql.Data.MySqlClient.MySqlCommandBuilder(objMSDa)
                        objMSTrans = objMSCon.BeginTransaction
                        ' The command builder gives the INSERT and UPDATE commands it
                        ' generates the connection and transaction of the select command, so
                        ' this must be set before Update runs.
                        objMSMc.Transaction = objMSTrans

                        ' Rows deleted in the DataSet are not selected here, so only inserts
                        ' and updates reach the database; Added (4) + ModifiedCurrent (16) =
                        ' 20 combines the two flags because the bits do not overlap.
                        intRowCount += objMSDa.Update(dsItem.Tables(0).Select("", "", DataViewRowState.Added + DataViewRowState.ModifiedCurrent))

                        ' Rows that failed carry errors on the copy; rolling back and zeroing
                        ' the count makes the method return False so no part of the batch is
                        ' kept.
                        If Not dsItem.HasErrors Then
                            objMSTrans.Commit()
                        Else
                            objMSTrans.Rollback()
                            intRowCount = 0
                        End If

                    Catch SQLexc As MySql.Data.MySqlClient.MySqlException
                        ' Only users in the Administrator role get the extra event log entry;
                        ' every exception reaches the error database on the next line.
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                        ErrorDatabase.LogException(SQLexc)

                        intRowCount = 0
                        ' The transaction is still Nothing if the failure came before
                        ' BeginTransaction, for example when Open throws.
                        If Not objMSTrans Is Nothing Then objMSTrans.Rollback()
                        strErrorMessage = SQLexc.Message
                    Catch exc As Exception
                        intRowCount = 0
                        If Not objMSTrans Is Nothing Then objMSTrans.Rollback()
                        strErrorMessage = exc.Message
                    Finally
                        ' Runs on every path, so the connection is closed whether the batch
                        ' committed, rolled back or threw.
                        objMSCon.Close()
                    End Try
                Else
                    ' With nothing to save no connection is opened and the method returns
                    ' False.
                    strErrorMessage = "No changes were contained in the DataSet."
                End If

            Case "SQLEXPRESS"

                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objSQLMc As System.Data.SqlClient.SqlCommand = Nothing
                Dim objSQLCb As System.Data.SqlClient.SqlCommandBuilder
                Dim objSQLDa As System.Data.SqlClient.SqlDataAdapter
                Dim objSQLCon As System.Data.SqlClient.SqlConnection = Nothing
                Dim objSQLTrans As System.Data.SqlClient.SqlTransaction = Nothing

                objSQLMc = New System.Data.SqlClient.SqlCommand
                objSQLCon = New System.Data.SqlClient.SqlConnection(strConString)
                strErrorMessage = ""

                dsItem = dsItem.GetChanges
                If Not dsItem Is Nothing Then
                    Try
                        ' open the connection to the database
                        objSQLCon.Open()

                        With objSQLMc
                            .Connection = objSQLCon
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_ITEM " & _
                                            "WHERE (Job_Number = @Job_Number " & _
                                                  "AND CR_Number = @CR_Number " & _
                                                  "AND User_ID = @User_ID)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)

                        End With

                        objSQLDa = New System.Data.SqlClient.SqlDataAdapter(objSQLMc)
                        objSQLCb = New System.Data.SqlClient.SqlCommandBuilder(objSQLDa)
                        objSQLTrans = objSQLCon.BeginTransaction
                        ' The generated INSERT and UPDATE commands take this transaction from
                        ' the select command, so it must be set before Update.
                        objSQLMc.Transaction = objSQLTrans

                        intRowCount += objSQLDa.Update(dsItem.Tables(0).Select("", "", DataViewRowState.Added + DataViewRowState.ModifiedCurrent))

                        If Not dsItem.HasErrors Then
                            objSQLTrans.Commit()
                        Else
                            objSQLTrans.Rollback()
                            intRowCount = 0
                        End If

                    Catch SQLexc As System.Data.SqlClient.SqlException
                        If Not objSQLTrans Is Nothing Then objSQLTrans.Rollback()
                        mstrErrorMessage = ""
                        ' The SQL Server error number selects a user-facing text; an empty
                        ' result falls back to the general message below.
                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexc.Number.ToString)
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            ' The message box blocks the calling thread until the user
                            ' dismisses it, before logging runs.
                            MessageBox.Show("Item - Database SQL General Error.  Error has been logged.", "Update Item")
                        Else
                            MessageBox.Show("Item - " & mstrErrorMessage, "Update Item")
                        End If
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLexc)

                        ' new error trapping procedure
                        ErrorDatabase.LogException(SQLexc)

                        intRowCount = 0
                        strErrorMessage = SQLexc.Message
                    Catch exc As Exception
                        intRowCount = 0
                        If Not objSQLTrans Is Nothing Then objSQLTrans.Rollback()
                        strErrorMessage = exc.Message
                    Finally
                        objSQLCon.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If

            Case "SQLite"

                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objSLCmd As System.Data.SQLite.SQLiteCommand = Nothing
                Dim objSLCb As System.Data.SQLite.SQLiteCommandBuilder
                Dim objSLDa As System.Data.SQLite.SQLiteDataAdapter
                Dim objSLCon As System.Data.SQLite.SQLiteConnection = Nothing
                Dim objSLTrans As System.Data.SQLite.SQLiteTransaction = Nothing

                objSLCmd = New System.Data.SQLite.SQLiteCommand
                objSLCon = New System.Data.SQLite.SQLiteConnection(strConString)
                strErrorMessage = ""

                dsItem = dsItem.GetChanges
                If Not dsItem Is Nothing Then
                    Try
                        ' open the connection to the database
                        objSLCon.Open()

                        With objSLCmd
                            .Connection = objSLCon
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_ITEM " & _
                                "WHERE (Job_Number = @Job_Number " & _
                                      "AND CR_Number = @CR_Number " & _
                                      "AND User_ID = @User_ID)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)

                        End With
                        objSLDa = New System.Data.SQLite.SQLiteDataAdapter(objSLCmd)
                        objSLCb = New System.Data.SQLite.SQLiteCommandBuilder(objSLDa)
                        objSLTrans = objSLCon.BeginTransaction
                        ' The generated INSERT and UPDATE commands take this transaction from
                        ' the select command, so it must be set before Update.
                        objSLCmd.Transaction = objSLTrans

                        intRowCount += objSLDa.Update(dsItem.Tables(0).Select("", "", DataViewRowState.Added + DataViewRowState.ModifiedCurrent))

                        If Not dsItem.HasErrors Then
                            objSLTrans.Commit()
                        Else
                            objSLTrans.Rollback()
                            intRowCount = 0
                        End If

                    Catch SQLexc As System.Data.SQLite.SQLiteException
                        If Not objSLTrans Is Nothing Then objSLTrans.Rollback()
                        ' The message box blocks until dismissed, after the rollback.
                        MessageBox.Show("Item - " & SQLexc.Message.ToString, "Update Item")
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLexc)

                        ' new error trapping procedure
                        ErrorDatabase.LogException(SQLexc)

                        intRowCount = 0
                        strErrorMessage = SQLexc.Message
                    Catch exc As Exception
                        intRowCount = 0
                        If Not objSLTrans Is Nothing Then objSLTrans.Rollback()
                        strErrorMessage = exc.Message
                    Finally
                        objSLCon.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If

            ' An unknown engine type leaves strErrorMessage as the caller passed it and
            ' returns False, so callers cannot rely on a message here.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' Zero rows, no changes, a rollback or an unknown engine all return False.
        Return (intRowCount > 0)

    End Function

    ''' <summary>
    ''' Saves inserted and changed item rows inside a MySQL transaction the caller opened; the
    ''' caller keeps the connection open and commits, while this method rolls back on failure.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function UpdateRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, _
                                    ByVal dsItem As System.Data.DataSet, ByRef strJobNumber As String, _
                                    ByRef strCRNumber As String, ByRef strUserID As String, _
                                    ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.IItem.UpdateRecords
        ' DESCRIPTION:  To insert or update records from a dataset into the database.
        Dim objCommand As New MySql.Data.MySqlClient.MySqlCommand
        Dim objMSCb As MySql.Data.MySqlClient.MySqlCommandBuilder
        Dim objMSDa As MySql.Data.MySqlClient.MySqlDataAdapter
        Dim intRowCount As Integer = 0

        strErrorMessage = ""

        dsItem = dsItem.GetChanges
        If Not dsItem Is Nothing Then
            Try
                With objCommand
                    ' The command joins the caller's connection and transaction so the save is
                    ' part of the caller's unit of work.
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_ITEM " & _
                                    "WHERE (Job_Number = ?Job_Number " & _
                                          "AND CR_Number = ?CR_Number " & _
                                          "AND User_ID = ?User_ID)"
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                End With

                ' No timeout is set on this path, so the provider default applies.
                objMSDa = New MySql.Data.MySqlClient.MySqlDataAdapter(objCommand)
                ' The builder must exist before Update so the adapter has INSERT and UPDATE
                ' commands.
                objMSCb = New MySql.Data.MySqlClient.MySqlCommandBuilder(objMSDa)

                ' Only inserts and updates are sent; deleted rows stay unsaved.
                intRowCount += objMSDa.Update(dsItem.Tables(0).Select("", "", DataViewRowState.Added + DataViewRowState.ModifiedCurrent))
                ' On success nothing is committed here; the caller owns the transaction and
                ' must commit it.
                If dsItem.HasErrors Then
                    tr.Rollback()
                    intRowCount = 0
                End If

            Catch exc As MySql.Data.MySqlClient.MySqlException
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(exc)
                ' NEW error trap procedure - record to database
                ErrorDatabase.LogException(exc)

                intRowCount = 0
                ' The caller's transaction is rolled back here, so the caller must not commit
                ' it afterwards and should treat it as ended.
                tr.Rollback()
                strErrorMessage = exc.Message

            Catch exc As Exception
                intRowCount = 0
                tr.Rollback()
                strErrorMessage = exc.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        ' return whether any records were inserted or updated
        Return (intRowCount > 0)

    End Function

    ''' <summary>
    ''' Saves inserted and changed item rows inside a SQL Server transaction the caller opened;
    ''' the caller keeps the connection open and commits, while this method rolls back on
    ''' failure.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function UpdateRecords(ByVal tr As System.Data.SqlClient.SqlTransaction, _
                                    ByVal dsItem As System.Data.DataSet, ByRef strJobNumber As String, _
                                    ByRef strCRNumber As String, ByRef strUserID As String, _
                                    ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.IItem.UpdateRecords
        ' DESCRIPTION:  To insert or update records from a dataset into the database.
        Dim objCommand As New System.Data.SqlClient.SqlCommand
        Dim objSQLCb As System.Data.SqlClient.SqlCommandBuilder
        Dim objSQLDa As System.Data.SqlClient.SqlDataAdapter
        Dim intRowCount As Integer = 0

        strErrorMessage = ""

        dsItem = dsItem.GetChanges
        If Not dsItem Is Nothing Then
            Try
                With objCommand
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

                objSQLDa = New System.Data.SqlClient.SqlDataAdapter(objCommand)
                objSQLCb = New System.Data.SqlClient.SqlCommandBuilder(objSQLDa)

                intRowCount += objSQLDa.Update(dsItem.Tables(0).Select("", "", DataViewRowState.Added + DataViewRowState.ModifiedCurrent))
                If dsItem.HasErrors Then
                    tr.Rollback()
                    intRowCount = 0
                End If

            Catch SQLexc As System.Data.SqlClient.SqlException
                tr.Rollback()
                mstrErrorMessage = ""
                ' The SQL Server error number selects a user-facing text; an empty result
                ' falls back to the general message below.
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexc.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Item - Database SQL General Error.  Error has been logged.", "Update Item")
                Else
                    MessageBox.Show("Item - " & mstrErrorMessage, "Update Item")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLexc)

                ' NEW error trap procedure - record to database
                ErrorDatabase.LogException(SQLexc)

                intRowCount = 0
                strErrorMessage = SQLexc.Message

            Catch exc As Exception
                intRowCount = 0
                tr.Rollback()
                strErrorMessage = exc.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        ' return whether any records were inserted or updated
        Return (intRowCount > 0)

    End Function

    ''' <summary>
    ''' Saves inserted and changed item rows inside a SQLite transaction the caller opened; the
    ''' caller keeps the connection open and commits, while this method rolls back on failure.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function UpdateRecords(ByVal tr As System.Data.SQLite.SQLiteTransaction, _
                                    ByVal dsItem As System.Data.DataSet, ByRef strJobNumber As String, _
                                    ByRef strCRNumber As String, ByRef strUserID As String, _
                                    ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.IItem.UpdateRecords
        ' DESCRIPTION:  To insert or update records from a dataset into the database.
        Dim objCommand As New System.Data.SQLite.SQLiteCommand
        Dim objSLCb As System.Data.SQLite.SQLiteCommandBuilder
        Dim objSLDa As System.Data.SQLite.SQLiteDataAdapter
        Dim intRowCount As Integer = 0

        strErrorMessage = ""

        dsItem = dsItem.GetChanges
        If Not dsItem Is Nothing Then
            Try
                With objCommand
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

                objSLDa = New System.Data.SQLite.SQLiteDataAdapter(objCommand)
                objSLCb = New System.Data.SQLite.SQLiteCommandBuilder(objSLDa)

                intRowCount += objSLDa.Update(dsItem.Tables(0).Select("", "", DataViewRowState.Added + DataViewRowState.ModifiedCurrent))
                If dsItem.HasErrors Then
                    tr.Rollback()
                    intRowCount = 0
                End If

            Catch SQLexc As System.Data.SQLite.SQLiteException
                tr.Rollback()
                ' The message box blocks until dismissed, after the rollback.
                MessageBox.Show("Item - " & SQLexc.Message.ToString, "Update Item")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLexc)

                ' NEW error trap procedure - record to database
                ErrorDatabase.LogException(SQLexc)

                intRowCount = 0
                strErrorMessage = SQLexc.Message

            Catch exc As Exception
                intRowCount = 0
                tr.Rollback()
                strErrorMessage = exc.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        ' return whether any records were inserted or updated
        Return (intRowCount > 0)

    End Function

End Class
