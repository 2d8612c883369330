Imports QuareVel.Shared.Interfaces
Imports TradEConnectDC
Imports CalnoRix.Utilities
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms

Partial Public Class TradeNetMessageDC : Inherits MarshalByRefObject : Implements ITradeNetMessage

#Region "  Delete data  "
    ''' <summary>
    ''' Deletes every message row for the job, reference number and user, across all message types.
    ''' It opens and closes its own connection for whichever database type is configured.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements ITradeNetMessage.Delete
        ' The database type is read again on every call, so a configuration change takes effect on
        ' the next delete without a restart.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()

        ' The match is exact and case-sensitive against "MySQL", "SQLEXPRESS" and "SQLite". Any
        ' other value falls through to Case Else and nothing is deleted.
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connMySQL As New MySqlConnection(strConnString)
                Dim cmMySQL As New MySqlCommand

                Try
                    ' Open connection.
                    connMySQL.Open()

                    ' Assign connection to command object.
                    With cmMySQL
                        .Connection = connMySQL
                        ' The delete may wait up to 120 seconds before the provider gives up.
                        .CommandTimeout = CLng(120)
                        ' All three keys must match for a row to go. Every matching row is
                        ' removed, and matching none is not treated as an error.
                        .CommandText = "DELETE FROM TTEC_TED_TRADENET_MESSAGE " & _
                                            "WHERE (Job_Number =  ?Job_Number " & _
                                            "AND CR_Number = ?CR_Number " & _
                                            "AND User_ID = ?User_ID)"
                        ' MySQL Connector/NET uses ?name placeholders here, so each parameter name
                        ' must match its placeholder in the command text exactly.
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)

                        ' Execute command.
                        .ExecuteNonQuery()
                    End With
                    cmMySQL = Nothing

                    ' Close connection.
                    connMySQL.Close()

                Catch sqlexException As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlexException)
                    End If
                    ' The error is written to the error database for every user, not just
                    ' administrators. After that the method returns normally without rethrowing.
                    ErrorDatabase.LogException(sqlexException)
                Catch ex As Exception
                    ' Exceptions not handled above go back to the caller.
                    Throw ex
                Finally
                    connMySQL.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connSql As New SqlConnection(strConnString)
                Dim cmSQL As New SqlCommand

                Try
                    ' Open connection.
                    connSql.Open()

                    ' Assign connection to command object.
                    With cmSQL
                        .Connection = connSql
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_TRADENET_MESSAGE " & _
                                            "WHERE (Job_Number =  @Job_Number " & _
                                            "AND CR_Number = @CR_Number " & _
                                            "AND User_ID = @User_ID)"
                        ' SqlClient and SQLite use @name placeholders here. AddWithValue infers
                        ' each parameter's type from the String argument.
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)

                        ' Execute command.
                        .ExecuteNonQuery()
                    End With
                    cmSQL = Nothing

                    ' Close connection.
                    connSql.Close()
                Catch sqlexException As SqlException
                    Me.mstrErrorMessage = ""
                    ' The SQL Server error number is the lookup key into the "SQLEXPRESS" message
                    ' set. For example, number 547 is looked up as "547".
                    Me.mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlexException.Number.ToString)
                    ' A blank or whitespace-only lookup result falls back to the generic text, so
                    ' the user always sees some message.
                    If (Len(Me.mstrErrorMessage.Trim) = 0) Then
                        MessageBox.Show("TradeNet Message - Database SQL General Error.  Error has been logged.", "Delete TradeNet Message")
                    Else
                        MessageBox.Show("TradeNet Message - " & Me.mstrErrorMessage, "Delete TradeNet Message")
                    End If
                    ' The extra event log entry is written only when the Windows user is in the
                    ' built-in Administrators role.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlexException)
                    End If
                    ErrorDatabase.LogException(sqlexException)
                Catch ex As Exception
                    Throw ex
                Finally
                    connSql.Close()
                End Try
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connSQLite As New SQLiteConnection(strConnString)
                Dim cmSQLite As New SQLiteCommand

                Try
                    ' Open connection.
                    connSQLite.Open()

                    ' Assign connection to command object.
                    With cmSQLite
                        .Connection = connSQLite
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_TRADENET_MESSAGE " & _
                                            "WHERE (Job_Number =  @Job_Number " & _
                                            "AND CR_Number = @CR_Number " & _
                                            "AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)

                        ' Execute command.
                        .ExecuteNonQuery()
                    End With
                    cmSQLite = Nothing

                    ' Close connection.
                    connSQLite.Close()
                Catch sqliteException As SQLiteException
                    ' The SQLite provider's own message text is shown as is; no lookup table is
                    ' used for SQLite errors.
                    MessageBox.Show("TradeNet Message - " & sqliteException.Message, "Delete TradeNet Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteException)
                    End If
                    ErrorDatabase.LogException(sqliteException)
                Catch ex As Exception
                    Throw ex
                Finally
                    connSQLite.Close()
                End Try
            ' An unrecognised database type only shows this prompt. No exception is raised, so the
            ' caller cannot tell from the result that nothing was deleted.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Same as the three-key overload, but narrowed to one message type. Rows of other types for
    ''' the same job, reference number and user are kept.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, _
            ByVal strMessageType As String) Implements ITradeNetMessage.Delete
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connMySQL As New MySqlConnection(strConnString)
                Dim cmMySQL As New MySqlCommand

                Try
                    ' Open connection.
                    connMySQL.Open()

                    ' Assign connection to command object.
                    With cmMySQL
                        .Connection = connMySQL
                        .CommandTimeout = CLng(120)
                        ' The extra Message_Type condition is the only difference from the
                        ' three-key delete.
                        .CommandText = "DELETE FROM TTEC_TED_TRADENET_MESSAGE " & _
                                            "WHERE (Job_Number =  ?Job_Number " & _
                                            "AND CR_Number = ?CR_Number " & _
                                            "AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)

                        ' Execute command.
                        .ExecuteNonQuery()
                    End With
                    cmMySQL = Nothing

                    ' Close connection.
                    connMySQL.Close()

                Catch sqlexException As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlexException)
                    End If
                    ErrorDatabase.LogException(sqlexException)
                Catch ex As Exception
                    Throw ex
                Finally
                    connMySQL.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connSql As New SqlConnection(strConnString)
                Dim cmSQL As New SqlCommand

                Try
                    ' Open connection.
                    connSql.Open()

                    ' Assign connection to command object.
                    With cmSQL
                        .Connection = connSql
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_TRADENET_MESSAGE " & _
                                            "WHERE (Job_Number =  @Job_Number " & _
                                            "AND CR_Number = @CR_Number " & _
                                            "AND User_ID = @User_ID " & _
                                            "AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)

                        ' Execute command.
                        .ExecuteNonQuery()
                    End With
                    cmSQL = Nothing

                    ' Close connection.
                    connSql.Close()
                Catch sqlexException As SqlException
                    Me.mstrErrorMessage = ""
                    Me.mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlexException.Number.ToString)
                    If (Len(Me.mstrErrorMessage.Trim) = 0) Then
                        MessageBox.Show("TradeNet Message - Database SQL General Error.  Error has been logged.", "Delete TradeNet Message")
                    Else
                        MessageBox.Show("TradeNet Message - " & Me.mstrErrorMessage, "Delete TradeNet Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlexException)
                    End If
                    ErrorDatabase.LogException(sqlexException)
                Catch ex As Exception
                    Throw ex
                Finally
                    connSql.Close()
                End Try

            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connSQLite As New SQLiteConnection(strConnString)
                Dim cmSQLite As New SQLiteCommand

                Try
                    ' Open connection.
                    connSQLite.Open()

                    ' Assign connection to command object.
                    With cmSQLite
                        .Connection = connSQLite
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_TRADENET_MESSAGE " & _
                                            "WHERE (Job_Number =  @Job_Number " & _
                                            "AND CR_Number = @CR_Number " & _
                                            "AND User_ID = @User_ID " & _
                                            "AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)

                        ' Execute command.
                        .ExecuteNonQuery()
                    End With
                    cmSQLite = Nothing

                    ' Close connection.
                    connSQLite.Close()
                Catch sqliteException As SQLiteException
                    MessageBox.Show("TradeNet Message - " & sqliteException.Message, "Delete TradeNet Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteException)
                    End If
                    ErrorDatabase.LogException(sqliteException)
                Catch ex As Exception
                    Throw ex
                Finally
                    connSQLite.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' This overload runs inside the caller's MySQL transaction. It never opens, closes, commits or
    ''' rolls back, and the caller owns all of those steps.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, _
            ByVal strCRNumber As String, ByVal strUserID As String) Implements ITradeNetMessage.Delete
        Dim cm As New MySqlCommand

        Try
            ' Assign connection and transaction object to command object.
            With cm
                ' The command uses the transaction's own connection. That connection must already
                ' be open and the transaction still active when this runs.
                .Connection = tr.Connection
                .Transaction = tr

                ' No CommandTimeout is set in the transaction overloads, so the provider's default
                ' applies rather than the 120 seconds used above.
                .CommandText = "DELETE FROM TTEC_TED_TRADENET_MESSAGE " & _
                                    "WHERE (Job_Number =  ?Job_Number " & _
                                    "AND CR_Number = ?CR_Number " & _
                                    "AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)

                ' Execute command.
                .ExecuteNonQuery()
            End With
            cm = Nothing
        Catch sqlexException As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqlexException)
            End If
            ' The handled error does not reach the caller. The caller's transaction is left as it
            ' is, and committing or rolling it back remains the caller's decision.
            ErrorDatabase.LogException(sqlexException)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, _
            ByVal strCRNumber As String, ByVal strUserID As String, _
            ByVal strMessageType As String) Implements ITradeNetMessage.Delete
        Dim cm As New MySqlCommand

        Try
            ' Assign connection and transaction object to command object.
            With cm
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "DELETE FROM TTEC_TED_TRADENET_MESSAGE " & _
                                    "WHERE (Job_Number =  ?Job_Number " & _
                                    "AND CR_Number = ?CR_Number " & _
                                    "AND User_ID = ?User_ID " & _
                                    "AND Message_Type = ?Message_Type)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Message_Type", strMessageType)

                ' Execute command.
                .ExecuteNonQuery()
            End With
            cm = Nothing
        Catch sqlexException As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqlexException)
            End If
            ErrorDatabase.LogException(sqlexException)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' This is the SQL Server version of the transaction overload. Its error handling matches the
    ''' "SQLEXPRESS" branch of the self-connecting delete.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As SqlTransaction, ByVal strJobNumber As String, _
            ByVal strCRNumber As String, ByVal strUserID As String) Implements ITradeNetMessage.Delete
        Dim cm As New SqlCommand

        Try
            ' Assign connection and transaction object to command object.
            With cm
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "DELETE FROM TTEC_TED_TRADENET_MESSAGE " & _
                                    "WHERE (Job_Number =  @Job_Number " & _
                                    "AND CR_Number = @CR_Number " & _
                                    "AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)

                ' Execute command.
                .ExecuteNonQuery()
            End With
            cm = Nothing
        Catch sqlexException As SqlException
            ' The same number-to-message lookup and fallback as the self-connecting SQL Server
            ' delete apply here.
            Me.mstrErrorMessage = ""
            Me.mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlexException.Number.ToString)
            If (Len(Me.mstrErrorMessage.Trim) = 0) Then
                MessageBox.Show("TradeNet Message - Database SQL General Error.  Error has been logged.", "Delete TradeNet Message")
            Else
                MessageBox.Show("TradeNet Message - " & Me.mstrErrorMessage, "Delete TradeNet Message")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqlexException)
            End If
            ErrorDatabase.LogException(sqlexException)
        Catch ex As Exception
            ' Exceptions other than SqlException are passed on, so the caller can roll back its
            ' transaction for those.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' This adds the Message_Type condition to the SQL Server transaction delete. The caller still
    ''' owns the transaction.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As SqlTransaction, ByVal strJobNumber As String, _
            ByVal strCRNumber As String, ByVal strUserID As String, _
            ByVal strMessageType As String) Implements ITradeNetMessage.Delete
        Dim cm As New SqlCommand

        Try
            ' Assign connection and transaction object to command object.
            With cm
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "DELETE FROM TTEC_TED_TRADENET_MESSAGE " & _
                                    "WHERE (Job_Number =  @Job_Number " & _
                                    "AND CR_Number = @CR_Number " & _
                                    "AND User_ID = @User_ID " & _
                                    "AND Message_Type = @Message_Type)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Message_Type", strMessageType)

                ' Execute command.
                .ExecuteNonQuery()
            End With
            cm = Nothing
        Catch sqlexException As SqlException
            Me.mstrErrorMessage = ""
            Me.mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlexException.Number.ToString)
            If (Len(Me.mstrErrorMessage.Trim) = 0) Then
                MessageBox.Show("TradeNet Message - Database SQL General Error.  Error has been logged.", "Delete TradeNet Message")
            Else
                MessageBox.Show("TradeNet Message - " & Me.mstrErrorMessage, "Delete TradeNet Message")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqlexException)
            End If
            ErrorDatabase.LogException(sqlexException)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' This is the SQLite version of the transaction overload. A SQLiteException is shown, logged
    ''' and not rethrown, and the caller's transaction stays open.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, _
            ByVal strCRNumber As String, ByVal strUserID As String) Implements ITradeNetMessage.Delete
        Dim cm As New SQLiteCommand

        Try
            ' Assign connection and transaction object to command object.
            With cm
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "DELETE FROM TTEC_TED_TRADENET_MESSAGE " & _
                                "WHERE (Job_Number =  @Job_Number " & _
                                "AND CR_Number = @CR_Number " & _
                                "AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)

                ' Execute command.
                .ExecuteNonQuery()
            End With
            cm = Nothing
        Catch sqliteException As SQLiteException
            ' A message box is shown even inside a transaction, so the caller's work pauses until
            ' the user dismisses it.
            MessageBox.Show("TradeNet Message - " & sqliteException.Message, "Delete TradeNet Message")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqliteException)
            End If
            ErrorDatabase.LogException(sqliteException)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' This adds the Message_Type condition to the SQLite transaction delete. The caller still owns
    ''' the transaction.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, _
            ByVal strCRNumber As String, ByVal strUserID As String, _
            ByVal strMessageType As String) Implements ITradeNetMessage.Delete
        Dim cm As New SQLiteCommand

        Try
            ' Assign connection and transaction object to command object.
            With cm
                ' The transaction's connection must be the one the caller opened the transaction
                ' on. The command reuses it and leaves it open.
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "DELETE FROM TTEC_TED_TRADENET_MESSAGE " & _
                                "WHERE (Job_Number =  @Job_Number " & _
                                "AND CR_Number = @CR_Number " & _
                                "AND User_ID = @User_ID " & _
                                "AND Message_Type = @Message_Type)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Message_Type", strMessageType)

                ' Execute command.
                .ExecuteNonQuery()
            End With
            cm = Nothing
        Catch sqliteException As SQLiteException
            ' The provider message is shown unchanged. The same text is then logged to the error
            ' database for every user, and also to the event log for administrators.
            MessageBox.Show("TradeNet Message - " & sqliteException.Message, "Delete TradeNet Message")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqliteException)
            End If
            ErrorDatabase.LogException(sqliteException)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

End Class
