' Reads, inserts, updates and deletes rows of TTEC_TED_CERTIFICATE_DETAILS_OTHERS, keyed by job
' number, CR number, user ID, details type and sequence number. Each operation without a
' transaction argument reads the engine name, opens its own connection and runs the same SQL for
' MySQL, SQL Server or SQLite. The branches differ only in the parameter prefix (? against @), SQL
' Server's NOLOCK hint and how errors are shown. The transaction overloads skip the engine lookup
' and run on the caller's connection. The single-row Save and Update first copy the structure
' through validating property setters, which never throw but record each refused value in a shared
' error list and keep the field's earlier value. Whether a database failure reaches the caller, as
' an exception, a False result or not at all, differs by method and engine.
Imports MySql.Data
Imports System.Data
Imports MySql.Data.MySqlClient
Imports TradEConnectShared.Errors
Imports CalnoRix.Utilities
Imports System.Data.SQLite
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Business.Rules.Base
Imports TradEConnectDC
Imports QuareVel.Shared
Imports QuareVel.Shared.Structures

''' <summary>
''' Data component for the certificate "other details" lines stored in
''' TTEC_TED_CERTIFICATE_DETAILS_OTHERS. Each operation comes in one form that opens its own
''' connection for the engine named by CalnoRixRegReader.getDatabaseType, and in forms that join a
''' caller's MySQL, SQL Server or SQLite transaction. Inheriting MarshalByRefObject lets callers in
''' another application domain use the instance by reference rather than a copy.
''' </summary>
Public Class CertificateDetailsOthersDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers
    ''' <summary>
    ''' Holds the text CalnoRixError.GetXMLMessage returns for the latest SQL Server error number.
    ''' Each SQL Server catch blanks it and refills it, so it only reflects the most recent failure
    ''' on this instance, and only for that engine.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    ''' <summary>
    ''' Collects one entry per refused property value, keyed by a display name such as "Job Number"
    ''' and carrying the exception's message. The setters add to it instead of throwing. Nothing in
    ''' this class clears it, so entries from earlier assignments on the same instance stay
    ''' alongside new ones.
    ''' </summary>
    Private mobjBusErr As New Errors.BusinessErrors
    Private mobjVal As Validate.Validation
    ''' <summary>
    ''' Backing fields for the properties below. Each keeps its last accepted value, so after a
    ''' refused assignment it still holds what an earlier call stored: Nothing, 0, False or the
    ''' default Date on a new instance.
    ''' </summary>
    Private mstrJobNumber As String
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrDetailsType As String
    Private mintSequenceNumber As Integer
    Private mstrDetailsItem As String
    Private mbolCompleteIndicator As Boolean
    Private mstrTaskID As String
    Private mdteTimeStamp As Date
    
''' <summary>
''' Job number, required. Nothing, an empty string or more than 12 characters is refused. Example: a
''' 13-character value raises MaximumLengthException(12) inside the setter; the catch records it
''' under "Job Number", and mstrJobNumber keeps its previous value.
''' </summary>
Public Property JobNumber As String Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.JobNumber
    Get
        Return mstrJobNumber
    End Get
    Set(value As String)
        ' The checks run in the order null, empty, length, so a Nothing value is reported by
        ' ArgumentNullException before value.Length is ever read.
        Try
            If value Is Nothing Then
                Throw New ArgumentNullException("Job Number")
            End If
            If value.Length = 0 Then
                Throw New ZeroLengthException()
            End If
            If value.Length > 12 Then
                Throw New MaximumLengthException(12)
            End If
            mstrJobNumber = value
        Catch ex As Exception
            ' The error goes into the business-error list instead of being rethrown, so callers
            ' such as Save carry on after a bad value. The list is the only place a refusal shows
            ' up.
            mobjBusErr.Add("Job Number", ex.Message)
        End Try
    End Set
End Property
''' <summary>
''' CR number, required and at most 20 characters, with the same null, empty and length checks as
''' JobNumber. Failures are recorded under "CR Number".
''' </summary>
Public Property CRNumber As String Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.CRNumber
    Get
        Return mstrCRNumber
    End Get
    Set(value As String)
        Try
            If value Is Nothing Then
                Throw New ArgumentNullException("CR Number")
            End If
            If value.Length = 0 Then
                Throw New ZeroLengthException()
            End If
            ' Example: a 20-character value passes and is stored; 21 characters raise
            ' MaximumLengthException(20) and the field is unchanged.
            If value.Length > 20 Then
                Throw New MaximumLengthException(20)
            End If
            mstrCRNumber = value
        Catch ex As Exception
            mobjBusErr.Add("CR Number", ex.Message)
        End Try
    End Set
End Property
''' <summary>
''' User ID, required and at most 18 characters. Failures are recorded under "User ID" and leave the
''' previous value in place.
''' </summary>
Public Property UserID As String Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.UserID
    Get
        Return mstrUserID
    End Get
    Set(value As String)
        Try
            If value Is Nothing Then
                Throw New ArgumentNullException("User ID")
            End If
            If value.Length = 0 Then
                Throw New ZeroLengthException()
            End If
            ' Example: an 18-character ID is kept; a 19-character one is refused.
            If value.Length > 18 Then
                Throw New MaximumLengthException(18)
            End If
            mstrUserID = value
        Catch ex As Exception
            mobjBusErr.Add("User ID", ex.Message)
        End Try
    End Set
End Property
''' <summary>
''' Details type, at most 3 characters. Unlike the key fields above it has no empty-string check, so
''' an empty value is stored.
''' </summary>
Public Property DetailsType As String Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.DetailsType
    Get
        Return mstrDetailsType
    End Get
    Set(value As String)
        Try
            ' There is no Nothing check here. Reading value.Length on Nothing raises
            ' NullReferenceException, which the catch records under "Details Type" with that
            ' exception's message, and the field is left unchanged.
            If value.Length > 3 Then
                Throw New MaximumLengthException(3)
            End If
            mstrDetailsType = value
        Catch ex As Exception
            mobjBusErr.Add("Details Type", ex.Message)
        End Try
    End Set
End Property
''' <summary>
''' Sequence number, limited by the length of its decimal text rather than by a numeric range.
''' </summary>
Public Property SequenceNumber As Integer Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.SequenceNumber
    Get
        Return mintSequenceNumber
    End Get
    Set(value As Integer)
        Try
            ' The minus sign counts toward the five characters. Example: 99999 has length 5 and is
            ' kept, while 100000 has length 6 and is refused; -1234 is kept, but -12345 (length 6)
            ' is refused.
            If value.ToString.Length > 5 Then
                Throw New MaximumLengthException(5)
            End If
            mintSequenceNumber = value
        Catch ex As Exception
            mobjBusErr.Add("Sequence Number", ex.Message)
        End Try
    End Set
End Property
''' <summary>
''' Details item text, at most 35 characters; an empty string is accepted.
''' </summary>
Public Property DetailsItem As String Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.DetailsItem
    Get
        Return mstrDetailsItem
    End Get
    Set(value As String)
        Try
            ' ToString on a String returns that string, so this is a plain length check. A Nothing
            ' value raises NullReferenceException here, which is recorded under "Details Item".
            If value.ToString.Length > 35 Then
                Throw New MaximumLengthException(35)
            End If
            mstrDetailsItem = value
        Catch ex As Exception
            mobjBusErr.Add("Details Item", ex.Message)
        End Try
    End Set
End Property
''' <summary>
''' Completion flag. Any Boolean is accepted without checks, and Save and Update write it to the
''' database as 1 or 0.
''' </summary>
Public Property CompleteIndicator As Boolean Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.CompleteIndicator
    Get
        Return mbolCompleteIndicator
    End Get
    Set(value As Boolean)
        mbolCompleteIndicator = value
    End Set
End Property
''' <summary>
''' Task ID, at most 10 characters. An empty value is accepted. Nothing is recorded as an error
''' under "Task ID" through the NullReferenceException from value.Length.
''' </summary>
Public Property TaskID As String Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.TaskID
    Get
        Return mstrTaskID
    End Get
    Set(value As String)
        Try
            ' Example: "ABCDEFGHIJ" (10 characters) is stored; one more character raises
            ' MaximumLengthException(10).
            If value.Length > 10 Then
                Throw New MaximumLengthException(10)
            End If
            mstrTaskID = value
        Catch ex As Exception
            mobjBusErr.Add("Task ID", ex.Message)
        End Try
    End Set
End Property
''' <summary>
''' Time stamp held on the instance. Save and Update copy the structure's value here, but their SQL
''' writes Date.Now to Time_Stamp instead of this value.
''' </summary>
Public Property TimeStamp As Date Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.TimeStamp
    Get
        Return mdteTimeStamp
    End Get
    Set(value As Date)
        mdteTimeStamp = value
    End Set
End Property
''' <summary>
''' Delegates to Validate.Validation.GetBusinessRules, passing this instance with whatever property
''' values it currently holds.
''' </summary>
Function GetBusinessRules() As Errors.BusinessErrors Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.GetBusinessRules
    Return Validate.Validation.GetBusinessRules(Me)
End Function
''' <summary>
''' Returns every row for one CR number and user ID, across all job numbers and details types. The
''' DataSet is created before the engine branch, so an unknown engine or a swallowed database error
''' still returns an empty DataSet rather than Nothing.
''' </summary>
Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.LoadProxy
    ' The engine name read here picks the branch. Only the exact strings "MySQL", "SQLEXPRESS" and
    ' "SQLite" are recognised; anything else falls through to the configuration dialog.
    Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
    Dim strConnectionString As String
    Dim dsCertificateDetailsOthers As DataSet
    dsCertificateDetailsOthers = New DataSet
    If strDatabaseType = "MySQL" Then
        Dim sqlConn As MySqlConnection
        Dim sqlComm As MySqlCommand
        Dim sqlDA As MySqlDataAdapter
        ' Each call builds a new connection from the configured connection string and closes it
        ' before returning. No connection is kept on the instance between calls.
        strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
        sqlConn = New MySqlConnection(strConnectionString)
        sqlComm = New MySqlCommand
        ' The adapter is bound to the command before the command is configured. Fill uses the
        ' command's text, parameters and connection as they stand when Fill runs, so the order of
        ' setup is free up to that point.
        sqlDA = New MySqlDataAdapter(sqlComm)
        Try
            sqlConn.Open()
            With sqlComm
                .Connection = sqlConn
                ' Allows up to 120 seconds for the query instead of the provider's default command
                ' timeout.
                .CommandTimeout = 120
                ' MySQL Connector/NET binds the ?-prefixed placeholders by name, so the names
                ' added below must match these placeholders exactly.
                .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
            End With
            ' Fill adds a table to the DataSet and loads all matching rows. When nothing matches,
            ' the table is still created with its columns and no rows.
            sqlDA.Fill(dsCertificateDetailsOthers)
            ' Setting the command to Nothing only drops this local reference; the adapter still
            ' holds the command until both go out of scope.
            sqlComm = Nothing
            ' The connection is closed here and again in Finally. Closing an ADO.NET connection
            ' that is already closed is allowed, so the Finally close only matters when an
            ' exception skips this line.
            sqlConn.Close()
        Catch odbcExcept As MySqlException
            ' The extra LogNoPrompt entry is written only when the current Windows user is in the
            ' built-in Administrators role. ErrorDatabase.LogException below runs for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(odbcExcept)
            End If
            ErrorDatabase.LogException(odbcExcept)
        Catch excpError As Exception
            Throw excpError
        Finally
            sqlConn.Close()
        End Try
    ElseIf strDatabaseType = "SQLEXPRESS" Then
        Dim sqlConn As SqlConnection
        Dim sqlComm As SqlCommand
        Dim sqlDA As SqlDataAdapter
        strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
        sqlConn = New SqlConnection(strConnectionString)
        sqlComm = New SqlCommand
        sqlDA = New SqlDataAdapter(sqlComm)
        Try
            sqlConn.Open()
            With sqlComm
                .Connection = sqlConn
                .CommandTimeout = 120
                ' WITH(NOLOCK) reads without taking shared locks, so rows written by uncommitted
                ' transactions on other connections can appear in the result, and rows being
                ' changed can be read mid-change.
                .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS WITH(NOLOCK) " & "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                ' AddWithValue infers the parameter type from the .NET value, here a String, so
                ' the values are sent as Unicode text.
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            sqlDA.Fill(dsCertificateDetailsOthers)
            sqlComm = Nothing
            sqlConn.Close()
        Catch excpSQL As SqlClient.SqlException
            mstrErrorMessage = ""
            ' Looks up a user-facing message for the SQL Server error number under this engine's
            ' name. When the lookup yields only blanks, the generic "Database SQL General Error"
            ' text is shown instead.
            mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, excpSQL.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                ' The dialog is modal, so the calling thread waits here until the user closes it;
                ' logging and the return happen only afterwards.
                MessageBox.Show("Certificate Details Others - " & "Database SQL General Error.  Error has been logged.", "Laod Certificate Details Others")
            Else
                MessageBox.Show("Certificate Details Others - " & mstrErrorMessage, "Load Certificate Details Others")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
            End If
            ' As in the MySQL branch, the SQL Server error is not rethrown, and the caller only
            ' sees an empty or partly filled DataSet.
            ErrorDatabase.LogException(excpSQL)
        Catch excpError As Exception
            Throw excpError
        Finally
            sqlConn.Close()
        End Try
    ElseIf strDatabaseType = "SQLite" Then
        Dim sqlConn As SQLiteConnection
        Dim sqlComm As SQLiteCommand
        Dim sqlDA As SQLiteDataAdapter
        ' SQLite gets its connection string from the same reader as the other engines; the file it
        ' names is opened fresh for this call.
        strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
        sqlConn = New SQLiteConnection(strConnectionString)
        sqlComm = New SQLiteCommand
        sqlDA = New SQLiteDataAdapter(sqlComm)
        Try
            sqlConn.Open()
            With sqlComm
                .Connection = sqlConn
                ' System.Data.SQLite binds @-prefixed names, so this text matches the SQL Server
                ' query apart from the NOLOCK hint, which is SQL Server syntax.
                .CommandTimeout = 120
                .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            sqlDA.Fill(dsCertificateDetailsOthers)
            sqlComm = Nothing
            sqlConn.Close()
        Catch excpSQL As SQLiteException
            ' SQLite errors show the provider's own message directly. There is no error-number
            ' lookup for this engine.
            MessageBox.Show("Certificate Details Others - " & excpSQL.Message, "Load Certificate Details Others")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
            End If
            ErrorDatabase.LogException(excpSQL)
        Catch excpError As Exception
            Throw excpError
        Finally
            sqlConn.Close()
        End Try
    Else
        ' With an unrecognised engine nothing is queried, and the empty DataSet created above is
        ' returned after the dialog closes.
        MessageBox.Show("Please check configuration.")
    End If
    Return dsCertificateDetailsOthers
