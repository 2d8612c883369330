#Region "Imports"

Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.BusinessEntities
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports System.Data.SQLite
Imports MySql.Data.MySqlClient
Imports MySql.Data
Imports CalnoRix.Utilities
Imports System.Windows.Forms
Imports TradEConnectDC

#End Region

Partial Public Class ItemCASCProductAdditionalDC
    Inherits MarshalByRefObject
    Implements IItemCASCProductAdditional

#Region "Delete Methods"

    ''' <summary>
    ''' Delete a particular record
    ''' </summary>
    <CLSCompliant(False)> Public Sub Delete(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal intSequenceNumber As Integer, ByVal strCASCProductCode As String, ByVal intAdditionalSequenceNumber As Integer) Implements IItemCASCProductAdditional.Delete
        ' Deletes only rows that match all seven key values, which narrows it to one
        ' additional line of one product code on one item. A key that matches no row deletes
        ' nothing and raises no error, since the row count is not checked.
        Dim sqlcmdSQLiteCommand As New SQLiteCommand

        Try
            With sqlcmdSQLiteCommand
                ' The command must run on the transaction's own connection and be enlisted in
                ' that transaction. This method never opens, commits, rolls back or closes
                ' anything, because the caller owns both the connection and the transaction.
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "DELETE FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND Sequence_Number = @Sequence_Number AND CASC_Product_Code = @CASC_Product_Code AND Additional_Sequence_Number = @Additional_Sequence_Number)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                .Parameters.AddWithValue("@Additional_Sequence_Number", intAdditionalSequenceNumber)

                .ExecuteNonQuery()
            End With
            sqlcmdSQLiteCommand = Nothing
        Catch SQLiteException As SQLiteException
            ' The SQLite error is shown, logged and rethrown, so that the caller can roll back.
            MessageBox.Show("Item CASC Product Additional - " & SQLiteException.Message, "Delete Item CASC Product Additional")

            ' Only users in the built-in Administrators role also get the exception event log.
            ' The ErrorDatabase log below runs for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLiteException)
            End If
            ErrorDatabase.LogException(SQLiteException)
            Throw
        Catch ex As Exception
            ' Exceptions of any other type are passed on to the caller.
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' Delete the records related to job no, cr no, userid
    ''' </summary>
    Public Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IItemCASCProductAdditional.DeleteRecords
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()

        ' Only the exact values "MySQL", "SQLEXPRESS" and "SQLite" select a provider. Any
        ' other value, including an empty one, falls to the final Else, which deletes nothing
        ' and throws nothing.
        If strDatabaseType = "MySQL" Then
            Dim strMySQLConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
            ' Each overload without a transaction opens its own connection. Its delete
            ' therefore commits on its own and cannot be rolled back together with other work
            ' of the caller.
            Dim conn As MySqlConnection = New MySqlConnection(strMySQLConnectionString)
            Dim cmdMySqlCommand = New MySqlCommand

            Try
                conn.Open()

                With cmdMySqlCommand
                    .Connection = conn
                    ' The delete may run up to 120 seconds before the provider raises a
                    ' timeout.
                    .CommandTimeout = 120

                    ' MySQL parameter names here use the ? prefix, while SQL Server and SQLite
                    ' use @. The names added below must match the prefix written in the
                    ' command text.
                    .CommandText = "DELETE FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"

                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)

                    .ExecuteNonQuery()
                End With
                cmdMySqlCommand = Nothing
                ' Reached only when the delete succeeded.
                conn.Close()

            Catch SqlException As MySqlException
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(SqlException)
                End If
                ErrorDatabase.LogException(SqlException)
            Catch ex As Exception
                Throw (ex)
            Finally
                conn.Close()
            End Try

        ElseIf strDatabaseType = "SQLEXPRESS" Then
            Dim strSqlServerConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
            Dim conn As SqlConnection = New SqlConnection(strSqlServerConnectionString)
            Dim cmdSqlCommand = New SqlCommand

            Try
                'Open a connection
                conn.Open()

                With cmdSqlCommand
                    .Connection = conn
                    ' Same 120-second limit as the MySQL branch, so every provider allows the
                    ' same running time.
                    .CommandTimeout = 120

                    .CommandText = "DELETE FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)

                    .ExecuteNonQuery()
                End With
                cmdSqlCommand = Nothing
                ' Reached only when the delete succeeded.
                conn.Close()

            Catch SqlException As SqlException
                mstrErrorMessage = ""
                ' The SqlException number is the lookup key for the user-facing text. A blank
                ' or whitespace-only result falls back to the general message below.
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlException.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Item CASC Product Additional - Database SQL General Error.  Error has been logged.", "Delete Item CASC Product Additional")
                Else
                    MessageBox.Show("Item CASC Product Additional - " & mstrErrorMessage, "Delete Item CASC Product Additional")
                End If

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(SqlException)
                End If
                ErrorDatabase.LogException(SqlException)
            Catch ex As Exception
                Throw (ex)
            Finally
                conn.Close()
            End Try

        ElseIf strDatabaseType = "SQLite" Then
            Dim strSQLiteConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
            Dim conn As SQLiteConnection = New SQLiteConnection(strSQLiteConnectionString)
            Dim cmdSQLiteCommand = New SQLiteCommand

            Try
                conn.Open()

                With cmdSQLiteCommand
                    .Connection = conn
                    .CommandTimeout = 120

                    ' The three-key filter removes the rows of every item for this job, CR
                    ' number and user.
                    .CommandText = "DELETE FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)

                    .ExecuteNonQuery()
                End With
                cmdSQLiteCommand = Nothing
                ' Reached only when the delete succeeded.
                conn.Close()
            Catch SQLiteException As SQLiteException
                MessageBox.Show("Item CASC Product Additional - " & SQLiteException.Message, "Delete Item CASC Product Additional")

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(SQLiteException)
                End If
                ErrorDatabase.LogException(SQLiteException)
            Catch ex As Exception
                Throw (ex)
            Finally
                conn.Close()
            End Try

        Else
            ' Nothing is deleted on this path and no exception reaches the caller. To the
            ' caller this ends the same way as a successful delete.
            MessageBox.Show("Please check configuration.")
        End If
    End Sub

    ''' <summary>
    ''' Delete the records related to job no, cr no, userid, item no
    ''' </summary>
    Public Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer) Implements IItemCASCProductAdditional.DeleteRecords
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()

        ' Only the exact values "MySQL", "SQLEXPRESS" and "SQLite" select a provider. Any
        ' other value ends at the Else below, which only shows a message.
        If strDatabaseType = "MySQL" Then
            Dim strMySQLConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
            Dim conn As MySqlConnection = New MySqlConnection(strMySQLConnectionString)
            Dim cmdMySqlCommand = New MySqlCommand

            Try
                conn.Open()

                With cmdMySqlCommand
                    .Connection = conn
                    .CommandTimeout = 120

                    ' Item_Number narrows the delete to the rows of one item. The overload
                    ' without it removes the rows of every item under the same job, CR number
                    ' and user.
                    .CommandText = "DELETE FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number)"

                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    .Parameters.Add("?Item_Number", intItemNumber)

                    .ExecuteNonQuery()
                End With
                cmdMySqlCommand = Nothing
                conn.Close()

            Catch SqlException As MySqlException
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(SqlException)
                End If
                ErrorDatabase.LogException(SqlException)
            Catch ex As Exception
                Throw (ex)
            Finally
                conn.Close()
            End Try

        ElseIf strDatabaseType = "SQLEXPRESS" Then
            Dim strSqlServerConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
            Dim conn As SqlConnection = New SqlConnection(strSqlServerConnectionString)
            Dim cmdSqlCommand = New SqlCommand

            Try
                'Open a connection
                conn.Open()

                With cmdSqlCommand
                    .Connection = conn
                    .CommandTimeout = 120

                    ' Same four-key filter as the MySQL branch, written with the @ prefix that
                    ' SqlClient expects.
                    .CommandText = "DELETE FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"

                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Item_Number", intItemNumber)

                    .ExecuteNonQuery()
                End With
                cmdSqlCommand = Nothing
                conn.Close()

            Catch SqlException As SqlException
                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlException.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Item CASC Product Additional - Database SQL General Error.  Error has been logged.", "Delete Item CASC Product Additional")
                Else
                    MessageBox.Show("Item CASC Product Additional - " & mstrErrorMessage, "Delete Item CASC Product Additional")
                End If

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(SqlException)
                End If
                ErrorDatabase.LogException(SqlException)
            Catch ex As Exception
                Throw (ex)
            Finally
                conn.Close()
            End Try

        ElseIf strDatabaseType = "SQLite" Then
            Dim strSQLiteConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
            Dim conn As SQLiteConnection = New SQLiteConnection(strSQLiteConnectionString)
            Dim cmdSQLiteCommand = New SQLiteCommand

            Try
                conn.Open()

                With cmdSQLiteCommand
                    .Connection = conn
                    .CommandTimeout = 120

                    ' Same four-key filter, with the @ prefix used for SQLite.
                    .CommandText = "DELETE FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"

                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Item_Number", intItemNumber)

                    .ExecuteNonQuery()
                End With
                cmdSQLiteCommand = Nothing
                conn.Close()
            Catch SQLiteException As SQLiteException
                MessageBox.Show("Item CASC Product Additional - " & SQLiteException.Message, "Delete Item CASC Product Additional")

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(SQLiteException)
                End If
                ErrorDatabase.LogException(SQLiteException)
            Catch ex As Exception
                Throw (ex)
            Finally
                conn.Close()
            End Try

        Else
            ' No rows are removed here and the caller is not told, just as in the three-key
            ' overload.
            MessageBox.Show("Please check configuration.")
        End If
    End Sub

    ''' <summary>
    ''' Delete the records related to job no, cr no, userid
    ''' </summary>
    <CLSCompliant(False)> Public Sub DeleteRecords(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IItemCASCProductAdditional.DeleteRecords
        ' Runs the three-key delete inside the caller's MySQL transaction. tr.Connection must
        ' already be open, and the removed rows can still be restored by a rollback until the
        ' caller commits.
        Dim cmdMySqlCommand As New MySqlCommand

        Try
            With cmdMySqlCommand
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "DELETE FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"

                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)

                .ExecuteNonQuery()
            End With
            cmdMySqlCommand = Nothing

        Catch SqlException As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SqlException)
            End If
            ErrorDatabase.LogException(SqlException)
            Throw
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' Delete the records related to job no, cr no, userid, item no
    ''' </summary>
    <CLSCompliant(False)> Public Sub DeleteRecords(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer) Implements IItemCASCProductAdditional.DeleteRecords
        ' Runs the four-key delete for one item inside the caller's MySQL transaction.
        ' Opening, commit and rollback are left to the caller.
        Dim cmdMySqlCommand As New MySqlCommand

        Try
            With cmdMySqlCommand
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "DELETE FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number)"

                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Item_Number", intItemNumber)

                .ExecuteNonQuery()
            End With
            cmdMySqlCommand = Nothing

        Catch SqlException As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SqlException)
            End If
            ErrorDatabase.LogException(SqlException)
            Throw
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' Delete the records related to job no, cr no, userid
    ''' </summary>
    <CLSCompliant(False)> Public Sub DeleteRecords(ByVal tr As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IItemCASCProductAdditional.DeleteRecords
        ' Runs the three-key delete inside the caller's SQL Server transaction, on the
        ' connection that transaction was started on.
        Dim cmdSqlCommand As New SqlCommand

        Try
            With cmdSqlCommand
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "DELETE FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)

                .ExecuteNonQuery()
            End With
            cmdSqlCommand = Nothing

        Catch SqlException As SqlException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SqlException)
            End If
            ErrorDatabase.LogException(SqlException)
            Throw
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' Delete the records related to job no, cr no, userid, item no
    ''' </summary>
    <CLSCompliant(False)> Public Sub DeleteRecords(ByVal tr As SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer) Implements IItemCASCProductAdditional.DeleteRecords
        ' Runs the four-key delete for one item inside the caller's SQL Server transaction.
        ' The caller commits or rolls back.
        Dim cmdSqlCommand As New SqlCommand

        Try
            With cmdSqlCommand
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "DELETE FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)

                .ExecuteNonQuery()
            End With
            cmdSqlCommand = Nothing

        Catch SqlException As SqlException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SqlException)
            End If
            ErrorDatabase.LogException(SqlException)
            Throw
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' Delete the records related to job no, cr no, userid
    ''' </summary>
    <CLSCompliant(False)> Public Sub DeleteRecords(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IItemCASCProductAdditional.DeleteRecords
        ' Runs the three-key delete inside the caller's SQLite transaction, on the connection
        ' that transaction belongs to.
        Dim cmdSQLiteCommand As New SQLiteCommand

        Try
            With cmdSQLiteCommand
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "DELETE FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)

                .ExecuteNonQuery()
            End With
            cmdSQLiteCommand = Nothing
        Catch SQLiteException As SQLiteException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLiteException)
            End If
            ErrorDatabase.LogException(SQLiteException)
            Throw
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' Delete the records related to job no, cr no, userid, item no
    ''' </summary>
    <CLSCompliant(False)> Public Sub DeleteRecords(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer) Implements IItemCASCProductAdditional.DeleteRecords
        ' Runs the four-key delete for one item inside the caller's SQLite transaction.
        ' Opening, commit and rollback stay with the caller.
        Dim cmdSQLiteCommand As New SQLiteCommand

        Try
            With cmdSQLiteCommand
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "DELETE FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)

                .ExecuteNonQuery()
            End With
            cmdSQLiteCommand = Nothing
        Catch SQLiteException As SQLiteException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLiteException)
            End If
            ErrorDatabase.LogException(SQLiteException)
            Throw
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub


#End Region

End Class
