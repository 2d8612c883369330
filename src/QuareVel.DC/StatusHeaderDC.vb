' Reads and writes rows of TTEC_TED_STATUS_HEADER, which are identified by job number, CR number
' and user ID, and validates the field values that go into them. Save and Update first pass each
' field of the incoming structStatusHeader through the validating properties. The properties
' record a rejected value in mobjBusErr instead of throwing, so the write still goes ahead, using
' whatever value the property held before. Load maps the first matching row back into a
' structStatusHeader, while LoadProxy returns every row for a CR number and user as a DataSet.
' Each operation comes in one form that opens its own connection and three forms that join a
' caller's MySQL, SQL Server or SQLite transaction; those use the transaction's connection as
' given and never commit or roll it back.
Imports Business.Rules.Base
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports TradEConnectShared
Imports TradEConnectShared.Errors
Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms

''' <summary>
''' Data component for the status header table. Each operation either picks MySQL, SQL Server or
''' SQLite from the configured database type and opens its own connection, or runs inside a
''' transaction the caller supplies. SQL Server and SQLite errors are shown to the user and logged
''' instead of being thrown, but a write in the caller's transaction rethrows them, and other
''' exceptions are rethrown. Inheriting MarshalByRefObject lets an instance be used by reference
''' across application domain boundaries.
''' </summary>
Public Class StatusHeaderDC
    Inherits MarshalByRefObject
    Implements IStatusHeader
    ''' <summary>
    ''' Scratch text for the SqlException handlers. Each handler resets it, fills it from
    ''' CalnoRixError.GetXMLMessage using the error number, and shows it if it is not blank. Nothing
    ''' else reads it, so the value left between calls carries no meaning.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    ''' <summary>
    ''' Collects one entry per rejected property assignment, labelled with the field's display name
    ''' such as "Job Number". This class only ever adds to it. On a reused instance, errors from
    ''' earlier Save or Update calls therefore stay alongside new ones.
    ''' </summary>
    Private mobjBusErr As New BusinessErrors
    Private mobjVal As Validation

    ''' <summary>
    ''' Backing fields for the properties below. Save and Update assign them only through the
    ''' validating setters, so each holds the last value that passed its checks, or its default if
    ''' none has yet.
    ''' </summary>
    Private mstrJobNumber As String
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrStatusType As String
    Private mstrPermitNumber As String
    Private mbolCompleteIndicator As Boolean
    Private mstrTaskID As String
    Private mdteTimeStamp As DateTime