End Function
''' <summary>
''' Deletes the row matching all five key columns, on a connection of its own and without an
''' explicit transaction, so each engine commits the statement on its own. A missing row is not an
''' error: ExecuteNonQuery affects zero rows and nothing reports it.
''' </summary>
Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strDetailsType As String, ByVal intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.Delete
    Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
    Dim strConnectionString As String
    If strDatabaseType = "MySQL" Then
        Dim sqlConn As MySqlConnection
        Dim sqlComm As MySqlCommand
        strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
        sqlConn = New MySqlConnection(strConnectionString)
        sqlComm = New MySqlCommand
        Try
            sqlConn.Open()
            With sqlComm
                .Connection = sqlConn
                .CommandTimeout = 120
                ' All five columns must match, so only rows sharing the full key are removed.
                ' Other sequence numbers of the same group stay.
                .CommandText = "DELETE FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number " & "AND User_ID = ?User_ID AND Details_Type = ?Details_Type AND Sequence_Number = ?Sequence_Number)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Details_Type", strDetailsType)
                ' intSequenceNumber is bound as an Integer, so Sequence_Number is compared as a
                ' number, not as text.
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            sqlComm = Nothing
            sqlConn.Close()
        Catch odbcExcept As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(odbcExcept)
            End If
            ErrorDatabase.LogException(odbcExcept)
        Catch excpError As Exception
            Throw excpError
        Finally
            sqlConn.Close()
        End Try
    ElseIf strDatabaseType = "SQLEXPRESS" Then
        Dim sqlConn As SqlConnection
        Dim sqlComm As SqlCommand
        strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
        sqlConn = New SqlConnection(strConnectionString)
        sqlComm = New SqlCommand
        Try
            sqlConn.Open()
            With sqlComm
                .Connection = sqlConn
                .CommandTimeout = 120
                ' Same five-column filter as the MySQL text, with @ placeholders for SqlClient.
                .CommandText = "DELETE FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number " & "AND User_ID = @User_ID AND Details_Type = @Details_Type AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Details_Type", strDetailsType)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            sqlComm = Nothing
            sqlConn.Close()
        Catch excpSQL As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, excpSQL.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Certificate Details Others - " & "Database SQL General Error.  Error has been logged.", "Delete Certificate Details Others")
            Else
                MessageBox.Show("Certificate Details Others - " & mstrErrorMessage, "Delete Certificate Details Others")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
            End If
            ErrorDatabase.LogException(excpSQL)
        Catch excpError As Exception
            Throw excpError
        Finally
            sqlConn.Close()
        End Try
    ElseIf strDatabaseType = "SQLite" Then
        Dim sqlConn As SQLiteConnection
        Dim sqlComm As SQLiteCommand
        strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
        sqlConn = New SQLiteConnection(strConnectionString)
        sqlComm = New SQLiteCommand
        Try
            sqlConn.Open()
            With sqlComm
                .Connection = sqlConn
                .CommandTimeout = 120
                ' SQLite uses the same statement with @ placeholders; there is no NOLOCK hint to
                ' drop for a delete.
                .CommandText = "DELETE FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number " & "AND User_ID = @User_ID AND Details_Type = @Details_Type AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Details_Type", strDetailsType)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            sqlComm = Nothing
            sqlConn.Close()
        Catch excpSQL As SQLiteException
            MessageBox.Show("Certificate Details Others - " & excpSQL.Message, "Delete Certificate Details Others")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
            End If
            ErrorDatabase.LogException(excpSQL)
        Catch excpError As Exception
            Throw excpError
        Finally
            sqlConn.Close()
        End Try
    Else
        ' An unknown engine only shows the configuration dialog; nothing is deleted.
        MessageBox.Show("Please check configuration.")
    End If
End Sub
''' <summary>
''' Deletes one five-key row inside the caller's MySQL transaction, using that transaction's
''' connection. Committing, rolling back and closing the connection are left to the caller.
''' </summary>
<CLSCompliant(False)> _
Sub Delete(tr As MySqlTransaction, _
         ByVal strJobNumber As String, _
         ByVal strCRNumber As String, _
         ByVal strUserID As String, _
         ByVal strDetailsType As String, _
         ByVal intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.Delete
    Dim sqlComm As MySqlCommand
    sqlComm = New MySqlCommand
    Try
        With sqlComm
            ' The command must carry both the connection and the transaction. Taking the
            ' connection from the transaction keeps the two in agreement.
            .Connection = tr.Connection
            .Transaction = tr
            ' No CommandTimeout is set on the transaction overloads, so each provider's default
            ' applies instead of the 120 seconds used by the self-connecting methods.
            .CommandText = "DELETE FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number " & "AND User_ID = ?User_ID AND Details_Type = ?Details_Type AND Sequence_Number = ?Sequence_Number)"
            .Parameters.Add("?Job_Number", strJobNumber)
            .Parameters.Add("?CR_Number", strCRNumber)
            .Parameters.Add("?User_ID", strUserID)
            .Parameters.Add("?Details_Type", strDetailsType)
            .Parameters.Add("?Sequence_Number", intSequenceNumber)
            .ExecuteNonQuery()
        End With
        sqlComm = Nothing
    Catch excpSQL As MySqlException
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
            CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
        End If
        ErrorDatabase.LogException(excpSQL)
        Throw
    Catch excpError As Exception
        Throw excpError
    End Try
End Sub
''' <summary>
''' The same single-line delete, inside a caller's SQL Server transaction. After a failure here the
''' transaction is still open and owned by the caller; this method reports, logs and rethrows.
''' </summary>
<CLSCompliant(False)> _
Sub Delete(tr As SqlTransaction, _
           ByVal strJobNumber As String, _
           ByVal strCRNumber As String, _
           ByVal strUserID As String, _
           ByVal strDetailsType As String, _
           ByVal intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.Delete
    Dim sqlComm As SqlCommand
    sqlComm = New SqlCommand
    Try
        With sqlComm
            .Connection = tr.Connection
            .Transaction = tr
            .CommandText = "DELETE FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number " & "AND User_ID = @User_ID AND Details_Type = @Details_Type AND Sequence_Number = @Sequence_Number)"
            .Parameters.AddWithValue("@Job_Number", strJobNumber)
            .Parameters.AddWithValue("@CR_Number", strCRNumber)
            .Parameters.AddWithValue("@User_ID", strUserID)
            .Parameters.AddWithValue("@Details_Type", strDetailsType)
            .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
            .ExecuteNonQuery()
        End With
        sqlComm = Nothing
    Catch excpSQL As SqlException
        mstrErrorMessage = ""
        ' The engine name is passed as the literal "SQLEXPRESS" because this overload never reads
        ' the configured engine; the transaction type already fixes it.
        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", excpSQL.Number.ToString)
        If Len(mstrErrorMessage.Trim) = 0 Then
            MessageBox.Show("Certificate Details Others - " & "Database SQL General Error.  Error has been logged.", "Delete Certificate Details Others")
        Else
            MessageBox.Show("Certificate Details Others - " & mstrErrorMessage, "Delete Certificate Details Others")
        End If
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
            CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
        End If
        ErrorDatabase.LogException(excpSQL)
        Throw
    Catch excpError As Exception
        Throw excpError
    End Try
End Sub
''' <summary>
''' Deletes one five-key row inside the caller's SQLite transaction. A SQLite error is shown with
''' the provider message, logged and rethrown, and the transaction is left for the caller to end.
''' </summary>
<CLSCompliant(False)> _
Sub Delete(tr As SQLiteTransaction, _
           ByVal strJobNumber As String, _
           ByVal strCRNumber As String, _
           ByVal strUserID As String, _
           ByVal strDetailsType As String, _
           ByVal intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.Delete
    Dim sqlComm As SQLiteCommand
    sqlComm = New SQLiteCommand
    Try
        With sqlComm
            ' Because the command runs on the transaction's connection, the delete sees rows the
            ' caller has already written in the same transaction, and it is undone if the caller
            ' rolls back.
            .Connection = tr.Connection
            .Transaction = tr
            .CommandText = "DELETE FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number " & "AND User_ID = @User_ID AND Details_Type = @Details_Type AND Sequence_Number = @Sequence_Number)"
            .Parameters.AddWithValue("@Job_Number", strJobNumber)
            .Parameters.AddWithValue("@CR_Number", strCRNumber)
            .Parameters.AddWithValue("@User_ID", strUserID)
            .Parameters.AddWithValue("@Details_Type", strDetailsType)
            .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
            .ExecuteNonQuery()
        End With
        sqlComm = Nothing
    Catch excpSQL As SQLiteException
        MessageBox.Show("Certificate Details Others - " & excpSQL.Message, "Delete Certificate Details Others")
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
            CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
        End If
        ErrorDatabase.LogException(excpSQL)
        Throw
    Catch excpError As Exception
        Throw excpError
    End Try
End Sub
''' <summary>
''' Deletes every row for one job, CR number, user ID and details type, whatever its sequence
''' number, on its own connection. Example: if that group holds sequence numbers 1, 2 and 3, all
''' three rows go in one statement.
''' </summary>
Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strDetailsType As String) Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.DeleteRecords
    Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
    Dim strConnectionString As String
    If strDatabaseType = "MySQL" Then
        Dim sqlConn As MySqlConnection
        Dim sqlComm As MySqlCommand
        strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
        sqlConn = New MySqlConnection(strConnectionString)
        sqlComm = New MySqlCommand
        Try
            sqlConn.Open()
            With sqlComm
                .Connection = sqlConn
                .CommandTimeout = 120
                ' Leaving Sequence_Number out of the WHERE clause widens the delete from one row
                ' to the whole group. Rows of other details types for the same job, CR number and
                ' user stay.
                .CommandText = "DELETE FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number " & "AND User_ID = ?User_ID AND Details_Type = ?Details_Type)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Details_Type", strDetailsType)
                .ExecuteNonQuery()
            End With
            sqlComm = Nothing
            sqlConn.Close()
        Catch odbcExcept As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(odbcExcept)
            End If
            ErrorDatabase.LogException(odbcExcept)
        Catch excpError As Exception
            Throw excpError
        Finally
            sqlConn.Close()
        End Try
    ElseIf strDatabaseType = "SQLEXPRESS" Then
        Dim sqlConn As SqlConnection
        Dim sqlComm As SqlCommand
        strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
        sqlConn = New SqlConnection(strConnectionString)
        sqlComm = New SqlCommand
        Try
            sqlConn.Open()
            With sqlComm
                .Connection = sqlConn
                .CommandTimeout = 120
                ' Same four-column filter with @ placeholders. Zero matching rows is not reported.
                .CommandText = "DELETE FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & "AND User_ID = @User_ID AND Details_Type = @Details_Type)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Details_Type", strDetailsType)
                .ExecuteNonQuery()
            End With
            sqlComm = Nothing
            sqlConn.Close()
        Catch excpSQL As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, excpSQL.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Certificate Details Others - " & "Database SQL General Error.  Error has been logged.", "Delete Certificate Details Others")
            Else
                MessageBox.Show("Certificate Details Others - " & mstrErrorMessage, "Delete Certificate Details")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
            End If
            ErrorDatabase.LogException(excpSQL)
        Catch excpError As Exception
            Throw excpError
        Finally
            sqlConn.Close()
        End Try
    ElseIf strDatabaseType = "SQLite" Then
        Dim sqlConn As SQLiteConnection
        Dim sqlComm As SQLiteCommand
        strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
        sqlConn = New SQLiteConnection(strConnectionString)
        sqlComm = New SQLiteCommand
        Try
            sqlConn.Open()
            With sqlComm
                .Connection = sqlConn
                .CommandTimeout = 120
                .CommandText = "DELETE FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & "AND User_ID = @User_ID AND Details_Type = @Details_Type)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Details_Type", strDetailsType)
                .ExecuteNonQuery()
            End With
            sqlComm = Nothing
            sqlConn.Close()
        Catch excpSQL As SQLiteException
            MessageBox.Show("Certificate Details Others - " & excpSQL.Message, "Delete Certificate Details")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
            End If
            ErrorDatabase.LogException(excpSQL)
        Catch excpError As Exception
            Throw excpError
        Finally
            sqlConn.Close()
        End Try
    Else
        ' An unknown engine shows only the configuration dialog and deletes nothing.
        MessageBox.Show("Please check configuration.")
    End If
End Sub
''' <summary>
''' Group delete inside the caller's MySQL transaction. Errors are logged and rethrown so the caller
''' decides whether to roll back; no dialog is shown.
''' </summary>
<CLSCompliant(False)> _
Sub DeleteRecords(tr As MySqlTransaction, _
         ByVal strJobNumber As String, _
         ByVal strCRNumber As String, _
         ByVal strUserID As String, _
         ByVal strDetailsType As String) Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.DeleteRecords
    Dim sqlComm As MySqlCommand
    sqlComm = New MySqlCommand
    Try
        With sqlComm
            .Connection = tr.Connection
            .Transaction = tr
            .CommandText = "DELETE FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number " & "AND User_ID = ?User_ID AND Details_Type = ?Details_Type)"
            .Parameters.Add("?Job_Number", strJobNumber)
            .Parameters.Add("?CR_Number", strCRNumber)
            .Parameters.Add("?User_ID", strUserID)
            .Parameters.Add("?Details_Type", strDetailsType)
            .ExecuteNonQuery()
        End With
        sqlComm = Nothing
    Catch excpSQL As MySqlException
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
            CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
        End If
        ErrorDatabase.LogException(excpSQL)
        ' Throw without an argument rethrows the same MySqlException with its stack trace intact.
        Throw
    Catch excpError As Exception
        Throw excpError
    End Try
