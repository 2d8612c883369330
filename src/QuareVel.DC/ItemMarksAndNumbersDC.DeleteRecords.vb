Partial Public Class ItemMarksAndNumbersDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IItemMarksAndNumbers

#Region "Delete Methods"
#Region "MySQL Databases"
    ''' <summary>
    ''' Deletes every marks-and-numbers row for one job, CR number and user, across all items, on a
    ''' connection this method opens itself. Matching no rows is not an error, and the affected row
    ''' count is discarded.
    ''' </summary>
    Public Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements QuareVel.Shared.Interfaces.IItemMarksAndNumbers.DeleteRecords
        ' The database type is read on each call rather than cached.
        Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        ' Only these three names are recognised. Any other value shows a configuration message and
        ' deletes nothing.
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim conn As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim cmd As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        ' Allows up to 120 seconds for the delete, four times the usual 30-second
                        ' provider default.
                        .CommandTimeout = 120
                        ' MySQL Connector/NET takes ?name placeholders, while the SQL Server and
                        ' SQLite branches use @name. Values are always bound as parameters and
                        ' never concatenated into the SQL text.
                        .CommandText = "DELETE FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS" & _
                                " WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"

                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With

                    cmd = Nothing
                    conn.Close()

                Catch sqlex As MySql.Data.MySqlClient.MySqlException
                    ' Only a Windows user in the built-in Administrators role also has the
                    ' exception passed to LogNoPrompt. The error database logging on the next line
                    ' happens for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqlex)
                    Throw
                Catch ex As Exception
                    ' Exceptions of any other type go back to the caller.
                    Throw ex
                Finally
                    conn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim conn As System.Data.SqlClient.SqlConnection = New System.Data.SqlClient.SqlConnection(strConn)
                Dim cmd As System.Data.SqlClient.SqlCommand = New System.Data.SqlClient.SqlCommand

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS" & _
                                " WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                        ' AddWithValue infers the SQL type from the .NET value: NVarChar for these
                        ' strings and Int for an Integer item number.
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With

                    cmd = Nothing
                    conn.Close()

                Catch sqlex As System.Data.SqlClient.SqlException
                    ' A SqlException is shown, looked up and logged here and is not rethrown, so
                    ' the caller returns normally after a failed delete. The message is reset
                    ' before the lookup so a previous error's text never carries over.
                    mstrErrorMessage = ""
                    ' The message is looked up by database kind and SQL Server error number. A
                    ' blank or whitespace-only result falls back to the generic text below.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Item Marks And Numbers - Database SQL General Error.  Error has been logged.", "Delete Item Marks And Numbers")
                    Else
                        MessageBox.Show("Item Marks And Numbers - " & mstrErrorMessage, "Delete Item Marks And Numbers")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqlex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try

            Case "SQLite"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim conn As System.Data.SQLite.SQLiteConnection = New System.Data.SQLite.SQLiteConnection(strConn)
                Dim cmd As System.Data.SQLite.SQLiteCommand = New System.Data.SQLite.SQLiteCommand

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS" & _
                                " WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With

                    cmd = Nothing
                    conn.Close()

                Catch sqlex As System.Data.SQLite.SQLiteException
                    ' SQLite has no message lookup, so the provider's own message text is shown as
                    ' it stands.
                    MessageBox.Show("Item Marks And Numbers - " & sqlex.Message, "Delete Item Marks And Numbers")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqlex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try

            Case Else
                ' Reached when the configured type matches none of the three names. Nothing is
                ' deleted and no exception is raised.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
    ''' <summary>
    ''' Runs the three-key delete inside the caller's MySQL transaction. The connection comes from
    ''' the transaction and is neither opened nor closed here, and commit or rollback is left to the
    ''' caller. No CommandTimeout is set, so the provider's default applies rather than 120 seconds.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements QuareVel.Shared.Interfaces.IItemMarksAndNumbers.DeleteRecords
        Dim cmd As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS" & _
                        " WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"

                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .ExecuteNonQuery()
            End With

            cmd = Nothing

        Catch sqlex As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(sqlex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region
#Region "MS Databases"
    ''' <summary>
    ''' SQL Server form of the transaction overload, with the same rules: the caller owns the
    ''' connection and the transaction, and no CommandTimeout is set.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(ByVal tr As System.Data.SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements QuareVel.Shared.Interfaces.IItemMarksAndNumbers.DeleteRecords
        Dim cmd As System.Data.SqlClient.SqlCommand = New System.Data.SqlClient.SqlCommand

        Try
            With cmd
                .Connection = tr.Connection
                ' SqlClient refuses to run a command on a connection that has a pending local
                ' transaction unless the command's Transaction is set to it, so setting only the
                ' connection would fail.
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS" & _
                        " WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With

            cmd = Nothing

        Catch sqlex As System.Data.SqlClient.SqlException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(sqlex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region
#Region "SQLite Databases"
    ''' <summary>
    ''' SQLite form of the transaction overload, with the same rules: the caller owns the connection
    ''' and the transaction, and no CommandTimeout is set.
    ''' </summary>
    <CLSCompliant(False)> _
   Public Sub DeleteRecords(ByVal tr As System.Data.SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements QuareVel.Shared.Interfaces.IItemMarksAndNumbers.DeleteRecords
        Dim cmd As System.Data.SQLite.SQLiteCommand = New System.Data.SQLite.SQLiteCommand

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS" & _
                        " WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With

            cmd = Nothing
        Catch sqlex As System.Data.SQLite.SQLiteException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(sqlex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region
#Region "Item Level"
#Region "MySQL Databases"
    ''' <summary>
    ''' Item-level variant of the three-key delete, limited to one Item_Number on a connection this
    ''' method opens itself. Matching no rows is not an error.
    ''' </summary>
    Public Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer) Implements QuareVel.Shared.Interfaces.IItemMarksAndNumbers.DeleteRecords
        Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim conn As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim cmd As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        ' For example, item 3 removes only the rows whose Item_Number is 3. Rows
                        ' for items 1, 2 and 4 of the same job, CR and user are kept.
                        .CommandText = "DELETE FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS" & _
                                " WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number)"

                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Item_Number", intItemNumber)
                        .ExecuteNonQuery()
                    End With

                    cmd = Nothing
                    conn.Close()

                Catch sqlex As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqlex)
                    Throw
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim conn As System.Data.SqlClient.SqlConnection = New System.Data.SqlClient.SqlConnection(strConn)
                Dim cmd As System.Data.SqlClient.SqlCommand = New System.Data.SqlClient.SqlCommand

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS" & _
                                " WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        ' Bound as Int, so Item_Number is compared as a number and not as text.
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .ExecuteNonQuery()
                    End With

                    cmd = Nothing
                    conn.Close()

                Catch sqlex As System.Data.SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Item Marks And Numbers - Database SQL General Error.  Error has been logged.", "Delete Item Marks And Numbers")
                    Else
                        MessageBox.Show("Item Marks And Numbers - " & mstrErrorMessage, "Delete Item Marks And Numbers")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqlex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try

            Case "SQLite"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim conn As System.Data.SQLite.SQLiteConnection = New System.Data.SQLite.SQLiteConnection(strConn)
                Dim cmd As System.Data.SQLite.SQLiteCommand = New System.Data.SQLite.SQLiteCommand

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS" & _
                                " WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .ExecuteNonQuery()
                    End With

                    cmd = Nothing
                    conn.Close()

                Catch sqlex As System.Data.SQLite.SQLiteException
                    MessageBox.Show("Item Marks And Numbers - " & sqlex.Message, "Delete Item Marks And Numbers")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqlex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
    ''' <summary>
    ''' Item-level delete inside the caller's MySQL transaction. The caller owns the connection, the
    ''' commit and the rollback, and the provider's default timeout applies.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer) Implements QuareVel.Shared.Interfaces.IItemMarksAndNumbers.DeleteRecords
        Dim cmd As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS" & _
                        " WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number)"

                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Item_Number", intItemNumber)
                .ExecuteNonQuery()
            End With

            cmd = Nothing

        Catch sqlex As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(sqlex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region
#Region "MS Databases"
    ''' <summary>
    ''' Item-level delete inside the caller's SQL Server transaction. A SqlException is logged and
    ''' rethrown, so the caller can show it and roll back.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(ByVal tr As System.Data.SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer) Implements QuareVel.Shared.Interfaces.IItemMarksAndNumbers.DeleteRecords
        Dim cmd As System.Data.SqlClient.SqlCommand = New System.Data.SqlClient.SqlCommand

        Try
            With cmd
                .Connection = tr.Connection
                ' Needed because SqlClient will not run a command on a connection with a pending
                ' local transaction unless that transaction is set on the command.
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS" & _
                        " WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .ExecuteNonQuery()
            End With

            cmd = Nothing

        Catch sqlex As System.Data.SqlClient.SqlException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(sqlex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region
#Region "SQLite Databases"
    ''' <summary>
    ''' Item-level delete inside the caller's SQLite transaction. A SQLiteException is logged and
    ''' rethrown, and the provider's default timeout applies.
    ''' </summary>
    <CLSCompliant(False)> _
   Public Sub DeleteRecords(ByVal tr As System.Data.SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer) Implements QuareVel.Shared.Interfaces.IItemMarksAndNumbers.DeleteRecords
        Dim cmd As System.Data.SQLite.SQLiteCommand = New System.Data.SQLite.SQLiteCommand

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS" & _
                        " WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .ExecuteNonQuery()
            End With

            cmd = Nothing
        Catch sqlex As System.Data.SQLite.SQLiteException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(sqlex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region
#End Region
#End Region
End Class
