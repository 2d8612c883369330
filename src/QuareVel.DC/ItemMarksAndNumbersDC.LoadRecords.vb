Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Windows.Forms
Imports QuareVel.Shared.Interfaces
Imports TradEConnectDC
Imports CalnoRix.Utilities

Partial Public Class ItemMarksAndNumbersDC
    Inherits MarshalByRefObject
    Implements IItemMarksAndNumbers

#Region " Loading Methods "

    ''' <summary>
    ''' Loads datasets for ItemMarksAndNumbers.
    ''' </summary>
    ''' <param name="strJobNumber">String specifying the Job Number.</param>
    ''' <param name="strCRNumber">String specifying the CR Number.</param>
    ''' <param name="strUserID">String specifying the User ID.</param>
    ''' <returns>A dataset.</returns>
    Public Function LoadRecords(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, _
        ByVal strUserID As String) _
                                As DataSet Implements IItemMarksAndNumbers.LoadRecords

        ' The database type is read again on every call, so a changed setting takes effect on the
        ' next load without recreating the object.
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        ' The DataSet is created before the branch so every path returns an object rather than
        ' Nothing. After a logged error or an unknown database type it has no tables, so callers
        ' should check Tables.Count before reading Tables(0).
        Dim dsAdd As DataSet = New DataSet

        ' Select Case compares the registry value exactly and case-sensitively. Only "MySQL",
        ' "SQLEXPRESS" and "SQLite" are handled; any other value, including an empty one, falls
        ' through to Case Else.
        Select Case strDBType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conMySql As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim cmdMySql As New MySql.Data.MySqlClient.MySqlCommand
                ' The adapter keeps a reference to this command, so the connection, text and
                ' parameters set below are the ones Fill uses.
                Dim daMySql As New MySql.Data.MySqlClient.MySqlDataAdapter(cmdMySql)
                Try
                    conMySql.Open()
                    With cmdMySql
                        .Connection = conMySql
                        ' This is a timeout of 120 seconds for the query, applied only in the
                        ' overloads that open their own connection.
                        .CommandTimeout = 120

                        ' Get all details that correspond to Job Number.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS " _
                            + "WHERE (Job_Number = ?Job_Number AND " _
                            + "CR_Number = ?CR_Number AND " _
                            + "User_ID = ?User_ID)"
                        ' MySQL placeholders use the ? prefix. The names here must match the
                        ' ?Job_Number, ?CR_Number and ?User_ID markers in the command text
                        ' exactly.
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    ' Fill runs on a connection that is already open and does not close it, which
                    ' is why the explicit Close follows.
                    daMySql.Fill(dsAdd)
                    cmdMySql = Nothing
                    conMySql.Close()
                Catch sqlEx As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    End If
                    Call ErrorDatabase.LogException(sqlEx)
                Catch ex As Exception
                    Throw ex
                Finally
                    conMySql.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conSQLExpress As New SqlClient.SqlConnection(strConn)
                Dim cmdSQLExpress As New SqlClient.SqlCommand
                Dim daSQLExpress As New SqlClient.SqlDataAdapter(cmdSQLExpress)
                Try
                    conSQLExpress.Open()
                    With cmdSQLExpress
                        .Connection = conSQLExpress
                        .CommandTimeout = 120

                        ' Get all details that correspond to Job Number.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS WITH(NOLOCK) " _
                            + "WHERE (Job_Number = @Job_Number AND " _
                            + "CR_Number = @CR_Number AND " _
                            + "User_ID = @User_ID)"
                        ' AddWithValue takes the parameter type from the .NET value, so string
                        ' arguments are sent as nvarchar. A Nothing argument raises an error when
                        ' the command runs.
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    daSQLExpress.Fill(dsAdd)
                    cmdSQLExpress = Nothing
                    conSQLExpress.Close()
                Catch sqlEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' The error text is looked up by SQL Server error number under the
                    ' "SQLEXPRESS" key. A blank or whitespace-only result falls back to the
                    ' generic message below.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlEx.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' MessageBox.Show is modal, so the logging below runs only after the user
                        ' dismisses the box. This branch therefore needs an interactive desktop
                        ' session to finish.
                        MessageBox.Show("Item Marks And Numbers - Database SQL General Error.  Error has been logged.", "Load Item Marks And Numbers")
                    Else
                        MessageBox.Show("Item Marks And Numbers - " & mstrErrorMessage, "Load Item Marks And Numbers")
                    End If

                    ' Event logging happens only when the current Windows user is in the
                    ' Administrators role. ErrorDatabase.LogException runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    End If
                    ' A SqlException is logged and then swallowed: the caller gets the DataSet
                    ' back without any table and no exception, so an empty result can mean either
                    ' no matching rows or a failed query.
                    Call ErrorDatabase.LogException(sqlEx)
                Catch ex As Exception
                    ' Any exception other than the provider's own type propagates to the caller
                    ' unchanged in type.
                    Throw ex
                Finally
                    conSQLExpress.Close()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conSQLite As New SQLite.SQLiteConnection(strConn)
                Dim cmdSQLite As New SQLite.SQLiteCommand
                Dim daSQLite As New SQLite.SQLiteDataAdapter(cmdSQLite)
                Try
                    conSQLite.Open()
                    With cmdSQLite
                        .Connection = conSQLite
                        .CommandTimeout = 120

                        ' Get all details that correspond to Job Number.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS " _
                            + "WHERE (Job_Number = @Job_Number AND " _
                            + "CR_Number = @CR_Number AND " _
                            + "User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    daSQLite.Fill(dsAdd)
                    cmdSQLite = Nothing
                    conSQLite.Close()
                Catch sqlEx As SQLite.SQLiteException
                    ' SQLite errors show the provider's own message text, with no error-number
                    ' lookup as in the SQL Server branch.
                    MessageBox.Show("Item Marks And Numbers - " & sqlEx.Message, "Load Item Marks And Numbers")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    End If
                    Call ErrorDatabase.LogException(sqlEx)
                Catch ex As Exception
                    Throw ex
                Finally
                    conSQLite.Close()
                End Try
            Case Else
                ' An unrecognised database type shows this box and still returns the empty
                ' DataSet; no exception reaches the caller.
                MessageBox.Show("Please check configuration.")
        End Select

        Return dsAdd

    End Function

    ''' <summary>
    ''' Loads datasets for ItemMarksAndNumbers.
    ''' </summary>
    ''' <param name="tr">MySqlTransaction object</param>
    ''' <param name="strJobNumber">String specifying the Job Number.</param>
    ''' <param name="strCRNumber">String specifying the CR Number.</param>
    ''' <param name="strUserID">String specifying the User ID.</param>
    ''' <returns>A dataset.</returns>
    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, _
        ByVal strJobNumber As String, _
        ByVal strCRNumber As String, _
        ByVal strUserID As String) _
                                As DataSet Implements IItemMarksAndNumbers.LoadRecords

        ' This overload never opens or closes a connection. The transaction's connection must
        ' already be open, the caller keeps ownership of it, and tr must not be Nothing. No
        ' CommandTimeout is set here, so the provider default applies instead of the 120 seconds
        ' used by the overloads that open their own connection.
        Dim cmdMySql As New MySql.Data.MySqlClient.MySqlCommand
        Dim daMySql As New MySql.Data.MySqlClient.MySqlDataAdapter(cmdMySql)
        Dim dsAdd As DataSet = New DataSet
        Try
            With cmdMySql
                ' The command runs on the transaction's own connection, so it sees rows written
                ' earlier in that transaction before commit.
                .Connection = tr.Connection
                .Transaction = tr

                ' Get all details that correspond to Job Number.
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS " _
                    + "WHERE (Job_Number = ?Job_Number AND " _
                    + "CR_Number = ?CR_Number AND " _
                    + "User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
            End With
            daMySql.Fill(dsAdd)
            cmdMySql = Nothing
        Catch sqlEx As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
            End If
            Call ErrorDatabase.LogException(sqlEx)
        Catch ex As Exception
            Throw ex
        End Try

        Return dsAdd

    End Function

    ''' <summary>
    ''' Loads datasets for ItemMarksAndNumbers.
    ''' </summary>
    ''' <param name="tr">SqlTransaction object</param>
    ''' <param name="strJobNumber">String specifying the Job Number.</param>
    ''' <param name="strCRNumber">String specifying the CR Number.</param>
    ''' <param name="strUserID">String specifying the User ID.</param>
    ''' <returns>A dataset.</returns>
    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As System.Data.SqlClient.SqlTransaction, _
        ByVal strJobNumber As String, _
        ByVal strCRNumber As String, _
        ByVal strUserID As String) _
                                As DataSet Implements IItemMarksAndNumbers.LoadRecords

        ' The SQL Server error handling here matches the non-transaction overload. The message box
        ' runs while the caller's transaction is still open and holding its locks.
        Dim cmdSqlClient As New System.Data.SqlClient.SqlCommand
        Dim daSqlClient As New System.Data.SqlClient.SqlDataAdapter(cmdSqlClient)
        Dim dsAdd As DataSet = New DataSet
        Try
            With cmdSqlClient
                .Connection = tr.Connection
                ' SqlClient refuses to run a command on a connection with a pending local
                ' transaction unless the command's Transaction is set to it, so this line must
                ' stay alongside the Connection assignment.
                .Transaction = tr

                ' Get all details that correspond to Job Number.
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS WITH(NOLOCK) " _
                    + "WHERE (Job_Number = @Job_Number AND " _
                    + "CR_Number = @CR_Number AND " _
                    + "User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            daSqlClient.Fill(dsAdd)
            cmdSqlClient = Nothing
        Catch sqlEx As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlEx.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Item Marks And Numbers - Database SQL General Error.  Error has been logged.", "Load Item Marks And Numbers")
            Else
                MessageBox.Show("Item Marks And Numbers - " & mstrErrorMessage, "Load Item Marks And Numbers")
            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
            End If
            Call ErrorDatabase.LogException(sqlEx)
        Catch ex As Exception
            Throw ex
        End Try

        Return dsAdd

    End Function

    ''' <summary>
    ''' Loads datasets for ItemMarksAndNumbers.
    ''' </summary>
    ''' <param name="tr">SqLiteTransaction object</param>
    ''' <param name="strJobNumber">String specifying the Job Number.</param>
    ''' <param name="strCRNumber">String specifying the CR Number.</param>
    ''' <param name="strUserID">String specifying the User ID.</param>
    ''' <returns>A dataset.</returns>
    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As SQLite.SQLiteTransaction, _
        ByVal strJobNumber As String, _
        ByVal strCRNumber As String, _
        ByVal strUserID As String) _
                                As DataSet Implements IItemMarksAndNumbers.LoadRecords

        ' The provider is chosen by the transaction's type, not by the registry setting, so the
        ' configured database type is never read here.
        Dim cmdSqlClient As New SQLite.SQLiteCommand
        Dim daSqlClient As New SQLite.SQLiteDataAdapter(cmdSqlClient)
        Dim dsAdd As DataSet = New DataSet
        Try
            With cmdSqlClient
                .Connection = tr.Connection
                .Transaction = tr
                ' Get all details that correspond to Job Number.
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS " _
                    + "WHERE (Job_Number = @Job_Number AND " _
                    + "CR_Number = @CR_Number AND " _
                    + "User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            daSqlClient.Fill(dsAdd)
            cmdSqlClient = Nothing
        Catch sqlEx As SQLite.SQLiteException
            MessageBox.Show("Item Marks And Numbers - " & sqlEx.Message, "Load Item Marks And Numbers")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
            End If
            Call ErrorDatabase.LogException(sqlEx)
        Catch ex As Exception
            Throw ex
        End Try

        Return dsAdd

    End Function

    ''' <summary>
    ''' Loads datasets for ItemMarksAndNumbers.
    ''' </summary>
    ''' <param name="strJobNumber">String specifying the Job Number.</param>
    ''' <param name="strCRNumber">String specifying the CR Number.</param>
    ''' <param name="strUserID">String specifying the User ID.</param>
    ''' <param name="intItemNumber">Integer specifying the Item Number.</param>
    ''' <returns>A dataset.</returns>
    Public Function LoadRecords(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, _
        ByVal strUserID As String, _
        ByVal intItemNumber As Integer) _
                                As DataSet Implements IItemMarksAndNumbers.LoadRecords

        ' This matches the three-key overload but adds Item_Number to the filter, narrowing the
        ' result to the rows of one item.
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        Dim dsAdd As DataSet = New DataSet

        Select Case strDBType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conMySql As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim cmdMySql As New MySql.Data.MySqlClient.MySqlCommand
                Dim daMySql As New MySql.Data.MySqlClient.MySqlDataAdapter(cmdMySql)
                Try
                    conMySql.Open()
                    With cmdMySql
                        .Connection = conMySql
                        .CommandTimeout = 120

                        ' Get all details that correspond to Job Number.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS " _
                            + "WHERE (Job_Number = ?Job_Number AND " _
                            + "CR_Number = ?CR_Number AND " _
                            + "User_ID = ?User_ID AND " _
                            + "Item_Number = ?Item_Number)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        ' The item number is bound as an Integer and compared as a plain value, so
                        ' 0 matches only rows whose Item_Number is 0. It is not a wildcard for all
                        ' items.
                        .Parameters.Add("?Item_Number", intItemNumber)
                    End With
                    daMySql.Fill(dsAdd)
                    cmdMySql = Nothing
                    conMySql.Close()
                Catch sqlEx As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    End If
                    Call ErrorDatabase.LogException(sqlEx)
                Catch ex As Exception
                    Throw ex
                Finally
                    conMySql.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conSQLExpress As New SqlClient.SqlConnection(strConn)
                Dim cmdSQLExpress As New SqlClient.SqlCommand
                Dim daSQLExpress As New SqlClient.SqlDataAdapter(cmdSQLExpress)
                Try
                    conSQLExpress.Open()
                    With cmdSQLExpress
                        .Connection = conSQLExpress
                        .CommandTimeout = 120

                        ' Get all details that correspond to Job Number.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS WITH(NOLOCK) " _
                            + "WHERE (Job_Number = @Job_Number AND " _
                            + "CR_Number = @CR_Number AND " _
                            + "User_ID = @User_ID AND " _
                            + "Item_Number = @Item_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                    End With
                    daSQLExpress.Fill(dsAdd)
                    cmdSQLExpress = Nothing
                    conSQLExpress.Close()
                Catch sqlEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlEx.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Item Marks And Numbers - Database SQL General Error.  Error has been logged.", "Load Item Marks And Numbers")
                    Else
                        MessageBox.Show("Item Marks And Numbers - " & mstrErrorMessage, "Load Item Marks And Numbers")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    End If
                    Call ErrorDatabase.LogException(sqlEx)
                Catch ex As Exception
                    Throw ex
                Finally
                    conSQLExpress.Close()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conSQLite As New SQLite.SQLiteConnection(strConn)
                Dim cmdSQLite As New SQLite.SQLiteCommand
                Dim daSQLite As New SQLite.SQLiteDataAdapter(cmdSQLite)
                Try
                    conSQLite.Open()
                    With cmdSQLite
                        .Connection = conSQLite
                        .CommandTimeout = 120

                        ' Get all details that correspond to Job Number.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS " _
                            + "WHERE (Job_Number = @Job_Number AND " _
                            + "CR_Number = @CR_Number AND " _
                            + "User_ID = @User_ID AND " _
                            + "Item_Number = @Item_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                    End With
                    daSQLite.Fill(dsAdd)
                    cmdSQLite = Nothing
                    conSQLite.Close()
                Catch sqlEx As SQLite.SQLiteException
                    MessageBox.Show("Item Marks And Numbers - " & sqlEx.Message, "Load Item Marks And Numbers")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    End If
                    Call ErrorDatabase.LogException(sqlEx)
                Catch ex As Exception
                    Throw ex
                Finally
                    conSQLite.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        Return dsAdd

    End Function

    ''' <summary>
    ''' Loads datasets for ItemMarksAndNumbers.
    ''' </summary>
    ''' <param name="tr">MySqlTransaction object</param>
    ''' <param name="strJobNumber">String specifying the Job Number.</param>
    ''' <param name="strCRNumber">String specifying the CR Number.</param>
    ''' <param name="strUserID">String specifying the User ID.</param>
    ''' <param name="intItemNumber">Integer specifying the Item Number.</param>
    ''' <returns>A dataset.</returns>
    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, _
        ByVal strJobNumber As String, _
        ByVal strCRNumber As String, _
        ByVal strUserID As String, _
        ByVal intItemNumber As Integer) _
                                As DataSet Implements IItemMarksAndNumbers.LoadRecords

        ' As with the three-key MySQL transaction overload, the caller's open connection is used
        ' as is and no timeout is set.
        Dim cmdMySql As New MySql.Data.MySqlClient.MySqlCommand
        Dim daMySql As New MySql.Data.MySqlClient.MySqlDataAdapter(cmdMySql)
        Dim dsAdd As DataSet = New DataSet
        Try
            With cmdMySql
                .Connection = tr.Connection
                .Transaction = tr

                ' Get all details that correspond to Job Number.
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS " _
                    + "WHERE (Job_Number = ?Job_Number AND " _
                    + "CR_Number = ?CR_Number AND " _
                    + "User_ID = ?User_ID AND " _
                    + "Item_Number = ?Item_Number)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Item_Number", intItemNumber)
            End With
            daMySql.Fill(dsAdd)
            cmdMySql = Nothing
        Catch sqlEx As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
            End If
            Call ErrorDatabase.LogException(sqlEx)
        Catch ex As Exception
            Throw ex
        End Try

        Return dsAdd

    End Function

    ''' <summary>
    ''' Loads datasets for ItemMarksAndNumbers.
    ''' </summary>
    ''' <param name="tr">SqlTransaction object</param>
    ''' <param name="strJobNumber">String specifying the Job Number.</param>
    ''' <param name="strCRNumber">String specifying the CR Number.</param>
    ''' <param name="strUserID">String specifying the User ID.</param>
    ''' <param name="intItemNumber">Integer specifying the Item Number.</param>
    ''' <returns>A dataset.</returns>
    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As System.Data.SqlClient.SqlTransaction, _
        ByVal strJobNumber As String, _
        ByVal strCRNumber As String, _
        ByVal strUserID As String, _
        ByVal intItemNumber As Integer) _
                              As DataSet Implements IItemMarksAndNumbers.LoadRecords

        Dim cmdSqlClient As New System.Data.SqlClient.SqlCommand
        Dim daSqlClient As New System.Data.SqlClient.SqlDataAdapter(cmdSqlClient)
        Dim dsAdd As DataSet = New DataSet
        Try
            With cmdSqlClient
                .Connection = tr.Connection
                .Transaction = tr

                ' Get all details that correspond to Job Number.
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS WITH(NOLOCK) " _
                    + "WHERE (Job_Number = @Job_Number AND " _
                    + "CR_Number = @CR_Number AND " _
                    + "User_ID = @User_ID AND " _
                    + "Item_Number = @Item_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
            End With
            daSqlClient.Fill(dsAdd)
            cmdSqlClient = Nothing
        Catch sqlEx As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlEx.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Item Marks And Numbers - Database SQL General Error.  Error has been logged.", "Load Item Marks And Numbers")
            Else
                MessageBox.Show("Item Marks And Numbers - " & mstrErrorMessage, "Load Item Marks And Numbers")
            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
            End If
            Call ErrorDatabase.LogException(sqlEx)
        Catch ex As Exception
            Throw ex
        End Try

        Return dsAdd

    End Function

    ''' <summary>
    ''' Loads datasets for ItemMarksAndNumbers.
    ''' </summary>
    ''' <param name="tr">SqLiteTransaction object</param>
    ''' <param name="strJobNumber">String specifying the Job Number.</param>
    ''' <param name="strCRNumber">String specifying the CR Number.</param>
    ''' <param name="strUserID">String specifying the User ID.</param>
    ''' <param name="intItemNumber">Integer specifying the Item Number.</param>
    ''' <returns>A dataset.</returns>
    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As SQLite.SQLiteTransaction, _
        ByVal strJobNumber As String, _
        ByVal strCRNumber As String, _
        ByVal strUserID As String, _
        ByVal intItemNumber As Integer) _
                                As DataSet Implements IItemMarksAndNumbers.LoadRecords

        ' As with the three-key SQLite transaction overload, the caller's open connection is used
        ' and its transaction is neither committed nor rolled back here.
        Dim cmdSqlClient As New SQLite.SQLiteCommand
        Dim daSqlClient As New SQLite.SQLiteDataAdapter(cmdSqlClient)
        Dim dsAdd As DataSet = New DataSet
        Try
            With cmdSqlClient
                .Connection = tr.Connection
                .Transaction = tr
                ' Get all details that correspond to Job Number.
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS " _
                    + "WHERE (Job_Number = @Job_Number AND " _
                    + "CR_Number = @CR_Number AND " _
                    + "User_ID = @User_ID AND " _
                    + "Item_Number = @Item_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
            End With
            daSqlClient.Fill(dsAdd)
            cmdSqlClient = Nothing
        Catch sqlEx As SQLite.SQLiteException
            MessageBox.Show("Item Marks And Numbers - " & sqlEx.Message, "Load Item Marks And Numbers")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
            End If
            Call ErrorDatabase.LogException(sqlEx)
        Catch ex As Exception
            Throw ex
        End Try

        Return dsAdd

    End Function

#End Region

End Class