End Sub
''' <summary>
''' The group delete inside a caller's SQL Server transaction; a failure is logged and passed on,
''' so the caller (through CertificateDC.Delete) shows it and rolls the transaction back.
''' </summary>
<CLSCompliant(False)> _
Sub DeleteRecords(tr As SqlTransaction, _
                  ByVal strJobNumber As String, _
                  ByVal strCRNumber As String, _
                  ByVal strUserID As String, _
                  ByVal strDetailsType As String) Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.DeleteRecords
    Dim sqlComm As SqlCommand
    sqlComm = New SqlCommand
    Try
        With sqlComm
            ' Connection and transaction both come from tr, so the delete takes effect only if the
            ' caller later commits that transaction.
            .Connection = tr.Connection
            .Transaction = tr
            .CommandText = "DELETE FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & "AND User_ID = @User_ID AND Details_Type = @Details_Type)"
            .Parameters.AddWithValue("@Job_Number", strJobNumber)
            .Parameters.AddWithValue("@CR_Number", strCRNumber)
            .Parameters.AddWithValue("@User_ID", strUserID)
            .Parameters.AddWithValue("@Details_Type", strDetailsType)
            .ExecuteNonQuery()
        End With
        sqlComm = Nothing
    Catch excpSQL As SqlException
        ' This overload logs but shows no dialog, unlike the SqlTransaction Delete above.
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
            CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
        End If
        ErrorDatabase.LogException(excpSQL)
        Throw
    Catch excpError As Exception
        Throw excpError
    End Try
End Sub
''' <summary>
''' Group delete inside the caller's SQLite transaction. Unlike the single-row SQLite Delete
''' overload it shows no dialog: it only logs and rethrows.
''' </summary>
<CLSCompliant(False)> _
Sub DeleteRecords(tr As SQLiteTransaction, _
                  ByVal strJobNumber As String, _
                  ByVal strCRNumber As String, _
                  ByVal strUserID As String, _
                  ByVal strDetailsType As String) Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.DeleteRecords
    Dim sqlComm As SQLiteCommand
    sqlComm = New SQLiteCommand
    Try
        With sqlComm
            .Connection = tr.Connection
            .Transaction = tr
            .CommandText = "DELETE FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & "AND User_ID = @User_ID AND Details_Type = @Details_Type)"
            .Parameters.AddWithValue("@Job_Number", strJobNumber)
            .Parameters.AddWithValue("@CR_Number", strCRNumber)
            .Parameters.AddWithValue("@User_ID", strUserID)
            .Parameters.AddWithValue("@Details_Type", strDetailsType)
            .ExecuteNonQuery()
        End With
        sqlComm = Nothing
    Catch excpSQL As SQLiteException
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
            CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
        End If
        ErrorDatabase.LogException(excpSQL)
        Throw
    Catch excpError As Exception
        Throw excpError
    End Try
End Sub
''' <summary>
''' Reads the single row matching all five key columns and copies it into a
''' structCertificateDetailsOthers. When nothing matches, the query fails or the engine is unknown,
''' the structure comes back with every field at its default. A found row never leaves JobNumber as
''' Nothing, because Convert.ToString turns DBNull into an empty string.
''' </summary>
Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strDetailsType As String, ByVal intSequenceNumber As Integer) As Structures.structCertificateDetailsOthers Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.Load
    Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
    Dim strConnectionString As String
    Dim dsCertificateDetailsOthers As DataSet
    Dim sCertificateDetailsOthers As structCertificateDetailsOthers
    dsCertificateDetailsOthers = New DataSet
    ' Assigning Nothing to a structure variable resets every field to its default: Nothing for
    ' strings, 0, False and the default Date. A no-match result carries exactly that.
    sCertificateDetailsOthers = Nothing
    If strDatabaseType = "MySQL" Then
        Dim sqlConn As MySqlConnection
        Dim sqlComm As MySqlCommand
        Dim sqlDA As MySqlDataAdapter
        strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
        sqlConn = New MySqlConnection(strConnectionString)
        sqlComm = New MySqlCommand
        sqlDA = New MySqlDataAdapter(sqlComm)
        Try
            sqlConn.Open()
            With sqlComm
                .Connection = sqlConn
                .CommandTimeout = 120
                ' The full five-column key narrows the result to the one row wanted; the mapping
                ' below reads only the first row in any case.
                .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number " & "AND User_ID = ?User_ID AND Details_Type = ?Details_Type AND Sequence_Number = ?Sequence_Number)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Details_Type", strDetailsType)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
            End With
            sqlDA.Fill(dsCertificateDetailsOthers)
            sqlComm = Nothing
            sqlConn.Close()
        Catch excpSQL As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
            End If
            ErrorDatabase.LogException(excpSQL)
        Catch excpError As Exception
            Throw excpError
        Finally
            sqlConn.Close()
        End Try
    ElseIf strDatabaseType = "SQLEXPRESS" Then
        Dim sqlConn As SqlConnection
        Dim sqlComm As SqlCommand
        Dim sqlDA As SqlDataAdapter
        strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
        sqlConn = New SqlConnection(strConnectionString)
        sqlComm = New SqlCommand
        sqlDA = New SqlDataAdapter(sqlComm)
        Try
            sqlConn.Open()
            With sqlComm
                .Connection = sqlConn
                .CommandTimeout = 120
                ' NOLOCK here means a row inserted by another uncommitted transaction can be
                ' returned, and it may never be committed.
                .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS WITH(NOLOCK) " & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & "AND User_ID = @User_ID AND Details_Type = @Details_Type AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Details_Type", strDetailsType)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
            End With
            sqlDA.Fill(dsCertificateDetailsOthers)
            sqlComm = Nothing
            sqlConn.Close()
        Catch excpSQL As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, excpSQL.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Certificate Details Others - " & "Database SQL General Error.  Error has been logged.", "Load Certificate Details Others")
            Else
                MessageBox.Show("Certificate Details Ohterts - " & mstrErrorMessage, "Load Certificate Details Others")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
            End If
            ErrorDatabase.LogException(excpSQL)
        Catch excpError As Exception
            Throw excpError
        Finally
            sqlConn.Close()
        End Try
    ElseIf strDatabaseType = "SQLite" Then
        Dim sqlConn As SQLiteConnection
        Dim sqlComm As SQLiteCommand
        Dim sqlDA As SQLiteDataAdapter
        strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
        sqlConn = New SQLiteConnection(strConnectionString)
        sqlComm = New SQLiteCommand
        sqlDA = New SQLiteDataAdapter(sqlComm)
        Try
            sqlConn.Open()
            With sqlComm
                .Connection = sqlConn
                .CommandTimeout = 120
                .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & "AND User_ID = @User_ID AND Details_Type = @Details_Type AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Details_Type", strDetailsType)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
            End With
            sqlDA.Fill(dsCertificateDetailsOthers)
            sqlComm = Nothing
            sqlConn.Close()
        Catch excpSQL As SQLiteException
            MessageBox.Show("Certificate Details Ohterts - " & excpSQL.Message, "Load Certificate Details Others")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
            End If
            ErrorDatabase.LogException(excpSQL)
        Catch excpError As Exception
            Throw excpError
        Finally
            sqlConn.Close()
        End Try
    Else
        ' With an unknown engine the dialog appears and the check below finds no table, so the
        ' default structure is returned.
        MessageBox.Show("Please check configuration.")
    End If
    ' Both checks are needed. There is no table when Fill never ran (unknown engine, or a failure
    ' before Fill), and the table has zero rows when nothing matched. Only the first row is read;
    ' any further rows sharing the five keys are ignored.
    If dsCertificateDetailsOthers.Tables.Count > 0 AndAlso dsCertificateDetailsOthers.Tables(0).Rows.Count > 0 Then
        With dsCertificateDetailsOthers.Tables(0).Rows(0)
            ' The text columns go through Convert.ToString, so a null in the database becomes an
            ' empty string rather than Nothing.
            sCertificateDetailsOthers.JobNumber = Convert.ToString(.Item("Job_Number"))
            sCertificateDetailsOthers.CRNumber = Convert.ToString(.Item("CR_Number"))
            sCertificateDetailsOthers.UserID = Convert.ToString(.Item("User_ID"))
            sCertificateDetailsOthers.DetailsType = Convert.ToString(.Item("Details_Type"))
            ' Convert.ToInt32 raises InvalidCastException if Sequence_Number is DBNull. Unlike the
            ' flag and the time stamp, this column has no null guard.
            sCertificateDetailsOthers.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
            sCertificateDetailsOthers.DetailsItem = Convert.ToString(.Item("Details_Item"))
            ' A null Complete_Indicator reads as False. Otherwise Convert.ToBoolean accepts a
            ' stored bit or number, where 0 gives False and any other value True, matching the 1/0
            ' that Save writes.
            If IsDBNull(.Item("Complete_Indicator")) Then
                sCertificateDetailsOthers.CompleteIndicator = False
            Else
                sCertificateDetailsOthers.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
            End If
            sCertificateDetailsOthers.TaskID = Convert.ToString(.Item("Task_ID"))
            ' A null Time_Stamp becomes CalnoRixConstant.MinDate, not the default Date value that
            ' a no-match result carries.
            If IsDBNull(.Item("Time_Stamp")) Then
                sCertificateDetailsOthers.TimeStamp = CalnoRixConstant.MinDate
            Else
                sCertificateDetailsOthers.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
            End If
        End With
    End If
    ' Dropping the reference lets the DataSet be collected; the returned structure holds the
    ' values read from it.
    dsCertificateDetailsOthers = Nothing
    Return sCertificateDetailsOthers
End Function
''' <summary>
''' Same five-key read, run inside the caller's MySQL transaction, so it sees changes the caller has
''' made but not yet committed. A MySQL error is logged but not rethrown, unlike the transactional
''' Delete and Save, so a failure returns the default structure just like a miss.
''' </summary>
<CLSCompliant(False)> _
Function Load(ByVal tr As MySqlTransaction, _
                  ByVal strJobNumber As String, _
                  ByVal strCRNumber As String, _
                  ByVal strUserID As String, _
                  ByVal strDetailsType As String, _
                  ByVal intSequenceNumber As Integer) As Structures.structCertificateDetailsOthers Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.Load
    Dim sqlComm As MySqlCommand
    Dim sqlDA As MySqlDataAdapter
    Dim dsCertificateDetailsOthers As DataSet
    Dim sCertificateDetailsOthers As structCertificateDetailsOthers
    sqlComm = New MySqlCommand
    sqlDA = New MySqlDataAdapter(sqlComm)
    dsCertificateDetailsOthers = New DataSet
    sCertificateDetailsOthers = Nothing
    Try
        With sqlComm
            ' The read runs on the caller's connection and never opens or closes it.
            .Connection = tr.Connection
            .Transaction = tr
            .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number " & "AND User_ID = ?User_ID AND Details_Type = ?Details_Type AND Sequence_Number = ?Sequence_Number)"
            .Parameters.Add("?Job_Number", strJobNumber)
            .Parameters.Add("?CR_Number", strCRNumber)
            .Parameters.Add("?User_ID", strUserID)
            .Parameters.Add("?Details_Type", strDetailsType)
            .Parameters.Add("?Sequence_Number", intSequenceNumber)
        End With
        sqlDA.Fill(dsCertificateDetailsOthers)
        sqlComm = Nothing
    Catch excpSQL As MySqlException
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
            CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
        End If
        ErrorDatabase.LogException(excpSQL)
    Catch excpError As Exception
        Throw excpError
    End Try
    ' The row mapping is identical to the self-connecting Load. Keep all four copies in step when
    ' a column is added or its type changes.
    If dsCertificateDetailsOthers.Tables.Count > 0 AndAlso dsCertificateDetailsOthers.Tables(0).Rows.Count > 0 Then
        With dsCertificateDetailsOthers.Tables(0).Rows(0)
            sCertificateDetailsOthers.JobNumber = Convert.ToString(.Item("Job_Number"))
            sCertificateDetailsOthers.CRNumber = Convert.ToString(.Item("CR_Number"))
            sCertificateDetailsOthers.UserID = Convert.ToString(.Item("User_ID"))
            sCertificateDetailsOthers.DetailsType = Convert.ToString(.Item("Details_Type"))
            sCertificateDetailsOthers.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
            sCertificateDetailsOthers.DetailsItem = Convert.ToString(.Item("Details_Item"))
            If IsDBNull(.Item("Complete_Indicator")) Then
                sCertificateDetailsOthers.CompleteIndicator = False
            Else
                sCertificateDetailsOthers.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
            End If
            sCertificateDetailsOthers.TaskID = Convert.ToString(.Item("Task_ID"))
            If IsDBNull(.Item("Time_Stamp")) Then
                sCertificateDetailsOthers.TimeStamp = CalnoRixConstant.MinDate
            Else
                sCertificateDetailsOthers.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
            End If
        End With
    End If
    dsCertificateDetailsOthers = Nothing
    Return sCertificateDetailsOthers
End Function
''' <summary>
''' Five-key read within the caller's SQL Server transaction. A SqlException shows a dialog and is
''' logged but not rethrown, so the caller gets the default structure and its transaction stays
''' open.
''' </summary>
<CLSCompliant(False)> _
Function Load(ByVal tr As SqlTransaction, _
                  ByVal strJobNumber As String, _
                  ByVal strCRNumber As String, _
                  ByVal strUserID As String, _
                  ByVal strDetailsType As String, _
                  ByVal intSequenceNumber As Integer) As Structures.structCertificateDetailsOthers Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.Load
    Dim sqlComm As SqlCommand
    Dim sqlDA As SqlDataAdapter
    Dim dsCertificateDetailsOthers As DataSet
    Dim sCertificateDetailsOthers As structCertificateDetailsOthers
    sqlComm = New SqlCommand
    sqlDA = New SqlDataAdapter(sqlComm)
    dsCertificateDetailsOthers = New DataSet
    sCertificateDetailsOthers = Nothing
    Try
        With sqlComm
            .Connection = tr.Connection
            .Transaction = tr
            ' NOLOCK stays in the text. Rows the caller wrote in this same transaction are visible
            ' on its connection either way.
            .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS WITH(NOLOCK) " & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & "AND User_ID = @User_ID AND Details_Type = @Details_Type AND Sequence_Number = @Sequence_Number)"
            .Parameters.AddWithValue("@Job_Number", strJobNumber)
            .Parameters.AddWithValue("@CR_Number", strCRNumber)
            .Parameters.AddWithValue("@User_ID", strUserID)
            .Parameters.AddWithValue("@Details_Type", strDetailsType)
            .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
        End With
        sqlDA.Fill(dsCertificateDetailsOthers)
        sqlComm = Nothing
    Catch excpSQL As SqlException
        mstrErrorMessage = ""
        ' As in the other transaction overloads, the message lookup uses the literal SQL Server
        ' engine name.
        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", excpSQL.Number.ToString)
        If Len(mstrErrorMessage.Trim) = 0 Then
            MessageBox.Show("Certificate Details Others - " & "Database SQL General Error.  Error has been logged.", "Load Certificate Details Others")
        Else
            MessageBox.Show("Certificate Details Others - " & mstrErrorMessage, "Load Certificate Details Others")
        End If
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
            CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
        End If
        ErrorDatabase.LogException(excpSQL)
    Catch excpError As Exception
        Throw excpError
    End Try
    ' Same mapping as the other Load overloads; see the self-connecting Load for the null handling
    ' of each column.
    If dsCertificateDetailsOthers.Tables.Count > 0 AndAlso dsCertificateDetailsOthers.Tables(0).Rows.Count > 0 Then
        With dsCertificateDetailsOthers.Tables(0).Rows(0)
            sCertificateDetailsOthers.JobNumber = Convert.ToString(.Item("Job_Number"))
            sCertificateDetailsOthers.CRNumber = Convert.ToString(.Item("CR_Number"))
            sCertificateDetailsOthers.UserID = Convert.ToString(.Item("User_ID"))
            sCertificateDetailsOthers.DetailsType = Convert.ToString(.Item("Details_Type"))
            sCertificateDetailsOthers.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
            sCertificateDetailsOthers.DetailsItem = Convert.ToString(.Item("Details_Item"))
            If IsDBNull(.Item("Complete_Indicator")) Then
                sCertificateDetailsOthers.CompleteIndicator = False
            Else
                sCertificateDetailsOthers.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
            End If
            sCertificateDetailsOthers.TaskID = Convert.ToString(.Item("Task_ID"))
            If IsDBNull(.Item("Time_Stamp")) Then
                sCertificateDetailsOthers.TimeStamp = CalnoRixConstant.MinDate
            Else
                sCertificateDetailsOthers.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
            End If
        End With
    End If
    dsCertificateDetailsOthers = Nothing
    Return sCertificateDetailsOthers
