Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports Business.Rules.Base.Validate
Imports Business.Rules.Base.Errors
Imports TradEConnectShared.Errors

Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite

Imports CalnoRix.Utilities
Imports TradEConnectDC

''' <summary>
''' Data access for TTEC_TED_SUPPORTING_DOC_REF rows on MySQL, SQL Server Express or SQLite. A row
''' is identified by four columns: job number, CR number, user ID and sequence number. Each
''' operation comes in two forms. The standalone form opens its own connection. The other form runs
''' on a transaction the caller passed in. The property fields keep the values of the last Save or
''' Update on this instance, and every call on the same instance shares them. Database errors are
''' shown to the user in modal message boxes, so a call blocks until the box is dismissed.
''' </summary>
Public Class SupportingDocRefDC
    Inherits MarshalByRefObject
    Implements ISupportingDocRef

    ''' <summary>
    ''' Holds the looked-up text of the last SQL Server error. It is overwritten on each failure and
    ''' is not returned to callers.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    ''' <summary>
    ''' Collects the messages of values the property setters rejected, keyed by field label.
    ''' </summary>
    Private mobjBusErr As New BusinessErrors
    Private mobjVal As Validation

    ''' <summary>
    ''' The first four fields form the row key used in every WHERE clause.
    ''' </summary>
    Private mstrJobNumber As String
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mintSequenceNumber As Integer
    Private mstrDocumentID As String
    Private mstrFileName As String
    Private mbolCompleteIndicator As Boolean
    Private mstrTaskID As String
    Private mdteTimeStamp As Date

#Region " Public Properties "

    ''' <summary>
    ''' Must be 1 to 12 characters.
    ''' </summary>
    Public Property JobNumber() As String Implements ISupportingDocRef.JobNumber
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            ' A rejected value is not stored. The exception is caught, its message is added to
            ' mobjBusErr under the field's label, and the field keeps its previous value, so the
            ' caller sees no exception. The same pattern is used by every validated setter below.
            Try
                If Value Is Nothing Then Throw New System.ArgumentNullException("Job Number")
                If Value.Length = 0 Then Throw New ZeroLengthException
                If Value.Length > 12 Then Throw New MaximumLengthException(12)

                mstrJobNumber = Value
            Catch myEx As Exception
                mobjBusErr.Add("Job Number", myEx.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Must be 1 to 20 characters.
    ''' </summary>
    Public Property CRNumber() As String Implements ISupportingDocRef.CRNumber
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            Try
                If Value Is Nothing Then Throw New System.ArgumentNullException("CR Number")
                If Value.Length = 0 Then Throw New ZeroLengthException
                If Value.Length > 20 Then Throw New MaximumLengthException(20)

                mstrCRNumber = Value
            Catch myEx As Exception
                mobjBusErr.Add("CR Number", myEx.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Must be 1 to 18 characters.
    ''' </summary>
    Public Property UserID() As String Implements ISupportingDocRef.UserID
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            Try
                If Value Is Nothing Then Throw New System.ArgumentNullException("User ID")
                If Value.Length = 0 Then Throw New ZeroLengthException
                If Value.Length > 18 Then Throw New MaximumLengthException(18)

                mstrUserID = Value
            Catch myEx As Exception
                mobjBusErr.Add("User ID", myEx.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The limit is on the decimal text, minus sign included. 99999 is accepted, but 100000 has six
    ''' characters and is rejected. -9999 is accepted, but -10000 is rejected.
    ''' </summary>
    Public Property SequenceNumber() As Integer Implements ISupportingDocRef.SequenceNumber
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            Try
                If Value.ToString Is Nothing Then Throw New System.ArgumentNullException("Sequence Number")
                If Value.ToString.Length = 0 Then Throw New ZeroLengthException
                If Value.ToString.Length > 5 Then Throw New MaximumLengthException(5)

                mintSequenceNumber = Value
            Catch myEx As Exception
                mobjBusErr.Add("Sequence Number", myEx.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Empty is allowed, and the limit is 35 characters. A Nothing value fails at the Length check
    ''' and is recorded in the same way.
    ''' </summary>
    Public Property DocumentID() As String Implements ISupportingDocRef.DocumentID
        Get
            Return mstrDocumentID
        End Get
        Set(ByVal Value As String)
            Try

                If Value.Length > 35 Then Throw New MaximumLengthException(35)

                mstrDocumentID = Value
            Catch myEx As Exception
                mobjBusErr.Add("Document ID", myEx.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Empty is allowed, and the limit is 70 characters. A Nothing value is recorded as a failure
    ''' in the same way.
    ''' </summary>
    Public Property FileName() As String Implements ISupportingDocRef.FileName
        Get
            Return mstrFileName
        End Get
        Set(ByVal Value As String)
            Try

                If Value.Length > 70 Then Throw New MaximumLengthException(70)

                mstrFileName = Value
            Catch myEx As Exception
                mobjBusErr.Add("File Name", myEx.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' There is no validation. Save and Update store it as 1 or 0.
    ''' </summary>
    Public Property CompleteIndicator() As Boolean Implements ISupportingDocRef.CompleteIndicator
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property

    ''' <summary>
    ''' Empty is allowed, and the limit is 10 characters. A Nothing value is recorded as a failure
    ''' in the same way.
    ''' </summary>
    Public Property TaskID() As String Implements ISupportingDocRef.TaskID
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            Try

                If Value.Length > 10 Then Throw New MaximumLengthException(10)

                mstrTaskID = Value
            Catch myEx As Exception
                mobjBusErr.Add("Task ID", myEx.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Save and Update never write this value. They always store DateTime.Now in Time_Stamp. Load
    ''' fills it from the table.
    ''' </summary>
    Public Property TimeStamp() As Date Implements ISupportingDocRef.TimeStamp
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As Date)
            mdteTimeStamp = Value
        End Set
    End Property

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' The rules are evaluated against this instance as it stands, so call this after the
    ''' properties have been set.
    ''' </summary>
    Public Function GetBusinessRules() As BusinessErrors Implements ISupportingDocRef.GetBusinessRules
        Return Validation.GetBusinessRules(Me)
    End Function

    ''' <summary>
    ''' Returns every row for this CR number and user across all job numbers, in the DataSet's first
    ''' table. If the database type is not recognised, or the query fails and is reported, the
    ''' DataSet comes back without a table. Callers must check Tables.Count before reading
    ''' Tables(0).
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements ISupportingDocRef.LoadProxy
        '/* Get Database Type */
        Dim DatabaseType As String = CalnoRixRegReader.getDatabaseType

        '/* Instantiate objects */
        Dim dsSupportingDocRef As New DataSet

        '/* MySQL Objects */
        Dim cmdMySQL As MySqlCommand
        Dim cnMySQL As MySqlConnection
        Dim daMySQL As MySqlDataAdapter

        '/* SQL Server Objects */
        Dim objMsSqlSystemException As System.Exception
        Dim objMsSqlException As SqlException
        Dim cmdMsSql As SqlCommand
        Dim cnMsSql As SqlConnection
        Dim daMsSql As SqlDataAdapter

        '/* GetSet Objects */
        Dim cmdSQLite As SQLiteCommand
        Dim cnSQLite As SQLiteConnection
        Dim daSQLite As SQLiteDataAdapter

        ' The database type and connection string are read again on every call and not kept here,
        ' so a configuration change takes effect on the next call.
        Dim ConnectionString As String
        Dim objSystemException As System.Exception
        Dim objSQLiteException As SQLiteException

        '/* Check the Database Type  in order to run related connection */
        Select Case DatabaseType

            '/* In case of MySQL Database */
            Case "MySQL"
                '/* Open Database Connection */
                ConnectionString = CalnoRixRegReader.getConnString(DatabaseType)
                ' The connection is opened explicitly before Fill. Fill leaves an already open
                ' connection open, so the Close below is what ends it.
                cnMySQL = New MySqlConnection(ConnectionString)

                '/* Instantiate objects */
                cmdMySQL = New MySqlCommand
                ' The adapter keeps a reference to this command, so the connection, text and
                ' parameters set below still apply when Fill runs.
                daMySQL = New MySqlDataAdapter(cmdMySQL)

                Try
                    '/* Open Connection */
                    cnMySQL.Open()

                    With cmdMySQL
                        '/* Prepare Command */
                        .Connection = cnMySQL
                        ' Standalone commands wait up to 120 seconds. The transaction overloads
                        ' never set CommandTimeout, so they use the provider's default.
                        .CommandTimeout = 120

                        '/* Prepare SQL statement */
                        .CommandText = "SELECT * FROM TTEC_TED_SUPPORTING_DOC_REF " & _
                                       "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"

                        '/* Check Parameters */
                        .Parameters.Add("?CR_Number", strCRNumber)
                        ' The MySQL text uses ? markers, and each parameter is added under the
                        ' same ?-prefixed name so it binds by name. Order does not matter.
                        .Parameters.Add("?User_ID", strUserID)
                    End With

                    '/* Run Extract Query */
                    daMySQL.Fill(dsSupportingDocRef)

                    '/* Release objects */
                    cmdMySQL = Nothing

                    '/* Close Database Connection */
                    cnMySQL.Close()

                Catch objMySqlException As MySqlException
                    '/* Log Exception Message if user has admin rights */
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMySqlException)

                    '/* Log exceptions on to database for other users */
                    ErrorDatabase.LogException(objMySqlException)

                Catch objSystemException
                    Throw objSystemException
                Finally
                    '/* Close Database Connection */
                    cnMySQL.Close()
                End Try

                '/* In case of SQL Express Database */
            Case "SQLEXPRESS"
                '/* Open Database Connection */
                ConnectionString = CalnoRixRegReader.getConnString(DatabaseType)
                cnMsSql = New SqlConnection(ConnectionString)

                '/* Instantiate objects */
                cmdMsSql = New SqlCommand
                daMsSql = New SqlDataAdapter(cmdMsSql)

                Try
                    '/* Open Connection */
                    cnMsSql.Open()

                    ' WITH(NOLOCK) reads without waiting for other sessions' locks. It can return
                    ' rows another transaction has not committed yet and may still roll back. The
                    ' MySQL and SQLite statements carry no such hint.
                    With cmdMsSql
                        '/* Prepare Command */
                        .Connection = cnMsSql
                        .CommandTimeout = 120

                        '/* Prepare SQL statement */
                        .CommandText = "SELECT * FROM TTEC_TED_SUPPORTING_DOC_REF WITH(NOLOCK) " & _
                                       "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"

                        '/* Check Parameters */
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    '/* Run Extract Query */
                    daMsSql.Fill(dsSupportingDocRef)

                    '/* Release objects */
                    cmdMsSql = Nothing

                    '/* Close Database Connection */
                    cnMsSql.Close()

                Catch objMsSqlException
                    ' An error number with no entry in the message table gives blank text. The
                    ' check below treats blank text as unmapped and shows the generic message.
                    mstrErrorMessage = ""

                    '/* Get the XML Message based on error Number */
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(DatabaseType, objMsSqlException.Number.ToString)

                    '/* Check XML Error Message */
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' The box is modal, so this thread waits until the user closes it. The
                        ' method then returns normally with an empty DataSet, so the failure
                        ' reaches the caller only as missing data.
                        Windows.Forms.MessageBox.Show("Supporting Document Reference - Database SQL " & _
                                                      "General Error.  Error has been logged.", _
                                                      "Load Supporting Document Reference")
                    Else
                        Windows.Forms.MessageBox.Show("Supporting Document Reference - " & mstrErrorMessage, _
                                                      "Load Supporting Document")
                    End If

                    '/* Log Exception Message if user has admin rights */
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMsSqlException)

                    '/* Log exceptions on to database for other users */
                    ErrorDatabase.LogException(objMsSqlException)

                Catch objMsSqlSystemException
                    Throw objMsSqlSystemException
                Finally
                    '/* Close Database Connection */
                    cnMsSql.Close()
                End Try

                '/* In case of SQLite Database */
            Case "SQLite"
                '/* Open Database Connection */
                ConnectionString = CalnoRixRegReader.getConnString(DatabaseType)
                cnSQLite = New SQLiteConnection(ConnectionString)

                '/* Instantiate objects */
                cmdSQLite = New SQLiteCommand
                daSQLite = New SQLiteDataAdapter(cmdSQLite)

                Try
                    '/* Open Connection */
                    cnSQLite.Open()

                    With cmdSQLite
                        '/* Prepare Command */
                        .Connection = cnSQLite
                        .CommandTimeout = 120

                        '/* Prepare SQL statement */
                        .CommandText = "SELECT * FROM TTEC_TED_SUPPORTING_DOC_REF " & _
                                       "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"

                        '/* Check Parameters */
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    '/* Run Extract Query */
                    daSQLite.Fill(dsSupportingDocRef)

                    '/* Release objects */
                    cmdSQLite = Nothing

                    '/* Close Database Connection */
                    cnSQLite.Close()

                Catch objSQLiteException
                    ' SQLite errors have no number lookup, so the provider's own message is shown
                    ' as it is.
                    Windows.Forms.MessageBox.Show("Supporting Document Reference - " & objSQLiteException.Message, "Load Supporting Document")

                    '/* Log Exception Message if user has admin rights */
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objSQLiteException)

                    '/* Log exceptions on to database for other users */
                    ErrorDatabase.LogException(objSQLiteException)

                Catch objSystemException
                    Throw objSystemException
                Finally
                    '/* Close Database Connection */
                    cnSQLite.Close()
                End Try

            ' Any other value lands here, including an empty or missing setting. Nothing is
            ' logged, and the empty DataSet is returned.
            Case Else
                '/* Display message if database type is not set */
                Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select

        '/* Return DataSet */
        Return dsSupportingDocRef
    End Function

    ''' <summary>
    ''' Removes the single row with this four-part key. A key that matches nothing deletes nothing
    ''' and raises no error, because the affected-row count is not checked.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, _
                      ByVal strCRNumber As String, ByVal strUserID As String, _
                      ByVal intSequenceNumber As Integer) Implements ISupportingDocRef.Delete
        '/* Get Database Type */
        Dim DatabaseType As String = CalnoRixRegReader.getDatabaseType

        '/* Instantiate objects */

        '/* MySQL Objects */
        Dim cmdMySQL As MySqlCommand
        Dim cnMySQL As MySqlConnection

        '/* SQL Server Objects */
        Dim objMsSqlException As SqlException
        Dim objMsSqlSystemException As System.Exception
        Dim cmdMsSql As SqlCommand
        Dim cnMsSql As SqlConnection

        '/* GetSet Objects */
        Dim cmdSQLite As SQLiteCommand
        Dim cnSQLite As SQLiteConnection

        Dim ConnectionString As String
        Dim objSystemException As System.Exception
        Dim OBJSQLiteException As SQLiteException

        '/* Check the Database Type  in order to run related connection */
        Select Case DatabaseType

            '/* In case of MySQL Database */
            Case "MySQL"
                '/* Open Database Connection */
                ConnectionString = CalnoRixRegReader.getConnString(DatabaseType)
                cnMySQL = New MySqlConnection(ConnectionString)

                '/* Instantiate objects */
                cmdMySQL = New MySqlCommand

                Try
                    '/* Open Connection */
                    cnMySQL.Open()

                    With cmdMySQL
                        '/* Prepare Command */
                        .Connection = cnMySQL
                        .CommandTimeout = 120

                        '/* Prepare SQL statement */
                        .CommandText = "DELETE FROM TTEC_TED_SUPPORTING_DOC_REF " & _
                                       "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND " & _
                                       "Sequence_Number = ?Sequence_Number)"

                        '/* Check Parameters */
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)

                        '/* Run Delete Command */
                        .ExecuteNonQuery()
                    End With

                    '/* Release objects */
                    cmdMySQL = Nothing

                    '/* Close Database Connection */
                    cnMySQL.Close()

                Catch objMySqlException As MySqlException
                    '/* Log Exception Message if user has admin rights */
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMySqlException)

                    '/* Log exceptions on to database for other users */
                    ErrorDatabase.LogException(objMySqlException)

                Catch objSystemException
                    Throw objSystemException
                Finally
                    '/* Close Database Connection */
                    cnMySQL.Close()
                End Try

                '/* In case of SQL Express Database */
            Case "SQLEXPRESS"
                '/* Open Database Connection */
                ConnectionString = CalnoRixRegReader.getConnString(DatabaseType)
                cnMsSql = New SqlConnection(ConnectionString)

                '/* Instantiate objects */
                cmdMsSql = New SqlCommand

                Try

                    '/* Open Connection */
                    cnMsSql.Open()

                    With cmdMsSql
                        '/* Prepare Command */
                        .Connection = cnMsSql
                        .CommandTimeout = 120

                        '/* Prepare SQL statement */
                        .CommandText = "DELETE FROM TTEC_TED_SUPPORTING_DOC_REF " & _
                                       "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND " & _
                                       "Sequence_Number = @Sequence_Number)"

                        '/* Check Parameters */
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                        '/* Run Delete Command */
                        .ExecuteNonQuery()
                    End With

                    '/* Release objects */
                    cmdMsSql = Nothing

                    '/* Close Database Connection */
                    cnMsSql.Close()

                Catch objMsSqlException
                    mstrErrorMessage = ""

                    '/* Get the XML Message based on error Number */
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(DatabaseType, objMsSqlException.Number.ToString)

                    '/* Check XML Error Message */
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        Windows.Forms.MessageBox.Show("Supporting Document Reference - Database SQL " & _
                                                      "General Error.  Error has been logged.", _
                                                      "Delete Supporting Document Reference")
                    Else
                        Windows.Forms.MessageBox.Show("Supporting Document Reference - " & mstrErrorMessage, _
                                                      "Delete Supporting Document Reference")
                    End If

                    '/* Log Exception Message if user has admin rights */
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMsSqlException)

                    '/* Log exceptions on to database for other users */
                    ErrorDatabase.LogException(objMsSqlException)

                Catch objMsSqlSystemException
                    Throw objMsSqlSystemException
                Finally
                    '/* Close Database Connection */
                    cnMsSql.Close()
                End Try

                '/* In case of SQLite Database */
            Case "SQLite"
                '/* Open Database Connection */
                ConnectionString = CalnoRixRegReader.getConnString(DatabaseType)
                cnSQLite = New SQLiteConnection(ConnectionString)

                '/* Instantiate objects */
                cmdSQLite = New SQLiteCommand

                Try
                    '/* Open Connection */
                    cnSQLite.Open()

                    With cmdSQLite
                        '/* Prepare Command */
                        .Connection = cnSQLite
                        .CommandTimeout = 120

                        '/* Prepare SQL statement */
                        .CommandText = "DELETE FROM TTEC_TED_SUPPORTING_DOC_REF " & _
                                       "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND " & _
                                       "Sequence_Number = @Sequence_Number)"

                        '/* Check Parameters */
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                        '/* Run Delete Command */
                        .ExecuteNonQuery()
                    End With

                    '/* Release objects */
                    cmdSQLite = Nothing

                    '/* Close Database Connection */
                    cnSQLite.Close()

                Catch OBJSQLiteException
                    Windows.Forms.MessageBox.Show("Supporting Document Reference - " & OBJSQLiteException.Message, _
                                                  "Delete Supporting Document Reference")

                    '/* Log Exception Message if user has admin rights */
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(OBJSQLiteException)

                    '/* Log exceptions on to database for other users */
                    ErrorDatabase.LogException(OBJSQLiteException)

                Catch objSystemException
                    Throw objSystemException
                Finally
                    '/* Close Database Connection */
                    cnSQLite.Close()
                End Try

            Case Else
                '/* Display message if database type is not set */
                Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    '/* Note!!!
    '/* This CLSCompliant(false) Transaction calls is not CLS Compliant.
    '/* To expose this public method use only when ASP.NET Webservice 
    '/* interface method is not used to call this Delete method. 
    <CLSCompliant(False)> Public Sub Delete(ByVal tr As MySqlTransaction, _
                                            ByVal strJobNumber As String, _
                                            ByVal strCRNumber As String, ByVal strUserID As String, _
                                            ByVal intSequenceNumber As Integer) Implements ISupportingDocRef.Delete
        '/* Instantiate objects */
        Dim cmdMySQL As New MySqlCommand
        ' This runs on the caller's connection inside tr. Nothing is opened, committed or closed
        ' here, so the delete becomes permanent only when the caller commits. tr must still be
        ' live with an open connection.
        Try
            With cmdMySQL
                '/* Prepare Command */
                .Connection = tr.Connection
                ' No CommandTimeout is set, so the provider default applies instead of the 120
                ' seconds used by the standalone form.
                .Transaction = tr

                '/* Prepare SQL statement */
                .CommandText = "DELETE FROM TTEC_TED_SUPPORTING_DOC_REF " & _
                               "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND " & _
                               "Sequence_Number = ?Sequence_Number)"

                '/* Check Parameters */
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)

                '/* Run Delete Command */
                .ExecuteNonQuery()
            End With

            '/* Release objects */
            cmdMySQL = Nothing

        Catch objMySqlException As MySqlException
            '/* Log Exception Message if user has admin rights */
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMySqlException)

            '/* Log exceptions on to database for other users */
            ErrorDatabase.LogException(objMySqlException)
            Throw

        Catch objSystemException As System.Exception
            Throw objSystemException
        End Try
    End Sub

    '/* Note!!!
    '/* This CLSCompliant(false) Transaction calls is not CLS Compliant.
    '/* To expose this public method use only when ASP.NET Webservice 
    '/* interface method is not used to call this Delete method. 
    <CLSCompliant(False)> Public Sub Delete(ByVal tr As SqlTransaction, _
                                            ByVal strJobNumber As String, _
                                            ByVal strCRNumber As String, ByVal strUserID As String, _
                                            ByVal intSequenceNumber As Integer) Implements ISupportingDocRef.Delete
        '/* Instantiate objects */
        Dim cmdMsSql As New SqlCommand
        Try
            With cmdMsSql
                '/* Prepare Command */
                .Connection = tr.Connection
                ' Setting the transaction as well as the connection is required. SqlClient refuses
                ' to run a command on a connection with a pending local transaction unless the
                ' command is enlisted in it.
                .Transaction = tr

                '/* Prepare SQL statement */
                .CommandText = "DELETE FROM TTEC_TED_SUPPORTING_DOC_REF " & _
                               "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND " & _
                               "Sequence_Number = @Sequence_Number)"

                '/* Check Parameters */
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                '/* Run Delete Command */
                .ExecuteNonQuery()
            End With

            '/* Release objects */
            cmdMsSql = Nothing

        Catch objMsSqlException As SqlException
            mstrErrorMessage = ""

            '/* Get the XML Message based on error Number */
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objMsSqlException.Number.ToString)

            '/* Check XML Error Message */
            If Len(mstrErrorMessage.Trim) = 0 Then
                Windows.Forms.MessageBox.Show("Supporting Document Reference - Database SQL " & _
                                              "General Error.  Error has been logged.", _
                                              "Delete Supporting Document Reference")
            Else
                Windows.Forms.MessageBox.Show("Supporting Document Reference - " & mstrErrorMessage, _
                                              "Delete Supporting Document Reference")
            End If

            '/* Log Exception Message if user has admin rights */
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMsSqlException)

            '/* Log exceptions on to database for other users */
            ErrorDatabase.LogException(objMsSqlException)
            Throw

        Catch objSystemException As System.Exception
            Throw objSystemException
        End Try
    End Sub

    '/* Note!!!
    '/* This CLSCompliant(false) Transaction calls is not CLS Compliant.
    '/* To expose this public method use only when ASP.NET Webservice 
    '/* interface method is not used to call this Delete method. 
    <CLSCompliant(False)> Public Sub Delete(ByVal tr As SQLiteTransaction, _
                                            ByVal strJobNumber As String, _
                                            ByVal strCRNumber As String, ByVal strUserID As String, _
                                            ByVal intSequenceNumber As Integer) Implements ISupportingDocRef.Delete
        '/* Instantiate objects */
        Dim cmdSQLite As New SQLiteCommand

        ' Same contract as the MySQL overload: the caller owns the connection, the commit and the
        ' rollback.
        Try
            With cmdSQLite
                '/* Prepare Command */
                .Connection = tr.Connection
                .Transaction = tr

                '/* Prepare SQL statement */
                .CommandText = "DELETE FROM TTEC_TED_SUPPORTING_DOC_REF " & _
                               "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND " & _
                               "Sequence_Number = @Sequence_Number)"

                '/* Check Parameters */
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                '/* Run Delete Command */
                .ExecuteNonQuery()
            End With

            '/* Release objects */
            cmdSQLite = Nothing

        Catch objSQLiteException As SQLiteException
            Windows.Forms.MessageBox.Show("Supporting Document Reference - " & objSQLiteException.Message, _
                                          "Delete Supporting Document Reference")

            '/* Log Exception Message if user has admin rights */
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objSQLiteException)

            '/* Log exceptions on to database for other users */
            ErrorDatabase.LogException(objSQLiteException)
            Throw

        Catch objSystemException As System.Exception
            Throw objSystemException
        End Try
    End Sub


    ''' <summary>
    ''' Removes every sequence number for this job, CR number and user in one statement. Delete
    ''' removes a single sequence number. Nothing matching means nothing is deleted, with no error.
    ''' </summary>
    Public Sub DeleteRecords(ByVal strJobNumber As String, _
                             ByVal strCRNumber As String, ByVal strUserID As String) Implements ISupportingDocRef.DeleteRecords
        '/* Get Database Type */
        Dim DatabaseType As String = CalnoRixRegReader.getDatabaseType

        '/* Instantiate objects */

        '/* MySQL Objects */
        Dim cmdMySQL As MySqlCommand
        Dim cnMySQL As MySqlConnection

        '/* SQL Server Objects */
        Dim objMsSqlException As SqlException
        Dim objMsSqlSystemException As System.Exception
        Dim cmdMsSql As SqlCommand
        Dim cnMsSql As SqlConnection

        '/* GetSet Objects */
        Dim cmdSQLite As SQLiteCommand
        Dim cnSQLite As SQLiteConnection

        Dim ConnectionString As String
        Dim objSystemException As System.Exception
        Dim OBJSQLiteException As SQLiteException

        '/* Check the Database Type  in order to run related connection */
        Select Case DatabaseType

            '/* In case of MySQL Database */
            Case "MySQL"
                '/* Open Database Connection */
                ConnectionString = CalnoRixRegReader.getConnString(DatabaseType)
                cnMySQL = New MySqlConnection(ConnectionString)

                '/* Instantiate objects */
                cmdMySQL = New MySqlCommand

                Try
                    '/* Open Connection */
                    cnMySQL.Open()

                    With cmdMySQL
                        '/* Prepare Command */
                        .Connection = cnMySQL
                        .CommandTimeout = 120

                        '/* Prepare SQL statement */
                        .CommandText = "DELETE FROM TTEC_TED_SUPPORTING_DOC_REF " & _
                                       "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"

                        '/* Check Parameters */
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)

                        '/* Run Delete Command */
                        .ExecuteNonQuery()
                    End With

                    '/* Release objects */
                    cmdMySQL = Nothing

                    '/* Close Database Connection */
                    cnMySQL.Close()

                Catch objMySqlException As MySqlException
                    '/* Log Exception Message if user has admin rights */
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMySqlException)

                    '/* Log exceptions on to database for other users */
                    ErrorDatabase.LogException(objMySqlException)

                Catch objSystemException
                    Throw objSystemException
                Finally
                    '/* Close Database Connection */
                    cnMySQL.Close()
                End Try

                '/* In case of SQL Express Database */
            Case "SQLEXPRESS"
                '/* Open Database Connection */
                ConnectionString = CalnoRixRegReader.getConnString(DatabaseType)
                cnMsSql = New SqlConnection(ConnectionString)

                '/* Instantiate objects */
                cmdMsSql = New SqlCommand

                Try

                    '/* Open Connection */
                    cnMsSql.Open()

                    With cmdMsSql
                        '/* Prepare Command */
                        .Connection = cnMsSql
                        .CommandTimeout = 120

                        '/* Prepare SQL statement */
                        .CommandText = "DELETE FROM TTEC_TED_SUPPORTING_DOC_REF " & _
                                       "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                        '/* Check Parameters */
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)

                        '/* Run Delete Command */
                        .ExecuteNonQuery()
                    End With

                    '/* Release objects */
                    cmdMsSql = Nothing

                    '/* Close Database Connection */
                    cnMsSql.Close()

                Catch objMsSqlException
                    mstrErrorMessage = ""

                    '/* Get the XML Message based on error Number */
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(DatabaseType, objMsSqlException.Number.ToString)

                    '/* Check XML Error Message */
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        Windows.Forms.MessageBox.Show("Supporting Document Reference - Database SQL " & _
                                                      "General Error.  Error has been logged.", _
                                                      "Delete Supporting Document Reference")
                    Else
                        Windows.Forms.MessageBox.Show("Supporting Document Reference - " & mstrErrorMessage, _
                                                      "Delete Supporting Document Reference")
                    End If

                    '/* Log Exception Message if user has admin rights */
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMsSqlException)

                    '/* Log exceptions on to database for other users */
                    ErrorDatabase.LogException(objMsSqlException)

                Catch objMsSqlSystemException
                    Throw objMsSqlSystemException
                Finally
                    '/* Close Database Connection */
                    cnMsSql.Close()
                End Try

                '/* In case of SQLite Database */
            Case "SQLite"
                '/* Open Database Connection */
                ConnectionString = CalnoRixRegReader.getConnString(DatabaseType)
                cnSQLite = New SQLiteConnection(ConnectionString)

                '/* Instantiate objects */
                cmdSQLite = New SQLiteCommand

                Try
                    '/* Open Connection */
                    cnSQLite.Open()

                    With cmdSQLite
                        '/* Prepare Command */
                        .Connection = cnSQLite
                        .CommandTimeout = 120

                        '/* Prepare SQL statement */
                        .CommandText = "DELETE FROM TTEC_TED_SUPPORTING_DOC_REF " & _
                                       "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                        '/* Check Parameters */
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)

                        '/* Run Delete Command */
                        .ExecuteNonQuery()
                    End With

                    '/* Release objects */
                    cmdSQLite = Nothing

                    '/* Close Database Connection */
                    cnSQLite.Close()

                Catch OBJSQLiteException
                    Windows.Forms.MessageBox.Show("Supporting Document Reference - " & OBJSQLiteException.Message, _
                                                  "Delete Supporting Document Reference")

                    '/* Log Exception Message if user has admin rights */
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(OBJSQLiteException)

                    '/* Log exceptions on to database for other users */
                    ErrorDatabase.LogException(OBJSQLiteException)

                Catch objSystemException
                    Throw objSystemException
                Finally
                    '/* Close Database Connection */
                    cnSQLite.Close()
                End Try

            Case Else
                '/* Display message if database type is not set */
                Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    '/* Note!!!
    '/* This CLSCompliant(false) Transaction calls is not CLS Compliant.
    '/* To expose this public method use only when ASP.NET Webservice 
    '/* interface method is not used to call this Delete method. 
    <CLSCompliant(False)> Public Sub DeleteRecords(ByVal tr As MySqlTransaction, _
                                          ByVal strJobNumber As String, _
                                          ByVal strCRNumber As String, _
                                          ByVal strUserID As String) Implements ISupportingDocRef.DeleteRecords
        '/* Instantiate objects */
        Dim cmdMySQL As New MySqlCommand
        ' Runs inside the caller's transaction, which it neither commits nor closes.
        Try
            With cmdMySQL
                '/* Prepare Command */
                .Connection = tr.Connection
                .Transaction = tr

                '/* Prepare SQL statement */
                .CommandText = "DELETE FROM TTEC_TED_SUPPORTING_DOC_REF " & _
                               "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"

                '/* Check Parameters */
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)

                '/* Run Delete Command */
                .ExecuteNonQuery()
            End With

            '/* Release objects */
            cmdMySQL = Nothing

        Catch objMySqlException As MySqlException
            '/* Log Exception Message if user has admin rights */
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMySqlException)

            '/* Log exceptions on to database for other users */
            ErrorDatabase.LogException(objMySqlException)
            Throw

        Catch objSystemException As System.Exception
            Throw objSystemException
        End Try
    End Sub

    '/* Note!!!
    '/* This CLSCompliant(false) Transaction calls is not CLS Compliant.
    '/* To expose this public method use only when ASP.NET Webservice 
    '/* interface method is not used to call this Delete method. 
    <CLSCompliant(False)> Public Sub DeleteRecords(ByVal tr As SqlTransaction, _
                                          ByVal strJobNumber As String, _
                                          ByVal strCRNumber As String, _
                                          ByVal strUserID As String) Implements ISupportingDocRef.DeleteRecords
        '/* Instantiate objects */
        Dim cmdMsSql As New SqlCommand
        ' Runs inside the caller's transaction, which it neither commits nor closes. Both the
        ' connection and the transaction are assigned, because SqlClient requires both.
        Try
            With cmdMsSql
                '/* Prepare Command */
                .Connection = tr.Connection
                .Transaction = tr

                '/* Prepare SQL statement */
                .CommandText = "DELETE FROM TTEC_TED_SUPPORTING_DOC_REF " & _
                               "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                '/* Check Parameters */
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)

                '/* Run Delete Command */
                .ExecuteNonQuery()
            End With

            '/* Release objects */
            cmdMsSql = Nothing

        Catch objMsSqlException As SqlException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            '/* Log Exception Message if user has admin rights */
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMsSqlException)

            '/* Log exceptions on to database for other users */
            ErrorDatabase.LogException(objMsSqlException)
            Throw

        Catch objSystemException As System.Exception
            Throw objSystemException
        End Try
    End Sub

    '/* Note!!!
    '/* This CLSCompliant(false) Transaction calls is not CLS Compliant.
    '/* To expose this public method use only when ASP.NET Webservice 
    '/* interface method is not used to call this Delete method. 
    <CLSCompliant(False)> Public Sub DeleteRecords(ByVal tr As SQLiteTransaction, _
                                          ByVal strJobNumber As String, _
                                          ByVal strCRNumber As String, _
                                          ByVal strUserID As String) Implements ISupportingDocRef.DeleteRecords

        '/* Instantiate objects */
        Dim cmdSQLite As New SQLiteCommand

        ' Runs inside the caller's transaction, which it neither commits nor closes.
        Try
            With cmdSQLite
                '/* Prepare Command */
                .Connection = tr.Connection
                .Transaction = tr

                '/* Prepare SQL statement */
                .CommandText = "DELETE FROM TTEC_TED_SUPPORTING_DOC_REF " & _
                               "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                '/* Check Parameters */
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)

                '/* Run Delete Command */
                .ExecuteNonQuery()
            End With

            '/* Release objects */
            cmdSQLite = Nothing

        Catch objSQLiteException As SQLiteException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            '/* Log Exception Message if user has admin rights */
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objSQLiteException)

            '/* Log exceptions on to database for other users */
            ErrorDatabase.LogException(objSQLiteException)
            Throw

        Catch objSystemException As System.Exception
            Throw objSystemException
        End Try
    End Sub

    ''' <summary>
    ''' Returns the row with this four-part key as a structure. When no row matches, the structure
    ''' comes back exactly as New created it, with none of its fields set.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As structSupportingDocumentReference Implements ISupportingDocRef.Load
        '/* Get Database Type */
        Dim DatabaseType As String = CalnoRixRegReader.getDatabaseType

        '/* Instantiate objects */
        Dim dsSupportingDocRef As New DataSet
        Dim sSupportingDocRef As New structSupportingDocumentReference

        '/* MySQL Objects */
        Dim cmdMySQL As MySqlCommand
        Dim cnMySQL As MySqlConnection
        Dim daMySQL As MySqlDataAdapter

        '/* SQL Server Objects */
        Dim objMsSqlException As SqlException
        Dim objMsSqlSystemException As System.Exception
        Dim cmdMsSql As SqlCommand
        Dim cnMsSql As SqlConnection
        Dim daMsSql As SqlDataAdapter

        '/* GetSet Objects */
        Dim cmdSQLite As SQLiteCommand
        Dim cnSQLite As SQLiteConnection
        Dim daSQLite As SQLiteDataAdapter

        Dim ConnectionString As String
        Dim objSystemException As System.Exception
        Dim objSQLiteException As SQLiteException

        '/* Check the Database Type  in order to run related connection */
        Select Case DatabaseType

            '/* In case of MySQL Database */
            Case "MySQL"
                '/* Open Database Connection */
                ConnectionString = CalnoRixRegReader.getConnString(DatabaseType)
                cnMySQL = New MySqlConnection(ConnectionString)

                '/* Instantiate objects */
                cmdMySQL = New MySqlCommand
                daMySQL = New MySqlDataAdapter(cmdMySQL)

                Try
                    '/* Open Connection */
                    cnMySQL.Open()

                    With cmdMySQL
                        '/* Prepare Command */
                        .Connection = cnMySQL
                        .CommandTimeout = 120

                        '/* Prepare SQL statement */
                        .CommandText = "SELECT * FROM TTEC_TED_SUPPORTING_DOC_REF " & _
                                       "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND " & _
                                       "Sequence_Number = ?Sequence_Number)"

                        '/* Check Parameters */
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                    End With

                    '/* Run Extract Query */
                    daMySQL.Fill(dsSupportingDocRef)

                    '/* Release objects */
                    cmdMySQL = Nothing

                    '/* Close Database Connection */
                    cnMySQL.Close()

                Catch objMySqlException As MySqlException
                    '/* Log Exception Message if user has admin rights */
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMySqlException)

                    '/* Log exceptions on to database for other users */
                    ErrorDatabase.LogException(objMySqlException)

                Catch objSystemException
                    Throw objSystemException
                Finally
                    '/* Close Database Connection */
                    cnMySQL.Close()
                End Try

                '/* In case of SQL Express Database */
            Case "SQLEXPRESS"
                '/* Open Database Connection */
                ConnectionString = CalnoRixRegReader.getConnString(DatabaseType)
                cnMsSql = New SqlConnection(ConnectionString)

                '/* Instantiate objects */
                cmdMsSql = New SqlCommand
                daMsSql = New SqlDataAdapter(cmdMsSql)

                Try
                    '/* Open Connection */
                    cnMsSql.Open()

                    With cmdMsSql
                        '/* Prepare Command */
                        .Connection = cnMsSql
                        .CommandTimeout = 120

                        '/* Prepare SQL statement */
                        .CommandText = "SELECT * FROM TTEC_TED_SUPPORTING_DOC_REF WITH(NOLOCK) " & _
                                       "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND " & _
                                       "Sequence_Number = @Sequence_Number)"

                        '/* Check Parameters */
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                    End With

                    '/* Run Extract Query */
                    daMsSql.Fill(dsSupportingDocRef)

                    '/* Release objects */
                    cmdMsSql = Nothing

                    '/* Close Database Connection */
                    cnMsSql.Close()

                Catch objMsSqlException
                    mstrErrorMessage = ""

                    '/* Get the XML Message based on error Number */
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(DatabaseType, objMsSqlException.Number.ToString)

                    '/* Check XML Error Message */
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        Windows.Forms.MessageBox.Show("Supporting Document Reference - Database SQL " & _
                                                      "General Error.  Error has been logged.", _
                                                      "Load Supporting Document Reference")
                    Else
                        Windows.Forms.MessageBox.Show("Supporting Document Reference - " & mstrErrorMessage, _
                                                      "Load Supporting Document")
                    End If

                    '/* Log Exception Message if user has admin rights */
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMsSqlException)

                    '/* Log exceptions on to database for other users */
                    ErrorDatabase.LogException(objMsSqlException)

                Catch objMsSqlSystemException
                    Throw objMsSqlSystemException
                Finally
                    '/* Close Database Connection */
                    cnMsSql.Close()
                End Try

                '/* In case of SQLite Database */
            Case "SQLite"
                '/* Open Database Connection */
                ConnectionString = CalnoRixRegReader.getConnString(DatabaseType)
                cnSQLite = New SQLiteConnection(ConnectionString)

                '/* Instantiate objects */
                cmdSQLite = New SQLiteCommand
                daSQLite = New SQLiteDataAdapter(cmdSQLite)

                Try
                    '/* Open Connection */
                    cnSQLite.Open()

                    With cmdSQLite
                        '/* Prepare Command */
                        .Connection = cnSQLite
                        .CommandTimeout = 120

                        '/* Prepare SQL statement */
                        .CommandText = "SELECT * FROM TTEC_TED_SUPPORTING_DOC_REF " & _
                                       "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND " & _
                                       "Sequence_Number = @Sequence_Number)"

                        '/* Check Parameters */
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                    End With

                    '/* Run Extract Query */
                    daSQLite.Fill(dsSupportingDocRef)

                    '/* Release objects */
                    cmdSQLite = Nothing

                    '/* Close Database Connection */
                    cnSQLite.Close()

                Catch objSQLiteException
                    Windows.Forms.MessageBox.Show("Supporting Document Reference - " & objSQLiteException.Message, "Load Supporting Document")

                    '/* Log Exception Message if user has admin rights */
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objSQLiteException)

                    '/* Log exceptions on to database for other users */
                    ErrorDatabase.LogException(objSQLiteException)

                Catch objSystemException
                    Throw objSystemException
                Finally
                    '/* Close Database Connection */
                    cnSQLite.Close()
                End Try

            Case Else
                '/* Display message if database type is not set */
                Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select

        '/* Check record counts */
        If dsSupportingDocRef.Tables.Count > 0 AndAlso dsSupportingDocRef.Tables(0).Rows.Count > 0 Then
            ' Only the first row is read. The four key columns are expected to pick out at most
            ' one row.
            With dsSupportingDocRef.Tables(0).Rows(0)
                '/* Populate business object with data */
                sSupportingDocRef.JobNumber = Convert.ToString(.Item("Job_Number"))
                sSupportingDocRef.CRNumber = Convert.ToString(.Item("CR_Number"))
                sSupportingDocRef.UserID = Convert.ToString(.Item("User_ID"))
                ' Convert.ToInt32 has no DBNull case, so a null sequence number throws here.
                sSupportingDocRef.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                sSupportingDocRef.DocumentID = Convert.ToString(.Item("Document_ID"))

                sSupportingDocRef.FileName = Convert.ToString(.Item("File_Name"))

                ' A null flag reads as False. Otherwise any non-zero value is True, whether the
                ' engine returns a boolean or an integer.
                If IsDBNull(.Item("Complete_Indicator")) Then
                    sSupportingDocRef.CompleteIndicator = False
                Else
                    sSupportingDocRef.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If

                sSupportingDocRef.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    ' A null time stamp is replaced by CalnoRixConstant.MinDate(), so callers
                    ' always get a Date value and never DBNull.
                    sSupportingDocRef.TimeStamp = CalnoRixConstant.MinDate()
                Else
                    sSupportingDocRef.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If

            End With
        End If

        '/* Release DataSet */
        dsSupportingDocRef = Nothing

        '/* Return structure */
        Return sSupportingDocRef
    End Function

    '/* Note!!!
    '/* This CLSCompliant(false) Transaction calls is not CLS Compliant.
    '/* To expose this public method use only when ASP.NET Webservice 
    '/* interface method is not used to call this Load method. 
    <CLSCompliant(False)> Public Function Load(ByVal tr As MySqlTransaction, _
                                               ByVal strJobNumber As String, _
                                               ByVal strCRNumber As String, _
                                               ByVal strUserID As String, _
                                               ByVal intSequenceNumber As Integer) As structSupportingDocumentReference Implements ISupportingDocRef.Load
        '/* Instantiate objects */
        Dim cmdMySQL As New MySqlCommand
        Dim daMySQL As New MySqlDataAdapter(cmdMySQL)
        Dim dsSupportingDocRef As New DataSet
        Dim sSupportingDocRef As New structSupportingDocumentReference

        ' Fill uses tr's connection, which is already open, and leaves it open for the caller.
        ' Nothing is committed or closed here.
        Try
            With cmdMySQL
                '/* Prepare Command */
                .Connection = tr.Connection
                .Transaction = tr

                '/* Prepare SQL statement */
                .CommandText = "SELECT * FROM TTEC_TED_SUPPORTING_DOC_REF " & _
                               "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND " & _
                               "Sequence_Number = ?Sequence_Number)"

                '/* Check Parameters */
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
            End With

            '/* Run Extract Query */
            daMySQL.Fill(dsSupportingDocRef)

            '/* Release objects */
            cmdMySQL = Nothing

        Catch objMySqlException As MySqlException
            '/* Log Exception Message if user has admin rights */
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMySqlException)

            '/* Log exceptions on to database for other users */
            ErrorDatabase.LogException(objMySqlException)

        Catch objSystemException As System.Exception
            Throw objSystemException
        End Try

        '/* Check record counts */
        If dsSupportingDocRef.Tables.Count > 0 AndAlso dsSupportingDocRef.Tables(0).Rows.Count > 0 Then
            ' The row mapping is the same as in the standalone Load: null text becomes "", a null
            ' flag becomes False, and a null time stamp becomes CalnoRixConstant.MinDate().
            With dsSupportingDocRef.Tables(0).Rows(0)
                '/* Populate business object with data */
                sSupportingDocRef.JobNumber = Convert.ToString(.Item("Job_Number"))
                sSupportingDocRef.CRNumber = Convert.ToString(.Item("CR_Number"))
                sSupportingDocRef.UserID = Convert.ToString(.Item("User_ID"))
                sSupportingDocRef.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                sSupportingDocRef.DocumentID = Convert.ToString(.Item("Document_ID"))

                sSupportingDocRef.FileName = Convert.ToString(.Item("File_Name"))

                If IsDBNull(.Item("Complete_Indicator")) Then
                    sSupportingDocRef.CompleteIndicator = False
                Else
                    sSupportingDocRef.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If

                sSupportingDocRef.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    sSupportingDocRef.TimeStamp = CalnoRixConstant.MinDate()
                Else
                    sSupportingDocRef.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        '/* Release DataSet */
        dsSupportingDocRef = Nothing

        '/* Return structure */
        Return sSupportingDocRef
    End Function

    '/* Note!!!
    '/* This CLSCompliant(false) Transaction calls is not CLS Compliant.
    '/* To expose this public method use only when ASP.NET Webservice 
    '/* interface method is not used to call this Load method. 
    <CLSCompliant(False)> Public Function Load(ByVal tr As SqlTransaction, _
                                               ByVal strJobNumber As String, _
                                               ByVal strCRNumber As String, _
                                               ByVal strUserID As String, _
                                               ByVal intSequenceNumber As Integer) As structSupportingDocumentReference Implements ISupportingDocRef.Load
        '/* Instantiate objects */
        Dim cmdMsSql As New SqlCommand
        Dim daMsSql As New SqlDataAdapter(cmdMsSql)
        Dim dsSupportingDocRef As New DataSet
        Dim sSupportingDocRef As New structSupportingDocumentReference

        ' Even inside the caller's transaction, the NOLOCK hint can return rows other sessions
        ' have not committed yet.
        Try
            With cmdMsSql
                '/* Prepare Command */
                .Connection = tr.Connection
                .Transaction = tr

                '/* Prepare SQL statement */
                .CommandText = "SELECT * FROM TTEC_TED_SUPPORTING_DOC_REF WITH(NOLOCK) " & _
                               "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND " & _
                               "Sequence_Number = @Sequence_Number)"

                '/* Check Parameters */
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
            End With

            '/* Run Extract Query */
            daMsSql.Fill(dsSupportingDocRef)

            '/* Release objects */
            cmdMsSql = Nothing

        Catch objMsSqlException As SqlException
            mstrErrorMessage = ""

            '/* Get the XML Message based on error Number */
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objMsSqlException.Number.ToString)

            '/* Check XML Error Message */
            If Len(mstrErrorMessage.Trim) = 0 Then
                Windows.Forms.MessageBox.Show("Supporting Document Reference - Database SQL " & _
                                              "General Error.  Error has been logged.", _
                                              "Load Supporting Document Reference")
            Else
                Windows.Forms.MessageBox.Show("Supporting Document Reference - " & mstrErrorMessage, _
                                              "Load Supporting Document")
            End If

            '/* Log Exception Message if user has admin rights */
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMsSqlException)

            '/* Log exceptions on to database for other users */
            ErrorDatabase.LogException(objMsSqlException)

        Catch objSystemException As System.Exception
            Throw objSystemException
        End Try

        '/* Check record counts */
        If dsSupportingDocRef.Tables.Count > 0 AndAlso dsSupportingDocRef.Tables(0).Rows.Count > 0 Then
            With dsSupportingDocRef.Tables(0).Rows(0)
                '/* Populate business object with data */
                sSupportingDocRef.JobNumber = Convert.ToString(.Item("Job_Number"))
                sSupportingDocRef.CRNumber = Convert.ToString(.Item("CR_Number"))
                sSupportingDocRef.UserID = Convert.ToString(.Item("User_ID"))
                sSupportingDocRef.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                sSupportingDocRef.DocumentID = Convert.ToString(.Item("Document_ID"))

                sSupportingDocRef.FileName = Convert.ToString(.Item("File_Name"))

                If IsDBNull(.Item("Complete_Indicator")) Then
                    sSupportingDocRef.CompleteIndicator = False
                Else
                    sSupportingDocRef.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If

                sSupportingDocRef.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    sSupportingDocRef.TimeStamp = CalnoRixConstant.MinDate()
                Else
                    sSupportingDocRef.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        '/* Release DataSet */
        dsSupportingDocRef = Nothing

        '/* Return structure */
        Return sSupportingDocRef
    End Function

    '/* Note!!!
    '/* This CLSCompliant(false) Transaction calls is not CLS Compliant.
    '/* To expose this public method use only when ASP.NET Webservice 
    '/* interface method is not used to call this Load method. 
    <CLSCompliant(False)> Public Function Load(ByVal tr As SQLiteTransaction, _
                                               ByVal strJobNumber As String, _
                                               ByVal strCRNumber As String, _
                                               ByVal strUserID As String, _
                                               ByVal intSequenceNumber As Integer) As structSupportingDocumentReference Implements ISupportingDocRef.Load
        '/* Instantiate objects */
        Dim cmdSQLite As New SQLiteCommand
        Dim daSQLite As New SQLiteDataAdapter(cmdSQLite)
        Dim dsSupportingDocRef As New DataSet
        Dim sSupportingDocRef As New structSupportingDocumentReference

        ' Fill uses tr's open connection and leaves it open for the caller.
        Try
            With cmdSQLite
                '/* Prepare Command */
                .Connection = tr.Connection
                .Transaction = tr

                '/* Prepare SQL statement */
                .CommandText = "SELECT * FROM TTEC_TED_SUPPORTING_DOC_REF " & _
                               "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND " & _
                               "Sequence_Number = @Sequence_Number)"

                '/* Check Parameters */
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
            End With

            '/* Run Extract Query */
            daSQLite.Fill(dsSupportingDocRef)

            '/* Release objects */
            cmdSQLite = Nothing

        Catch objSQLiteException As SQLiteException
            Windows.Forms.MessageBox.Show("Supporting Document Reference - " & objSQLiteException.Message, _
                                          "Load Supporting Document")

            '/* Log Exception Message if user has admin rights */
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objSQLiteException)

            '/* Log exceptions on to database for other users */
            ErrorDatabase.LogException(objSQLiteException)

        Catch objSystemException As System.Exception
            Throw objSystemException
        End Try

        '/* Check record counts */
        If dsSupportingDocRef.Tables.Count > 0 AndAlso dsSupportingDocRef.Tables(0).Rows.Count > 0 Then
            With dsSupportingDocRef.Tables(0).Rows(0)
                '/* Populate business object with data */
                sSupportingDocRef.JobNumber = Convert.ToString(.Item("Job_Number"))
                sSupportingDocRef.CRNumber = Convert.ToString(.Item("CR_Number"))
                sSupportingDocRef.UserID = Convert.ToString(.Item("User_ID"))
                sSupportingDocRef.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                sSupportingDocRef.DocumentID = Convert.ToString(.Item("Document_ID"))

                sSupportingDocRef.FileName = Convert.ToString(.Item("File_Name"))

                If IsDBNull(.Item("Complete_Indicator")) Then
                    sSupportingDocRef.CompleteIndicator = False
                Else
                    sSupportingDocRef.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If

                sSupportingDocRef.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    sSupportingDocRef.TimeStamp = CalnoRixConstant.MinDate()
                Else
                    sSupportingDocRef.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        '/* Release DataSet */
        dsSupportingDocRef = Nothing

        '/* Return structure */
        Return sSupportingDocRef
    End Function

    ''' <summary>
    ''' Returns every sequence number for this job, CR number and user in the first table. On a
    ''' reported failure, or an unrecognised database type, the DataSet has no table.
    ''' </summary>
    Public Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements ISupportingDocRef.LoadRecords
        '/* Get Database Type */
        Dim DatabaseType As String = CalnoRixRegReader.getDatabaseType

        '/* Instantiate objects */
        Dim dsSupportingDocRef As New DataSet

        '/* MySQL Objects */
        Dim cmdMySQL As MySqlCommand
        Dim cnMySQL As MySqlConnection
        Dim daMySQL As MySqlDataAdapter

        '/* SQL Server Objects */
        Dim objMsSqlException As SqlException
        Dim objMsSqlSystemException As System.Exception
        Dim cmdMsSql As SqlCommand
        Dim cnMsSql As SqlConnection
        Dim daMsSql As SqlDataAdapter

        '/* GetSet Objects */
        Dim cmdSQLite As SQLiteCommand
        Dim cnSQLite As SQLiteConnection
        Dim daSQLite As SQLiteDataAdapter

        Dim ConnectionString As String
        Dim objSystemException As System.Exception
        Dim objSQLiteException As SQLiteException

        '/* Check the Database Type  in order to run related connection */
        Select Case DatabaseType

            '/* In case of MySQL Database */
            Case "MySQL"
                '/* Open Database Connection */
                ConnectionString = CalnoRixRegReader.getConnString(DatabaseType)
                cnMySQL = New MySqlConnection(ConnectionString)

                '/* Instantiate objects */
                cmdMySQL = New MySqlCommand
                daMySQL = New MySqlDataAdapter(cmdMySQL)

                Try
                    '/* Open Connection */
                    cnMySQL.Open()

                    With cmdMySQL
                        '/* Prepare Command */
                        .Connection = cnMySQL
                        .CommandTimeout = 120

                        '/* Prepare SQL statement */
                        .CommandText = "SELECT * FROM TTEC_TED_SUPPORTING_DOC_REF " & _
                                       "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"

                        '/* Check Parameters */
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With

                    '/* Run Extract Query */
                    daMySQL.Fill(dsSupportingDocRef)

                    '/* Release objects */
                    cmdMySQL = Nothing

                    '/* Close Database Connection */
                    cnMySQL.Close()

                Catch objMySqlException As MySqlException
                    '/* Log Exception Message if user has admin rights */
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMySqlException)

                    '/* Log exceptions on to database for other users */
                    ErrorDatabase.LogException(objMySqlException)

                Catch objSystemException
                    Throw objSystemException
                Finally
                    '/* Close Database Connection */
                    cnMySQL.Close()
                End Try

                '/* In case of SQL Express Database */
            Case "SQLEXPRESS"
                '/* Open Database Connection */
                ConnectionString = CalnoRixRegReader.getConnString(DatabaseType)
                cnMsSql = New SqlConnection(ConnectionString)

                '/* Instantiate objects */
                cmdMsSql = New SqlCommand
                daMsSql = New SqlDataAdapter(cmdMsSql)

                Try
                    '/* Open Connection */
                    cnMsSql.Open()

                    With cmdMsSql
                        '/* Prepare Command */
                        .Connection = cnMsSql
                        .CommandTimeout = 120

                        '/* Prepare SQL statement */
                        .CommandText = "SELECT * FROM TTEC_TED_SUPPORTING_DOC_REF WITH(NOLOCK) " & _
                                       "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                        '/* Check Parameters */
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    '/* Run Extract Query */
                    daMsSql.Fill(dsSupportingDocRef)

                    '/* Release objects */
                    cmdMsSql = Nothing

                    '/* Close Database Connection */
                    cnMsSql.Close()

                Catch objMsSqlException
                    mstrErrorMessage = ""

                    '/* Get the XML Message based on error Number */
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(DatabaseType, objMsSqlException.Number.ToString)

                    '/* Check XML Error Message */
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        Windows.Forms.MessageBox.Show("Supporting Document Reference - Database SQL " & _
                                                      "General Error.  Error has been logged.", _
                                                      "Load Supporting Document Reference")
                    Else
                        Windows.Forms.MessageBox.Show("Supporting Document Reference - " & mstrErrorMessage, _
                                                      "Load Supporting Document Reference")
                    End If

                    '/* Log Exception Message if user has admin rights */
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMsSqlException)

                    '/* Log exceptions on to database for other users */
                    ErrorDatabase.LogException(objMsSqlException)

                Catch objMsSqlSystemException
                    Throw objMsSqlSystemException
                Finally
                    '/* Close Database Connection */
                    cnMsSql.Close()
                End Try

                '/* In case of SQLite Database */
            Case "SQLite"
                '/* Open Database Connection */
                ConnectionString = CalnoRixRegReader.getConnString(DatabaseType)
                cnSQLite = New SQLiteConnection(ConnectionString)

                '/* Instantiate objects */
                cmdSQLite = New SQLiteCommand
                daSQLite = New SQLiteDataAdapter(cmdSQLite)

                Try
                    '/* Open Connection */
                    cnSQLite.Open()

                    With cmdSQLite
                        '/* Prepare Command */
                        .Connection = cnSQLite
                        .CommandTimeout = 120

                        '/* Prepare SQL statement */
                        .CommandText = "SELECT * FROM TTEC_TED_SUPPORTING_DOC_REF " & _
                                       "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                        '/* Check Parameters */
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    '/* Run Extract Query */
                    daSQLite.Fill(dsSupportingDocRef)

                    '/* Release objects */
                    cmdSQLite = Nothing

                    '/* Close Database Connection */
                    cnSQLite.Close()

                Catch objSQLiteException
                    Windows.Forms.MessageBox.Show("Supporting Document Reference - " & objSQLiteException.Message, "Load Supporting Document Reference")

                    '/* Log Exception Message if user has admin rights */
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objSQLiteException)

                    '/* Log exceptions on to database for other users */
                    ErrorDatabase.LogException(objSQLiteException)

                Catch objSystemException
                    Throw objSystemException
                Finally
                    '/* Close Database Connection */
                    cnSQLite.Close()
                End Try

            Case Else
                '/* Display message if database type is not set */
                Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select

        '/* Return DataSet */
        Return dsSupportingDocRef
    End Function

    '/* Note!!!
    '/* This CLSCompliant(false) Transaction calls is not CLS Compliant.
    '/* To expose this public method use only when ASP.NET Webservice 
    '/* interface method is not used to call this Load method. 
    <CLSCompliant(False)> Public Function LoadRecords(ByVal tr As MySqlTransaction, _
                                             ByVal strJobNumber As String, _
                                             ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements ISupportingDocRef.LoadRecords
        '/* Instantiate objects */
        Dim cmdMySQL As New MySqlCommand
        Dim daMySQL As New MySqlDataAdapter(cmdMySQL)
        Dim dsSupportingDocRef As New DataSet
        ' Reads on the caller's connection inside tr and leaves the connection open.
        Try
            With cmdMySQL
                '/* Prepare Command */
                .Connection = tr.Connection
                .Transaction = tr

                '/* Prepare SQL statement */
                .CommandText = "SELECT * FROM TTEC_TED_SUPPORTING_DOC_REF " & _
                               "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"

                '/* Check Parameters */
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
            End With

            '/* Run Extract Query */
            daMySQL.Fill(dsSupportingDocRef)

            '/* Release objects */
            cmdMySQL = Nothing

        Catch objMySqlException As MySqlException
            '/* Log Exception Message if user has admin rights */
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMySqlException)

            '/* Log exceptions on to database for other users */
            ErrorDatabase.LogException(objMySqlException)

        Catch objSystemException As System.Exception
            Throw objSystemException
        End Try

        '/* Return DataSet */
        Return dsSupportingDocRef
    End Function


    '/* Note!!!
    '/* This CLSCompliant(false) Transaction calls is not CLS Compliant.
    '/* To expose this public method use only when ASP.NET Webservice 
    '/* interface method is not used to call this Load method. 
    <CLSCompliant(False)> Public Function LoadRecords(ByVal tr As SqlTransaction, _
                                             ByVal strJobNumber As String, _
                                             ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements ISupportingDocRef.LoadRecords
        '/* Instantiate objects */
        Dim cmdMsSql As New SqlCommand
        Dim daMsSql As New SqlDataAdapter(cmdMsSql)
        Dim dsSupportingDocRef As New DataSet

        ' Reads on the caller's connection inside tr. The NOLOCK hint can still return rows other
        ' sessions have not committed yet.
        Try
            With cmdMsSql
                '/* Prepare Command */
                .Connection = tr.Connection
                .Transaction = tr

                '/* Prepare SQL statement */
                .CommandText = "SELECT * FROM TTEC_TED_SUPPORTING_DOC_REF WITH(NOLOCK) " & _
                               "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                '/* Check Parameters */
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With

            '/* Run Extract Query */
            daMsSql.Fill(dsSupportingDocRef)

            '/* Release objects */
            cmdMsSql = Nothing

        Catch objMsSqlException As SqlException
            mstrErrorMessage = ""

            '/* Get the XML Message based on error Number */
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objMsSqlException.Number.ToString)

            '/* Check XML Error Message */
            If Len(mstrErrorMessage.Trim) = 0 Then
                Windows.Forms.MessageBox.Show("Supporting Document Reference - Database SQL " & _
                                              "General Error.  Error has been logged.", _
                                              "Load Supporting Document Reference")
            Else
                Windows.Forms.MessageBox.Show("Supporting Document Reference - " & mstrErrorMessage, _
                                              "Load Supporting Document Reference")
            End If

            '/* Log Exception Message if user has admin rights */
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMsSqlException)

            '/* Log exceptions on to database for other users */
            ErrorDatabase.LogException(objMsSqlException)

        Catch objSystemException As System.Exception
            Throw objSystemException
        End Try

        '/* Return DataSet */
        Return dsSupportingDocRef
    End Function

    '/* Note!!!
    '/* This CLSCompliant(false) Transaction calls is not CLS Compliant.
    '/* To expose this public method use only when ASP.NET Webservice 
    '/* interface method is not used to call this Load method. 
    <CLSCompliant(False)> Public Function LoadRecords(ByVal tr As SQLiteTransaction, _
                                             ByVal strJobNumber As String, _
                                             ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements ISupportingDocRef.LoadRecords
        '/* Instantiate objects */
        Dim cmdSQLite As New SQLiteCommand
        Dim daSQLite As New SQLiteDataAdapter(cmdSQLite)
        Dim dsSupportingDocRef As New DataSet

        ' Reads on the caller's connection inside tr and leaves the connection open.
        Try
            With cmdSQLite
                '/* Prepare Command */
                .Connection = tr.Connection
                .Transaction = tr

                '/* Prepare SQL statement */
                .CommandText = "SELECT * FROM TTEC_TED_SUPPORTING_DOC_REF " & _
                               "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                '/* Check Parameters */
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With

            '/* Run Extract Query */
            daSQLite.Fill(dsSupportingDocRef)

            '/* Release objects */
            cmdSQLite = Nothing

        Catch objSQLiteException As SQLiteException
            Windows.Forms.MessageBox.Show("Supporting Document Reference - " & objSQLiteException.Message, _
                                          "Load Supporting Document Reference")

            '/* Log Exception Message if user has admin rights */
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objSQLiteException)

            '/* Log exceptions on to database for other users */
            ErrorDatabase.LogException(objSQLiteException)

        Catch objSystemException As System.Exception
            Throw objSystemException
        End Try

        '/* Return DataSet */
        Return dsSupportingDocRef
    End Function

    ''' <summary>
    ''' Inserts one new row built from the structure. Each value first passes through this object's
    ''' property setter so the length rules run. A rejected value is recorded in mobjBusErr but does
    ''' not stop the insert. The insert then writes whatever that property already held, from an
    ''' earlier call on this instance or its initial value.
    ''' </summary>
    Public Sub Save(ByVal sSupportingDocRef As structSupportingDocumentReference) Implements ISupportingDocRef.Save
        '/* Get Database Type */
        Dim DatabaseType As String = CalnoRixRegReader.getDatabaseType

        '/* Set the object's values */
        With Me
            ' Values are copied into the properties so the setters' length checks run before the
            ' insert.
            .JobNumber = sSupportingDocRef.JobNumber
            .CRNumber = sSupportingDocRef.CRNumber
            .UserID = sSupportingDocRef.UserID
            .SequenceNumber = sSupportingDocRef.SequenceNumber
            .DocumentID = sSupportingDocRef.DocumentID
            .FileName = sSupportingDocRef.FileName
            .CompleteIndicator = sSupportingDocRef.CompleteIndicator
            .TaskID = sSupportingDocRef.TaskID
            .TimeStamp = sSupportingDocRef.TimeStamp
        End With

        '/* Instantiate objects */

        '/* MySQL Objects */
        Dim cmdMySQL As MySqlCommand
        Dim cnMySQL As MySqlConnection

        '/* SQL Server Objects */
        Dim objMsSqlException As SqlException
        Dim objMsSqlSystemException As System.Exception
        Dim cmdMsSql As SqlCommand
        Dim cnMsSql As SqlConnection

        '/* GetSet Objects */
        Dim cmdSQLite As SQLiteCommand
        Dim cnSQLite As SQLiteConnection

        Dim ConnectionString As String
        Dim objSystemException As System.Exception
        Dim OBJSQLiteException As SQLiteException

        '/* Check the Database Type  in order to run related connection */
        Select Case DatabaseType

            '/* In case of MySQL Database */
            Case "MySQL"
                '/* Open Database Connection */
                ConnectionString = CalnoRixRegReader.getConnString(DatabaseType)
                cnMySQL = New MySqlConnection(ConnectionString)

                '/* Instantiate objects */
                cmdMySQL = New MySqlCommand

                Try
                    '/* Open Connection */
                    cnMySQL.Open()

                    With cmdMySQL
                        '/* Prepare Command */
                        .Connection = cnMySQL
                        .CommandTimeout = 120

                        '/* Prepare SQL statement */
                        .CommandText = "INSERT INTO TTEC_TED_SUPPORTING_DOC_REF (" & _
                                    " Job_Number," & _
                                    " CR_Number," & _
                                    " User_ID," & _
                                    " Sequence_Number," & _
                                    " Document_ID," & _
                                    " File_Name," & _
                                    " Complete_Indicator," & _
                                    " Task_ID," & _
                                    " Time_Stamp)" & _
                                    " VALUES (" & _
                                    " ?Job_Number," & _
                                    " ?CR_Number," & _
                                    " ?User_ID," & _
                                    " ?Sequence_Number," & _
                                    " ?Document_ID," & _
                                    " ?File_Name," & _
                                    " ?Complete_Indicator," & _
                                    " ?Task_ID," & _
                                    " ?Time_Stamp)"

                        '/* Check Parameters */
                        .Parameters.Add("?Job_Number", JobNumber)
                        .Parameters.Add("?CR_Number", CRNumber)
                        .Parameters.Add("?User_ID", UserID)
                        .Parameters.Add("?Sequence_Number", SequenceNumber)
                        .Parameters.Add("?Document_ID", DocumentID)
                        .Parameters.Add("?File_Name", FileName)
                        ' The flag is sent as the integer 1 or 0, so every engine receives the
                        ' same numeric value. Load turns it back with Convert.ToBoolean, where any
                        ' non-zero value gives True.
                        If CompleteIndicator = True Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)
                        ' The stored time stamp is this machine's local clock at the moment of the
                        ' insert, not the TimeStamp property.
                        .Parameters.Add("?Time_Stamp", DateTime.Now)

                        '/* Run Insert Command */
                        .ExecuteNonQuery()
                    End With

                    '/* Release objects */
                    cmdMySQL = Nothing

                    '/* Close Database Connection */
                    cnMySQL.Close()

                Catch objMySqlException As MySqlException
                    '/* Log Exception Message if user has admin rights */
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMySqlException)

                    '/* Log exceptions on to database for other users */
                    ErrorDatabase.LogException(objMySqlException)

                Catch objSystemException
                    Throw objSystemException
                Finally
                    '/* Close Database Connection */
                    cnMySQL.Close()
                End Try

                '/* In case of SQL Express Database */
            Case "SQLEXPRESS"
                '/* Open Database Connection */
                ConnectionString = CalnoRixRegReader.getConnString(DatabaseType)
                cnMsSql = New SqlConnection(ConnectionString)

                '/* Instantiate objects */
                cmdMsSql = New SqlCommand

                Try

                    '/* Open Connection */
                    cnMsSql.Open()

                    With cmdMsSql
                        '/* Prepare Command */
                        .Connection = cnMsSql
                        .CommandTimeout = 120

                        '/* Prepare SQL statement */
                        .CommandText = "INSERT INTO TTEC_TED_SUPPORTING_DOC_REF (" & _
                                    " Job_Number," & _
                                    " CR_Number," & _
                                    " User_ID," & _
                                    " Sequence_Number," & _
                                    " Document_ID," & _
                                    " File_Name," & _
                                    " Complete_Indicator," & _
                                    " Task_ID," & _
                                    " Time_Stamp)" & _
                                    " VALUES (" & _
                                    " @Job_Number," & _
                                    " @CR_Number," & _
                                    " @User_ID," & _
                                    " @Sequence_Number," & _
                                    " @Document_ID," & _
                                    " @File_Name," & _
                                    " @Complete_Indicator," & _
                                    " @Task_ID," & _
                                    " @Time_Stamp)"

                        '/* Check Parameters */
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@Document_ID", DocumentID)
                        .Parameters.AddWithValue("@File_Name", FileName)
                        If CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                        '/* Run Insert Command */
                        .ExecuteNonQuery()
                    End With

                    '/* Release objects */
                    cmdMsSql = Nothing

                    '/* Close Database Connection */
                    cnMsSql.Close()

                Catch objMsSqlException
                    mstrErrorMessage = ""

                    '/* Get the XML Message based on error Number */
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(DatabaseType, objMsSqlException.Number.ToString)

                    '/* Check XML Error Message */
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        Windows.Forms.MessageBox.Show("Supporting Document Reference - Database SQL " & _
                                                      "General Error.  Error has been logged.", _
                                                      "Save Supporting Document Reference")
                    Else
                        Windows.Forms.MessageBox.Show("Supporting Document Reference - " & mstrErrorMessage, _
                                                      "Save Supporting Document Reference")
                    End If

                    '/* Log Exception Message if user has admin rights */
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMsSqlException)

                    '/* Log exceptions on to database for other users */
                    ErrorDatabase.LogException(objMsSqlException)

                Catch objMsSqlSystemException
                    Throw objMsSqlSystemException
                Finally
                    '/* Close Database Connection */
                    cnMsSql.Close()
                End Try

                '/* In case of SQLite Database */
            Case "SQLite"
                '/* Open Database Connection */
                ConnectionString = CalnoRixRegReader.getConnString(DatabaseType)
                cnSQLite = New SQLiteConnection(ConnectionString)

                '/* Instantiate objects */
                cmdSQLite = New SQLiteCommand

                Try
                    '/* Open Connection */
                    cnSQLite.Open()

                    With cmdSQLite
                        '/* Prepare Command */
                        .Connection = cnSQLite
                        .CommandTimeout = 120

                        '/* Prepare SQL statement */
                        .CommandText = "INSERT INTO TTEC_TED_SUPPORTING_DOC_REF (" & _
                                    " Job_Number," & _
                                    " CR_Number," & _
                                    " User_ID," & _
                                    " Sequence_Number," & _
                                    " Document_ID," & _
                                    " File_Name," & _
                                    " Complete_Indicator," & _
                                    " Task_ID," & _
                                    " Time_Stamp)" & _
                                    " VALUES (" & _
                                    " @Job_Number," & _
                                    " @CR_Number," & _
                                    " @User_ID," & _
                                    " @Sequence_Number," & _
                                    " @Document_ID," & _
                                    " @File_Name," & _
                                    " @Complete_Indicator," & _
                                    " @Task_ID," & _
                                    " @Time_Stamp)"

                        '/* Check Parameters */
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@Document_ID", DocumentID)
                        .Parameters.AddWithValue("@File_Name", FileName)
                        If CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                        '/* Run Insert Command */
                        .ExecuteNonQuery()
                    End With

                    '/* Release objects */
                    cmdSQLite = Nothing

                    '/* Close Database Connection */
                    cnSQLite.Close()

                Catch OBJSQLiteException
                    Windows.Forms.MessageBox.Show("Supporting Document Reference - " & OBJSQLiteException.Message, _
                                                  "Save Supporting Document Reference")

                    '/* Log Exception Message if user has admin rights */
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(OBJSQLiteException)

                    '/* Log exceptions on to database for other users */
                    ErrorDatabase.LogException(OBJSQLiteException)

                Catch objSystemException
                    Throw objSystemException
                Finally
                    '/* Close Database Connection */
                    cnSQLite.Close()
                End Try

            Case Else
                '/* Display message if database type is not set */
                Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    '/* Note!!!
    '/* This CLSCompliant(false) Transaction calls is not CLS Compliant.
    '/* To expose this public method use only when ASP.NET Webservice 
    '/* interface method is not used to call this Save method. 
    <CLSCompliant(False)> Public Sub Save(ByVal tr As MySqlTransaction, ByVal sSupportingDocRef As structSupportingDocumentReference) Implements ISupportingDocRef.Save
        '/* Instantiate objects */
        Dim cmdMySQL As New MySqlCommand

        '/* Set the object's values */
        With Me
            ' A value a setter rejects does not stop the insert. The property keeps its earlier
            ' value, and that value is written.
            .JobNumber = sSupportingDocRef.JobNumber
            .CRNumber = sSupportingDocRef.CRNumber
            .UserID = sSupportingDocRef.UserID
            .SequenceNumber = sSupportingDocRef.SequenceNumber
            .DocumentID = sSupportingDocRef.DocumentID
            .FileName = sSupportingDocRef.FileName
            .CompleteIndicator = sSupportingDocRef.CompleteIndicator
            .TaskID = sSupportingDocRef.TaskID
            .TimeStamp = sSupportingDocRef.TimeStamp
        End With

        ' The insert joins the caller's transaction and is kept only if the caller commits.
        Try
            With cmdMySQL
                '/* Prepare Command */
                .Connection = tr.Connection
                .Transaction = tr

                '/* Prepare SQL statement */
                .CommandText = "INSERT INTO TTEC_TED_SUPPORTING_DOC_REF (" & _
                            " Job_Number," & _
                            " CR_Number," & _
                            " User_ID," & _
                            " Sequence_Number," & _
                            " Document_ID," & _
                            " File_Name," & _
                            " Complete_Indicator," & _
                            " Task_ID," & _
                            " Time_Stamp)" & _
                            " VALUES (" & _
                            " ?Job_Number," & _
                            " ?CR_Number," & _
                            " ?User_ID," & _
                            " ?Sequence_Number," & _
                            " ?Document_ID," & _
                            " ?File_Name," & _
                            " ?Complete_Indicator," & _
                            " ?Task_ID," & _
                            " ?Time_Stamp)"

                '/* Check Parameters */
                .Parameters.Add("?Job_Number", JobNumber)
                .Parameters.Add("?CR_Number", CRNumber)
                .Parameters.Add("?User_ID", UserID)
                .Parameters.Add("?Sequence_Number", SequenceNumber)
                .Parameters.Add("?Document_ID", DocumentID)
                .Parameters.Add("?File_Name", FileName)
                If CompleteIndicator = True Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                ' The stored time stamp is the current local time, not the TimeStamp property.
                .Parameters.Add("?Time_Stamp", DateTime.Now)

                '/* Run Insert Command */
                .ExecuteNonQuery()
            End With

            '/* Release objects */
            cmdMySQL = Nothing

        Catch objMySqlException As MySqlException
            '/* Log Exception Message if user has admin rights */
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMySqlException)

            '/* Log exceptions on to database for other users */
            ErrorDatabase.LogException(objMySqlException)
            Throw

        Catch objSystemException As System.Exception
            Throw objSystemException
        End Try
    End Sub

    '/* Note!!!
    '/* This CLSCompliant(false) Transaction calls is not CLS Compliant.
    '/* To expose this public method use only when ASP.NET Webservice 
    '/* interface method is not used to call this Save method. 
    <CLSCompliant(False)> Public Sub Save(ByVal tr As SqlTransaction, ByVal sSupportingDocRef As structSupportingDocumentReference) Implements ISupportingDocRef.Save
        '/* Instantiate objects */
        Dim cmdMsSql As New SqlCommand

        '/* Set the object's values */
        With Me
            ' A value a setter rejects leaves the property at its earlier value, and that value is
            ' inserted.
            .JobNumber = sSupportingDocRef.JobNumber
            .CRNumber = sSupportingDocRef.CRNumber
            .UserID = sSupportingDocRef.UserID
            .SequenceNumber = sSupportingDocRef.SequenceNumber
            .DocumentID = sSupportingDocRef.DocumentID
            .FileName = sSupportingDocRef.FileName
            .CompleteIndicator = sSupportingDocRef.CompleteIndicator
            .TaskID = sSupportingDocRef.TaskID
            .TimeStamp = sSupportingDocRef.TimeStamp
        End With

        ' The insert joins the caller's transaction. Both connection and transaction must be set
        ' for SqlClient.
        Try
            With cmdMsSql
                '/* Prepare Command */
                .Connection = tr.Connection
                .Transaction = tr

                '/* Prepare SQL statement */
                .CommandText = "INSERT INTO TTEC_TED_SUPPORTING_DOC_REF (" & _
                            " Job_Number," & _
                            " CR_Number," & _
                            " User_ID," & _
                            " Sequence_Number," & _
                            " Document_ID," & _
                            " File_Name," & _
                            " Complete_Indicator," & _
                            " Task_ID," & _
                            " Time_Stamp)" & _
                            " VALUES (" & _
                            " @Job_Number," & _
                            " @CR_Number," & _
                            " @User_ID," & _
                            " @Sequence_Number," & _
                            " @Document_ID," & _
                            " @File_Name," & _
                            " @Complete_Indicator," & _
                            " @Task_ID," & _
                            " @Time_Stamp)"

                '/* Check Parameters */
                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@Document_ID", DocumentID)
                .Parameters.AddWithValue("@File_Name", FileName)
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                ' The stored time stamp is the current local time, not the TimeStamp property.
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                '/* Run Insert Command */
                .ExecuteNonQuery()
            End With

            '/* Release objects */
            cmdMsSql = Nothing

        Catch objMsSqlException As SqlException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            '/* Log Exception Message if user has admin rights */
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMsSqlException)

            '/* Log exceptions on to database for other users */
            ErrorDatabase.LogException(objMsSqlException)
            Throw

        Catch objSystemException As System.Exception
            Throw objSystemException
        End Try
    End Sub

    '/* Note!!!
    '/* This CLSCompliant(false) Transaction calls is not CLS Compliant.
    '/* To expose this public method use only when ASP.NET Webservice 
    '/* interface method is not used to call this Save method. 
    <CLSCompliant(False)> Public Sub Save(ByVal tr As SQLiteTransaction, ByVal sSupportingDocRef As structSupportingDocumentReference) Implements ISupportingDocRef.Save
        '/* Instantiate objects */
        Dim cmdSQLite As New SQLiteCommand

        '/* Set the object's values */
        With Me
            ' A value a setter rejects leaves the property at its earlier value, and that value is
            ' inserted.
            .JobNumber = sSupportingDocRef.JobNumber
            .CRNumber = sSupportingDocRef.CRNumber
            .UserID = sSupportingDocRef.UserID
            .SequenceNumber = sSupportingDocRef.SequenceNumber
            .DocumentID = sSupportingDocRef.DocumentID
            .FileName = sSupportingDocRef.FileName
            .CompleteIndicator = sSupportingDocRef.CompleteIndicator
            .TaskID = sSupportingDocRef.TaskID
            .TimeStamp = sSupportingDocRef.TimeStamp
        End With

        ' The insert joins the caller's transaction and is kept only if the caller commits.
        Try
            With cmdSQLite
                '/* Prepare Command */
                .Connection = tr.Connection
                .Transaction = tr

                '/* Prepare SQL statement */
                .CommandText = "INSERT INTO TTEC_TED_SUPPORTING_DOC_REF (" & _
                            " Job_Number," & _
                            " CR_Number," & _
                            " User_ID," & _
                            " Sequence_Number," & _
                            " Document_ID," & _
                            " File_Name," & _
                            " Complete_Indicator," & _
                            " Task_ID," & _
                            " Time_Stamp)" & _
                            " VALUES (" & _
                            " @Job_Number," & _
                            " @CR_Number," & _
                            " @User_ID," & _
                            " @Sequence_Number," & _
                            " @Document_ID," & _
                            " @File_Name," & _
                            " @Complete_Indicator," & _
                            " @Task_ID," & _
                            " @Time_Stamp)"

                '/* Check Parameters */
                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@Document_ID", DocumentID)
                .Parameters.AddWithValue("@File_Name", FileName)
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                '/* Run Insert Command */
                .ExecuteNonQuery()
            End With

            '/* Release objects */
            cmdSQLite = Nothing


        Catch objSQLiteException As SQLiteException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            '/* Log Exception Message if user has admin rights */
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objSQLiteException)

            '/* Log exceptions on to database for other users */
            ErrorDatabase.LogException(objSQLiteException)
            Throw

        Catch objSystemException As System.Exception
            Throw objSystemException
        End Try
    End Sub

    ''' <summary>
    ''' Inserts the added rows of the DataSet's first table in one transaction. Returns True only
    ''' when at least one row was inserted and committed. A change set holding only modified or
    ''' deleted rows returns False with an empty message. strErrorMessage comes back empty, with the
    ''' no-changes text, or with the failure message.
    ''' </summary>
    Public Function SaveRecords(ByVal dsSupportingDocRef As DataSet, _
                                ByRef strJobNumber As String, ByRef strCRNumber As String, _
                                ByRef strUserID As String, _
                                ByRef strErrorMessage As String) As Boolean Implements ISupportingDocRef.SaveRecords
        '/* Get Database Type */
        Dim DatabaseType As String = CalnoRixRegReader.getDatabaseType

        '/* Define variables */
        Dim intRowsAffected As Integer = 0

        '/* Instantiate objects */

        '/* MySQL Objects */
        Dim cmdMySQL As MySqlCommand
        Dim cnMySQL As MySqlConnection
        Dim daMySQL As MySqlDataAdapter
        Dim cbMySQL As MySqlCommandBuilder
        Dim tnMySQL As MySqlTransaction

        '/* SQL Server Objects */
        Dim objMsSqlException As SqlException
        Dim objMsSqlSystemException As System.Exception
        Dim cmdMsSql As SqlCommand
        Dim cnMsSql As SqlConnection
        Dim daMsSql As SqlDataAdapter
        Dim cbMsSql As SqlCommandBuilder
        Dim tnMsSql As SqlTransaction

        '/* GetSet Objects */
        Dim cmdSQLite As SQLiteCommand
        Dim cnSQLite As SQLiteConnection
        Dim daSQLite As SQLiteDataAdapter
        Dim cbSQLite As SQLiteCommandBuilder
        Dim tnSQLite As SQLiteTransaction

        Dim ConnectionString As String
        Dim objSystemException As System.Exception
        Dim OBJSQLiteException As SQLiteException

        '/* Check the Database Type  in order to run related connection */
        Select Case DatabaseType

            '/* In case of MySQL Database */
            Case "MySQL"
                '/* Open Database Connection */
                ConnectionString = CalnoRixRegReader.getConnString(DatabaseType)
                cmdMySQL = New MySqlCommand
                cnMySQL = New MySqlConnection(ConnectionString)
                tnMySQL = Nothing

                '/* Reset error message */
                strErrorMessage = ""

                ' GetChanges returns a copy holding only the changed rows, or Nothing when nothing
                ' changed. Update accepts the changes on that copy. The caller's DataSet therefore
                ' still shows its rows as added after a successful save. The caller must call
                ' AcceptChanges itself if it wants them cleared. Reassigning the ByVal argument
                ' does not touch the caller's reference.
                dsSupportingDocRef = dsSupportingDocRef.GetChanges
                ' No pending changes means no connection is opened. False is returned with the
                ' message below.
                If Not dsSupportingDocRef Is Nothing Then
                    Try
                        '/* Open Connection */
                        cnMySQL.Open()

                        With cmdMySQL
                            '/* Prepare Command */
                            .Connection = cnMySQL
                            .CommandTimeout = 120

                            '/* Prepare SQL statement */
                            .CommandText = "SELECT * " & _
                                           "FROM TTEC_TED_SUPPORTING_DOC_REF"
                        End With

                        '/* Instantiate objects */
                        daMySQL = New MySqlDataAdapter(cmdMySQL)
                        ' The builder derives the INSERT from the columns that SELECT * reports
                        ' for this table. No rows are fetched, because only Update runs. An INSERT
                        ' needs no key column.
                        cbMySQL = New MySqlCommandBuilder(daMySQL)

                        '/* Start Transaction */
                        tnMySQL = cnMySQL.BeginTransaction
                        ' The transaction goes onto the select command before Update runs, because
                        ' the builder gives its generated commands the select command's connection
                        ' and transaction. Only rows in the Added state are passed to Update, so
                        ' modified and deleted rows in the change set are skipped.
                        cmdMySQL.Transaction = tnMySQL

                        '/* Run Insert Command */
                        intRowsAffected += daMySQL.Update(dsSupportingDocRef.Tables(0).Select("", "", _
                                            DataViewRowState.Added))

                        '/* Check errors */
                        If dsSupportingDocRef.HasErrors = False Then
                            '/* Commit Transaction */
                            tnMySQL.Commit()
                        Else
                            '/* Reset rowcount */
                            tnMySQL.Rollback()
                            ' Any row error in the change set makes HasErrors true, including an
                            ' error the caller set before the call. Everything is then rolled
                            ' back, and the method returns False with strErrorMessage still empty.
                            intRowsAffected = 0
                        End If

                    Catch objMySqlException As MySqlException
                        '/* Log Exception Message if user has admin rights */
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMySqlException)

                        '/* Log exceptions on to database for other users */
                        ErrorDatabase.LogException(objMySqlException)

                        '/* Reset rowcount */
                        intRowsAffected = 0

                        '/* Rollback Transaction */
                        If tnMySQL IsNot Nothing Then tnMySQL.Rollback()

                        '/* Output error message */
                        strErrorMessage = objMySqlException.Message

                    Catch objSystemException
                        '/* Reset rowcount */
                        intRowsAffected = 0

                        '/* Rollback Transaction */
                        If tnMySQL IsNot Nothing Then tnMySQL.Rollback()

                        '/* Output error message */
                        strErrorMessage = objSystemException.Message

                    Finally
                        '/* Close Connection */
                        cnMySQL.Close()
                    End Try
                Else
                    ' An unchanged DataSet is not treated as an error. Nothing is shown to the
                    ' user, and only this text comes back.
                    strErrorMessage = "No changes were contained in the DataSet."
                End If

                '/* In case of SQL Express Database */
            Case "SQLEXPRESS"
                '/* Open Database Connection */
                ConnectionString = CalnoRixRegReader.getConnString(DatabaseType)
                cmdMsSql = New SqlCommand
                cnMsSql = New SqlConnection(ConnectionString)
                tnMsSql = Nothing

                '/* Reset error message */
                strErrorMessage = ""

                ' Same rule as the MySQL branch: only a copy of the changed rows goes to Update,
                ' and the caller's DataSet is left as it was.
                dsSupportingDocRef = dsSupportingDocRef.GetChanges
                If Not dsSupportingDocRef Is Nothing Then
                    Try
                        '/* Open Connection */
                        cnMsSql.Open()

                        With cmdMsSql
                            '/* Prepare Command */
                            .Connection = cnMsSql
                            .CommandTimeout = 120

                            '/* Prepare SQL statement */
                            .CommandText = "SELECT * " & _
                                           "FROM TTEC_TED_SUPPORTING_DOC_REF"
                        End With

                        '/* Instantiate objects */
                        daMsSql = New SqlDataAdapter(cmdMsSql)
                        cbMsSql = New SqlCommandBuilder(daMsSql)

                        '/* Start Transaction */
                        tnMsSql = cnMsSql.BeginTransaction
                        ' The transaction goes onto the select command first, because the
                        ' builder's generated INSERT takes its connection and transaction from it.
                        cmdMsSql.Transaction = tnMsSql

                        '/* Run Insert Command */
                        intRowsAffected += daMsSql.Update(dsSupportingDocRef.Tables(0).Select("", "", _
                                            DataViewRowState.Added))

                        '/* Check errors */
                        If dsSupportingDocRef.HasErrors = False Then
                            '/* Commit Transaction */
                            tnMsSql.Commit()
                        Else
                            '/* Reset rowcount */
                            tnMsSql.Rollback()
                            intRowsAffected = 0
                        End If

                    Catch objMsSqlException
                        mstrErrorMessage = ""

                        '/* Get the XML Message based on error Number */
                        mstrErrorMessage = CalnoRixError.GetXMLMessage(DatabaseType, objMsSqlException.Number.ToString)

                        '/* Check XML Error Message */
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            Windows.Forms.MessageBox.Show("Supporting Document Reference - Database SQL " & _
                                                          "General Error.  Error has been logged.", _
                                                          "Save Supporting Document Reference")
                        Else
                            Windows.Forms.MessageBox.Show("Supporting Document Reference - " & mstrErrorMessage, _
                                                          "Save Supporting Document Reference")
                        End If

                        '/* Log Exception Message if user has admin rights */
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMsSqlException)

                        '/* Log exceptions on to database for other users */
                        ErrorDatabase.LogException(objMsSqlException)

                        '/* Reset rowcount */
                        intRowsAffected = 0

                        '/* Rollback Transaction */
                        If tnMsSql IsNot Nothing Then tnMsSql.Rollback()

                        '/* Output error message */
                        strErrorMessage = objMsSqlException.Message

                    Catch objSystemException
                        '/* Reset rowcount */
                        intRowsAffected = 0

                        '/* Rollback Transaction */
                        If tnMsSql IsNot Nothing Then tnMsSql.Rollback()

                        '/* Output error message */
                        strErrorMessage = objSystemException.Message

                    Finally
                        '/* Close Connection */
                        cnMsSql.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If

                '/* In case of SQLite Database */
            Case "SQLite"
                '/* Open Database Connection */
                ConnectionString = CalnoRixRegReader.getConnString(DatabaseType)
                cmdSQLite = New SQLiteCommand
                cnSQLite = New SQLiteConnection(ConnectionString)
                tnSQLite = Nothing

                '/* Reset error message */
                strErrorMessage = ""

                ' Same rule as the MySQL branch: only a copy of the changed rows goes to Update,
                ' and the caller's DataSet is left as it was.
                dsSupportingDocRef = dsSupportingDocRef.GetChanges
                If Not dsSupportingDocRef Is Nothing Then
                    Try
                        '/* Open Connection */
                        cnSQLite.Open()

                        With cmdSQLite
                            '/* Prepare Command */
                            .Connection = cnSQLite
                            .CommandTimeout = 120

                            '/* Prepare SQL statement */
                            .CommandText = "SELECT * " & _
                                           "FROM TTEC_TED_SUPPORTING_DOC_REF"
                        End With

                        '/* Instantiate objects */
                        daSQLite = New SQLiteDataAdapter(cmdSQLite)
                        cbSQLite = New SQLiteCommandBuilder(daSQLite)

                        '/* Start Transaction */
                        tnSQLite = cnSQLite.BeginTransaction
                        ' The transaction goes onto the select command first, because the
                        ' builder's generated INSERT takes its connection and transaction from it.
                        cmdSQLite.Transaction = tnSQLite

                        '/* Run Insert Command */
                        intRowsAffected += daSQLite.Update(dsSupportingDocRef.Tables(0).Select("", "", _
                                            DataViewRowState.Added))

                        '/* Check errors */
                        If dsSupportingDocRef.HasErrors = False Then
                            '/* Commit Transaction */
                            tnSQLite.Commit()
                        Else
                            '/* Reset rowcount */
                            tnSQLite.Rollback()
                            intRowsAffected = 0
                        End If

                    Catch OBJSQLiteException
                        Windows.Forms.MessageBox.Show("Supporting Document Reference - " & OBJSQLiteException.Message, _
                                                      "Save Supporting Document Reference")

                        '/* Log Exception Message if user has admin rights */
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(OBJSQLiteException)

                        '/* Log exceptions on to database for other users */
                        ErrorDatabase.LogException(OBJSQLiteException)

                        '/* Reset rowcount */
                        intRowsAffected = 0

                        '/* Rollback Transaction */
                        If tnSQLite IsNot Nothing Then tnSQLite.Rollback()

                        '/* Output error message */
                        strErrorMessage = OBJSQLiteException.Message

                    Catch objSystemException
                        '/* Reset rowcount */
                        intRowsAffected = 0

                        '/* Rollback Transaction */
                        If tnSQLite IsNot Nothing Then tnSQLite.Rollback()

                        '/* Output error message */
                        strErrorMessage = objSystemException.Message

                    Finally
                        '/* Close Connection */
                        cnSQLite.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If

            Case Else
                '/* Display message if database type is not set */
                Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select

        '/* Return true if records(s) got updated */
        Return intRowsAffected > 0

    End Function

    '/* Note!!!
    '/* This CLSCompliant(false) Transaction calls is not CLS Compliant.
    '/* To expose this public method use only when ASP.NET Webservice 
    '/* interface method is not used to call this Save method. 
    '/* Know Bugs: This will upate all fields including changed fields.
    '/*            May expose child data without any changes.
    <CLSCompliant(False)> Public Function SaveRecords(ByVal tr As MySqlTransaction, _
                                                      ByVal dsSupportingDocRef As DataSet, _
                                        ByRef strJobNumber As String, ByRef strCRNumber As String, _
                                        ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements ISupportingDocRef.SaveRecords

        '/* Variables */
        Dim intRowsAffected As Integer = 0

        '/* Instantiate objects */
        Dim cmdMySQL As New MySqlCommand
        Dim daMySQL As MySqlDataAdapter
        Dim cbMySQL As MySqlCommandBuilder

        '/* Reset error message */
        strErrorMessage = ""

        ' The copy of changed rows is what gets written. The caller's DataSet keeps its rows in
        ' the Added state.
        dsSupportingDocRef = dsSupportingDocRef.GetChanges
        If Not dsSupportingDocRef Is Nothing Then
            ' This runs inside the caller's transaction and never commits it. On success the
            ' caller decides when to commit. On any failure, including row errors, tr is rolled
            ' back here. After a False return it is finished and must not be committed or used
            ' again.
            Try
                With cmdMySQL
                    '/* Prepare Command */
                    .Connection = tr.Connection
                    ' The builder's generated INSERT takes its connection and transaction from
                    ' this select command, so it runs inside tr.
                    .Transaction = tr

                    '/* Prepare SQL statement */
                    .CommandText = "SELECT * " & _
                                   "FROM TTEC_TED_SUPPORTING_DOC_REF"
                End With

                '/* Instantiate objects */
                daMySQL = New MySqlDataAdapter(cmdMySQL)
                cbMySQL = New MySqlCommandBuilder(daMySQL)

                '/* Run Insert Command */
                intRowsAffected += daMySQL.Update(dsSupportingDocRef.Tables(0).Select("", "", _
                                    DataViewRowState.Added))

                '/* Rollback Transaction if any error occurs */
                If dsSupportingDocRef.HasErrors = True Then
                    '/* Rollback Transaction */
                    tr.Rollback()
                    '/* Reset rowcount */
                    intRowsAffected = 0
                End If

            Catch objMySqlException As MySqlException
                '/* Log Exception Message if user has admin rights */
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMySqlException)

                '/* Log exceptions on to database for other users */
                ErrorDatabase.LogException(objMySqlException)

                '/* Reset rowcount */
                intRowsAffected = 0

                '/* Rollback Transaction */
                tr.Rollback()

                '/* Output error message */
                strErrorMessage = objMySqlException.Message

            Catch objSystemException As System.Exception
                '/* Reset rowcount */
                intRowsAffected = 0

                '/* Rollback Transaction */
                tr.Rollback()

                '/* Output error message */
                strErrorMessage = objSystemException.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        '/* Return true if records(s) got updated */
        Return intRowsAffected > 0

    End Function

    '/* Note!!!
    '/* This CLSCompliant(false) Transaction calls is not CLS Compliant.
    '/* To expose this public method use only when ASP.NET Webservice 
    '/* interface method is not used to call this Save method. 
    '/* Know Bugs: This will upate all fields including changed fields.
    '/*            May expose child data without any changes.
    <CLSCompliant(False)> Public Function SaveRecords(ByVal tr As SqlTransaction, _
                                                      ByVal dsSupportingDocRef As DataSet, _
                                        ByRef strJobNumber As String, ByRef strCRNumber As String, _
                                        ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements ISupportingDocRef.SaveRecords

        '/* Variables */
        Dim intRowsAffected As Integer = 0

        '/* Instantiate objects */
        Dim cmdMsSql As New SqlCommand
        Dim daMsSql As SqlDataAdapter
        Dim cbMsSql As SqlCommandBuilder

        '/* Reset error message */
        strErrorMessage = ""

        dsSupportingDocRef = dsSupportingDocRef.GetChanges
        If Not dsSupportingDocRef Is Nothing Then
            ' Never commits tr. On any failure tr is rolled back here and must not be used again.
            Try
                With cmdMsSql
                    '/* Prepare Command */
                    .Connection = tr.Connection
                    ' The builder's generated INSERT takes its connection and transaction from
                    ' this select command, so it runs inside tr.
                    .Transaction = tr

                    '/* Prepare SQL statement */
                    .CommandText = "SELECT * " & _
                                   "FROM TTEC_TED_SUPPORTING_DOC_REF"
                End With

                '/* Instantiate objects */
                daMsSql = New SqlDataAdapter(cmdMsSql)
                cbMsSql = New SqlCommandBuilder(daMsSql)

                '/* Run Insert Command */
                intRowsAffected += daMsSql.Update(dsSupportingDocRef.Tables(0).Select("", "", _
                                    DataViewRowState.Added))

                '/* Rollback Transaction if any error occurs */
                If dsSupportingDocRef.HasErrors = True Then
                    '/* Rollback Transaction */
                    tr.Rollback()
                    '/* Reset rowcount */
                    intRowsAffected = 0
                End If

            Catch objMsSqlException As SqlException
                mstrErrorMessage = ""

                '/* Get the XML Message based on error Number */
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objMsSqlException.Number.ToString)

                '/* Check XML Error Message */
                If Len(mstrErrorMessage.Trim) = 0 Then
                    Windows.Forms.MessageBox.Show("Supporting Document Reference - Database SQL " & _
                                                  "General Error.  Error has been logged.", _
                                                  "Save Supporting Document Reference")
                Else
                    Windows.Forms.MessageBox.Show("Supporting Document Reference - " & mstrErrorMessage, _
                                                  "Save Supporting Document Reference")
                End If

                '/* Log Exception Message if user has admin rights */
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMsSqlException)

                '/* Log exceptions on to database for other users */
                ErrorDatabase.LogException(objMsSqlException)

                '/* Reset rowcount */
                intRowsAffected = 0

                '/* Rollback Transaction */
                tr.Rollback()

                '/* Output error message */
                strErrorMessage = objMsSqlException.Message

            Catch objSystemException As System.Exception
                '/* Reset rowcount */
                intRowsAffected = 0

                '/* Rollback Transaction */
                tr.Rollback()

                '/* Output error message */
                strErrorMessage = objSystemException.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        '/* Return true if records(s) got updated */
        Return intRowsAffected > 0

    End Function

    '/* Note!!!
    '/* This CLSCompliant(false) Transaction calls is not CLS Compliant.
    '/* To expose this public method use only when ASP.NET Webservice 
    '/* interface method is not used to call this Save method. 
    '/* Know Bugs: This will upate all fields including changed fields.
    '/*            May expose child data without any changes.
    <CLSCompliant(False)> Public Function SaveRecords(ByVal tr As SQLiteTransaction, _
                                                      ByVal dsSupportingDocRef As DataSet, _
                                        ByRef strJobNumber As String, ByRef strCRNumber As String, _
                                        ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements ISupportingDocRef.SaveRecords


        '/* Variables */
        Dim intRowsAffected As Integer = 0

        '/* Instantiate objects */
        Dim cmdSQLite As New SQLiteCommand
        Dim daSQLite As SQLiteDataAdapter
        Dim cbSQLite As SQLiteCommandBuilder

        '/* Reset error message */
        strErrorMessage = ""

        dsSupportingDocRef = dsSupportingDocRef.GetChanges
        If Not dsSupportingDocRef Is Nothing Then
            ' Never commits tr. On any failure tr is rolled back here and must not be used again.
            Try
                With cmdSQLite
                    '/* Prepare Command */
                    .Connection = tr.Connection
                    ' The builder's generated INSERT takes its connection and transaction from
                    ' this select command, so it runs inside tr.
                    .Transaction = tr

                    '/* Prepare SQL statement */
                    .CommandText = "SELECT * " & _
                                   "FROM TTEC_TED_SUPPORTING_DOC_REF"
                End With

                '/* Instantiate objects */
                daSQLite = New SQLiteDataAdapter(cmdSQLite)
                cbSQLite = New SQLiteCommandBuilder(daSQLite)

                '/* Run Insert Command */
                intRowsAffected += daSQLite.Update(dsSupportingDocRef.Tables(0).Select("", "", _
                                    DataViewRowState.Added))

                '/* Rollback Transaction if any error occurs */
                If dsSupportingDocRef.HasErrors = True Then
                    '/* Rollback Transaction */
                    tr.Rollback()
                    '/* Reset rowcount */
                    intRowsAffected = 0
                End If

            Catch OBJSQLiteException As SQLiteException
                Windows.Forms.MessageBox.Show("Supporting Document Reference - " & OBJSQLiteException.Message, _
                                              "Save Supporting Document Reference")

                '/* Log Exception Message if user has admin rights */
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(OBJSQLiteException)

                '/* Log exceptions on to database for other users */
                ErrorDatabase.LogException(OBJSQLiteException)

                '/* Reset rowcount */
                intRowsAffected = 0

                '/* Rollback Transaction */
                tr.Rollback()

                '/* Output error message */
                strErrorMessage = OBJSQLiteException.Message

            Catch objSystemException As System.Exception
                '/* Reset rowcount */
                intRowsAffected = 0

                '/* Rollback Transaction */
                tr.Rollback()

                '/* Output error message */
                strErrorMessage = objSystemException.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        '/* Return true if records(s) got updated */
        Return intRowsAffected > 0

    End Function

    ''' <summary>
    ''' Changes the non-key columns of the row chosen by the separate key arguments. The key fields
    ''' of sSupportingDocRef only go through the setters and are never written, so an update cannot
    ''' move a row to another key; use Delete then Save for that. A key that matches no row updates
    ''' nothing and raises no error. The ByRef key arguments are read but never assigned.
    ''' </summary>
    Public Sub Update(ByVal sSupportingDocRef As structSupportingDocumentReference, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer) Implements ISupportingDocRef.Update
        '/* Get Database Type */
        Dim DatabaseType As String = CalnoRixRegReader.getDatabaseType

        '/* Set the object's values */
        With Me
            ' The key fields are validated here but never written. The row is chosen by the
            ' separate key arguments.
            .JobNumber = sSupportingDocRef.JobNumber
            .CRNumber = sSupportingDocRef.CRNumber
            .UserID = sSupportingDocRef.UserID
            .SequenceNumber = sSupportingDocRef.SequenceNumber
            .DocumentID = sSupportingDocRef.DocumentID
            .FileName = sSupportingDocRef.FileName
            .CompleteIndicator = sSupportingDocRef.CompleteIndicator
            .TaskID = sSupportingDocRef.TaskID
            .TimeStamp = sSupportingDocRef.TimeStamp
        End With

        '/* Instantiate objects */

        '/* MySQL Objects */
        Dim cmdMySQL As MySqlCommand
        Dim cnMySQL As MySqlConnection

        '/* SQL Server Objects */
        Dim objMsSqlException As SqlException
        Dim objMsSqlSystemException As System.Exception
        Dim cmdMsSql As SqlCommand
        Dim cnMsSql As SqlConnection

        '/* GetSet Objects */
        Dim cmdSQLite As SQLiteCommand
        Dim cnSQLite As SQLiteConnection

        Dim ConnectionString As String
        Dim objSystemException As System.Exception
        Dim OBJSQLiteException As SQLiteException

        '/* Check the Database Type  in order to run related connection */
        Select Case DatabaseType

            '/* In case of MySQL Database */
            Case "MySQL"
                '/* Open Database Connection */
                ConnectionString = CalnoRixRegReader.getConnString(DatabaseType)
                cnMySQL = New MySqlConnection(ConnectionString)

                '/* Instantiate objects */
                cmdMySQL = New MySqlCommand

                Try
                    '/* Open Connection */
                    cnMySQL.Open()

                    With cmdMySQL
                        '/* Prepare Command */
                        .Connection = cnMySQL
                        .CommandTimeout = 120

                        '/* Prepare SQL statement */
                        .CommandText = "UPDATE TTEC_TED_SUPPORTING_DOC_REF SET" & _
                                       " Document_ID = ?Document_ID," & _
                                       " File_Name = ?File_Name," & _
                                       " Complete_Indicator = ?Complete_Indicator," & _
                                       " Task_ID = ?Task_ID," & _
                                       " Time_Stamp = ?Time_Stamp" & _
                                       " WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND " & _
                                       "User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"

                        '/* Check Parameters */
                        .Parameters.Add("?Document_ID", DocumentID)
                        .Parameters.Add("?File_Name", FileName)
                        ' The flag is stored as the integer 1 or 0.
                        If CompleteIndicator = True Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If

                        .Parameters.Add("?Task_ID", TaskID)
                        ' Time_Stamp is set to the current local time on every update, whatever
                        ' the TimeStamp property holds.
                        .Parameters.Add("?Time_Stamp", DateTime.Now)

                        '/* Check Parameters */
                        .Parameters.Add("?Job_Number", strJobNumber)
                        ' The WHERE values come from the arguments, not from sSupportingDocRef,
                        ' and may differ from it.
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)

                        '/* Run Update Command */
                        .ExecuteNonQuery()
                    End With

                    '/* Release objects */
                    cmdMySQL = Nothing

                    '/* Close Database Connection */
                    cnMySQL.Close()

                Catch objMySqlException As MySqlException
                    '/* Log Exception Message if user has admin rights */
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMySqlException)

                    '/* Log exceptions on to database for other users */
                    ErrorDatabase.LogException(objMySqlException)

                Catch objSystemException
                    Throw objSystemException
                Finally
                    '/* Close Database Connection */
                    cnMySQL.Close()
                End Try

                '/* In case of SQL Express Database */
            Case "SQLEXPRESS"
                '/* Open Database Connection */
                ConnectionString = CalnoRixRegReader.getConnString(DatabaseType)
                cnMsSql = New SqlConnection(ConnectionString)

                '/* Instantiate objects */
                cmdMsSql = New SqlCommand


                Try

                    '/* Open Connection */
                    cnMsSql.Open()

                    With cmdMsSql
                        '/* Prepare Command */
                        .Connection = cnMsSql
                        .CommandTimeout = 120

                        '/* Prepare SQL statement */
                        .CommandText = "UPDATE TTEC_TED_SUPPORTING_DOC_REF SET" & _
                                       " Document_ID = @Document_ID," & _
                                       " File_Name = @File_Name," & _
                                       " Complete_Indicator = @Complete_Indicator," & _
                                       " Task_ID = @Task_ID," & _
                                       " Time_Stamp = @Time_Stamp " & _
                                       "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND " & _
                                       "User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"

                        '/* Check Parameters */
                        .Parameters.AddWithValue("@Document_ID", DocumentID)
                        .Parameters.AddWithValue("@File_Name", FileName)
                        If CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If

                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                        '/* Check Parameters */
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                        '/* Run Update Command */
                        .ExecuteNonQuery()
                    End With

                    '/* Release objects */
                    cmdMsSql = Nothing

                    '/* Close Database Connection */
                    cnMsSql.Close()

                Catch objMsSqlException
                    mstrErrorMessage = ""

                    '/* Get the XML Message based on error Number */
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(DatabaseType, objMsSqlException.Number.ToString)

                    '/* Check XML Error Message */
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        Windows.Forms.MessageBox.Show("Supporting Document Reference - Database SQL " & _
                                                      "General Error.  Error has been logged.", _
                                                      "Update Supporting Document Reference")
                    Else
                        Windows.Forms.MessageBox.Show("Supporting Document Reference - " & mstrErrorMessage, _
                                                      "Update Supporting Document Reference")
                    End If

                    '/* Log Exception Message if user has admin rights */
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMsSqlException)

                    '/* Log exceptions on to database for other users */
                    ErrorDatabase.LogException(objMsSqlException)

                Catch objMsSqlSystemException
                    Throw objMsSqlSystemException
                Finally
                    '/* Close Database Connection */
                    cnMsSql.Close()
                End Try

                '/* In case of SQLite Database */
            Case "SQLite"
                '/* Open Database Connection */
                ConnectionString = CalnoRixRegReader.getConnString(DatabaseType)
                cnSQLite = New SQLiteConnection(ConnectionString)

                '/* Instantiate objects */
                cmdSQLite = New SQLiteCommand


                Try
                    '/* Open Connection */
                    cnSQLite.Open()

                    With cmdSQLite
                        '/* Prepare Command */
                        .Connection = cnSQLite
                        .CommandTimeout = 120

                        '/* Prepare SQL statement */
                        .CommandText = "UPDATE TTEC_TED_SUPPORTING_DOC_REF SET" & _
                                       " Document_ID = @Document_ID," & _
                                       " File_Name = @File_Name," & _
                                       " Complete_Indicator = @Complete_Indicator," & _
                                       " Task_ID = @Task_ID," & _
                                       " Time_Stamp = @Time_Stamp " & _
                                       "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND " & _
                                       "User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"

                        '/* Check Parameters */
                        .Parameters.AddWithValue("@Document_ID", DocumentID)
                        .Parameters.AddWithValue("@File_Name", FileName)
                        If CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If

                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                        '/* Check Parameters */
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                        '/* Run Update Command */
                        .ExecuteNonQuery()
                    End With

                    '/* Release objects */
                    cmdSQLite = Nothing

                    '/* Close Database Connection */
                    cnSQLite.Close()

                Catch OBJSQLiteException
                    Windows.Forms.MessageBox.Show("Supporting Document Reference - " & OBJSQLiteException.Message, _
                                                  "Update Supporting Document Reference")

                    '/* Log Exception Message if user has admin rights */
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(OBJSQLiteException)

                    '/* Log exceptions on to database for other users */
                    ErrorDatabase.LogException(OBJSQLiteException)

                Catch objSystemException
                    Throw objSystemException
                Finally
                    '/* Close Database Connection */
                    cnSQLite.Close()
                End Try

            Case Else
                '/* Display message if database type is not set */
                Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    '/* Note!!!
    '/* This CLSCompliant(false) Transaction calls is not CLS Compliant.
    '/* To expose this public method use only when ASP.NET Webservice 
    '/* interface method is not used to call this Update method. 
    <CLSCompliant(False)> Public Sub Update(ByVal tr As MySqlTransaction, _
                                            ByVal sSupportingDocRef As structSupportingDocumentReference, _
                                            ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer) Implements ISupportingDocRef.Update
        '/* Instantiate objects */
        Dim cmdMySQL As New MySqlCommand

        '/* Set the object's values */
        With Me
            ' A rejected setter value leaves the property at its earlier value, and that value is
            ' written.
            .JobNumber = sSupportingDocRef.JobNumber
            .CRNumber = sSupportingDocRef.CRNumber
            .UserID = sSupportingDocRef.UserID
            .SequenceNumber = sSupportingDocRef.SequenceNumber
            .DocumentID = sSupportingDocRef.DocumentID
            .FileName = sSupportingDocRef.FileName
            .CompleteIndicator = sSupportingDocRef.CompleteIndicator
            .TaskID = sSupportingDocRef.TaskID
            .TimeStamp = sSupportingDocRef.TimeStamp
        End With

        ' The update joins the caller's transaction and is kept only if the caller commits.
        Try
            With cmdMySQL
                '/* Prepare Command */
                .Connection = tr.Connection
                .Transaction = tr

                '/* Prepare SQL statement */
                .CommandText = "UPDATE TTEC_TED_SUPPORTING_DOC_REF SET" & _
                               " Document_ID = ?Document_ID," & _
                               " File_Name = ?File_Name," & _
                               " Complete_Indicator = ?Complete_Indicator," & _
                               " Task_ID = ?Task_ID," & _
                               " Time_Stamp = ?Time_Stamp" & _
                               " WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND " & _
                               "User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"

                '/* Check Parameters */
                .Parameters.Add("?Document_ID", DocumentID)
                .Parameters.Add("?File_Name", FileName)
                If CompleteIndicator = True Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                ' Time_Stamp is set to the current local time, not the TimeStamp property.
                .Parameters.Add("?Time_Stamp", DateTime.Now)

                '/* Check Parameters */
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)

                '/* Run Update Command */
                .ExecuteNonQuery()
            End With

            '/* Release objects */
            cmdMySQL = Nothing

        Catch objMySqlException As MySqlException
            '/* Log Exception Message if user has admin rights */
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMySqlException)

            '/* Log exceptions on to database for other users */
            ErrorDatabase.LogException(objMySqlException)
            Throw

        Catch objSystemException As System.Exception
            Throw objSystemException
        End Try
    End Sub

    '/* Note!!!
    '/* This CLSCompliant(false) Transaction calls is not CLS Compliant.
    '/* To expose this public method use only when ASP.NET Webservice 
    '/* interface method is not used to call this Update method. 
    <CLSCompliant(False)> Public Sub Update(ByVal tr As SqlTransaction, _
                                            ByVal sSupportingDocRef As structSupportingDocumentReference, _
                                            ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer) Implements ISupportingDocRef.Update
        '/* Instantiate objects */
        Dim cmdMsSql As New SqlCommand

        '/* Set the object's values */
        With Me
            .JobNumber = sSupportingDocRef.JobNumber
            .CRNumber = sSupportingDocRef.CRNumber
            .UserID = sSupportingDocRef.UserID
            .SequenceNumber = sSupportingDocRef.SequenceNumber
            .DocumentID = sSupportingDocRef.DocumentID
            .FileName = sSupportingDocRef.FileName
            .CompleteIndicator = sSupportingDocRef.CompleteIndicator
            .TaskID = sSupportingDocRef.TaskID
            .TimeStamp = sSupportingDocRef.TimeStamp
        End With

        ' The update joins the caller's transaction. Both connection and transaction must be set
        ' for SqlClient.
        Try
            With cmdMsSql
                '/* Prepare Command */
                .Connection = tr.Connection
                .Transaction = tr

                '/* Prepare SQL statement */
                .CommandText = "UPDATE TTEC_TED_SUPPORTING_DOC_REF SET" & _
                               " Document_ID = @Document_ID," & _
                               " File_Name = @File_Name," & _
                               " Complete_Indicator = @Complete_Indicator," & _
                               " Task_ID = @Task_ID," & _
                               " Time_Stamp = @Time_Stamp" & _
                               " WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND " & _
                               "User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"

                '/* Check Parameters */
                .Parameters.AddWithValue("@Document_ID", DocumentID)
                .Parameters.AddWithValue("@File_Name", FileName)
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                ' Time_Stamp is set to the current local time, not the TimeStamp property.
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                '/* Check Parameters */
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                '/* Run Update Command */
                .ExecuteNonQuery()
            End With

            '/* Release objects */
            cmdMsSql = Nothing

        Catch objMsSqlException As SqlException
            mstrErrorMessage = ""

            '/* Get the XML Message based on error Number */
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objMsSqlException.Number.ToString)

            '/* Check XML Error Message */
            If Len(mstrErrorMessage.Trim) = 0 Then
                Windows.Forms.MessageBox.Show("Supporting Document Reference - Database SQL " & _
                                              "General Error.  Error has been logged.", _
                                              "Update Supporting Document Reference")
            Else
                Windows.Forms.MessageBox.Show("Supporting Document Reference - " & mstrErrorMessage, _
                                              "Update Supporting Document Reference")
            End If

            '/* Log Exception Message if user has admin rights */
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMsSqlException)

            '/* Log exceptions on to database for other users */
            ErrorDatabase.LogException(objMsSqlException)
            Throw

        Catch objSystemException As System.Exception
            Throw objSystemException
        End Try
    End Sub

    '/* Note!!!
    '/* This CLSCompliant(false) Transaction calls is not CLS Compliant.
    '/* To expose this public method use only when ASP.NET Webservice 
    '/* interface method is not used to call this Update method. 
    <CLSCompliant(False)> Public Sub Update(ByVal tr As SQLiteTransaction, _
                                            ByVal sSupportingDocRef As structSupportingDocumentReference, _
                                            ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer) Implements ISupportingDocRef.Update
        '/* Instantiate objects */
        Dim cmdSQLite As New SQLiteCommand

        '/* Set the object's values */
        With Me
            .JobNumber = sSupportingDocRef.JobNumber
            .CRNumber = sSupportingDocRef.CRNumber
            .UserID = sSupportingDocRef.UserID
            .SequenceNumber = sSupportingDocRef.SequenceNumber
            .DocumentID = sSupportingDocRef.DocumentID
            .FileName = sSupportingDocRef.FileName
            .CompleteIndicator = sSupportingDocRef.CompleteIndicator
            .TaskID = sSupportingDocRef.TaskID
            .TimeStamp = sSupportingDocRef.TimeStamp
        End With

        ' The update joins the caller's transaction and is kept only if the caller commits.
        Try
            With cmdSQLite
                '/* Prepare Command */
                .Connection = tr.Connection
                .Transaction = tr

                '/* Prepare SQL statement */
                .CommandText = "UPDATE TTEC_TED_SUPPORTING_DOC_REF SET" & _
                               " Document_ID = @Document_ID," & _
                               " File_Name = @File_Name," & _
                               " Complete_Indicator = @Complete_Indicator," & _
                               " Task_ID = @Task_ID," & _
                               " Time_Stamp = @Time_Stamp" & _
                               " WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND " & _
                               "User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"

                '/* Check Parameters */
                .Parameters.AddWithValue("@Document_ID", DocumentID)
                .Parameters.AddWithValue("@File_Name", FileName)
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                ' Time_Stamp is set to the current local time, not the TimeStamp property.
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                '/* Check Parameters */
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                '/* Run Update Command */
                .ExecuteNonQuery()
            End With

            '/* Release objects */
            cmdSQLite = Nothing

        Catch objSQLiteException As SQLiteException
            Windows.Forms.MessageBox.Show("Supporting Document Reference - " & objSQLiteException.Message, _
                                          "Update Supporting Document Reference")

            '/* Log Exception Message if user has admin rights */
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objSQLiteException)

            '/* Log exceptions on to database for other users */
            ErrorDatabase.LogException(objSQLiteException)
            Throw

        Catch objSystemException As System.Exception
            Throw objSystemException
        End Try
    End Sub

    ''' <summary>
    ''' Sends the added and modified rows of the first table in one transaction. Deleted rows are
    ''' not sent. The builder can only generate the UPDATE when SELECT * returns a primary key or
    ''' unique column. Without one, Update throws, the transaction rolls back and the text comes
    ''' back in strErrorMessage. This method has no Case Else. With an unrecognised database type
    ''' nothing is shown, False is returned and strErrorMessage is left as the caller passed it.
    ''' </summary>
    Public Function UpdateRecords(ByVal dsSupportingDocRef As DataSet, _
                                  ByRef strJobNumber As String, ByRef strCRNumber As String, _
                                  ByRef strUserID As String, _
                                  ByRef strErrorMessage As String) As Boolean Implements ISupportingDocRef.UpdateRecords
        '/* Get Database Type */
        Dim DatabaseType As String = CalnoRixRegReader.getDatabaseType

        '/* Define variables */
        Dim intRowsAffected As Integer = 0

        '/* Instantiate objects */

        '/* MySQL Objects */
        Dim cmdMySQL As MySqlCommand
        Dim cnMySQL As MySqlConnection
        Dim daMySQL As MySqlDataAdapter
        Dim cbMySQL As MySqlCommandBuilder
        Dim tnMySQL As MySqlTransaction

        '/* SQL Server Objects */
        Dim objMsSqlException As SqlException
        Dim objMsSqlSystemException As System.Exception
        Dim cmdMsSql As SqlCommand
        Dim cnMsSql As SqlConnection
        Dim daMsSql As SqlDataAdapter
        Dim cbMsSql As SqlCommandBuilder
        Dim tnMsSql As SqlTransaction

        '/* GetSet Objects */
        Dim cmdSQLite As SQLiteCommand
        Dim cnSQLite As SQLiteConnection
        Dim daSQLite As SQLiteDataAdapter
        Dim cbSQLite As SQLiteCommandBuilder
        Dim tnSQLite As SQLiteTransaction

        Dim ConnectionString As String
        Dim objSystemException As System.Exception
        Dim OBJSQLiteException As SQLiteException

        '/* Check the Database Type  in order to run related connection */
        Select Case DatabaseType

            '/* In case of MySQL Database */
            Case "MySQL"
                '/* Open Database Connection */
                ConnectionString = CalnoRixRegReader.getConnString(DatabaseType)
                cmdMySQL = New MySqlCommand
                cnMySQL = New MySqlConnection(ConnectionString)
                tnMySQL = Nothing

                '/* Reset error message */
                strErrorMessage = ""

                ' Only a copy of the changed rows goes to Update. The caller's DataSet keeps its
                ' row states after a successful update.
                dsSupportingDocRef = dsSupportingDocRef.GetChanges
                If Not dsSupportingDocRef Is Nothing Then
                    Try
                        '/* Open Connection */
                        cnMySQL.Open()

                        With cmdMySQL
                            '/* Prepare Command */
                            .Connection = cnMySQL
                            .CommandTimeout = 120

                            '/* Prepare SQL statement */
                            .CommandText = "SELECT * " & _
                                           "FROM TTEC_TED_SUPPORTING_DOC_REF"
                        End With

                        '/* Instantiate objects */
                        daMySQL = New MySqlDataAdapter(cmdMySQL)
                        ' The generated UPDATE compares the row's original values in its WHERE
                        ' clause. If the row was changed in the table since it was loaded, zero
                        ' rows match. Update then throws a DBConcurrencyException, which lands in
                        ' the general catch, rolls back and returns the message.
                        cbMySQL = New MySqlCommandBuilder(daMySQL)

                        '/* Start Transaction */
                        tnMySQL = cnMySQL.BeginTransaction
                        ' The Added and ModifiedCurrent flags are combined, so rows in either
                        ' state are passed to Update and each gets an INSERT or an UPDATE as its
                        ' state requires.
                        cmdMySQL.Transaction = tnMySQL

                        '/* Run Update Command */
                        intRowsAffected += daMySQL.Update(dsSupportingDocRef.Tables(0).Select("", "", _
                                            DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        '/* Check errors */
                        If dsSupportingDocRef.HasErrors = False Then
                            '/* Commit Transaction */
                            tnMySQL.Commit()
                        Else
                            '/* Reset rowcount */
                            tnMySQL.Rollback()
                            ' A row error in the change set, including one set before the call,
                            ' rolls everything back. False is returned with an empty message.
                            intRowsAffected = 0
                        End If

                    Catch objMySqlException As MySqlException
                        '/* Log Exception Message if user has admin rights */
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMySqlException)

                        '/* Log exceptions on to database for other users */
                        ErrorDatabase.LogException(objMySqlException)

                        '/* Reset rowcount */
                        intRowsAffected = 0

                        '/* Rollback Transaction */
                        If tnMySQL IsNot Nothing Then tnMySQL.Rollback()

                        '/* Output error message */
                        strErrorMessage = objMySqlException.Message

                    Catch objSystemException
                        '/* Reset rowcount */
                        intRowsAffected = 0

                        '/* Rollback Transaction */
                        If tnMySQL IsNot Nothing Then tnMySQL.Rollback()

                        '/* Output error message */
                        strErrorMessage = objSystemException.Message

                    Finally
                        '/* Close Connection */
                        cnMySQL.Close()
                    End Try
                Else
                    ' No pending changes means no connection is opened. False is returned with
                    ' this text.
                    strErrorMessage = "No changes were contained in the DataSet."
                End If

                '/* In case of SQL Express Database */
            Case "SQLEXPRESS"
                '/* Open Database Connection */
                ConnectionString = CalnoRixRegReader.getConnString(DatabaseType)
                cmdMsSql = New SqlCommand
                cnMsSql = New SqlConnection(ConnectionString)
                tnMsSql = Nothing

                '/* Reset error message */
                strErrorMessage = ""

                dsSupportingDocRef = dsSupportingDocRef.GetChanges
                If Not dsSupportingDocRef Is Nothing Then
                    Try
                        '/* Open Connection */
                        cnMsSql.Open()

                        With cmdMsSql
                            '/* Prepare Command */
                            .Connection = cnMsSql
                            .CommandTimeout = 120

                            '/* Prepare SQL statement */
                            .CommandText = "SELECT * " & _
                                           "FROM TTEC_TED_SUPPORTING_DOC_REF"
                        End With

                        '/* Instantiate objects */
                        daMsSql = New SqlDataAdapter(cmdMsSql)
                        ' The generated UPDATE needs a key column in the SELECT * result. Without
                        ' one, Update throws and the transaction is rolled back.
                        cbMsSql = New SqlCommandBuilder(daMsSql)

                        '/* Start Transaction */
                        tnMsSql = cnMsSql.BeginTransaction
                        ' The transaction goes onto the select command first, because the
                        ' generated commands take their connection and transaction from it.
                        cmdMsSql.Transaction = tnMsSql

                        '/* Run Update Command */
                        intRowsAffected += daMsSql.Update(dsSupportingDocRef.Tables(0).Select("", "", _
                                            DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        '/* Check errors */
                        If dsSupportingDocRef.HasErrors = False Then
                            '/* Commit Transaction */
                            tnMsSql.Commit()
                        Else
                            '/* Reset rowcount */
                            tnMsSql.Rollback()
                            intRowsAffected = 0
                        End If

                    Catch objMsSqlException
                        mstrErrorMessage = ""

                        '/* Get the XML Message based on error Number */
                        mstrErrorMessage = CalnoRixError.GetXMLMessage(DatabaseType, objMsSqlException.Number.ToString)

                        '/* Check XML Error Message */
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            Windows.Forms.MessageBox.Show("Supporting Document - Database SQL " & _
                                                          "General Error.  Error has been logged.", _
                                                          "Update Supporting Document")
                        Else
                            Windows.Forms.MessageBox.Show("Supporting Document - " & mstrErrorMessage, _
                                                          "Update Supporting Document")
                        End If

                        '/* Log Exception Message if user has admin rights */
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMsSqlException)

                        '/* Log exceptions on to database for other users */
                        ErrorDatabase.LogException(objMsSqlException)

                        '/* Reset rowcount */
                        intRowsAffected = 0

                        '/* Rollback Transaction */
                        If tnMsSql IsNot Nothing Then tnMsSql.Rollback()

                        '/* Output error message */
                        strErrorMessage = objMsSqlException.Message

                    Catch objSystemException
                        '/* Reset rowcount */
                        intRowsAffected = 0

                        '/* Rollback Transaction */
                        If tnMsSql IsNot Nothing Then tnMsSql.Rollback()

                        '/* Output error message */
                        strErrorMessage = objSystemException.Message

                    Finally
                        '/* Close Connection */
                        cnMsSql.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If

                '/* In case of SQLite Database */
            Case "SQLite"
                '/* Open Database Connection */
                ConnectionString = CalnoRixRegReader.getConnString(DatabaseType)
                cmdSQLite = New SQLiteCommand
                cnSQLite = New SQLiteConnection(ConnectionString)
                tnSQLite = Nothing

                '/* Reset error message */
                strErrorMessage = ""

                dsSupportingDocRef = dsSupportingDocRef.GetChanges
                If Not dsSupportingDocRef Is Nothing Then
                    Try
                        '/* Open Connection */
                        cnSQLite.Open()

                        With cmdSQLite
                            '/* Prepare Command */
                            .Connection = cnSQLite
                            .CommandTimeout = 120

                            '/* Prepare SQL statement */
                            .CommandText = "SELECT * " & _
                                           "FROM TTEC_TED_SUPPORTING_DOC_REF"
                        End With

                        '/* Instantiate objects */
                        daSQLite = New SQLiteDataAdapter(cmdSQLite)
                        ' The generated UPDATE needs a key column in the SELECT * result. Without
                        ' one, Update throws and the transaction is rolled back.
                        cbSQLite = New SQLiteCommandBuilder(daSQLite)

                        '/* Start Transaction */
                        tnSQLite = cnSQLite.BeginTransaction
                        ' The transaction goes onto the select command first, because the
                        ' generated commands take their connection and transaction from it.
                        cmdSQLite.Transaction = tnSQLite

                        '/* Run Update Command */
                        intRowsAffected += daSQLite.Update(dsSupportingDocRef.Tables(0).Select("", "", _
                                            DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        '/* Check errors */
                        If dsSupportingDocRef.HasErrors = False Then
                            '/* Commit Transaction */
                            tnSQLite.Commit()
                        Else
                            '/* Reset rowcount */
                            tnSQLite.Rollback()
                            intRowsAffected = 0
                        End If

                    Catch OBJSQLiteException
                        Windows.Forms.MessageBox.Show("Supporting Document - " & OBJSQLiteException.Message, _
                                                      "Update Supporting Document")

                        '/* Log Exception Message if user has admin rights */
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(OBJSQLiteException)

                        '/* Log exceptions on to database for other users */
                        ErrorDatabase.LogException(OBJSQLiteException)

                        '/* Reset rowcount */
                        intRowsAffected = 0

                        '/* Rollback Transaction */
                        If tnSQLite IsNot Nothing Then tnSQLite.Rollback()

                        '/* Output error message */
                        strErrorMessage = OBJSQLiteException.Message

                    Catch objSystemException
                        '/* Reset rowcount */
                        intRowsAffected = 0

                        '/* Rollback Transaction */
                        If tnSQLite IsNot Nothing Then tnSQLite.Rollback()

                        '/* Output error message */
                        strErrorMessage = objSystemException.Message

                    Finally
                        '/* Close Connection */
                        cnSQLite.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
        End Select

        '/* Return true if records(s) got updated */
        Return intRowsAffected > 0

    End Function

    '/* Note!!!
    '/* This CLSCompliant(false) Transaction calls is not CLS Compliant.
    '/* To expose this public method use only when ASP.NET Webservice 
    '/* interface method is not used to call this Update method. 
    '/* Know Bugs: This will upate all fields including changed fields.
    '/*            May expose child data without any changes.
    <CLSCompliant(False)> Public Function UpdateRecords(ByVal tr As MySqlTransaction, _
                                                         ByVal dsSupportingDocRef As DataSet, _
                                                         ByRef strJobNumber As String, _
                                                         ByRef strCRNumber As String, _
                                                         ByRef strUserID As String, _
                                                         ByRef strErrorMessage As String) As Boolean Implements ISupportingDocRef.UpdateRecords

        '/* Variables */
        Dim intRowsAffected As Integer = 0

        '/* Instantiate objects */
        Dim cmdMySQL As New MySqlCommand
        Dim daMySQL As MySqlDataAdapter
        Dim cbMySQL As MySqlCommandBuilder

        '/* Reset error message */
        strErrorMessage = ""

        dsSupportingDocRef = dsSupportingDocRef.GetChanges
        If Not dsSupportingDocRef Is Nothing Then
            ' Never commits tr. Row errors or any exception roll tr back here, so after a False
            ' return it is finished. A row changed in the table since loading makes Update throw,
            ' with the same result.
            Try
                With cmdMySQL
                    '/* Prepare Command */
                    .Connection = tr.Connection
                    ' The generated commands take their connection and transaction from this
                    ' select command, so they run inside tr.
                    .Transaction = tr

                    '/* Prepare SQL statement */
                    .CommandText = "SELECT * " & _
                                   "FROM TTEC_TED_SUPPORTING_DOC_REF"
                End With

                '/* Instantiate objects */
                daMySQL = New MySqlDataAdapter(cmdMySQL)
                cbMySQL = New MySqlCommandBuilder(daMySQL)

                '/* Run Update Command */
                intRowsAffected += daMySQL.Update(dsSupportingDocRef.Tables(0).Select("", "", _
                                    DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                '/* Rollback Transaction if any error occurs */
                If dsSupportingDocRef.HasErrors = True Then
                    '/* Rollback Transaction */
                    tr.Rollback()
                    '/* Reset rowcount */
                    intRowsAffected = 0
                End If

            Catch objMySqlException As MySqlException
                '/* Log Exception Message if user has admin rights */
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMySqlException)

                '/* Log exceptions on to database for other users */
                ErrorDatabase.LogException(objMySqlException)

                '/* Reset rowcount */
                intRowsAffected = 0

                '/* Rollback Transaction */
                tr.Rollback()

                '/* Output error message */
                strErrorMessage = objMySqlException.Message

            Catch objSystemException As System.Exception
                '/* Reset rowcount */
                intRowsAffected = 0

                '/* Rollback Transaction */
                tr.Rollback()

                '/* Output error message */
                strErrorMessage = objSystemException.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        '/* Return true if records(s) got updated */
        Return intRowsAffected > 0

    End Function

    '/* Note!!!
    '/* This CLSCompliant(false) Transaction calls is not CLS Compliant.
    '/* To expose this public method use only when ASP.NET Webservice 
    '/* interface method is not used to call this Update method. 
    '/* Know Bugs: This will upate all fields including changed fields.
    '/*            May expose child data without any changes.
    <CLSCompliant(False)> Public Function UpdateRecords(ByVal tr As SqlTransaction, _
                                                         ByVal dsSupportingDocRef As DataSet, _
                                        ByRef strJobNumber As String, ByRef strCRNumber As String, _
                                        ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements ISupportingDocRef.UpdateRecords

        '/* Variables */
        Dim intRowsAffected As Integer = 0

        '/* Instantiate objects */
        Dim cmdMsSql As New SqlCommand
        Dim daMsSql As SqlDataAdapter
        Dim cbMsSql As SqlCommandBuilder

        '/* Reset error message */
        strErrorMessage = ""

        dsSupportingDocRef = dsSupportingDocRef.GetChanges
        If Not dsSupportingDocRef Is Nothing Then
            ' Never commits tr. Row errors or any exception roll tr back here, so after a False
            ' return it is finished.
            Try
                With cmdMsSql
                    '/* Prepare Command */
                    .Connection = tr.Connection
                    ' The generated commands take their connection and transaction from this
                    ' select command, so they run inside tr.
                    .Transaction = tr

                    '/* Prepare SQL statement */
                    .CommandText = "SELECT * " & _
                                   "FROM TTEC_TED_SUPPORTING_DOC_REF"
                End With

                '/* Instantiate objects */
                daMsSql = New SqlDataAdapter(cmdMsSql)
                cbMsSql = New SqlCommandBuilder(daMsSql)

                '/* Run Update Command */
                intRowsAffected += daMsSql.Update(dsSupportingDocRef.Tables(0).Select("", "", _
                                    DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                '/* Rollback Transaction if any error occurs */
                If dsSupportingDocRef.HasErrors = True Then
                    '/* Rollback Transaction */
                    tr.Rollback()
                    '/* Reset rowcount */
                    intRowsAffected = 0
                End If

            Catch objMsSqlException As SqlException
                mstrErrorMessage = ""

                '/* Get the XML Message based on error Number */
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objMsSqlException.Number.ToString)

                '/* Check XML Error Message */
                If Len(mstrErrorMessage.Trim) = 0 Then
                    Windows.Forms.MessageBox.Show("Supporting Document - Database SQL " & _
                                                  "General Error.  Error has been logged.", _
                                                  "Update Supporting Document")
                Else
                    Windows.Forms.MessageBox.Show("Supporting Document - " & mstrErrorMessage, _
                                                  "Update Supporting Document")
                End If

                '/* Log Exception Message if user has admin rights */
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(objMsSqlException)

                '/* Log exceptions on to database for other users */
                ErrorDatabase.LogException(objMsSqlException)

                '/* Reset rowcount */
                intRowsAffected = 0

                '/* Rollback Transaction */
                tr.Rollback()

                '/* Output error message */
                strErrorMessage = objMsSqlException.Message

            Catch objSystemException As System.Exception
                '/* Reset rowcount */
                intRowsAffected = 0

                '/* Rollback Transaction */
                tr.Rollback()

                '/* Output error message */
                strErrorMessage = objSystemException.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        '/* Return true if records(s) got updated */
        Return intRowsAffected > 0

    End Function

    '/* Note!!!
    '/* This CLSCompliant(false) Transaction calls is not CLS Compliant.
    '/* To expose this public method use only when ASP.NET Webservice 
    '/* interface method is not used to call this Update method. 
    '/* Know Bugs: This will upate all fields including changed fields.
    '/*            May expose child data without any changes.
    <CLSCompliant(False)> Public Function UpdateRecords(ByVal tr As SQLiteTransaction, _
                                                         ByVal dsSupportingDocRef As DataSet, _
                                        ByRef strJobNumber As String, ByRef strCRNumber As String, _
                                        ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements ISupportingDocRef.UpdateRecords
        '/* Variables */
        Dim intRowsAffected As Integer = 0

        '/* Instantiate objects */
        Dim cmdSQLite As New SQLiteCommand
        Dim daSQLite As SQLiteDataAdapter
        Dim cbSQLite As SQLiteCommandBuilder

        '/* Reset error message */
        strErrorMessage = ""

        dsSupportingDocRef = dsSupportingDocRef.GetChanges
        If Not dsSupportingDocRef Is Nothing Then
            ' Never commits tr. Row errors or any exception roll tr back here, so after a False
            ' return it is finished.
            Try
                With cmdSQLite
                    '/* Prepare Command */
                    .Connection = tr.Connection
                    ' The generated commands take their connection and transaction from this
                    ' select command, so they run inside tr.
                    .Transaction = tr

                    '/* Prepare SQL statement */
                    .CommandText = "SELECT * " & _
                                   "FROM TTEC_TED_SUPPORTING_DOC_REF"
                End With

                '/* Instantiate objects */
                daSQLite = New SQLiteDataAdapter(cmdSQLite)
                cbSQLite = New SQLiteCommandBuilder(daSQLite)

                '/* Run Update Command */
                intRowsAffected += daSQLite.Update(dsSupportingDocRef.Tables(0).Select("", "", _
                                    DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                '/* Rollback Transaction if any error occurs */
                If dsSupportingDocRef.HasErrors = True Then
                    '/* Rollback Transaction */
                    tr.Rollback()
                    '/* Reset rowcount */
                    intRowsAffected = 0
                End If

            Catch OBJSQLiteException As SQLiteException
                Windows.Forms.MessageBox.Show("Supporting Document - " & OBJSQLiteException.Message, _
                                              "Update Supporting Document")

                '/* Log Exception Message if user has admin rights */
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(OBJSQLiteException)

                '/* Log exceptions on to database for other users */
                ErrorDatabase.LogException(OBJSQLiteException)

                '/* Reset rowcount */
                intRowsAffected = 0

                '/* Rollback Transaction */
                tr.Rollback()

                '/* Output error message */
                strErrorMessage = OBJSQLiteException.Message

            Catch objSystemException As System.Exception
                '/* Reset rowcount */
                intRowsAffected = 0

                '/* Rollback Transaction */
                tr.Rollback()

                '/* Output error message */
                strErrorMessage = objSystemException.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        '/* Return true if records(s) got updated */
        Return intRowsAffected > 0

    End Function

#End Region

End Class