#Region " Interface Members "
    ''' <summary>
    ''' Accepts a non-empty value of at most 12 characters. A rejected value is not stored. For
    ''' example, a 13-character job number raises MaximumLengthException(12) inside the setter, the
    ''' catch records its message under "Job Number", and JobNumber keeps its earlier value.
    ''' </summary>
    Public Property JobNumber() As String Implements IStatusHeader.JobNumber
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            ' The checks throw only so that the catch below can turn each failure into a business
            ' error. No exception leaves the setter, so a rejection shows up only through the
            ' collected business errors, never at the point of assignment.
            Try
                If Value Is Nothing Then
                    Throw New ArgumentNullException("Job Number")
                End If
                If Value.Length = 0 Then
                    Throw New ZeroLengthException
                End If
                If Value.Length() > 12 Then
                    Throw (New MaximumLengthException(12))
                End If
                mstrJobNumber = Value
            Catch err As Exception
                mobjBusErr.Add("Job Number", err.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Same three checks as JobNumber with a 20-character limit. Nothing, an empty string or a
    ''' 21-character value is recorded under "CR Number", and the old value is kept.
    ''' </summary>
    Public Property CRNumber() As String Implements IStatusHeader.CRNumber
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            Try
                If Value Is Nothing Then
                    Throw New ArgumentNullException("CR Number")
                End If
                If Value.Length = 0 Then
                    Throw New ZeroLengthException
                End If
                If Value.Length() > 20 Then
                    Throw (New MaximumLengthException(20))
                End If
                mstrCRNumber = Value
            Catch err As Exception
                mobjBusErr.Add("CR Number", err.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Same checks with an 18-character limit; a rejection is recorded under "User ID".
    ''' </summary>
    Public Property UserID() As String Implements IStatusHeader.UserID
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            Try
                If Value Is Nothing Then
                    Throw New ArgumentNullException("User ID")
                End If
                If Value.Length = 0 Then
                    Throw New ZeroLengthException
                End If
                If Value.Length() > 18 Then
                    Throw (New MaximumLengthException(18))
                End If
                mstrUserID = Value
            Catch err As Exception
                mobjBusErr.Add("User ID", err.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Only the length is checked, so an empty string is accepted. Nothing is not tested first:
    ''' Value.Length then raises NullReferenceException, which the catch records under "Status Type"
    ''' with that exception's message, leaving the field unchanged. A value longer than 3
    ''' characters, for example "OPEN", is rejected.
    ''' </summary>
    Public Property StatusType() As String Implements IStatusHeader.StatusType
        Get
            Return mstrStatusType
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length() > 3 Then
                    Throw (New MaximumLengthException(3))
                End If
                mstrStatusType = Value
            Catch err As Exception
                mobjBusErr.Add("Status Type", err.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Like StatusType: an empty value is allowed and more than 12 characters is rejected. Nothing
    ''' is recorded under "Permit Number" through the exception that Value.Length raises.
    ''' </summary>
    Public Property PermitNumber() As String Implements IStatusHeader.PermitNumber
        Get
            Return mstrPermitNumber
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length() > 12 Then
                    Throw (New MaximumLengthException(12))
                End If
                mstrPermitNumber = Value
            Catch err As Exception
                mobjBusErr.Add("Permit Number", err.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' No validation; any Boolean is stored. The writes below turn it into 1 or 0.
    ''' </summary>
    Public Property CompleteIndicator() As Boolean Implements IStatusHeader.CompleteIndicator
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property
    ''' <summary>
    ''' An empty value is allowed and more than 10 characters is rejected under "Task ID". Nothing
    ''' is recorded the same way as for StatusType.
    ''' </summary>
    Public Property TaskID() As String Implements IStatusHeader.TaskID
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length() > 10 Then
                    Throw (New MaximumLengthException(10))
                End If
                mstrTaskID = Value
            Catch err As Exception
                mobjBusErr.Add("Task ID", err.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Stored without checks. Save and Update copy it in, but every insert and update writes
    ''' Date.Now to Time_Stamp instead, so this value never reaches the table.
    ''' </summary>
    Public Property TimeStamp() As DateTime Implements IStatusHeader.TimeStamp
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As DateTime)
            mdteTimeStamp = Value
        End Set
    End Property
#End Region
#Region " Public Members "
    ''' <summary>
    ''' Returns every row for one CR number and user, across all job numbers, in the first table of
    ''' a DataSet. An unrecognized database type gives back a DataSet with no tables. A caught
    ''' provider exception ends the function through Exit Function, which returns Nothing because no
    ''' return value was set. Any other exception propagates.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IBaseInterface.LoadProxy
        ' The type string selects the branch below and is also passed to getConnString, so the
        ' connection string matches the provider chosen.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dscaStatusHeader As New DataSet

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connMySQL As New MySqlConnection(strConnString)
                Dim cmdMySQL As New MySqlCommand
                ' The adapter wraps the command before the command is configured. Fill reads the
                ' command's connection and text only when it runs, so it only has to come after
                ' the With block.
                Dim adpMySQL As New MySqlDataAdapter(cmdMySQL)
                Try
                    ' The connection is opened explicitly, so Fill finds it open and leaves it
                    ' open. The Close calls below are then what release it.
                    connMySQL.Open()
                    With cmdMySQL
                        .Connection = connMySQL
                        ' Allows the query 120 seconds instead of the provider default.
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_STATUS_HEADER " & _
                                       "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        ' The MySQL branch names parameters with a ? prefix to match the
                        ' ?CR_Number and ?User_ID markers in the text; the SQL Server and SQLite
                        ' branches use @.
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    ' Fill adds a table even when nothing matches, so a successful call returns
                    ' exactly one table, possibly with zero rows.
                    adpMySQL.Fill(dscaStatusHeader)
                    cmdMySQL = Nothing
                    ' Closing here and again in Finally is harmless, since Close on an already
                    ' closed connection does nothing.
                    connMySQL.Close()
                Catch errMySQL As MySqlException
                    ' Only users in the Windows built-in Administrator role get the extra
                    ' CalnoRixExceptionEvent.LogNoPrompt call; ErrorDatabase.LogException runs for
                    ' everyone. This MySQL handler shows no message box, unlike the SQL Server and
                    ' SQLite handlers.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(errMySQL)
                    End If
                    ErrorDatabase.LogException(errMySQL)
                    ' Leaves without returning the DataSet, so the caller receives Nothing. The
                    ' Finally block still closes the connection.
                    Exit Function
                Catch err As Exception
                    ' Exceptions of any other type are passed on to the caller, after Finally has
                    ' closed the connection.
                    Throw (err)
                Finally
                    connMySQL.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connSQL As New SqlConnection(strConnString)
                Dim cmdSQL As New SqlCommand
                Dim adpSQL As New SqlDataAdapter(cmdSQL)
                Try
                    connSQL.Open()
                    With cmdSQL
                        .Connection = connSQL
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) lets SQL Server read without taking shared locks. The
                        ' result can therefore include rows that other sessions have not yet
                        ' committed, and the read is not blocked by their locks.
                        .CommandText = "SELECT * FROM TTEC_TED_STATUS_HEADER WITH(NOLOCK) " & _
                                       "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    adpSQL.Fill(dscaStatusHeader)
                    cmdSQL = Nothing
                    connSQL.Close()
                Catch errSQL As SqlException
                    mstrErrorMessage = ""

                    ' CalnoRixError.GetXMLMessage receives the provider name and the SqlException
                    ' number as text; for example, a Number of 50000 is passed as "50000".
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", errSQL.Number.ToString)
                    ' When the lookup gives blank or whitespace-only text, a generic message is
                    ' shown. Otherwise the looked-up text is shown after the "Status Header - "
                    ' prefix.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Status Header - Database SQL General Error.  Error has been logged.", _
                                        "Load Status Header")
                    Else
                        MessageBox.Show("Status Header - " & mstrErrorMessage, _
                                        "Load Status Header")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(errSQL)
                    End If
                    ErrorDatabase.LogException(errSQL)
                    ' As in the MySQL branch, the caller receives Nothing, but here the user has
                    ' already seen the message.
                    Exit Function
                Catch err As Exception
                    Throw (err)
                Finally
                    connSQL.Close()
                End Try
            ' SQLite uses the same @ parameter style as SQL Server, but without the locking hint.
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connSQLite As New SQLiteConnection(strConnString)
                Dim cmdSQLite As New SQLiteCommand
                Dim adpSQLite As New SQLiteDataAdapter(cmdSQLite)
                Try
                    connSQLite.Open()
                    With cmdSQLite
                        .Connection = connSQLite
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_STATUS_HEADER " & _
                                       "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    adpSQLite.Fill(dscaStatusHeader)
                    cmdSQLite = Nothing
                    connSQLite.Close()
                Catch errSQLite As SQLiteException
                    ' The SQLite handler shows the provider's own message directly; there is no
                    ' lookup by error number as there is for SQL Server.
                    MessageBox.Show("Status Header - " & errSQLite.Message, _
                                    "Load Status Header")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(errSQLite)
                    End If
                    ErrorDatabase.LogException(errSQLite)
                    Exit Function
                Catch err As Exception
                    Throw (err)
                Finally
                    connSQLite.Close()
                End Try
            ' With no recognized type nothing is queried, and the empty DataSet created above is
            ' returned without any table.
            Case Else     ' Error: Missing Registry Key.
                MessageBox.Show("Please check configuration.")
        End Select

        Return dscaStatusHeader
    End Function

    ''' <summary>
    ''' Deletes the rows whose job number, CR number and user ID all match. The row count from
    ''' ExecuteNonQuery is discarded, so deleting a row that does not exist is not reported.
    ''' Provider errors are handled as in LoadProxy: SQL Server and SQLite errors are shown and
    ''' logged, MySQL errors are only logged, and none of them reaches the caller.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IStatusHeader.Delete
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connMySQL As New MySqlConnection(strConnString)
                Dim cmdMySQL As New MySqlCommand
                Try
                    connMySQL.Open()
                    With cmdMySQL
                        .Connection = connMySQL
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_STATUS_HEADER " & _
                                       "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number " & _
                                               "AND User_ID = ?User_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        ' The number of affected rows returned here is ignored.
                        .ExecuteNonQuery()
                    End With
                    cmdMySQL = Nothing
                    connMySQL.Close()
                Catch errMySQL As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(errMySQL)
                    End If
                    ErrorDatabase.LogException(errMySQL)
                    ' Ends the Sub quietly, so the caller gets no sign that the delete failed;
                    ' only the log records it.
                    Exit Sub
                Catch err As Exception
                    Throw (err)
                Finally
                    connMySQL.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connSQL As New SqlConnection(strConnString)
                Dim cmdSQL As New SqlCommand
                Try
                    connSQL.Open()
                    With cmdSQL
                        .Connection = connSQL
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_STATUS_HEADER " & _
                                       "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number " & _
                                               "AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    cmdSQL = Nothing
                    connSQL.Close()
                Catch errSQL As SqlException
                    mstrErrorMessage = ""

                    ' Same lookup by error number as in LoadProxy, with "Delete Status Header" as
                    ' the caption.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", errSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Status Header - Database SQL General Error.  Error has been logged.", _
                                        "Delete Status Header")
                    Else
                        MessageBox.Show("Status Header - " & mstrErrorMessage, _
                                        "Delete Status Header")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(errSQL)
                    End If
                    ErrorDatabase.LogException(errSQL)
                    Exit Sub
                Catch err As Exception
                    Throw (err)
                Finally
                    connSQL.Close()
                End Try
            ' SQLite errors are shown with the provider message and logged, and then the Sub
            ' returns normally.
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connSQLite As New SQLiteConnection(strConnString)
                Dim cmdSQLite As New SQLiteCommand
                Try
                    connSQLite.Open()
                    With cmdSQLite
                        .Connection = connSQLite
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_STATUS_HEADER " & _
                                       "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number " & _
                                               "AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    cmdSQLite = Nothing
                    connSQLite.Close()
                Catch errSQLite As SQLiteException
                    MessageBox.Show("Status Header - " & errSQLite.Message, _
                                    "Delete Status Header")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(errSQLite)
                    End If
                    ErrorDatabase.LogException(errSQLite)
                    Exit Sub
                Catch err As Exception
                    Throw (err)
                Finally
                    connSQLite.Close()
                End Try
            ' No provider is configured, so only a message box appears and nothing is deleted.
            Case Else     ' Error: Missing Registry Key.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
    ''' <summary>
    ''' Deletes the same rows inside the caller's MySQL transaction. The command borrows
    ''' tr.Connection, so the caller must already have opened it, and nothing here opens, closes,
    ''' commits or rolls back. No CommandTimeout is set, so the provider's default applies instead
    ''' of the 120 seconds used when this class owns the connection.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As MySqlTransaction, _
                      ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IStatusHeader.Delete
        Dim cmdMySQL As New MySqlCommand

        Try
            With cmdMySQL
                ' The command runs on the caller's connection and is enlisted in tr, so the delete
                ' commits or rolls back together with the caller's other work.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_STATUS_HEADER " & _
                               "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number " & _
                                       "AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmdMySQL = Nothing
        Catch errMySQL As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(errMySQL)
            End If
            ErrorDatabase.LogException(errMySQL)
            ' The bare Throw passes the same MySqlException on with its original stack trace.
            ' Unlike the Delete that opens its own connection, this form does not swallow the
            ' failure.
            Throw
        Catch err As Exception
            Throw (err)
        End Try
    End Sub
    ''' <summary>
    ''' SQL Server form of the transactional delete. Like the MySQL form, it only logs before
    ''' rethrowing and shows no message box.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As SqlTransaction, _
                      ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IStatusHeader.Delete
        Dim cmdSQL As New SqlCommand

        Try
            With cmdSQL
                .Connection = tr.Connection
                ' Enlisting the command is required here: SqlClient refuses to run a command on a
                ' connection that has a pending local transaction unless the command's Transaction
                ' property is set to that transaction.
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_STATUS_HEADER " & _
                               "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number " & _
                                       "AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmdSQL = Nothing
        Catch errSQL As SqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(errSQL)
            End If
            ErrorDatabase.LogException(errSQL)
            ' Every caller shows the error and rolls back its transaction.
            Throw
        Catch err As Exception
            Throw (err)
        End Try
    End Sub
    ''' <summary>
    ''' SQLite form of the transactional delete: the same statement with @ parameters, logged and
    ''' rethrown without a message box.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As SQLiteTransaction, _
                      ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IStatusHeader.Delete
        Dim cmdSQLite As New SQLiteCommand

        Try
            With cmdSQLite
                ' tr.Connection is used as given; the caller owns opening and closing it.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_STATUS_HEADER " & _
                               "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number " & _
                                       "AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmdSQLite = Nothing
        Catch errSQLite As SQLiteException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(errSQLite)
            End If
            ErrorDatabase.LogException(errSQLite)
            ' Every caller shows the error and rolls back its transaction.
            Throw
        Catch err As Exception
            Throw (err)
        End Try
    End Sub
    ''' <summary>
    ''' Fetches one status header by its three key values. With no matching row or an unrecognized
    ''' database type, the returned structure is new and unfilled. After a caught provider
    ''' exception, Exit Function returns the default value of structStatusHeader instead of the
    ''' local one.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structStatusHeader Implements IStatusHeader.Load
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dscaStatusHeader As New DataSet
        Dim structStatusHeader As New structStatusHeader

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connMySQL As New MySqlConnection(strConnString)
                Dim cmdMySQL As New MySqlCommand
                Dim adpMySQL As New MySqlDataAdapter(cmdMySQL)
                Try
                    connMySQL.Open()
                    With cmdMySQL
                        .Connection = connMySQL
                        .CommandTimeout = 120
                        ' If several rows share these three values, only the first row that Fill
                        ' returns is used below.
                        .CommandText = "SELECT * FROM TTEC_TED_STATUS_HEADER " & _
                                       "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number " & _
                                       "AND User_ID = ?User_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    adpMySQL.Fill(dscaStatusHeader)
                    cmdMySQL = Nothing
                    connMySQL.Close()
                Catch errMySQL As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(errMySQL)
                    End If
                    ErrorDatabase.LogException(errMySQL)
                    ' Skips the row mapping below and returns the function's default value rather
                    ' than the local structure.
                    Exit Function
                Catch err As Exception
                    Throw (err)
                Finally
                    connMySQL.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connSQL As New SqlConnection(strConnString)
                Dim cmdSQL As New SqlCommand
                Dim adpSQL As New SqlDataAdapter(cmdSQL)
                Try
                    connSQL.Open()
                    With cmdSQL
                        .Connection = connSQL
                        .CommandTimeout = 120
                        ' Same NOLOCK read as in LoadProxy, narrowed here by job number as well.
                        .CommandText = "SELECT * FROM TTEC_TED_STATUS_HEADER WITH(NOLOCK) " & _
                                       "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & _
                                       "AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    adpSQL.Fill(dscaStatusHeader)
                    cmdSQL = Nothing
                    connSQL.Close()
                Catch errSQL As SqlException
                    mstrErrorMessage = ""

                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", errSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Status Header - Database SQL General Error.  Error has been logged.", _
                                        "Load Status Header")
                    Else
                        MessageBox.Show("Status Header - " & mstrErrorMessage, _
                                        "Load Status Header")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(errSQL)
                    End If
                    ErrorDatabase.LogException(errSQL)
                    ' The user has seen the message; the function's default value is returned.
                    Exit Function
                Catch err As Exception
                    Throw (err)
                Finally
                    connSQL.Close()
                End Try
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connSQLite As New SQLiteConnection(strConnString)
                Dim cmdSQLite As New SQLiteCommand
                Dim adpSQLite As New SQLiteDataAdapter(cmdSQLite)
                Try
                    connSQLite.Open()
                    With cmdSQLite
                        .Connection = connSQLite
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_STATUS_HEADER " & _
                                       "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & _
                                       "AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    adpSQLite.Fill(dscaStatusHeader)
                    cmdSQLite = Nothing
                    connSQLite.Close()
                Catch errSQLite As SQLiteException
                    ' The SQLite message is shown and logged, and then the function returns its
                    ' default value.
                    MessageBox.Show("Status Header - " & errSQLite.Message, _
                                    "Load Status Header")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(errSQLite)
                    End If
                    ErrorDatabase.LogException(errSQLite)
                    Exit Function
                Catch err As Exception
                    Throw (err)
                Finally
                    connSQLite.Close()
                End Try
            ' Nothing is queried, so the DataSet has no tables, and the guard below keeps
            ' Tables(0) from being read.
            Case Else     ' Error: Missing Registry Key.
                MessageBox.Show("Please check configuration.")
        End Select

        ' Tables.Count is checked first because the Case Else path leaves the DataSet without any
        ' table, whereas a successful Fill always adds one, possibly empty.
        If dscaStatusHeader.Tables.Count > 0 AndAlso dscaStatusHeader.Tables(0).Rows.Count > 0 Then
            With dscaStatusHeader.Tables(0).Rows(0)
                ' Convert.ToString turns a DBNull column into an empty string, so null text
                ' columns come back as "" rather than Nothing.
                structStatusHeader.JobNumber = Convert.ToString(.Item("Job_Number"))
                structStatusHeader.CRNumber = Convert.ToString(.Item("CR_Number"))
                structStatusHeader.UserID = Convert.ToString(.Item("User_ID"))
                structStatusHeader.StatusType = Convert.ToString(.Item("Status_Type"))
                structStatusHeader.PermitNumber = Convert.ToString(.Item("Permit_Number"))
                ' A NULL Complete_Indicator reads as False, because Convert.ToBoolean would throw
                ' on DBNull. Otherwise Convert.ToBoolean maps the 1 or 0 that Save and Update
                ' write to True or False.
                If IsDBNull(.Item("Complete_Indicator")) Then
                    structStatusHeader.CompleteIndicator = False
                Else
                    structStatusHeader.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                structStatusHeader.TaskID = Convert.ToString(.Item("Task_ID"))
                ' A NULL time stamp becomes CalnoRixConstant.MinDate, because Convert.ToDateTime
                ' would fail on DBNull.
                If IsDBNull(.Item("Time_Stamp")) Then
                    structStatusHeader.TimeStamp = CalnoRixConstant.MinDate
                Else
                    structStatusHeader.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        ' Drops only the local reference; the returned structure no longer depends on the DataSet.
        dscaStatusHeader = Nothing

        Return structStatusHeader
    End Function
    ''' <summary>
    ''' Reads one status header inside the caller's MySQL transaction, so it sees rows that the same
    ''' transaction has written but not yet committed. A MySqlException is logged and not rethrown;
    ''' the caller gets the default structStatusHeader and no exception.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As MySqlTransaction, _
                         ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structStatusHeader Implements IStatusHeader.Load
        Dim cmdMySQL As New MySqlCommand
        Dim adp As New MySqlDataAdapter(cmdMySQL)
        Dim dscaStatusHeader As New DataSet
        Dim structStatusHeader As New structStatusHeader

        Try
            With cmdMySQL
                ' No CommandTimeout is set here, so the provider default applies.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_STATUS_HEADER " & _
                               "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number " & _
                                   "AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
            End With
            ' Fill finds the caller's connection open and leaves it open.
            adp.Fill(dscaStatusHeader)
            cmdMySQL = Nothing
        Catch errMySQL As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(errMySQL)
            End If
            ErrorDatabase.LogException(errMySQL)
            Exit Function    '' Don't throw
        Catch err As Exception
            Throw (err)
        End Try

        ' Tables(0) is read without a count check. This line is reached only after Fill returned
        ' normally, and Fill adds a table even when no row matches.
        If dscaStatusHeader.Tables(0).Rows.Count > 0 Then
            With dscaStatusHeader.Tables(0).Rows(0)
                structStatusHeader.JobNumber = Convert.ToString(.Item("Job_Number"))
                structStatusHeader.CRNumber = Convert.ToString(.Item("CR_Number"))
                structStatusHeader.UserID = Convert.ToString(.Item("User_ID"))
                structStatusHeader.StatusType = Convert.ToString(.Item("Status_Type"))
                structStatusHeader.PermitNumber = Convert.ToString(.Item("Permit_Number"))
                If IsDBNull(.Item("Complete_Indicator")) Then
                    structStatusHeader.CompleteIndicator = False
                Else
                    structStatusHeader.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                structStatusHeader.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    structStatusHeader.TimeStamp = CalnoRixConstant.MinDate
                Else
                    structStatusHeader.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        dscaStatusHeader = Nothing

        Return structStatusHeader
    End Function
    ''' <summary>
    ''' SQL Server form of the transactional read. It still uses WITH(NOLOCK). On a SqlException it
    ''' shows and logs the error, then returns the default structStatusHeader without rethrowing.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As SqlTransaction, _
                         ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structStatusHeader Implements IStatusHeader.Load
        Dim cmdSQL As New SqlCommand
        Dim adp As New SqlDataAdapter(cmdSQL)
        Dim dscaStatusHeader As New DataSet
        Dim structStatusHeader As New structStatusHeader

        Try
            With cmdSQL
                .Connection = tr.Connection
                .Transaction = tr
                ' Inside the caller's transaction the command already sees that transaction's own
                ' changes; NOLOCK also lets it read other sessions' uncommitted rows without
                ' waiting for their locks.
                .CommandText = "SELECT * FROM TTEC_TED_STATUS_HEADER WITH(NOLOCK) " & _
                               "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & _
                                   "AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            adp.Fill(dscaStatusHeader)
            cmdSQL = Nothing
        Catch errSQL As SqlException
            mstrErrorMessage = ""

            ' Message lookup as in the other SQL Server handlers, captioned "Load Status Header".
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", errSQL.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Status Header - Database SQL General Error.  Error has been logged.", _
                                "Load Status Header")
            Else
                MessageBox.Show("Status Header - " & mstrErrorMessage, _
                                "Load Status Header")
            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(errSQL)
            End If
            ErrorDatabase.LogException(errSQL)
            Exit Function    '' Don't throw
        Catch err As Exception
            Throw (err)
        End Try

        ' Same mapping as the Load that opens its own connection: DBNull text becomes "", a NULL
        ' indicator becomes False and a NULL time stamp becomes CalnoRixConstant.MinDate.
        If dscaStatusHeader.Tables(0).Rows.Count > 0 Then
            With dscaStatusHeader.Tables(0).Rows(0)
                structStatusHeader.JobNumber = Convert.ToString(.Item("Job_Number"))
                structStatusHeader.CRNumber = Convert.ToString(.Item("CR_Number"))
                structStatusHeader.UserID = Convert.ToString(.Item("User_ID"))
                structStatusHeader.StatusType = Convert.ToString(.Item("Status_Type"))
                structStatusHeader.PermitNumber = Convert.ToString(.Item("Permit_Number"))
                If IsDBNull(.Item("Complete_Indicator")) Then
                    structStatusHeader.CompleteIndicator = False
                Else
                    structStatusHeader.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                structStatusHeader.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    structStatusHeader.TimeStamp = CalnoRixConstant.MinDate
                Else
                    structStatusHeader.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        dscaStatusHeader = Nothing

        Return structStatusHeader
    End Function
    ''' <summary>
    ''' SQLite form of the transactional read: it shows the provider message, logs it, and returns
    ''' the default structStatusHeader instead of throwing.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As SQLiteTransaction, _
                         ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structStatusHeader Implements IStatusHeader.Load
        Dim cmdSQLite As New SQLiteCommand
        Dim adp As New SQLiteDataAdapter(cmdSQLite)
        Dim dscaStatusHeader As New DataSet
        Dim structStatusHeader As New structStatusHeader

        Try
            With cmdSQLite
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_STATUS_HEADER " & _
                               "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & _
                                   "AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            adp.Fill(dscaStatusHeader)
            cmdSQLite = Nothing
        Catch errSQLite As SQLiteException
            MessageBox.Show("Status Header - " & errSQLite.Message, _
                            "Load Status Header")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(errSQLite)
            End If
            ErrorDatabase.LogException(errSQLite)
            Exit Function
        Catch err As Exception
            Throw (err)
        End Try

        ' As in the other transactional reads, Fill has returned normally by this point, so the
        ' table exists.
        If dscaStatusHeader.Tables(0).Rows.Count > 0 Then
            With dscaStatusHeader.Tables(0).Rows(0)
                structStatusHeader.JobNumber = Convert.ToString(.Item("Job_Number"))
                structStatusHeader.CRNumber = Convert.ToString(.Item("CR_Number"))
                structStatusHeader.UserID = Convert.ToString(.Item("User_ID"))
                structStatusHeader.StatusType = Convert.ToString(.Item("Status_Type"))
                structStatusHeader.PermitNumber = Convert.ToString(.Item("Permit_Number"))
                If IsDBNull(.Item("Complete_Indicator")) Then
                    structStatusHeader.CompleteIndicator = False
                Else
                    structStatusHeader.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                structStatusHeader.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    structStatusHeader.TimeStamp = CalnoRixConstant.MinDate
                Else
                    structStatusHeader.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        dscaStatusHeader = Nothing

        Return structStatusHeader
    End Function
    ''' <summary>
    ''' Inserts one new status header. The structure's values are first assigned through the
    ''' properties, so each passes the same checks as a direct assignment. A rejected value is
    ''' recorded in mobjBusErr and the property keeps what it held before, and that older value then
    ''' goes into the insert. Provider errors are shown or logged as in LoadProxy and are not
    ''' rethrown.
    ''' </summary>
    Public Sub Save(ByVal sStatusHeader As structStatusHeader) Implements IStatusHeader.Save
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        ' Each assignment runs the matching setter. For example, a structure whose CRNumber is 25
        ' characters long adds a "CR Number" error and leaves CRNumber at its previous value.
        With sStatusHeader
            JobNumber = .JobNumber
            CRNumber = .CRNumber
            UserID = .UserID
            StatusType = .StatusType
            PermitNumber = .PermitNumber
            CompleteIndicator = .CompleteIndicator
            TaskID = .TaskID
            TimeStamp = .TimeStamp
        End With

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connMySQL As New MySqlConnection(strConnString)
                Dim cmdMySQL As New MySqlCommand
                Try
                    connMySQL.Open()
                    With cmdMySQL
                        .Connection = connMySQL
                        .CommandTimeout = 120
                        ' All eight columns are filled from the properties. A second Save with the
                        ' same key values issues another insert, and whether it succeeds depends
                        ' on the table's constraints.
                        .CommandText = "INSERT INTO TTEC_TED_STATUS_HEADER " & _
                                       "( Job_Number, CR_Number, User_ID, Status_Type, Permit_Number, Complete_Indicator, Task_ID, Time_Stamp) " & _
                                       "VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Status_Type, ?Permit_Number, " & _
                                                "?Complete_Indicator, ?Task_ID, ?Time_Stamp)"
                        .Parameters.Add("?Job_Number", JobNumber)
                        .Parameters.Add("?CR_Number", CRNumber)
                        .Parameters.Add("?User_ID", UserID)
                        .Parameters.Add("?Status_Type", StatusType)
                        .Parameters.Add("?Permit_Number", PermitNumber)
                        ' The Boolean is sent as the integer 1 or 0, so all three providers write
                        ' the same column value and Load's Convert.ToBoolean reads it back.
                        If CompleteIndicator Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)
                        ' The current local time is written, not TimeStamp, so the insert ignores
                        ' the structure's TimeStamp.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    cmdMySQL = Nothing
                    connMySQL.Close()
                Catch errMySQL As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(errMySQL)
                    End If
                    ErrorDatabase.LogException(errMySQL)
                    ' Exit Sub inside Catch still runs Finally, so the connection is closed.
                    Exit Sub
                Catch err As Exception
                    Throw (err)
                Finally
                    connMySQL.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connSQL As New SqlConnection(strConnString)
                Dim cmdSQL As New SqlCommand
                Try
                    connSQL.Open()
                    With cmdSQL
                        .Connection = connSQL
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_TED_STATUS_HEADER " & _
                                       "( Job_Number, CR_Number, User_ID, Status_Type, Permit_Number, Complete_Indicator, Task_ID, Time_Stamp) " & _
                                       "VALUES ( @Job_Number, @CR_Number, @User_ID, @Status_Type, @Permit_Number, " & _
                                                "@Complete_Indicator, @Task_ID, @Time_Stamp)"
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Status_Type", StatusType)
                        .Parameters.AddWithValue("@Permit_Number", PermitNumber)
                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    cmdSQL = Nothing
                    connSQL.Close()
                Catch errSQL As SqlException
                    mstrErrorMessage = ""

                    ' Same lookup by error number, captioned "Save Status Header".
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", errSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Status Header - Database SQL General Error.  Error has been logged.", _
                                        "Save Status Header")
                    Else
                        MessageBox.Show("Status Header - " & mstrErrorMessage, _
                                        "Save Status Header")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(errSQL)
                    End If
                    ErrorDatabase.LogException(errSQL)
                    Exit Sub
                Catch err As Exception
                    Throw (err)
                Finally
                    connSQL.Close()
                End Try
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connSQLite As New SQLiteConnection(strConnString)
                Dim cmdSQLite As New SQLiteCommand
                Try
                    connSQLite.Open()
                    With cmdSQLite
                        .Connection = connSQLite
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_TED_STATUS_HEADER " & _
                                       "( Job_Number, CR_Number, User_ID, Status_Type, Permit_Number, Complete_Indicator, Task_ID, Time_Stamp) " & _
                                       "VALUES ( @Job_Number, @CR_Number, @User_ID, @Status_Type, @Permit_Number, " & _
                                                "@Complete_Indicator, @Task_ID, @Time_Stamp)"
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Status_Type", StatusType)
                        .Parameters.AddWithValue("@Permit_Number", PermitNumber)
                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    cmdSQLite = Nothing
                    connSQLite.Close()
                Catch errSQLite As SQLiteException
                    ' The error is shown and logged, and then the Sub returns normally; the caller
                    ' sees no exception.
                    MessageBox.Show("Status Header - " & errSQLite.Message, _
                                    "Save Status Header")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(errSQLite)
                    End If
                    ErrorDatabase.LogException(errSQLite)
                    Exit Sub
                Catch err As Exception
                    Throw (err)
                Finally
                    connSQLite.Close()
                End Try
            ' Nothing is inserted, though the properties have already been set and validated
            ' above.
            Case Else     ' Error: Missing Registry Key.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
    ''' <summary>
    ''' Insert inside the caller's MySQL transaction. The properties are set and validated first,
    ''' exactly as in Save. A MySqlException is logged without a message box and rethrown, so the
    ''' caller decides what happens to the transaction.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Save(ByVal tr As MySqlTransaction, ByVal sStatusHeader As structStatusHeader) Implements IStatusHeader.Save
        Dim cmdMySQL As New MySqlCommand

        With sStatusHeader
            JobNumber = .JobNumber
            CRNumber = .CRNumber
            UserID = .UserID
            StatusType = .StatusType
            PermitNumber = .PermitNumber
            CompleteIndicator = .CompleteIndicator
            TaskID = .TaskID
            TimeStamp = .TimeStamp
        End With

        Try
            With cmdMySQL
                ' Uses the caller's connection and enlists in tr; no timeout is set.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_STATUS_HEADER " & _
                               "( Job_Number, CR_Number, User_ID, Status_Type, Permit_Number, Complete_Indicator, Task_ID, Time_Stamp) " & _
                               "VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Status_Type, ?Permit_Number, " & _
                                        "?Complete_Indicator, ?Task_ID, ?Time_Stamp)"
                .Parameters.Add("?Job_Number", JobNumber)
                .Parameters.Add("?CR_Number", CRNumber)
                .Parameters.Add("?User_ID", UserID)
                .Parameters.Add("?Status_Type", StatusType)
                .Parameters.Add("?Permit_Number", PermitNumber)
                If CompleteIndicator Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                ' As in Save, Time_Stamp gets Date.Now rather than the TimeStamp property.
                .Parameters.Add("?Time_Stamp", Date.Now)
                .ExecuteNonQuery()
            End With
            cmdMySQL = Nothing
        Catch errMySQL As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(errMySQL)
            End If
            ErrorDatabase.LogException(errMySQL)
            Throw
        Catch err As Exception
            Throw (err)
        End Try
    End Sub
    ''' <summary>
    ''' The same insert as Save, inside the caller's SQL Server transaction. A caught error is logged
    ''' and rethrown, and the transaction is left to the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Save(ByVal tr As SqlTransaction, ByVal sStatusHeader As structStatusHeader) Implements IStatusHeader.Save
        Dim cmdSQL As New SqlCommand

        ' Assigns and validates the structure's values as Save does; validation errors land in
        ' mobjBusErr rather than in an exception.
        With sStatusHeader
            JobNumber = .JobNumber
            CRNumber = .CRNumber
            UserID = .UserID
            StatusType = .StatusType
            PermitNumber = .PermitNumber
            CompleteIndicator = .CompleteIndicator
            TaskID = .TaskID
            TimeStamp = .TimeStamp
        End With

        Try
            With cmdSQL
                ' The caller's connection and transaction carry the insert, so it becomes
                ' permanent only if the caller commits tr.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_STATUS_HEADER " & _
                               "( Job_Number, CR_Number, User_ID, Status_Type, Permit_Number, Complete_Indicator, Task_ID, Time_Stamp) " & _
                               "VALUES ( @Job_Number, @CR_Number, @User_ID, @Status_Type, @Permit_Number, " & _
                                        "@Complete_Indicator, @Task_ID, @Time_Stamp)"
                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Status_Type", StatusType)
                .Parameters.AddWithValue("@Permit_Number", PermitNumber)
                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .ExecuteNonQuery()
            End With
            cmdSQL = Nothing
        Catch errSQL As SqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(errSQL)
            End If
            ErrorDatabase.LogException(errSQL)
            ' Every caller shows the error and rolls back its transaction.
            Throw
        Catch err As Exception
            Throw (err)
        End Try
    End Sub
    ''' <summary>
    ''' SQLite form of the transactional insert: the same validation and statement, and a
    ''' SQLiteException is logged and rethrown without a message box.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Save(ByVal tr As SQLiteTransaction, ByVal sStatusHeader As structStatusHeader) Implements IStatusHeader.Save
        Dim cmdSQLite As New SQLiteCommand

        With sStatusHeader
            JobNumber = .JobNumber
            CRNumber = .CRNumber
            UserID = .UserID
            StatusType = .StatusType
            PermitNumber = .PermitNumber
            CompleteIndicator = .CompleteIndicator
            TaskID = .TaskID
            TimeStamp = .TimeStamp
        End With

        Try
            With cmdSQLite
                ' The caller must have opened tr.Connection; it is neither opened nor closed here.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_STATUS_HEADER " & _
                               "( Job_Number, CR_Number, User_ID, Status_Type, Permit_Number, Complete_Indicator, Task_ID, Time_Stamp) " & _
                               "VALUES ( @Job_Number, @CR_Number, @User_ID, @Status_Type, @Permit_Number, " & _
                                        "@Complete_Indicator, @Task_ID, @Time_Stamp)"
                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Status_Type", StatusType)
                .Parameters.AddWithValue("@Permit_Number", PermitNumber)
                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                ' Time_Stamp again takes the moment of the call.
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .ExecuteNonQuery()
            End With
            cmdSQLite = Nothing
        Catch errSQLite As SQLiteException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(errSQLite)
            End If
            ErrorDatabase.LogException(errSQLite)
            Throw
        Catch err As Exception
            Throw (err)
        End Try
    End Sub
    ''' <summary>
    ''' Updates the non-key columns of the row selected by strJobNumber, strCRNumber and strUserID.
    ''' The structure's JobNumber, CRNumber and UserID are validated but never written, and the
    ''' ByRef arguments are only read. For example, with strJobNumber "J1" and
    ''' sStatusHeader.JobNumber "J2", the J1 row is updated and keeps Job_Number "J1".
    ''' </summary>
    Public Sub Update(ByVal sStatusHeader As structStatusHeader, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements IStatusHeader.Update
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        With sStatusHeader
            JobNumber = .JobNumber
            CRNumber = .CRNumber
            UserID = .UserID
            StatusType = .StatusType
            PermitNumber = .PermitNumber
            CompleteIndicator = .CompleteIndicator
            TaskID = .TaskID
            TimeStamp = .TimeStamp
        End With

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connMySQL As New MySqlConnection(strConnString)
                Dim cmdMySQL As New MySqlCommand
                Try
                    connMySQL.Open()
                    With cmdMySQL
                        .Connection = connMySQL
                        .CommandTimeout = 120
                        ' Only Status_Type, Permit_Number, Complete_Indicator, Task_ID and
                        ' Time_Stamp change. If no row matches the three keys, nothing is updated
                        ' and nothing is reported.
                        .CommandText = "UPDATE TTEC_TED_STATUS_HEADER SET " & _
                                       "Status_Type = ?Status_Type, " & _
                                       "Permit_Number = ?Permit_Number, " & _
                                       "Complete_Indicator = ?Complete_Indicator, " & _
                                       "Task_ID = ?Task_ID, " & _
                                       "Time_Stamp = ?Time_Stamp " & _
                                       "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number " & _
                                       "AND User_ID = ?User_ID)"
                        .Parameters.Add("?Status_Type", StatusType)
                        .Parameters.Add("?Permit_Number", PermitNumber)
                        If CompleteIndicator Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)
                        ' Time_Stamp records when this update ran, overwriting the time written by
                        ' the insert.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        ' The key values come from the ByRef arguments, not from the properties
                        ' just set.
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    cmdMySQL = Nothing
                    connMySQL.Close()
                Catch errMySQL As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(errMySQL)
                    End If
                    ErrorDatabase.LogException(errMySQL)
                    ' MySQL failures are only logged; the caller continues as if the update had
                    ' run.
                    Exit Sub
                Catch err As Exception
                    Throw (err)
                Finally
                    connMySQL.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connSQL As New SqlConnection(strConnString)
                Dim cmdSQL As New SqlCommand
                Try
                    connSQL.Open()
                    With cmdSQL
                        .Connection = connSQL
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_TED_STATUS_HEADER SET " & _
                                       "Status_Type = @Status_Type, " & _
                                       "Permit_Number = @Permit_Number, " & _
                                       "Complete_Indicator = @Complete_Indicator, " & _
                                       "Task_ID = @Task_ID, " & _
                                       "Time_Stamp = @Time_Stamp " & _
                                       "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & _
                                       "AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Status_Type", StatusType)
                        .Parameters.AddWithValue("@Permit_Number", PermitNumber)
                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    cmdSQL = Nothing
                    connSQL.Close()
                Catch errSQL As SqlException
                    mstrErrorMessage = ""

                    ' Lookup by error number, captioned "Update Status Header".
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", errSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Status Header - Database SQL General Error.  Error has been logged.", _
                                        "Update Status Header")
                    Else
                        MessageBox.Show("Status Header - " & mstrErrorMessage, _
                                        "Update Status Header")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(errSQL)
                    End If
                    ErrorDatabase.LogException(errSQL)
                    Exit Sub
                Catch err As Exception
                    Throw (err)
                Finally
                    connSQL.Close()
                End Try
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connSQLite As New SQLiteConnection(strConnString)
                Dim cmdSQLite As New SQLiteCommand
                Try
                    connSQLite.Open()
                    With cmdSQLite
                        .Connection = connSQLite
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_TED_STATUS_HEADER SET " & _
                                       "Status_Type = @Status_Type, " & _
                                       "Permit_Number = @Permit_Number, " & _
                                       "Complete_Indicator = @Complete_Indicator, " & _
                                       "Task_ID = @Task_ID, " & _
                                       "Time_Stamp = @Time_Stamp " & _
                                       "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & _
                                       "AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Status_Type", StatusType)
                        .Parameters.AddWithValue("@Permit_Number", PermitNumber)
                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    cmdSQLite = Nothing
                    connSQLite.Close()
                Catch errSQLite As SQLiteException
                    MessageBox.Show("Status Header - " & errSQLite.Message, _
                                    "Update Status Header")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(errSQLite)
                    End If
                    ErrorDatabase.LogException(errSQLite)
                    Exit Sub
                Catch err As Exception
                    Throw (err)
                Finally
                    connSQLite.Close()
                End Try
            ' Nothing is updated, though the properties have already been set from the structure.
            Case Else     ' Error: Missing Registry Key.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
    ''' <summary>
    ''' Update inside the caller's MySQL transaction, with the same columns and key handling as
    ''' Update. A MySqlException is logged without a message box and rethrown.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As MySqlTransaction, ByVal sStatusHeader As structStatusHeader, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements IStatusHeader.Update
        Dim cmdMySQL As New MySqlCommand

        With sStatusHeader
            JobNumber = .JobNumber
            CRNumber = .CRNumber
            UserID = .UserID
            StatusType = .StatusType
            PermitNumber = .PermitNumber
            CompleteIndicator = .CompleteIndicator
            TaskID = .TaskID
            TimeStamp = .TimeStamp
        End With

        Try
            With cmdMySQL
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_STATUS_HEADER SET " & _
                               "Status_Type = ?Status_Type, " & _
                               "Permit_Number = ?Permit_Number, " & _
                               "Complete_Indicator = ?Complete_Indicator, " & _
                               "Task_ID = ?Task_ID, " & _
                               "Time_Stamp = ?Time_Stamp " & _
                               "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number " & _
                               "AND User_ID = ?User_ID)"
                .Parameters.Add("?Status_Type", StatusType)
                .Parameters.Add("?Permit_Number", PermitNumber)
                If CompleteIndicator Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                ' Time_Stamp is set to the time of this call, as in Update.
                .Parameters.Add("?Time_Stamp", Date.Now)
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmdMySQL = Nothing
        Catch errMySQL As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(errMySQL)
            End If
            ErrorDatabase.LogException(errMySQL)
            ' Rethrows, so the caller, which owns tr, can roll it back.
            Throw
        Catch err As Exception
            Throw (err)
        End Try
    End Sub
    ''' <summary>
    ''' The same update as Update, inside the caller's SQL Server transaction. A caught error is
    ''' shown, logged and rethrown.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As SqlTransaction, ByVal sStatusHeader As structStatusHeader, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements IStatusHeader.Update
        Dim cmdSQL As New SqlCommand

        ' Setting the properties validates the structure first, as in Update; the key arguments
        ' are used only in the WHERE clause.
        With sStatusHeader
            JobNumber = .JobNumber
            CRNumber = .CRNumber
            UserID = .UserID
            StatusType = .StatusType
            PermitNumber = .PermitNumber
            CompleteIndicator = .CompleteIndicator
            TaskID = .TaskID
            TimeStamp = .TimeStamp
        End With

        Try
            With cmdSQL
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_STATUS_HEADER SET " & _
                               "Status_Type = @Status_Type, " & _
                               "Permit_Number = @Permit_Number, " & _
                               "Complete_Indicator = @Complete_Indicator, " & _
                               "Task_ID = @Task_ID, " & _
                               "Time_Stamp = @Time_Stamp " & _
                               "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & _
                               "AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Status_Type", StatusType)
                .Parameters.AddWithValue("@Permit_Number", PermitNumber)
                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmdSQL = Nothing
        Catch errSQL As SqlException
            ' Unlike the SQL Server transactional Save and Delete, this handler shows a message
            ' before logging and rethrowing, so the user sees the error here and the caller still
            ' receives the exception.
            mstrErrorMessage = ""

            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", errSQL.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Status Header - Database SQL General Error.  Error has been logged.", _
                                "Update Status Header")
            Else
                MessageBox.Show("Status Header - " & mstrErrorMessage, _
                                "Update Status Header")
            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(errSQL)
            End If
            ErrorDatabase.LogException(errSQL)
            Throw
        Catch err As Exception
            Throw (err)
        End Try
    End Sub
    ''' <summary>
    ''' SQLite form of the transactional update. Like the SQL Server form, it shows the error to the
    ''' user before logging and rethrowing; the SQLite transactional Save and Delete rethrow without
    ''' showing anything.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As SQLiteTransaction, ByVal sStatusHeader As structStatusHeader, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements IStatusHeader.Update
        Dim cmdSQLite As New SQLiteCommand

        With sStatusHeader
            JobNumber = .JobNumber
            CRNumber = .CRNumber
            UserID = .UserID
            StatusType = .StatusType
            PermitNumber = .PermitNumber
            CompleteIndicator = .CompleteIndicator
            TaskID = .TaskID
            TimeStamp = .TimeStamp
        End With

        Try
            With cmdSQLite
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_STATUS_HEADER SET " & _
                               "Status_Type = @Status_Type, " & _
                               "Permit_Number = @Permit_Number, " & _
                               "Complete_Indicator = @Complete_Indicator, " & _
                               "Task_ID = @Task_ID, " & _
                               "Time_Stamp = @Time_Stamp " & _
                               "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & _
                               "AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Status_Type", StatusType)
                .Parameters.AddWithValue("@Permit_Number", PermitNumber)
                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmdSQLite = Nothing
        Catch errSQLite As SQLiteException
            ' The provider message is shown before the error is logged and rethrown.
            MessageBox.Show("Status Header - " & errSQLite.Message, _
                            "Update Status Header")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(errSQLite)
            End If
            ErrorDatabase.LogException(errSQLite)
            Throw
        Catch err As Exception
            Throw (err)
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Returns whatever Validation.GetBusinessRules produces for this instance; the method adds
    ''' nothing of its own.
    ''' </summary>
    Public Function GetBusinessRules() As BusinessErrors Implements IBaseInterface.GetBusinessRules

        Return Validation.GetBusinessRules(Me)

    End Function
End Class