End Function
''' <summary>
''' Five-key read inside the caller's SQLite transaction. Errors show the provider message and are
''' logged, and the default structure is returned; nothing is rethrown.
''' </summary>
<CLSCompliant(False)> _
Function Load(ByVal tr As SQLiteTransaction, _
              ByVal strJobNumber As String, _
              ByVal strCRNumber As String, _
              ByVal strUserID As String, _
              ByVal strDetailsType As String, _
              ByVal intSequenceNumber As Integer) As Structures.structCertificateDetailsOthers Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.Load
    Dim sqlComm As SQLiteCommand
    Dim sqlDA As SQLiteDataAdapter
    Dim dsCertificateDetailsOthers As DataSet
    Dim sCertificateDetailsOthers As structCertificateDetailsOthers
    sqlComm = New SQLiteCommand
    sqlDA = New SQLiteDataAdapter(sqlComm)
    dsCertificateDetailsOthers = New DataSet
    sCertificateDetailsOthers = Nothing
    Try
        With sqlComm
            .Connection = tr.Connection
            .Transaction = tr
            .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & "AND User_ID = @User_ID AND Details_Type = @Details_Type AND Sequence_Number = @Sequence_Number)"
            .Parameters.AddWithValue("@Job_Number", strJobNumber)
            .Parameters.AddWithValue("@CR_Number", strCRNumber)
            .Parameters.AddWithValue("@User_ID", strUserID)
            .Parameters.AddWithValue("@Details_Type", strDetailsType)
            .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
        End With
        sqlDA.Fill(dsCertificateDetailsOthers)
        sqlComm = Nothing
    Catch excpSQL As SQLiteException
        MessageBox.Show("Certificate Details Others - " & excpSQL.Message, "Load Certificate Details Others")
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
            CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
        End If
        ErrorDatabase.LogException(excpSQL)
    Catch excpError As Exception
        Throw excpError
    End Try
    ' The Tables.Count check matters here too: a SQLite failure before Fill leaves the DataSet
    ' with no tables.
    If dsCertificateDetailsOthers.Tables.Count > 0 AndAlso dsCertificateDetailsOthers.Tables(0).Rows.Count > 0 Then
        With dsCertificateDetailsOthers.Tables(0).Rows(0)
            sCertificateDetailsOthers.JobNumber = Convert.ToString(.Item("Job_Number"))
            sCertificateDetailsOthers.CRNumber = Convert.ToString(.Item("CR_Number"))
            sCertificateDetailsOthers.UserID = Convert.ToString(.Item("User_ID"))
            sCertificateDetailsOthers.DetailsType = Convert.ToString(.Item("Details_Type"))
            sCertificateDetailsOthers.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
            sCertificateDetailsOthers.DetailsItem = Convert.ToString(.Item("Details_Item"))
            If IsDBNull(.Item("Complete_Indicator")) Then
                sCertificateDetailsOthers.CompleteIndicator = False
            Else
                sCertificateDetailsOthers.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
            End If
            sCertificateDetailsOthers.TaskID = Convert.ToString(.Item("Task_ID"))
            If IsDBNull(.Item("Time_Stamp")) Then
                sCertificateDetailsOthers.TimeStamp = CalnoRixConstant.MinDate
            Else
                sCertificateDetailsOthers.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
            End If
        End With
    End If
    dsCertificateDetailsOthers = Nothing
    Return sCertificateDetailsOthers
