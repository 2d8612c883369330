Imports TradEConnectDC
Imports CalnoRix.Utilities
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Constants
Imports QuareVel.Shared.IBRModel

Partial Public Class TranshipmentMovementDC
    Inherits MarshalByRefObject
    Implements ITranshipmentMovement

#Region "Load"

    ''' <summary>
    ''' Returns every column of the message rows whose registration number, user and message type
    ''' all equal the given values. Each filter is an exact equality match joined with AND, so no
    ''' argument acts as a wildcard.
    ''' </summary>
    Public Overloads Function LoadRecords(ByVal strCRNumber As String,
                                ByVal strUserID As String,
                                ByVal strMessageType As String) As DataSet Implements ITranshipmentMovement.LoadRecords

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim strConn As String
        Dim dsMovement As New DataSet


        ' The engine name is read from configuration on every call, and each case label below must
        ' match a name it can return. The connection string is then read for that engine only.
        Select Case strDatabaseType
            Case "MySQL"
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim mysqlConn As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim mysqlCmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim mysqlAdapter As New MySql.Data.MySqlClient.MySqlDataAdapter(mysqlCmd)

                Try
                    mysqlConn.Open()
                    With mysqlCmd
                        .Connection = mysqlConn
                        ' CommandTimeout is in seconds, so a query gets two minutes before the
                        ' command fails.
                        .CommandTimeout = 120
                        ' MySQL Connector/NET marks parameters with a question mark here, while
                        ' the SQL Server and SQLite branches use the at sign, so a renamed
                        ' parameter must be changed in each branch's command text and parameter
                        ' list.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                    End With

                    mysqlAdapter.Fill(dsMovement)
                    mysqlCmd = Nothing
                    mysqlConn.Close()

                Catch mysqlEX As MySql.Data.MySqlClient.MySqlException
                    ' MySQL errors are logged without a message box. The extra event log entry is
                    ' written only when the current Windows user is in the Administrators role,
                    ' while ErrorDatabase.LogException runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(mysqlEX)
                    End If
                    ErrorDatabase.LogException(mysqlEX)
                Catch Ex As Exception
                    ' Only the engine's own exception type is handled and swallowed above; any
                    ' other exception leaves the method and reaches the caller.
                    Throw Ex
                Finally
                    mysqlConn.Dispose()
                End Try

            Case "SQLEXPRESS"
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim sqlConn As New SqlClient.SqlConnection(strConn)
                Dim sqlCommand As New SqlClient.SqlCommand
                Dim sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                Try
                    sqlConn.Open()
                    With sqlCommand
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks, so a load is not blocked
                        ' by writers but can return rows from transactions that are not yet
                        ' committed.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With

                    sqlAdapter.Fill(dsMovement)
                    sqlCommand = Nothing
                    sqlConn.Close()
                Catch sqlEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' SQL Server errors are looked up by their error number to get a user-facing
                    ' text; a blank result falls back to the generic message.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, sqlEx.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Transhipment Movement - Database SQL General Error.  Error has been logged.", "Load Records TranshipmentMovement")
                    Else
                        MessageBox.Show("Transhipment Movement - " & mstrErrorMessage, "Load Records TranshipmentMovement")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    End If
                    ErrorDatabase.LogException(sqlEx)
                Catch Ex As Exception
                    Throw Ex
                Finally
                    sqlConn.Dispose()
                End Try

            Case "SQLite"
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim sqliteConn As New SQLite.SQLiteConnection(strConn)
                Dim sqliteCommand As New SQLite.SQLiteCommand
                Dim sqliteAdapter As New SQLite.SQLiteDataAdapter(sqliteCommand)
                Try
                    sqliteConn.Open()
                    With sqliteCommand
                        .Connection = sqliteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With

                    sqliteAdapter.Fill(dsMovement)
                    sqliteCommand = Nothing
                    sqliteConn.Close()
                Catch sqliteEx As SQLite.SQLiteException
                    ' SQLite errors show the engine's own message text, with no lookup by number.
                    MessageBox.Show("Transhipment Movement - " & sqliteEx.Message, "Load Records TranshipmentMovement")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteEx)
                    End If
                    ErrorDatabase.LogException(sqliteEx)
                Catch Ex As Exception
                    Throw Ex
                Finally
                    sqliteConn.Dispose()
                End Try
            ' An engine name that matches none of the cases only prompts the user; no query runs
            ' and an empty DataSet is returned.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' Never Nothing. After a handled database error or an unknown engine the DataSet can have
        ' no tables, so callers should check Tables.Count before reading Tables(0).
        Return dsMovement
    End Function

    ''' <summary>
    ''' Same as the three-filter load, with the message status added as a fourth exact match.
    ''' </summary>
    Public Overloads Function LoadRecords(ByVal strCRNumber As String,
                                ByVal strUserID As String,
                                ByVal strMessageType As String,
                                ByVal strMessageStatus As String) As DataSet Implements ITranshipmentMovement.LoadRecords

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim strConn As String
        Dim dsMovement As New DataSet


        Select Case strDatabaseType
            Case "MySQL"
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim mysqlConn As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim mysqlCmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim mysqlAdapter As New MySql.Data.MySqlClient.MySqlDataAdapter(mysqlCmd)

                Try
                    mysqlConn.Open()
                    With mysqlCmd
                        .Connection = mysqlConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type AND Message_Status =?Message_Status)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?Message_Status", strMessageStatus)
                    End With

                    mysqlAdapter.Fill(dsMovement)
                    mysqlCmd = Nothing
                    mysqlConn.Close()

                Catch mysqlEX As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(mysqlEX)
                    End If
                    ErrorDatabase.LogException(mysqlEX)
                Catch Ex As Exception
                    Throw Ex
                Finally
                    mysqlConn.Dispose()
                End Try

            Case "SQLEXPRESS"
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim sqlConn As New SqlClient.SqlConnection(strConn)
                Dim sqlCommand As New SqlClient.SqlCommand
                Dim sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                Try
                    sqlConn.Open()
                    With sqlCommand
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With

                    sqlAdapter.Fill(dsMovement)
                    sqlCommand = Nothing
                    sqlConn.Close()
                Catch sqlEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, sqlEx.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Transhipment Movement - Database SQL General Error.  Error has been logged.", "Load Records TranshipmentMovement")
                    Else
                        MessageBox.Show("Transhipment Movement - " & mstrErrorMessage, "Load Records TranshipmentMovement")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    End If
                    ErrorDatabase.LogException(sqlEx)
                Catch Ex As Exception
                    Throw Ex
                Finally
                    sqlConn.Dispose()
                End Try

            Case "SQLite"
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim sqliteConn As New SQLite.SQLiteConnection(strConn)
                Dim sqliteCommand As New SQLite.SQLiteCommand
                Dim sqliteAdapter As New SQLite.SQLiteDataAdapter(sqliteCommand)
                Try
                    sqliteConn.Open()
                    With sqliteCommand
                        .Connection = sqliteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With

                    sqliteAdapter.Fill(dsMovement)
                    sqliteCommand = Nothing
                    sqliteConn.Close()
                Catch sqliteEx As SQLite.SQLiteException
                    MessageBox.Show("Transhipment Movement - " & sqliteEx.Message, "Load Records TranshipmentMovement")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteEx)
                    End If
                    ErrorDatabase.LogException(sqliteEx)
                Catch Ex As Exception
                    Throw Ex
                Finally
                    sqliteConn.Dispose()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        Return dsMovement
    End Function


    ''' <summary>
    ''' Same as the four-filter load, with Date_Created also limited to the given range, both ends
    ''' included. The dates are passed ByVal, so widening them below leaves the caller's values
    ''' unchanged.
    ''' </summary>
    Public Overloads Function LoadRecords(ByVal strCRNumber As String,
                                ByVal strUserID As String,
                                ByVal strMessageType As String,
                                ByVal strMessageStatus As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet Implements ITranshipmentMovement.LoadRecords

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim strConn As String
        Dim dsMovement As New DataSet

        Select Case strDatabaseType
            Case "MySQL"
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim mysqlConn As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim mysqlCmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim mysqlAdapter As New MySql.Data.MySqlClient.MySqlDataAdapter(mysqlCmd)

                ' Widen the range to whole days: the start drops its time to midnight and the end
                ' moves to 23:59:59, so both end days are included. A range given as day 5 at
                ' 14:30 to day 7 at 09:00 is sent as day 5 00:00:00 to day 7 23:59:59.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    mysqlConn.Open()
                    With mysqlCmd
                        .Connection = mysqlConn
                        ' No CommandTimeout is set in this branch, so the provider's default
                        ' applies to this query.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type AND Message_Status =?Message_Status AND Date_Created >= ?Date_From AND Date_Created <= ?Date_To )"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?Message_Status", strMessageStatus)
                        .Parameters.Add("?Date_From", dteDateFrom)
                        .Parameters.Add("?Date_To", dteDateTo)

                    End With

                    mysqlAdapter.Fill(dsMovement)
                    mysqlCmd = Nothing
                    mysqlConn.Close()

                Catch mysqlEX As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(mysqlEX)
                    End If
                    ErrorDatabase.LogException(mysqlEX)
                Catch Ex As Exception
                    Throw Ex
                Finally
                    mysqlConn.Dispose()
                End Try

            Case "SQLEXPRESS"
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim sqlConn As New SqlClient.SqlConnection(strConn)
                Dim sqlCommand As New SqlClient.SqlCommand
                Dim sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                ' Same whole-day widening as the MySQL branch; the three branches must stay in
                ' step so every engine returns the same rows.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    sqlConn.Open()
                    With sqlCommand
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status AND Date_Created >= @Date_From AND Date_Created <= @Date_To )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)

                    End With

                    sqlAdapter.Fill(dsMovement)
                    sqlCommand = Nothing
                    sqlConn.Close()
                Catch sqlEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, sqlEx.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Transhipment Movement - Database SQL General Error.  Error has been logged.", "Load Records Transhipment Movement")
                    Else
                        MessageBox.Show("Transhipment Movement - " & mstrErrorMessage, "Load Records Transhipment Movement")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    End If
                    ErrorDatabase.LogException(sqlEx)
                Catch Ex As Exception
                    Throw Ex
                Finally
                    sqlConn.Dispose()
                End Try

            Case "SQLite"
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim sqliteConn As New SQLite.SQLiteConnection(strConn)
                Dim sqliteCommand As New SQLite.SQLiteCommand
                Dim sqliteAdapter As New SQLite.SQLiteDataAdapter(sqliteCommand)

                ' Same whole-day widening as the other branches; keep them in step.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    sqliteConn.Open()
                    With sqliteCommand
                        .Connection = sqliteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status AND Date_Created >= @Date_From AND Date_Created <= @Date_To )"
                        .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", strCRNumber))
                        .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", strUserID))
                        .Parameters.Add(New SQLite.SQLiteParameter("@Message_Type", strMessageType))
                        .Parameters.Add(New SQLite.SQLiteParameter("@Message_Status", strMessageStatus))
                        .Parameters.Add(New SQLite.SQLiteParameter("@Date_From", dteDateFrom))
                        .Parameters.Add(New SQLite.SQLiteParameter("@Date_To", dteDateTo))

                    End With

                    sqliteAdapter.Fill(dsMovement)
                    sqliteCommand = Nothing
                    sqliteConn.Close()
                Catch sqliteEx As SQLite.SQLiteException
                    MessageBox.Show("Transhipment Movement - " & sqliteEx.Message, "Load Records Transhipment Movement")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteEx)
                    End If
                    ErrorDatabase.LogException(sqliteEx)
                Catch Ex As Exception
                    Throw Ex
                Finally
                    sqliteConn.Dispose()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        Return dsMovement
    End Function

#End Region

End Class
