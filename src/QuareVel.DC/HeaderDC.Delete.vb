Imports System.Exception
Imports System.Data.SqlClient
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Constants
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports QuareVel
Partial Public Class HeaderDC
    Inherits MarshalByRefObject
    Implements IHeader

#Region "Delete functions"

    ''' <summary>
    ''' Deletes every header row whose job number, CR number and user ID all match. It opens and
    ''' closes its own connection. Zero matching rows is not an error, because the row count from
    ''' ExecuteNonQuery is ignored.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IHeader.Delete

        Dim strDB As String
        ' The database type is read again on every call, so a configuration change takes effect on
        ' the next delete without a restart.
        strDB = CalnoRixRegReader.getDatabaseType
        Select Case strDB
            Case "MySQL"
                Dim strConn As String
                Dim oConn As MySqlConnection
                Dim cmd As MySqlCommand

                ' Each branch builds its own provider connection from the same configured string.
                ' Only the placeholder prefix and the exception type differ between branches.
                strConn = CalnoRixRegReader.getConnString(strDB, "")
                oConn = New MySqlConnection(strConn)
                cmd = New MySqlCommand

                Try
                    oConn.Open()
                    With cmd
                        .Connection = oConn
                        ' Allows a large delete up to 120 seconds before the provider gives up.
                        ' The transaction overloads below set no timeout, so the provider default
                        ' applies there.
                        .CommandTimeout = 120
                        ' MySQL Connector/NET binds ?-prefixed names, while SQL Server and SQLite
                        ' bind @-prefixed names. Each parameter name must match its placeholder
                        ' exactly.
                        .CommandText = "DELETE FROM TTEC_TED_HEADER WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    oConn.Close()
                Catch oSQLEx As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(oSQLEx)
                    End If
                    ErrorDatabase.LogException(oSQLEx)

                Catch oEx As Exception
                    Throw oEx
                Finally
                    oConn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strConn As String
                Dim oConn As SqlConnection
                Dim cmd As SqlCommand

                strConn = CalnoRixRegReader.getConnString(strDB, "")
                oConn = New SqlConnection(strConn)
                cmd = New SqlCommand

                Try
                    oConn.Open()
                    With cmd
                        .Connection = oConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_HEADER WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    oConn.Close()
                Catch oSQLEx As Data.SqlClient.SqlException
                    mstrErrorMessage = String.Empty
                    ' The SQL Server error number is the lookup key for a user-facing message. An
                    ' empty result falls back to the generic text below.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", oSQLEx.Number.ToString())
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Header - Database SQL General Error.  Error has been logged.", "Delete Header")
                    Else
                        MessageBox.Show("Header - " & mstrErrorMessage, "Delete Header")
                    End If
                    ' The extra no-prompt log runs only for administrators.
                    ' ErrorDatabase.LogException runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(oSQLEx)
                    End If
                    ' The exception is handled here and not rethrown, so the caller returns
                    ' normally whether or not the rows were removed.
                    ErrorDatabase.LogException(oSQLEx)

                Catch oEx As Exception
                    Throw oEx
                Finally
                    oConn.Close()
                End Try

            Case "SQLite"
                Dim strConn As String
                Dim oConn As SQLiteConnection
                Dim cmd As SQLiteCommand
                Dim paramJobNumber, paramCRNumber, paramUserID As SQLiteParameter

                strConn = CalnoRixRegReader.getConnString(strDB, "")
                oConn = New SQLiteConnection(strConn)
                cmd = New SQLiteCommand

                Try
                    oConn.Open()
                    With cmd
                        .Connection = oConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_HEADER WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        paramJobNumber = New SQLiteParameter("@Job_Number", strJobNumber)
                        paramCRNumber = New SQLiteParameter("@CR_Number", strCRNumber)
                        paramUserID = New SQLiteParameter("@User_ID", strUserID)
                        .Parameters.Add(paramJobNumber)
                        .Parameters.Add(paramCRNumber)
                        .Parameters.Add(paramUserID)
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    oConn.Close()
                Catch oSQLEx As SQLiteException
                    ' SQLite errors show the provider's own message, with no lookup by error
                    ' number.
                    MessageBox.Show("Header - " & oSQLEx.Message, "Delete Header")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(oSQLEx)
                    End If
                    ErrorDatabase.LogException(oSQLEx)

                Catch oEx As Exception
                    Throw oEx
                Finally
                    oConn.Close()
                End Try

            Case Else
                ' With an unrecognised database type nothing is deleted and no exception reaches
                ' the caller; only this prompt appears.
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

    ''' <summary>
    ''' Same delete as the three-key overload, narrowed to a single message type. Rows for the same
    ''' job, CR number and user with other message types are kept.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) Implements IHeader.Delete

        Dim strDB As String
        strDB = CalnoRixRegReader.getDatabaseType
        Select Case strDB
            Case "MySQL"
                Dim strConn As String
                Dim oConn As MySqlConnection
                Dim cmd As MySqlCommand

                strConn = CalnoRixRegReader.getConnString(strDB, "")
                oConn = New MySqlConnection(strConn)
                cmd = New MySqlCommand

                Try
                    oConn.Open()
                    With cmd
                        .Connection = oConn
                        .CommandTimeout = 120
                        ' All four conditions are joined with AND, so a row is removed only when
                        ' every key matches.
                        .CommandText = "DELETE FROM TTEC_TED_HEADER WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    oConn.Close()
                Catch oSQLEx As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(oSQLEx)
                    End If
                    ErrorDatabase.LogException(oSQLEx)

                Catch oEx As Exception
                    Throw oEx
                Finally
                    oConn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strConn As String
                Dim oConn As SqlConnection
                Dim cmd As SqlCommand

                strConn = CalnoRixRegReader.getConnString(strDB, "")
                oConn = New SqlConnection(strConn)
                cmd = New SqlCommand

                Try
                    oConn.Open()
                    With cmd
                        .Connection = oConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_HEADER WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    oConn.Close()
                Catch oSQLEx As Data.SqlClient.SqlException
                    mstrErrorMessage = String.Empty
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", oSQLEx.Number.ToString())
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Header - Database SQL General Error.  Error has been logged.", "Delete Header")
                    Else
                        MessageBox.Show("Header - " & mstrErrorMessage, "Delete Header")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(oSQLEx)
                    End If
                    ErrorDatabase.LogException(oSQLEx)

                Catch oEx As Exception
                    Throw oEx
                Finally
                    oConn.Close()
                End Try

            Case "SQLite"
                Dim strConn As String
                Dim oConn As SQLiteConnection
                Dim cmd As SQLiteCommand

                strConn = CalnoRixRegReader.getConnString(strDB, "")
                oConn = New SQLiteConnection(strConn)
                cmd = New SQLiteCommand

                Try
                    oConn.Open()
                    With cmd
                        .Connection = oConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_HEADER WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    oConn.Close()
                Catch oSQLEx As SQLiteException
                    MessageBox.Show("Header - " & oSQLEx.Message, "Delete Header")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(oSQLEx)
                    End If
                    ErrorDatabase.LogException(oSQLEx)

                Catch oEx As Exception
                    Throw oEx
                Finally
                    oConn.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

    ''' <summary>
    ''' Runs inside the caller's MySQL transaction. It never opens, closes, commits or rolls back
    ''' the connection; the caller owns all of that. A Nothing transaction fails on tr.Connection
    ''' and is rethrown.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IHeader.Delete

        Dim cmd As MySqlCommand

        cmd = New MySqlCommand
        Try
            With cmd
                ' The command must carry both the transaction's connection and the transaction
                ' itself, or the delete would not be enlisted in it.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_HEADER WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmd = Nothing

        Catch oSQLEx As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(oSQLEx)
            End If
            ErrorDatabase.LogException(oSQLEx)
            Throw

        Catch oEx As Exception
            Throw oEx
        End Try

    End Sub

    ''' <summary>
    ''' MySQL transaction variant with the message type filter. Connection and transaction ownership
    ''' stay with the caller, as in the overload above.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) Implements IHeader.Delete

        Dim cmd As MySqlCommand

        cmd = New MySqlCommand
        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_HEADER WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Message_Type", strMessageType)
                .ExecuteNonQuery()
            End With
            cmd = Nothing

        Catch oSQLEx As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(oSQLEx)
            End If
            ErrorDatabase.LogException(oSQLEx)
            Throw

        Catch oEx As Exception
            Throw oEx
        End Try

    End Sub

    ''' <summary>
    ''' Runs inside the caller's SQL Server transaction. SqlClient rejects a command without its
    ''' Transaction set while the connection has a pending local transaction, so the order of these
    ''' two assignments is irrelevant but both are required.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As Data.SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IHeader.Delete

        Dim cmd As SqlCommand

        cmd = New SqlCommand
        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_HEADER WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmd = Nothing

        Catch oSQLEx As Data.SqlClient.SqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(oSQLEx)
            End If
            ErrorDatabase.LogException(oSQLEx)
            Throw

        Catch oEx As Exception
            Throw oEx
        End Try

    End Sub

    ''' <summary>
    ''' SQL Server transaction variant with the message type filter. The same error handling
    ''' applies: an error is logged and reaches the caller, which shows it and rolls back.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As Data.SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) Implements IHeader.Delete

        Dim cmd As SqlCommand

        cmd = New SqlCommand
        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_HEADER WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Message_Type", strMessageType)
                .ExecuteNonQuery()
            End With
            cmd = Nothing

        Catch oSQLEx As Data.SqlClient.SqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(oSQLEx)
            End If
            ErrorDatabase.LogException(oSQLEx)
            Throw

        Catch oEx As Exception
            Throw oEx
        End Try

    End Sub

    ''' <summary>
    ''' Only the SQLite transaction overloads are declared against IHeader.Delete. Code that holds
    ''' an IHeader reference cannot reach the MySQL or SQL Server transaction overloads.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IHeader.Delete

        Dim cmd As SQLiteCommand

        cmd = New SQLiteCommand
        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_HEADER WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmd = Nothing

        Catch oSQLEx As Data.SQLite.SQLiteException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(oSQLEx)
            End If
            ErrorDatabase.LogException(oSQLEx)
            Throw

        Catch oEx As Exception
            Throw oEx
        End Try

    End Sub

    ''' <summary>
    ''' SQLite transaction variant with the message type filter. It uses the same parameter names
    ''' and the same error handling as the three-key overload above.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) Implements IHeader.Delete

        Dim cmd As SQLiteCommand

        cmd = New SQLiteCommand
        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_HEADER WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Message_Type", strMessageType)
                .ExecuteNonQuery()
            End With
            cmd = Nothing

        Catch oSQLEx As Data.SQLite.SQLiteException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(oSQLEx)
            End If
            ErrorDatabase.LogException(oSQLEx)
            Throw

        Catch oEx As Exception
            Throw oEx
        End Try

    End Sub

#End Region

End Class