End Function
''' <summary>
''' Returns all rows of one job, CR number, user ID and details type, one per sequence number. There
''' is no ORDER BY, so rows come in whatever order the engine yields them. An unknown engine or a
''' swallowed error gives an empty DataSet.
''' </summary>
Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strDetailsType As String) As DataSet Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.LoadRecords
    Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
    Dim strConnectionString As String
    Dim dsCertificateDetailsOthers As DataSet
    dsCertificateDetailsOthers = New DataSet
    If strDatabaseType = "MySQL" Then
        Dim sqlConn As MySqlConnection
        Dim sqlComm As MySqlCommand
        Dim sqlDA As MySqlDataAdapter
        strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
        sqlConn = New MySqlConnection(strConnectionString)
        sqlComm = New MySqlCommand
        sqlDA = New MySqlDataAdapter(sqlComm)
        Try
            sqlConn.Open()
            With sqlComm
                .Connection = sqlConn
                .CommandTimeout = 120
                ' Unlike LoadProxy, the job number and details type narrow the result here; only
                ' Sequence_Number is left open.
                .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number " & "AND User_ID = ?User_ID AND Details_Type = ?Details_Type)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Details_Type", strDetailsType)
            End With
            sqlDA.Fill(dsCertificateDetailsOthers)
            sqlComm = Nothing
            sqlConn.Close()
        Catch odbcExcept As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(odbcExcept)
            End If
            ' A MySQL error is logged only; the caller gets an empty or partial DataSet.
            ErrorDatabase.LogException(odbcExcept)
        Catch excpError As Exception
            Throw excpError
        Finally
            sqlConn.Close()
        End Try
    ElseIf strDatabaseType = "SQLEXPRESS" Then
        Dim sqlConn As SqlConnection
        Dim sqlComm As SqlCommand
        Dim sqlDA As SqlDataAdapter
        strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
        sqlConn = New SqlConnection(strConnectionString)
        sqlComm = New SqlCommand
        sqlDA = New SqlDataAdapter(sqlComm)
        Try
            sqlConn.Open()
            With sqlComm
                .Connection = sqlConn
                .CommandTimeout = 120
                ' The NOLOCK caveats of LoadProxy apply to this group read as well.
                .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS WITH(NOLOCK) " & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & "AND User_ID = @User_ID AND Details_Type = @Details_Type)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Details_Type", strDetailsType)
            End With
            sqlDA.Fill(dsCertificateDetailsOthers)
            sqlComm = Nothing
            sqlConn.Close()
        Catch excpSQL As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, excpSQL.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Certificate Details Others - " & "Database SQL General Error.  Error has been logged.", "Load Certificate Details")
            Else
                MessageBox.Show("Certificate Details Others - " & mstrErrorMessage, "Load Certificate Details Others")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
            End If
            ErrorDatabase.LogException(excpSQL)
        Catch excpError As Exception
            Throw excpError
        Finally
            sqlConn.Close()
        End Try
    ElseIf strDatabaseType = "SQLite" Then
        Dim sqlConn As SQLiteConnection
        Dim sqlComm As SQLiteCommand
        Dim sqlDA As SQLiteDataAdapter
        strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
        sqlConn = New SQLiteConnection(strConnectionString)
        sqlComm = New SQLiteCommand
        sqlDA = New SQLiteDataAdapter(sqlComm)
        Try
            sqlConn.Open()
            With sqlComm
                .Connection = sqlConn
                .CommandTimeout = 120
                .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & "AND User_ID = @User_ID AND Details_Type = @Details_Type)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Details_Type", strDetailsType)
            End With
            sqlDA.Fill(dsCertificateDetailsOthers)
            sqlComm = Nothing
            sqlConn.Close()
        Catch excpSQL As SQLiteException
            MessageBox.Show("Certificate Details Others - " & excpSQL.Message, "Load Certificate Details Others")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
            End If
            ErrorDatabase.LogException(excpSQL)
        Catch excpError As Exception
            Throw excpError
        Finally
            sqlConn.Close()
        End Try
    Else
        MessageBox.Show("Please check configuration.")
    End If
    ' The caller owns the returned DataSet and may edit it and hand it back to SaveRecords or
    ' UpdateRecords.
    Return dsCertificateDetailsOthers
End Function
''' <summary>
''' Group read inside the caller's MySQL transaction. A MySQL error is logged and swallowed, and the
''' DataSet, empty on failure, is returned.
''' </summary>
<CLSCompliant(False)> _
Function LoadRecords(ByVal tr As MySqlTransaction, _
                  ByVal strJobNumber As String, _
                  ByVal strCRNumber As String, _
                  ByVal strUserID As String, _
                  ByVal strDetailsType As String) As DataSet Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.LoadRecords
    Dim sqlComm As MySqlCommand
    Dim sqlDA As MySqlDataAdapter
    Dim dsCertificateDetailsOthers As DataSet
    sqlComm = New MySqlCommand
    sqlDA = New MySqlDataAdapter(sqlComm)
    dsCertificateDetailsOthers = New DataSet
    Try
        With sqlComm
            .Connection = tr.Connection
            .Transaction = tr
            .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number " & "AND User_ID = ?User_ID AND Details_Type = ?Details_Type)"
            .Parameters.Add("?Job_Number", strJobNumber)
            .Parameters.Add("?CR_Number", strCRNumber)
            .Parameters.Add("?User_ID", strUserID)
            .Parameters.Add("?Details_Type", strDetailsType)
        End With
        ' Fill uses the caller's already open connection; adapters leave an open connection open
        ' after filling.
        sqlDA.Fill(dsCertificateDetailsOthers)
        sqlComm = Nothing
    Catch excpSQL As MySqlException
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
            CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
        End If
        ErrorDatabase.LogException(excpSQL)
    Catch excpError As Exception
        Throw excpError
    End Try
    Return dsCertificateDetailsOthers
End Function
''' <summary>
''' Group read inside the caller's SQL Server transaction. Errors show a dialog and are logged but
''' are not rethrown, so the transaction stays usable by the caller.
''' </summary>
<CLSCompliant(False)> _
Function LoadRecords(ByVal tr As SqlTransaction, _
                  ByVal strJobNumber As String, _
                  ByVal strCRNumber As String, _
                  ByVal strUserID As String, _
                  ByVal strDetailsType As String) As DataSet Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.LoadRecords
    Dim sqlComm As SqlCommand
    Dim sqlDA As SqlDataAdapter
    Dim dsCertificateDetailsOthers As DataSet
    sqlComm = New SqlCommand
    sqlDA = New SqlDataAdapter(sqlComm)
    dsCertificateDetailsOthers = New DataSet
    Try
        With sqlComm
            .Connection = tr.Connection
            .Transaction = tr
            ' NOLOCK is kept, as in every SQL Server read in this class.
            .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS WITH(NOLOCK) " & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & "AND User_ID = @User_ID AND Details_Type = @Details_Type)"
            .Parameters.AddWithValue("@Job_Number", strJobNumber)
            .Parameters.AddWithValue("@CR_Number", strCRNumber)
            .Parameters.AddWithValue("@User_ID", strUserID)
            .Parameters.AddWithValue("@Details_Type", strDetailsType)
        End With
        sqlDA.Fill(dsCertificateDetailsOthers)
        sqlComm = Nothing
    Catch excpSQL As SqlException
        mstrErrorMessage = ""
        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", excpSQL.Number.ToString)
        If Len(mstrErrorMessage.Trim) = 0 Then
            MessageBox.Show("Certificate Details Others - " & "Database SQL General Error.  Error has been logged.", "Load Certificate Details Others")
        Else
            MessageBox.Show("Certificate Details Others - " & mstrErrorMessage, "Load Certificate Details Others")
        End If
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
            CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
        End If
        ErrorDatabase.LogException(excpSQL)
    Catch excpError As Exception
        Throw excpError
    End Try
    Return dsCertificateDetailsOthers
End Function
''' <summary>
''' Group read inside the caller's SQLite transaction. Errors show the provider message and are
''' logged, and the DataSet is returned.
''' </summary>
<CLSCompliant(False)> _
Function LoadRecords(ByVal tr As SQLiteTransaction, _
                     ByVal strJobNumber As String, _
                     ByVal strCRNumber As String, _
                     ByVal strUserID As String, _
                     ByVal strDetailsType As String) As DataSet Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.LoadRecords
    Dim sqlComm As SQLiteCommand
    Dim sqlDA As SQLiteDataAdapter
    Dim dsCertificateDetailsOthers As DataSet
    sqlComm = New SQLiteCommand
    sqlDA = New SQLiteDataAdapter(sqlComm)
    dsCertificateDetailsOthers = New DataSet
    Try
        With sqlComm
            .Connection = tr.Connection
            .Transaction = tr
            .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & "AND User_ID = @User_ID AND Details_Type = @Details_Type)"
            .Parameters.AddWithValue("@Job_Number", strJobNumber)
            .Parameters.AddWithValue("@CR_Number", strCRNumber)
            .Parameters.AddWithValue("@User_ID", strUserID)
            .Parameters.AddWithValue("@Details_Type", strDetailsType)
        End With
        sqlDA.Fill(dsCertificateDetailsOthers)
        sqlComm = Nothing
    Catch excpSQL As SQLiteException
        MessageBox.Show("Certificate Details Others - " & excpSQL.Message, "Load Certificate Details Others")
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
            CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
        End If
        ErrorDatabase.LogException(excpSQL)
    Catch excpError As Exception
        Throw excpError
    End Try
    ' On failure this is the empty DataSet created before the try block.
    Return dsCertificateDetailsOthers
End Function
''' <summary>
''' Writes the newly added rows of the DataSet's first table in one local transaction on a fresh
''' connection. Returns True only when at least one row was written and no row carries an error. The
''' key arguments are ByRef but are only read, to fill the select command from which the command
''' builder derives its INSERT; strErrorMessage is the one value passed back.
''' </summary>
Function SaveRecords(ByVal dsCertificateDetailsOthers As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.SaveRecords
    Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
    Dim strConnectionString As String
    Dim intRecordsAffected As Integer = 0
    If strDatabaseType = "MySQL" Then
        Dim sqlConn As MySqlConnection
        Dim sqlComm As MySqlCommand
        Dim sqlDA As MySqlDataAdapter
        Dim sqlCB As MySqlCommandBuilder
        Dim sqlTrans As MySqlTransaction = Nothing
        sqlComm = New MySqlCommand
        strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
        sqlConn = New MySqlConnection(strConnectionString)
        ' strErrorMessage is reset first so that a True result always comes with an empty message.
        strErrorMessage = ""
        ' GetChanges returns a copy holding only the changed rows, or Nothing when there are none.
        ' Working on the copy means the AcceptChanges done during Update leaves the row states in
        ' the caller's DataSet untouched.
        dsCertificateDetailsOthers = dsCertificateDetailsOthers.GetChanges
        If dsCertificateDetailsOthers IsNot Nothing Then
            Try
                sqlConn.Open()
                With sqlComm
                    .Connection = sqlConn
                    .CommandTimeout = 120
                    ' This SELECT is not used to read rows. It gives the command builder the table
                    ' and columns from which it generates the INSERT that Update runs, and its
                    ' parameter values do not limit which rows are inserted.
                    .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                End With
                sqlDA = New MySqlDataAdapter(sqlComm)
                ' The builder attaches itself to the adapter and supplies the insert command when
                ' Update meets an added row. The variable is not read again, but the builder must
                ' exist before Update runs.
                sqlCB = New MySqlCommandBuilder(sqlDA)
                ' The transaction begins only after the connection is open and the command is
                ' configured. It is attached to the select command before Update, so the commands
                ' built from that command run within it.
                sqlTrans = sqlConn.BeginTransaction
                sqlComm.Transaction = sqlTrans
                ' Select("", "", DataViewRowState.Added) passes only rows in the Added state, so
                ' modified and deleted rows in the DataSet are not written by this method.
                ' Example: a table with 3 added rows and 1 modified row gives Update 3 rows; if
                ' all succeed, intRecordsAffected is 3 and the method returns True.
                intRecordsAffected = intRecordsAffected + sqlDA.Update(dsCertificateDetailsOthers.Tables(0).Select("", "", DataViewRowState.Added))
                ' If any row is left with an error after Update, every insert from this call is
                ' rolled back and the count forced to 0, so the result is False even though Update
                ' reported rows.
                If dsCertificateDetailsOthers.HasErrors = False Then
                    sqlTrans.Commit()
                Else
                    sqlTrans.Rollback()
                    intRecordsAffected = 0
                End If
            Catch excpSQL As MySqlException
                ' On a database error the count is reset, the transaction is rolled back if it was
                ' begun, and the message is passed back in strErrorMessage instead of being
                ' thrown. sqlTrans is still Nothing when the failure came from Open, so the
                ' rollback is skipped then.
                intRecordsAffected = 0
                If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                strErrorMessage = excpSQL.Message
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
                End If
                ErrorDatabase.LogException(excpSQL)
            Catch excpError As Exception
                intRecordsAffected = 0
                If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                strErrorMessage = excpError.Message
            Finally
                ' The connection is closed on every path, after the commit or rollback.
                sqlConn.Close()
            End Try
        Else
            ' With no changes no connection is opened, and the method returns False with this
            ' message.
            strErrorMessage = "No changes were contained in the DataSet."
        End If
    ElseIf strDatabaseType = "SQLEXPRESS" Then
        Dim sqlConn As SqlConnection
        Dim sqlComm As SqlCommand
        Dim sqlDA As SqlDataAdapter
        Dim sqlCB As SqlCommandBuilder
        Dim sqlTrans As SqlTransaction = Nothing
        sqlComm = New SqlCommand
        strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
        sqlConn = New SqlConnection(strConnectionString)
        strErrorMessage = ""
        dsCertificateDetailsOthers = dsCertificateDetailsOthers.GetChanges
        If dsCertificateDetailsOthers IsNot Nothing Then
            Try
                sqlConn.Open()
                With sqlComm
                    .Connection = sqlConn
                    .CommandTimeout = 120
                    ' Same template query with @ placeholders; its parameter values do not filter
                    ' the inserted rows.
                    .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & "AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                sqlDA = New SqlDataAdapter(sqlComm)
                sqlCB = New SqlCommandBuilder(sqlDA)
                sqlTrans = sqlConn.BeginTransaction
                sqlComm.Transaction = sqlTrans
                ' Only Added rows again; SqlCommandBuilder generates the INSERT from the table's
                ' schema on first use.
                intRecordsAffected = intRecordsAffected + sqlDA.Update(dsCertificateDetailsOthers.Tables(0).Select("", "", DataViewRowState.Added))
                If dsCertificateDetailsOthers.HasErrors = False Then
                    sqlTrans.Commit()
                Else
                    sqlTrans.Rollback()
                    intRecordsAffected = 0
                End If
            Catch excpSQL As SqlException
                ' On SQL Server the user also sees a dialog. strErrorMessage then gets the raw
                ' exception message, not the looked-up text, and the method returns False.
                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, excpSQL.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Certificate Details Others - " & "Database SQL General Error.  Error has been logged.", "Save Certificate Details Others")
                Else
                    MessageBox.Show("Certificate Details Others - " & mstrErrorMessage, "Save Certificate Details Others")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
                End If
                ErrorDatabase.LogException(excpSQL)
                intRecordsAffected = 0
                If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                strErrorMessage = excpSQL.Message
            Catch excpError As Exception
                intRecordsAffected = 0
                If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                strErrorMessage = excpError.Message
            Finally
                sqlConn.Close()
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If
    ElseIf strDatabaseType = "SQLite" Then
        Dim sqlConn As SQLiteConnection
        Dim sqlComm As SQLiteCommand
        Dim sqlDA As SQLiteDataAdapter
        Dim sqlCB As SQLiteCommandBuilder
        Dim sqlTrans As SQLiteTransaction = Nothing
        sqlComm = New SQLiteCommand
        strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
        sqlConn = New SQLiteConnection(strConnectionString)
        strErrorMessage = ""
        dsCertificateDetailsOthers = dsCertificateDetailsOthers.GetChanges
        If dsCertificateDetailsOthers IsNot Nothing Then
            Try
                sqlConn.Open()
                With sqlComm
                    .Connection = sqlConn
                    .CommandTimeout = 120
                    ' Template query for the SQLite command builder, which needs the table and
                    ' column list to build its INSERT.
                    .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & "AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                sqlDA = New SQLiteDataAdapter(sqlComm)
                sqlCB = New SQLiteCommandBuilder(sqlDA)
                sqlTrans = sqlConn.BeginTransaction
                sqlComm.Transaction = sqlTrans
                ' Only Added rows are sent to the SQLite adapter as well.
                intRecordsAffected = intRecordsAffected + sqlDA.Update(dsCertificateDetailsOthers.Tables(0).Select("", "", DataViewRowState.Added))
                If dsCertificateDetailsOthers.HasErrors = False Then
                    sqlTrans.Commit()
                Else
                    sqlTrans.Rollback()
                    intRecordsAffected = 0
                End If
            Catch excpSQL As SQLiteException
                ' SQLite errors show the provider message, are logged, roll back and return False
                ' with that message.
                MessageBox.Show("Certificate Details Others - " & excpSQL.Message, "Save Certificate Details Others")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
                End If
                ErrorDatabase.LogException(excpSQL)
                intRecordsAffected = 0
                If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                strErrorMessage = excpSQL.Message
            Catch excpError As Exception
                intRecordsAffected = 0
                If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                strErrorMessage = excpError.Message
            Finally
                sqlConn.Close()
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If
    Else
        ' An unknown engine returns False, and strErrorMessage keeps whatever value the caller
        ' passed in, since none of the branches that reset it ran.
        MessageBox.Show("Please check configuration.")
    End If
    ' Success is judged only by the count. A call whose added rows produce zero affected rows
    ' returns False with an empty message.
    Return intRecordsAffected > 0
End Function
''' <summary>
''' Inserts the added rows within the caller's MySQL transaction and never commits. After a False
''' result the transaction may or may not be finished: a row error or any exception makes this
''' method roll it back, while zero affected rows leaves it open. A True result still needs the
''' caller's commit.
''' </summary>
<CLSCompliant(False)> _
Function SaveRecords(ByVal tr As MySqlTransaction, ByVal dsCertificateDetailsOthers As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.SaveRecords
    Dim sqlComm As MySqlCommand
    Dim sqlDA As MySqlDataAdapter
    Dim sqlCB As MySqlCommandBuilder
    Dim intRecordsAffected As Integer = 0
    sqlComm = New MySqlCommand
    strErrorMessage = ""
    ' With no pending changes the method returns False without touching tr.
    dsCertificateDetailsOthers = dsCertificateDetailsOthers.GetChanges
    If dsCertificateDetailsOthers IsNot Nothing Then
        Try
            With sqlComm
                ' The select command takes the caller's connection and transaction, so the
                ' builder's insert runs inside that transaction.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
            End With
            sqlDA = New MySqlDataAdapter(sqlComm)
            sqlCB = New MySqlCommandBuilder(sqlDA)
            ' Only Added rows are written, as in the self-connecting overload.
            intRecordsAffected = intRecordsAffected + sqlDA.Update(dsCertificateDetailsOthers.Tables(0).Select("", "", DataViewRowState.Added))
            If dsCertificateDetailsOthers.HasErrors Then
                ' A row error ends the caller's whole transaction here, including work done before
                ' this call. strErrorMessage stays empty on this path.
                tr.Rollback()
                intRecordsAffected = 0
            End If
        Catch excpSQL As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
            End If
            ErrorDatabase.LogException(excpSQL)
            intRecordsAffected = 0
            ' Rollback runs inside the catch. If it throws, for example because tr has already
            ' ended, that exception leaves the method instead of the False result.
            tr.Rollback()
            strErrorMessage = excpSQL.Message
        Catch excpError As Exception
            intRecordsAffected = 0
            tr.Rollback()
            ' Non-database exceptions also roll back the caller's transaction and come back only
            ' as strErrorMessage, with no logging.
            strErrorMessage = excpError.Message
        End Try
    Else
        strErrorMessage = "No changes were contained in the DataSet."
    End If
    ' True means rows were inserted but not yet committed.
    Return intRecordsAffected > 0
End Function
''' <summary>
''' Same as the MySQL overload, but SQL Server errors also show a dialog whose text is looked up
''' under the literal SQLEXPRESS engine name. The transaction handling is the same: a row error or
''' exception rolls back the caller's transaction, and nothing is committed here.
''' </summary>
<CLSCompliant(False)> _
Function SaveRecords(ByVal tr As SqlTransaction, ByVal dsCertificateDetailsOthers As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.SaveRecords
    Dim sqlComm As SqlCommand
    Dim sqlDA As SqlDataAdapter
    Dim sqlCB As SqlCommandBuilder
    Dim intRecordsAffected As Integer = 0
    sqlComm = New SqlCommand
    strErrorMessage = ""
    dsCertificateDetailsOthers = dsCertificateDetailsOthers.GetChanges
    If dsCertificateDetailsOthers IsNot Nothing Then
        Try
            With sqlComm
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            sqlDA = New SqlDataAdapter(sqlComm)
            sqlCB = New SqlCommandBuilder(sqlDA)
            ' Only Added rows reach the SQL Server adapter.
            intRecordsAffected = intRecordsAffected + sqlDA.Update(dsCertificateDetailsOthers.Tables(0).Select("", "", DataViewRowState.Added))
            If dsCertificateDetailsOthers.HasErrors Then
                tr.Rollback()
                intRecordsAffected = 0
            End If
        Catch excpSQL As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", excpSQL.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Certificate Details Others - " & "Database SQL General Error.  Error has been logged.", "Save Certificate Details Others")
            Else
                MessageBox.Show("Certificate Details Others - " & mstrErrorMessage, "Save Certificate Details Others")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
            End If
            ErrorDatabase.LogException(excpSQL)
            intRecordsAffected = 0
            ' The caller's transaction is rolled back after the dialog and logging;
            ' strErrorMessage then carries the raw exception message.
            tr.Rollback()
            strErrorMessage = excpSQL.Message
        Catch excpError As Exception
            intRecordsAffected = 0
            tr.Rollback()
            strErrorMessage = excpError.Message
        End Try
    Else
        strErrorMessage = "No changes were contained in the DataSet."
    End If
    Return intRecordsAffected > 0
End Function
''' <summary>
''' SQLite form of the transactional SaveRecords. Errors show the provider message, are logged, and
''' roll back the caller's transaction; success still needs the caller's commit.
''' </summary>
<CLSCompliant(False)> _
Function SaveRecords(ByVal tr As SQLiteTransaction, ByVal dsCertificateDetailsOthers As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.SaveRecords
    Dim sqlComm As SQLiteCommand
    Dim sqlDA As SQLiteDataAdapter
    Dim sqlCB As SQLiteCommandBuilder
    Dim intRecordsAffected As Integer = 0
    sqlComm = New SQLiteCommand
    strErrorMessage = ""
    dsCertificateDetailsOthers = dsCertificateDetailsOthers.GetChanges
    If dsCertificateDetailsOthers IsNot Nothing Then
        Try
            With sqlComm
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            sqlDA = New SQLiteDataAdapter(sqlComm)
            sqlCB = New SQLiteCommandBuilder(sqlDA)
            ' Only Added rows reach the SQLite adapter.
            intRecordsAffected = intRecordsAffected + sqlDA.Update(dsCertificateDetailsOthers.Tables(0).Select("", "", DataViewRowState.Added))
            If dsCertificateDetailsOthers.HasErrors Then
                tr.Rollback()
                intRecordsAffected = 0
            End If
        Catch excpSQL As SQLiteException
            MessageBox.Show("Certificate Details Others - " & excpSQL.Message, "Save Certificate Details Others")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
            End If
            ErrorDatabase.LogException(excpSQL)
            intRecordsAffected = 0
            ' After this rollback the caller's SQLite transaction cannot be committed.
            tr.Rollback()
            strErrorMessage = excpSQL.Message
        Catch excpError As Exception
            intRecordsAffected = 0
            tr.Rollback()
            strErrorMessage = excpError.Message
        End Try
    Else
        strErrorMessage = "No changes were contained in the DataSet."
    End If
    Return intRecordsAffected > 0
End Function
''' <summary>
''' Inserts one row from the structure on a new connection. The structure's values first pass
''' through the property setters, and the INSERT uses the resulting property values, so a value a
''' setter refuses is replaced by whatever that field held before. The refusal appears only in the
''' business-error list.
''' </summary>
Sub Save(ByVal sCertificateDetailsOthers As Structures.structCertificateDetailsOthers) Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.Save
    Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
    Dim strConnectionString As String
    ' Each setter checks its own value on its own, so one call can record several refusals, and
    ' the insert still runs afterwards.
    Me.JobNumber = sCertificateDetailsOthers.JobNumber
    Me.CRNumber = sCertificateDetailsOthers.CRNumber
    Me.UserID = sCertificateDetailsOthers.UserID
    Me.DetailsType = sCertificateDetailsOthers.DetailsType
    Me.SequenceNumber = sCertificateDetailsOthers.SequenceNumber
    Me.DetailsItem = sCertificateDetailsOthers.DetailsItem
    Me.CompleteIndicator = sCertificateDetailsOthers.CompleteIndicator
    Me.TaskID = sCertificateDetailsOthers.TaskID
    Me.TimeStamp = sCertificateDetailsOthers.TimeStamp
    If strDatabaseType = "MySQL" Then
        Dim sqlConn As MySqlConnection
        Dim sqlComm As MySqlCommand
        strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
        sqlConn = New MySqlConnection(strConnectionString)
        sqlComm = New MySqlCommand
        Try
            sqlConn.Open()
            With sqlComm
                .Connection = sqlConn
                .CommandTimeout = 120
                ' The column list and the placeholder list must stay in the same order. Values are
                ' bound by name below, so the order of the Add calls does not matter.
                .CommandText = "INSERT INTO TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "( Job_Number, " & "CR_Number, " & "User_ID, " & "Details_Type, " & "Sequence_Number, " & "Details_Item, " & "Complete_Indicator, " & "Task_ID, " & "Time_Stamp) " & "VALUES " & "( ?Job_Number, " & "?CR_Number, " & "?User_ID, " & "?Details_Type, " & "?Sequence_Number, " & "?Details_Item, " & "?Complete_Indicator, " & "?Task_ID, " & "?Time_Stamp)"
                .Parameters.Add("?Job_Number", Me.JobNumber)
                .Parameters.Add("?CR_Number", Me.CRNumber)
                .Parameters.Add("?User_ID", Me.UserID)
                .Parameters.Add("?Details_Type", Me.DetailsType)
                .Parameters.Add("?Sequence_Number", Me.SequenceNumber)
                .Parameters.Add("?Details_Item", Me.DetailsItem)
                ' The Boolean is bound as the integer 1 or 0 rather than as True or False. Load
                ' reads it back with Convert.ToBoolean, where 0 gives False.
                If Me.CompleteIndicator = True Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", Me.TaskID)
                ' Date.Now, the local clock at insert time, is stored rather than Me.TimeStamp, so
                ' the structure's time stamp is never written.
                .Parameters.Add("?Time_Stamp", Date.Now)
                .ExecuteNonQuery()
            End With
            sqlComm = Nothing
            sqlConn.Close()
        Catch odbcExcept As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(odbcExcept)
            End If
            ErrorDatabase.LogException(odbcExcept)
        Catch excpError As Exception
            Throw excpError
        Finally
            sqlConn.Close()
        End Try
    ElseIf strDatabaseType = "SQLEXPRESS" Then
        Dim sqlConn As SqlConnection
        Dim sqlComm As SqlCommand
        strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
        sqlConn = New SqlConnection(strConnectionString)
        sqlComm = New SqlCommand
        Try
            sqlConn.Open()
            With sqlComm
                .Connection = sqlConn
                .CommandTimeout = 120
                ' Same insert with @ placeholders for SqlClient; AddWithValue infers each type
                ' from the property value.
                .CommandText = "INSERT INTO TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "( Job_Number, " & "CR_Number, " & "User_ID, " & "Details_Type, " & "Sequence_Number, " & "Details_Item, " & "Complete_Indicator, " & "Task_ID, " & "Time_Stamp) " & "VALUES " & "( @Job_Number, " & "@CR_Number, " & "@User_ID, " & "@Details_Type, " & "@Sequence_Number, " & "@Details_Item, " & "@Complete_Indicator, " & "@Task_ID, " & "@Time_Stamp)"
                .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                .Parameters.AddWithValue("@User_ID", Me.UserID)
                .Parameters.AddWithValue("@Details_Type", Me.DetailsType)
                .Parameters.AddWithValue("@Sequence_Number", Me.SequenceNumber)
                .Parameters.AddWithValue("@Details_Item", Me.DetailsItem)
                If Me.CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .ExecuteNonQuery()
            End With
            sqlComm = Nothing
            sqlConn.Close()
        Catch excpSQL As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, excpSQL.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Certificate Details Others - " & "Database SQL General Error.  Error has been logged.", "Save Certificate Details Others")
            Else
                MessageBox.Show("Certificate Details Others - " & mstrErrorMessage, "Save Certificate Details Others")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
            End If
            ErrorDatabase.LogException(excpSQL)
        Catch excpError As Exception
            Throw excpError
        Finally
            sqlConn.Close()
        End Try
    ElseIf strDatabaseType = "SQLite" Then
        Dim sqlConn As SQLiteConnection
        Dim sqlComm As SQLiteCommand
        strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
        sqlConn = New SQLiteConnection(strConnectionString)
        sqlComm = New SQLiteCommand
        Try
            sqlConn.Open()
            With sqlComm
                .Connection = sqlConn
                .CommandTimeout = 120
                ' Same insert for SQLite, bound by @ names.
                .CommandText = "INSERT INTO TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "( Job_Number, " & "CR_Number, " & "User_ID, " & "Details_Type, " & "Sequence_Number, " & "Details_Item, " & "Complete_Indicator, " & "Task_ID, " & "Time_Stamp) " & "VALUES " & "( @Job_Number, " & "@CR_Number, " & "@User_ID, " & "@Details_Type, " & "@Sequence_Number, " & "@Details_Item, " & "@Complete_Indicator, " & "@Task_ID, " & "@Time_Stamp)"
                .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                .Parameters.AddWithValue("@User_ID", Me.UserID)
                .Parameters.AddWithValue("@Details_Type", Me.DetailsType)
                .Parameters.AddWithValue("@Sequence_Number", Me.SequenceNumber)
                .Parameters.AddWithValue("@Details_Item", Me.DetailsItem)
                If Me.CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .ExecuteNonQuery()
            End With
            sqlComm = Nothing
            sqlConn.Close()
        Catch excpSQL As SQLiteException
            MessageBox.Show("Certificate Details Others - " & excpSQL.Message, "Save Certificate Details Others")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
            End If
            ErrorDatabase.LogException(excpSQL)
        Catch excpError As Exception
            Throw excpError
        Finally
            sqlConn.Close()
        End Try
    Else
        ' An unknown engine shows the configuration dialog and inserts nothing, though the setters
        ' have already updated the properties.
        MessageBox.Show("Please check configuration.")
    End If
End Sub
''' <summary>
''' Inserts one row within the caller's MySQL transaction. Property copying and the Date.Now stamp
''' work as in the self-connecting Save. MySQL errors are logged and rethrown so the caller can roll
''' back.
''' </summary>
<CLSCompliant(False)> _
Sub Save(ByVal tr As MySqlTransaction, ByVal sCertificateDetailsOthers As Structures.structCertificateDetailsOthers) Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.Save
    Dim sqlComm As MySqlCommand
    sqlComm = New MySqlCommand
    ' The setters run before the try block. A refused value is recorded in the error list rather
    ' than thrown, so the insert proceeds with the field's earlier value.
    Me.JobNumber = sCertificateDetailsOthers.JobNumber
    Me.CRNumber = sCertificateDetailsOthers.CRNumber
    Me.UserID = sCertificateDetailsOthers.UserID
    Me.DetailsType = sCertificateDetailsOthers.DetailsType
    Me.SequenceNumber = sCertificateDetailsOthers.SequenceNumber
    Me.DetailsItem = sCertificateDetailsOthers.DetailsItem
    Me.CompleteIndicator = sCertificateDetailsOthers.CompleteIndicator
    Me.TaskID = sCertificateDetailsOthers.TaskID
    Me.TimeStamp = sCertificateDetailsOthers.TimeStamp
    Try
        With sqlComm
            .Connection = tr.Connection
            .Transaction = tr
            .CommandText = "INSERT INTO TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "( Job_Number, " & "CR_Number, " & "User_ID, " & "Details_Type, " & "Sequence_Number, " & "Details_Item, " & "Complete_Indicator, " & "Task_ID, " & "Time_Stamp) " & "VALUES " & "( ?Job_Number, " & "?CR_Number, " & "?User_ID, " & "?Details_Type, " & "?Sequence_Number, " & "?Details_Item, " & "?Complete_Indicator, " & "?Task_ID, " & "?Time_Stamp)"
            .Parameters.Add("?Job_Number", Me.JobNumber)
            .Parameters.Add("?CR_Number", Me.CRNumber)
            .Parameters.Add("?User_ID", Me.UserID)
            .Parameters.Add("?Details_Type", Me.DetailsType)
            .Parameters.Add("?Sequence_Number", Me.SequenceNumber)
            .Parameters.Add("?Details_Item", Me.DetailsItem)
            If Me.CompleteIndicator = True Then
                .Parameters.Add("?Complete_Indicator", 1)
            Else
                .Parameters.Add("?Complete_Indicator", 0)
            End If
            .Parameters.Add("?Task_ID", Me.TaskID)
            ' The current local time is written, not the structure's TimeStamp.
            .Parameters.Add("?Time_Stamp", Date.Now)
            .ExecuteNonQuery()
        End With
        sqlComm = Nothing
    Catch excpSQL As MySqlException
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
            CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
        End If
        ErrorDatabase.LogException(excpSQL)
        Throw
    Catch excpError As Exception
        Throw excpError
    End Try
End Sub
''' <summary>
''' The same insert inside the caller's SQL Server transaction. A failure is logged and passed on,
''' so the caller (through CertificateDC.Save) shows it and rolls its transaction back.
''' </summary>
<CLSCompliant(False)> _
Sub Save(ByVal tr As SqlTransaction, ByVal sCertificateDetailsOthers As Structures.structCertificateDetailsOthers) Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.Save
    Dim sqlComm As SqlCommand
    sqlComm = New SqlCommand
    ' The property setters still run here, so refused values are recorded in the business-error
    ' list and the previous field values are inserted.
    Me.JobNumber = sCertificateDetailsOthers.JobNumber
    Me.CRNumber = sCertificateDetailsOthers.CRNumber
    Me.UserID = sCertificateDetailsOthers.UserID
    Me.DetailsType = sCertificateDetailsOthers.DetailsType
    Me.SequenceNumber = sCertificateDetailsOthers.SequenceNumber
    Me.DetailsItem = sCertificateDetailsOthers.DetailsItem
    Me.CompleteIndicator = sCertificateDetailsOthers.CompleteIndicator
    Me.TaskID = sCertificateDetailsOthers.TaskID
    Me.TimeStamp = sCertificateDetailsOthers.TimeStamp
    Try
        With sqlComm
            .Connection = tr.Connection
            .Transaction = tr
            .CommandText = "INSERT INTO TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "( Job_Number, " & "CR_Number, " & "User_ID, " & "Details_Type, " & "Sequence_Number, " & "Details_Item, " & "Complete_Indicator, " & "Task_ID, " & "Time_Stamp) " & "VALUES " & "( @Job_Number, " & "@CR_Number, " & "@User_ID, " & "@Details_Type, " & "@Sequence_Number, " & "@Details_Item, " & "@Complete_Indicator, " & "@Task_ID, " & "@Time_Stamp)"
            .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
            .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
            .Parameters.AddWithValue("@User_ID", Me.UserID)
            .Parameters.AddWithValue("@Details_Type", Me.DetailsType)
            .Parameters.AddWithValue("@Sequence_Number", Me.SequenceNumber)
            .Parameters.AddWithValue("@Details_Item", Me.DetailsItem)
            ' The flag goes in as 1 or 0, matching what the Load overloads decode.
            If Me.CompleteIndicator = True Then
                .Parameters.AddWithValue("@Complete_Indicator", 1)
            Else
                .Parameters.AddWithValue("@Complete_Indicator", 0)
            End If
            .Parameters.AddWithValue("@Task_ID", Me.TaskID)
            ' Time_Stamp gets the current local time, not the structure's TimeStamp.
            .Parameters.AddWithValue("@Time_Stamp", Date.Now)
            .ExecuteNonQuery()
        End With
        sqlComm = Nothing
    Catch excpSQL As SqlException
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
            CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
        End If
        ErrorDatabase.LogException(excpSQL)
        Throw
    Catch excpError As Exception
        Throw excpError
    End Try
End Sub
''' <summary>
''' Inserts one row inside the caller's SQLite transaction. SQLite errors are logged and rethrown,
''' with no dialog on this overload.
''' </summary>
<CLSCompliant(False)> _
Sub Save(ByVal tr As SQLiteTransaction, ByVal sCertificateDetailsOthers As Structures.structCertificateDetailsOthers) Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.Save
    Dim sqlComm As SQLiteCommand
    sqlComm = New SQLiteCommand
    Me.JobNumber = sCertificateDetailsOthers.JobNumber
    Me.CRNumber = sCertificateDetailsOthers.CRNumber
    Me.UserID = sCertificateDetailsOthers.UserID
    Me.DetailsType = sCertificateDetailsOthers.DetailsType
    Me.SequenceNumber = sCertificateDetailsOthers.SequenceNumber
    Me.DetailsItem = sCertificateDetailsOthers.DetailsItem
    Me.CompleteIndicator = sCertificateDetailsOthers.CompleteIndicator
    Me.TaskID = sCertificateDetailsOthers.TaskID
    Me.TimeStamp = sCertificateDetailsOthers.TimeStamp
    Try
        With sqlComm
            .Connection = tr.Connection
            .Transaction = tr
            .CommandText = "INSERT INTO TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "( Job_Number, " & "CR_Number, " & "User_ID, " & "Details_Type, " & "Sequence_Number, " & "Details_Item, " & "Complete_Indicator, " & "Task_ID, " & "Time_Stamp) " & "VALUES " & "( @Job_Number, " & "@CR_Number, " & "@User_ID, " & "@Details_Type, " & "@Sequence_Number, " & "@Details_Item, " & "@Complete_Indicator, " & "@Task_ID, " & "@Time_Stamp)"
            .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
            .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
            .Parameters.AddWithValue("@User_ID", Me.UserID)
            .Parameters.AddWithValue("@Details_Type", Me.DetailsType)
            .Parameters.AddWithValue("@Sequence_Number", Me.SequenceNumber)
            .Parameters.AddWithValue("@Details_Item", Me.DetailsItem)
            If Me.CompleteIndicator = True Then
                .Parameters.AddWithValue("@Complete_Indicator", 1)
            Else
                .Parameters.AddWithValue("@Complete_Indicator", 0)
            End If
            .Parameters.AddWithValue("@Task_ID", Me.TaskID)
            ' The same Date.Now rule as the other Save overloads applies.
            .Parameters.AddWithValue("@Time_Stamp", Date.Now)
            .ExecuteNonQuery()
        End With
        sqlComm = Nothing
    Catch excpSQL As SQLiteException
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
            CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
        End If
        ErrorDatabase.LogException(excpSQL)
        Throw
    Catch excpError As Exception
        Throw excpError
    End Try
End Sub
''' <summary>
''' Updates the data columns of one row on a new connection. The WHERE clause uses the five ByRef
''' key arguments, which are read but never assigned. The structure's key fields are copied into the
''' properties but neither select the row nor change the key columns. Only Details_Item,
''' Complete_Indicator, Task_ID and Time_Stamp change.
''' </summary>
Sub Update(ByVal sCertificateDetailsOthers As Structures.structCertificateDetailsOthers, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strDetailsType As String, ByRef intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.Update
    Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
    Dim strConnectionString As String
    ' The setters validate the whole structure, keys included, recording refusals in the error
    ' list. Only the DetailsItem, CompleteIndicator and TaskID values reach the SQL.
    Me.JobNumber = sCertificateDetailsOthers.JobNumber
    Me.CRNumber = sCertificateDetailsOthers.CRNumber
    Me.UserID = sCertificateDetailsOthers.UserID
    Me.DetailsType = sCertificateDetailsOthers.DetailsType
    Me.SequenceNumber = sCertificateDetailsOthers.SequenceNumber
    Me.DetailsItem = sCertificateDetailsOthers.DetailsItem
    Me.CompleteIndicator = sCertificateDetailsOthers.CompleteIndicator
    Me.TaskID = sCertificateDetailsOthers.TaskID
    Me.TimeStamp = sCertificateDetailsOthers.TimeStamp
    If strDatabaseType = "MySQL" Then
        Dim sqlConn As MySqlConnection
        Dim sqlComm As MySqlCommand
        strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
        sqlConn = New MySqlConnection(strConnectionString)
        sqlComm = New MySqlCommand
        Try
            sqlConn.Open()
            With sqlComm
                .Connection = sqlConn
                .CommandTimeout = 120
                ' Only the four SET columns change, and the key columns stay as they are. Zero
                ' matching rows is not an error and goes unnoticed.
                .CommandText = "UPDATE TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "SET Details_Item = ?Details_Item, " & "Complete_Indicator = ?Complete_Indicator, " & "Task_ID = ?Task_ID, " & "Time_Stamp = ?Time_Stamp " & "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number " & "AND User_ID = ?User_ID AND Details_Type = ?Details_Type AND Sequence_Number = ?Sequence_Number)"
                .Parameters.Add("?Details_Item", Me.DetailsItem)
                If Me.CompleteIndicator = True Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", Me.TaskID)
                ' Time_Stamp is refreshed with Date.Now on every update, whatever the structure
                ' holds.
                .Parameters.Add("?Time_Stamp", Date.Now)
                ' The key parameters come from the separate ByRef arguments. Example: to change a
                ' row's details item, pass its stored keys here; the structure's keys are ignored
                ' by the WHERE clause.
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Details_Type", strDetailsType)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            sqlComm = Nothing
            sqlConn.Close()
        Catch odbcExcept As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(odbcExcept)
            End If
            ErrorDatabase.LogException(odbcExcept)
        Catch excpError As Exception
            Throw excpError
        Finally
            sqlConn.Close()
        End Try
    ElseIf strDatabaseType = "SQLEXPRESS" Then
        Dim sqlConn As SqlConnection
        Dim sqlComm As SqlCommand
        strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
        sqlConn = New SqlConnection(strConnectionString)
        sqlComm = New SqlCommand
        Try
            sqlConn.Open()
            With sqlComm
                .Connection = sqlConn
                .CommandTimeout = 120
                ' Same SET and WHERE columns with @ placeholders for SqlClient.
                .CommandText = "UPDATE TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "SET Details_Item = @Details_Item, " & "Complete_Indicator = @Complete_Indicator, " & "Task_ID = @Task_ID, " & "Time_Stamp = @Time_Stamp " & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & "AND User_ID = @User_ID AND Details_Type = @Details_Type AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Details_Item", Me.DetailsItem)
                If Me.CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Details_Type", strDetailsType)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            sqlComm = Nothing
            sqlConn.Close()
        Catch excpSQL As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, excpSQL.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Certificate Details Others - " & "Database SQL General Error.  Error has been logged.", "Update Certificate Details Others")
            Else
                MessageBox.Show("Certificate Details Others - " & mstrErrorMessage, "Update Certificate Details Others")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
            End If
            ErrorDatabase.LogException(excpSQL)
        Catch excpError As Exception
            Throw excpError
        Finally
            sqlConn.Close()
        End Try
    ElseIf strDatabaseType = "SQLite" Then
        Dim sqlConn As SQLiteConnection
        Dim sqlComm As SQLiteCommand
        strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
        sqlConn = New SQLiteConnection(strConnectionString)
        sqlComm = New SQLiteCommand
        Try
            sqlConn.Open()
            With sqlComm
                .Connection = sqlConn
                .CommandTimeout = 120
                ' SQLite form of the same update.
                .CommandText = "UPDATE TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "SET Details_Item = @Details_Item, " & "Complete_Indicator = @Complete_Indicator, " & "Task_ID = @Task_ID, " & "Time_Stamp = @Time_Stamp " & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & "AND User_ID = @User_ID AND Details_Type = @Details_Type AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Details_Item", Me.DetailsItem)
                If Me.CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Details_Type", strDetailsType)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            sqlComm = Nothing
            sqlConn.Close()
        Catch excpSQL As SQLiteException
            MessageBox.Show("Certificate Details Others - " & excpSQL.Message, "Update Certificate Details Others")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
            End If
            ErrorDatabase.LogException(excpSQL)
        Catch excpError As Exception
            Throw excpError
        Finally
            sqlConn.Close()
        End Try
    Else
        ' An unknown engine shows the configuration dialog and updates nothing.
        MessageBox.Show("Please check configuration.")
    End If
End Sub
''' <summary>
''' Updates one row's data columns inside the caller's MySQL transaction. The WHERE clause again
''' uses the ByRef key arguments rather than the structure's keys. MySQL errors are logged and
''' rethrown, and the transaction is left for the caller to end.
''' </summary>
<CLSCompliant(False)> _
Sub Update(ByVal tr As MySqlTransaction, ByVal sCertificateDetailsOthers As Structures.structCertificateDetailsOthers, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strDetailsType As String, ByRef intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.Update
    Dim sqlComm As MySqlCommand
    sqlComm = New MySqlCommand
    Me.JobNumber = sCertificateDetailsOthers.JobNumber
    Me.CRNumber = sCertificateDetailsOthers.CRNumber
    Me.UserID = sCertificateDetailsOthers.UserID
    Me.DetailsType = sCertificateDetailsOthers.DetailsType
    Me.SequenceNumber = sCertificateDetailsOthers.SequenceNumber
    Me.DetailsItem = sCertificateDetailsOthers.DetailsItem
    Me.CompleteIndicator = sCertificateDetailsOthers.CompleteIndicator
    Me.TaskID = sCertificateDetailsOthers.TaskID
    Me.TimeStamp = sCertificateDetailsOthers.TimeStamp
    Try
        With sqlComm
            .Connection = tr.Connection
            .Transaction = tr
            .CommandText = "UPDATE TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "SET Details_Item = ?Details_Item, " & "Complete_Indicator = ?Complete_Indicator, " & "Task_ID = ?Task_ID, " & "Time_Stamp = ?Time_Stamp " & "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number " & "AND User_ID = ?User_ID AND Details_Type = ?Details_Type AND Sequence_Number = ?Sequence_Number)"
            .Parameters.Add("?Details_Item", Me.DetailsItem)
            If Me.CompleteIndicator = True Then
                .Parameters.Add("?Complete_Indicator", 1)
            Else
                .Parameters.Add("?Complete_Indicator", 0)
            End If
            .Parameters.Add("?Task_ID", Me.TaskID)
            ' Date.Now replaces the stored time stamp inside the transaction as well.
            .Parameters.Add("?Time_Stamp", Date.Now)
            .Parameters.Add("?Job_Number", strJobNumber)
            .Parameters.Add("?CR_Number", strCRNumber)
            .Parameters.Add("?User_ID", strUserID)
            .Parameters.Add("?Details_Type", strDetailsType)
            .Parameters.Add("?Sequence_Number", intSequenceNumber)
            .ExecuteNonQuery()
        End With
        sqlComm = Nothing
    Catch excpSQL As MySqlException
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
            CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
        End If
        ErrorDatabase.LogException(excpSQL)
        Throw
    Catch excpError As Exception
        Throw excpError
    End Try
End Sub
''' <summary>
''' The same update inside the caller's SQL Server transaction; a failure is reported, logged and
''' rethrown without ending the transaction.
''' </summary>
<CLSCompliant(False)> _
Sub Update(ByVal tr As SqlTransaction, ByVal sCertificateDetailsOthers As Structures.structCertificateDetailsOthers, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strDetailsType As String, ByRef intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.Update
    Dim sqlComm As SqlCommand
    sqlComm = New SqlCommand
    ' The properties are refreshed from the structure, but only the data fields and the separately
    ' passed keys are used in the statement.
    Me.JobNumber = sCertificateDetailsOthers.JobNumber
    Me.CRNumber = sCertificateDetailsOthers.CRNumber
    Me.UserID = sCertificateDetailsOthers.UserID
    Me.DetailsType = sCertificateDetailsOthers.DetailsType
    Me.SequenceNumber = sCertificateDetailsOthers.SequenceNumber
    Me.DetailsItem = sCertificateDetailsOthers.DetailsItem
    Me.CompleteIndicator = sCertificateDetailsOthers.CompleteIndicator
    Me.TaskID = sCertificateDetailsOthers.TaskID
    Me.TimeStamp = sCertificateDetailsOthers.TimeStamp
    Try
        With sqlComm
            .Connection = tr.Connection
            .Transaction = tr
            .CommandText = "UPDATE TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "SET Details_Item = @Details_Item, " & "Complete_Indicator = @Complete_Indicator, " & "Task_ID = @Task_ID, " & "Time_Stamp = @Time_Stamp " & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & "AND User_ID = @User_ID AND Details_Type = @Details_Type AND Sequence_Number = @Sequence_Number)"
            .Parameters.AddWithValue("@Details_Item", Me.DetailsItem)
            ' The flag is bound as 1 or 0, matching Save.
            If Me.CompleteIndicator = True Then
                .Parameters.AddWithValue("@Complete_Indicator", 1)
            Else
                .Parameters.AddWithValue("@Complete_Indicator", 0)
            End If
            .Parameters.AddWithValue("@Task_ID", Me.TaskID)
            .Parameters.AddWithValue("@Time_Stamp", Date.Now)
            .Parameters.AddWithValue("@Job_Number", strJobNumber)
            .Parameters.AddWithValue("@CR_Number", strCRNumber)
            .Parameters.AddWithValue("@User_ID", strUserID)
            .Parameters.AddWithValue("@Details_Type", strDetailsType)
            .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
            .ExecuteNonQuery()
        End With
        sqlComm = Nothing
    Catch excpSQL As SqlException
        mstrErrorMessage = ""
        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", excpSQL.Number.ToString)
        If Len(mstrErrorMessage.Trim) = 0 Then
            MessageBox.Show("Certificate Details Others - " & "Database SQL General Error.  Error has been logged.", "Update Certificate Details Others")
        Else
            MessageBox.Show("Certificate Details Others - " & mstrErrorMessage, "Update Certificate Details Others")
        End If
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
            CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
        End If
        ErrorDatabase.LogException(excpSQL)
        Throw
    Catch excpError As Exception
        Throw excpError
    End Try
End Sub
''' <summary>
''' SQLite form of the transactional update. Errors show the provider message, are logged and
''' rethrown, and the transaction stays with the caller.
''' </summary>
<CLSCompliant(False)> _
Sub Update(ByVal tr As SQLiteTransaction, ByVal sCertificateDetailsOthers As Structures.structCertificateDetailsOthers, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strDetailsType As String, ByRef intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.Update
    Dim sqlComm As SQLiteCommand
    sqlComm = New SQLiteCommand
    Me.JobNumber = sCertificateDetailsOthers.JobNumber
    Me.CRNumber = sCertificateDetailsOthers.CRNumber
    Me.UserID = sCertificateDetailsOthers.UserID
    Me.DetailsType = sCertificateDetailsOthers.DetailsType
    Me.SequenceNumber = sCertificateDetailsOthers.SequenceNumber
    Me.DetailsItem = sCertificateDetailsOthers.DetailsItem
    Me.CompleteIndicator = sCertificateDetailsOthers.CompleteIndicator
    Me.TaskID = sCertificateDetailsOthers.TaskID
    Me.TimeStamp = sCertificateDetailsOthers.TimeStamp
    Try
        With sqlComm
            .Connection = tr.Connection
            .Transaction = tr
            .CommandText = "UPDATE TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "SET Details_Item = @Details_Item, " & "Complete_Indicator = @Complete_Indicator, " & "Task_ID = @Task_ID, " & "Time_Stamp = @Time_Stamp " & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & "AND User_ID = @User_ID AND Details_Type = @Details_Type AND Sequence_Number = @Sequence_Number)"
            .Parameters.AddWithValue("@Details_Item", Me.DetailsItem)
            If Me.CompleteIndicator = True Then
                .Parameters.AddWithValue("@Complete_Indicator", 1)
            Else
                .Parameters.AddWithValue("@Complete_Indicator", 0)
            End If
            .Parameters.AddWithValue("@Task_ID", Me.TaskID)
            .Parameters.AddWithValue("@Time_Stamp", Date.Now)
            ' The row is chosen by the ByRef keys, not by the structure.
            .Parameters.AddWithValue("@Job_Number", strJobNumber)
            .Parameters.AddWithValue("@CR_Number", strCRNumber)
            .Parameters.AddWithValue("@User_ID", strUserID)
            .Parameters.AddWithValue("@Details_Type", strDetailsType)
            .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
            .ExecuteNonQuery()
        End With
        sqlComm = Nothing
    Catch excpSQL As SQLiteException
        MessageBox.Show("Certificate Details Others - " & excpSQL.Message, "Update Certificate Details Others")
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
            CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
        End If
        ErrorDatabase.LogException(excpSQL)
        Throw
    Catch excpError As Exception
        Throw excpError
    End Try
End Sub
''' <summary>
''' Writes both added and modified rows of the DataSet's first table in one local transaction on a
''' fresh connection. Returns True when the combined count is above zero and no row error remains.
''' Deleted rows are not passed to Update, so deletions made in the DataSet are not applied.
''' </summary>
Function UpdateRecords(ByVal dsCertificateDetailsOthers As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.UpdateRecords
    Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
    Dim strConnectionString As String
    Dim intRecordsAffected As Integer = 0
    If strDatabaseType = "MySQL" Then
        Dim sqlConn As MySqlConnection
        Dim sqlComm As MySqlCommand
        Dim sqlDA As MySqlDataAdapter
        Dim sqlCB As MySqlCommandBuilder
        Dim sqlTrans As MySqlTransaction = Nothing
        sqlComm = New MySqlCommand
        strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
        sqlConn = New MySqlConnection(strConnectionString)
        strErrorMessage = ""
        ' GetChanges works on a copy, so the caller's DataSet keeps its row states whatever the
        ' outcome.
        dsCertificateDetailsOthers = dsCertificateDetailsOthers.GetChanges
        If dsCertificateDetailsOthers IsNot Nothing Then
            Try
                sqlConn.Open()
                With sqlComm
                    .Connection = sqlConn
                    .CommandTimeout = 120
                    ' Template query for the command builder, which needs it to generate both the
                    ' INSERT and the UPDATE.
                    .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                End With
                sqlDA = New MySqlDataAdapter(sqlComm)
                sqlCB = New MySqlCommandBuilder(sqlDA)
                sqlTrans = sqlConn.BeginTransaction
                sqlComm.Transaction = sqlTrans
                ' Added Or ModifiedCurrent selects new rows and the current version of changed
                ' rows. Example: 2 added and 3 modified rows give Update 5 rows; if each affects
                ' one row, the count is 5 and the method returns True. The builder can only
                ' generate an UPDATE if it finds a primary key or unique column in the table's
                ' schema; without one, Update raises an exception for modified rows, which the
                ' catches below turn into False.
                intRecordsAffected = intRecordsAffected + sqlDA.Update(dsCertificateDetailsOthers.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))
                ' A row error rolls back every insert and update from this call and reports False
                ' with an empty message.
                If dsCertificateDetailsOthers.HasErrors = False Then
                    sqlTrans.Commit()
                Else
                    sqlTrans.Rollback()
                    intRecordsAffected = 0
                End If
            Catch excpSQL As MySqlException
                ' In this branch the exception is logged before the rollback, and the caller gets
                ' False with the provider's message.
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
                End If
                ErrorDatabase.LogException(excpSQL)
                intRecordsAffected = 0
                If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                strErrorMessage = excpSQL.Message
            Catch excpError As Exception
                intRecordsAffected = 0
                If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                strErrorMessage = excpError.Message
            Finally
                sqlConn.Close()
            End Try
        Else
            ' With no pending changes no connection is opened, and False comes back with this
            ' message.
            strErrorMessage = "No changes were contained in the DataSet."
        End If
    ElseIf strDatabaseType = "SQLEXPRESS" Then
        Dim sqlConn As SqlConnection
        Dim sqlComm As SqlCommand
        Dim sqlDA As SqlDataAdapter
        Dim sqlCB As SqlCommandBuilder
        Dim sqlTrans As SqlTransaction = Nothing
        sqlComm = New SqlCommand
        strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
        sqlConn = New SqlConnection(strConnectionString)
        strErrorMessage = ""
        dsCertificateDetailsOthers = dsCertificateDetailsOthers.GetChanges
        If dsCertificateDetailsOthers IsNot Nothing Then
            Try
                sqlConn.Open()
                With sqlComm
                    .Connection = sqlConn
                    .CommandTimeout = 120
                    .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                sqlDA = New SqlDataAdapter(sqlComm)
                sqlCB = New SqlCommandBuilder(sqlDA)
                sqlTrans = sqlConn.BeginTransaction
                sqlComm.Transaction = sqlTrans
                ' Same row selection for the SQL Server adapter: inserts and modifications, no
                ' deletions.
                intRecordsAffected = intRecordsAffected + sqlDA.Update(dsCertificateDetailsOthers.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))
                If dsCertificateDetailsOthers.HasErrors = False Then
                    sqlTrans.Commit()
                Else
                    sqlTrans.Rollback()
                    intRecordsAffected = 0
                End If
            Catch excpSQL As SqlException
                ' SQL Server errors show a dialog, are logged and rolled back; strErrorMessage
                ' gets the raw exception message.
                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, excpSQL.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Certificate Details Others - " & "Database SQL General Error.  Error has been logged.", "Update Certificate Details Others")
                Else
                    MessageBox.Show("Certificate Details Others - " & mstrErrorMessage, "Update Certificate Details Others")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
                End If
                ErrorDatabase.LogException(excpSQL)
                intRecordsAffected = 0
                If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                strErrorMessage = excpSQL.Message
            Catch excpError As Exception
                intRecordsAffected = 0
                If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                strErrorMessage = excpError.Message
            Finally
                sqlConn.Close()
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If
    ElseIf strDatabaseType = "SQLite" Then
        Dim sqlConn As SQLiteConnection
        Dim sqlComm As SQLiteCommand
        Dim sqlDA As SQLiteDataAdapter
        Dim sqlCB As SQLiteCommandBuilder
        Dim sqlTrans As SQLiteTransaction = Nothing
        sqlComm = New SQLiteCommand
        strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
        sqlConn = New SQLiteConnection(strConnectionString)
        strErrorMessage = ""
        dsCertificateDetailsOthers = dsCertificateDetailsOthers.GetChanges
        If dsCertificateDetailsOthers IsNot Nothing Then
            Try
                sqlConn.Open()
                With sqlComm
                    .Connection = sqlConn
                    .CommandTimeout = 120
                    .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                sqlDA = New SQLiteDataAdapter(sqlComm)
                sqlCB = New SQLiteCommandBuilder(sqlDA)
                sqlTrans = sqlConn.BeginTransaction
                sqlComm.Transaction = sqlTrans
                ' Same row selection for the SQLite adapter.
                intRecordsAffected = intRecordsAffected + sqlDA.Update(dsCertificateDetailsOthers.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))
                If dsCertificateDetailsOthers.HasErrors = False Then
                    sqlTrans.Commit()
                Else
                    sqlTrans.Rollback()
                    intRecordsAffected = 0
                End If
            Catch excpSQL As SQLiteException
                ' SQLite errors show the provider message, are logged and rolled back, and the
                ' method returns False.
                MessageBox.Show("Certificate Details Others - " & excpSQL.Message, "Update Certificate Details Others")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
                End If
                ErrorDatabase.LogException(excpSQL)
                intRecordsAffected = 0
                If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                strErrorMessage = excpSQL.Message
            Catch excpError As Exception
                intRecordsAffected = 0
                If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                strErrorMessage = excpError.Message
            Finally
                sqlConn.Close()
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If
    Else
        ' An unknown engine returns False and leaves strErrorMessage as the caller passed it.
        MessageBox.Show("Please check configuration.")
    End If
    ' A positive count alone decides the result; a call whose rows affect nothing returns False
    ' with no message.
    Return intRecordsAffected > 0
End Function
''' <summary>
''' Writes added and modified rows within the caller's MySQL transaction without committing. A row
''' error or any exception rolls back the caller's transaction here, while zero affected rows
''' returns False and leaves it open.
''' </summary>
<CLSCompliant(False)> _
Function UpdateRecords(ByVal tr As MySqlTransaction, ByVal dsCertificateDetailsOthers As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.UpdateRecords
    Dim sqlComm As MySqlCommand
    Dim sqlDA As MySqlDataAdapter
    Dim sqlCB As MySqlCommandBuilder
    Dim intRecordsAffected As Integer = 0
    sqlComm = New MySqlCommand
    strErrorMessage = ""
    dsCertificateDetailsOthers = dsCertificateDetailsOthers.GetChanges
    If dsCertificateDetailsOthers IsNot Nothing Then
        Try
            With sqlComm
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
            End With
            sqlDA = New MySqlDataAdapter(sqlComm)
            sqlCB = New MySqlCommandBuilder(sqlDA)
            ' Inserts and modifications go through the builder's commands on the caller's
            ' transaction; deletions in the DataSet are skipped.
            intRecordsAffected = intRecordsAffected + sqlDA.Update(dsCertificateDetailsOthers.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))
            If dsCertificateDetailsOthers.HasErrors Then
                tr.Rollback()
                intRecordsAffected = 0
            End If
        Catch excpSQL As MySqlException
            intRecordsAffected = 0
            ' In this overload the rollback happens before logging, and no dialog is shown for
            ' MySQL; strErrorMessage carries the provider's text.
            tr.Rollback()
            strErrorMessage = excpSQL.Message
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
            End If
            ErrorDatabase.LogException(excpSQL)
        Catch excpError As Exception
            intRecordsAffected = 0
            tr.Rollback()
            strErrorMessage = excpError.Message
        End Try
    Else
        strErrorMessage = "No changes were contained in the DataSet."
    End If
    Return intRecordsAffected > 0
End Function
''' <summary>
''' SQL Server form of the transactional UpdateRecords. Errors also show a dialog looked up under
''' the literal SQLEXPRESS name, then roll back the caller's transaction.
''' </summary>
<CLSCompliant(False)> _
Function UpdateRecords(ByVal tr As SqlTransaction, ByVal dsCertificateDetailsOthers As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.UpdateRecords
    Dim sqlComm As SqlCommand
    Dim sqlDA As SqlDataAdapter
    Dim sqlCB As SqlCommandBuilder
    Dim intRecordsAffected As Integer = 0
    sqlComm = New SqlCommand
    strErrorMessage = ""
    dsCertificateDetailsOthers = dsCertificateDetailsOthers.GetChanges
    If dsCertificateDetailsOthers IsNot Nothing Then
        Try
            With sqlComm
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            sqlDA = New SqlDataAdapter(sqlComm)
            sqlCB = New SqlCommandBuilder(sqlDA)
            ' Added and modified rows only, as in the other UpdateRecords overloads.
            intRecordsAffected = intRecordsAffected + sqlDA.Update(dsCertificateDetailsOthers.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))
            If dsCertificateDetailsOthers.HasErrors Then
                tr.Rollback()
                intRecordsAffected = 0
            End If
        Catch excpSQL As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", excpSQL.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Certificate Details Others - " & "Database SQL General Error.  Error has been logged.", "Update Certificate Details Others")
            Else
                MessageBox.Show("Certificate Details Others - " & mstrErrorMessage, "Update Certificate Details Others")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
            End If
            ErrorDatabase.LogException(excpSQL)
            intRecordsAffected = 0
            ' After this rollback the caller must not commit tr; it has already ended.
            tr.Rollback()
            strErrorMessage = excpSQL.Message
        Catch excpError As Exception
            intRecordsAffected = 0
            tr.Rollback()
            strErrorMessage = excpError.Message
        End Try
    Else
        strErrorMessage = "No changes were contained in the DataSet."
    End If
    Return intRecordsAffected > 0
End Function
''' <summary>
''' SQLite form of the transactional UpdateRecords. Errors show the provider message, are logged and
''' roll back the caller's transaction.
''' </summary>
<CLSCompliant(False)> _
Function UpdateRecords(ByVal tr As SQLiteTransaction, ByVal dsCertificateDetailsOthers As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.ICertificateDetailsOthers.UpdateRecords
    Dim sqlComm As SQLiteCommand
    Dim sqlDA As SQLiteDataAdapter
    Dim sqlCB As SQLiteCommandBuilder
    Dim intRecordsAffected As Integer = 0
    sqlComm = New SQLiteCommand
    strErrorMessage = ""
    dsCertificateDetailsOthers = dsCertificateDetailsOthers.GetChanges
    If dsCertificateDetailsOthers IsNot Nothing Then
        Try
            With sqlComm
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS " & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            sqlDA = New SQLiteDataAdapter(sqlComm)
            sqlCB = New SQLiteCommandBuilder(sqlDA)
            ' Deleted rows are again left out of the rows passed to Update.
            intRecordsAffected = intRecordsAffected + sqlDA.Update(dsCertificateDetailsOthers.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))
            If dsCertificateDetailsOthers.HasErrors Then
                tr.Rollback()
                intRecordsAffected = 0
            End If
        Catch excpSQL As SQLiteException
            MessageBox.Show("Certificate Details Others - " & excpSQL.Message, "Update Certificate Details Others")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excpSQL)
            End If
            ErrorDatabase.LogException(excpSQL)
            intRecordsAffected = 0
            tr.Rollback()
            strErrorMessage = excpSQL.Message
        Catch excpError As Exception
            intRecordsAffected = 0
            tr.Rollback()
            strErrorMessage = excpError.Message
        End Try
    Else
        strErrorMessage = "No changes were contained in the DataSet."
    End If
    ' As elsewhere, True requires a positive count, and the caller still has to commit tr to make
    ' the writes permanent.
    Return intRecordsAffected > 0
End Function
End Class
