Imports TradEConnectShared
Imports TradEConnectDC
Imports QuareVel.Shared
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Interfaces

Imports Business.Rules.Base.Attributes.Validation
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate

Imports System.Data.SQLite
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports CalnoRix.Utilities

''' <summary>
''' Inheriting MarshalByRefObject lets a caller in another application domain or remoting context
''' use this object through a proxy instead of a copy. Its property values, its mobjBusErr list and
''' the dialogs raised by its error handlers therefore all belong to the process that created the
''' instance. The interface fixes the overload set, which is why every operation appears once per
''' provider and once per transaction type.
''' </summary>
Public Class HeaderCustomsProcessingCodeDC
    Inherits MarshalByRefObject
    Implements IHeaderCustomsProcessingCode

#Region " Private Class Members "

    ''' <summary>
    ''' Holds the text that CalnoRixError.GetXMLMessage returns for the last SQL Server error
    ''' number. Each SqlException handler clears and refills it before choosing a dialog, so no
    ''' value is carried from one call to the next. The SQLite handlers do not use it.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    ''' <summary>
    ''' Collects one entry per rejected property assignment, keyed by a display name such as "Job
    ''' Number" and holding the exception message. Nothing in this class clears it, so failures from
    ''' earlier Save or Update calls on the same instance stay in the list alongside newer ones.
    ''' </summary>
    Private mobjBusErr As New BusinessErrors
    Private mobjVal As Validation

    ''' <summary>
    ''' Backing stores for the row's key and data columns. They are assigned only inside the
    ''' property setters, which Save and Update drive from the incoming struct, so a value a setter
    ''' rejects never reaches them. The INSERT reads all of them back through the properties; the
    ''' UPDATE reads only the non-key ones and takes its key from arguments.
    ''' </summary>
    Private mstrJobNumber As String
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mintSequenceNumber As Int32
    Private mstrCustomsProcedureCode As String
    Private mintAdditionalSequenceNumber As Int32
    Private mstrProcessingCodeOne As String
    Private mstrProcessingCodeTwo As String
    Private mstrProcessingCodeThree As String
    Private mbolCompleteIndicator As Boolean
    Private mstrTaskID As String
    Private mdteTimeStamp As DateTime

#End Region

#Region " Public Class Properties and Methods "

    ''' <summary>
    ''' Job number, required and at most 12 characters. As in the other validated setters, a failed
    ''' check throws inside the setter's own Try, and the Catch files the exception message in
    ''' mobjBusErr under the field's display name. The assignment is then skipped, so the property
    ''' keeps whatever value it had before and the caller sees no exception.
    ''' </summary>
    Public Property JobNumber() As String Implements Interfaces.IHeaderCustomsProcessingCode.JobNumber
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)

            Try
                ' Nothing is turned into an ArgumentNullException only so the shared Catch can
                ' record it; the name given here appears in that exception's message. Testing for
                ' Nothing first also keeps the ToString and Length calls below from failing on a
                ' null reference.
                If Value Is Nothing Then Throw New ArgumentNullException("Job Number")
                ' An empty string passes the null check and would pass the maximum-length check,
                ' so it needs this separate rejection; "" therefore records a ZeroLengthException
                ' message instead of being stored.
                If Value.ToString.Length = 0 Then Throw New Errors.ZeroLengthException
                ' Example: a 12-character job number is stored; a 13-character one records
                ' MaximumLengthException(12) and leaves the previous job number in place.
                If Value.ToString.Length > 12 Then Throw New Errors.MaximumLengthException(12)

                mstrJobNumber = Value
            Catch ex As Exception
                ' Every exception raised by the checks above ends here, custom or not, and its
                ' message is the only trace of the failure; callers find it only by reading the
                ' BusinessErrors list.
                mobjBusErr.Add("Job Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' CR number, required and at most 20 characters, validated exactly like JobNumber; failures
    ''' are recorded under "CR Number" and the old value is kept.
    ''' </summary>
    Public Property CRNumber() As String Implements Interfaces.IHeaderCustomsProcessingCode.CRNumber
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)

            Try
                If Value Is Nothing Then Throw New ArgumentNullException("CR Number")
                If Value.ToString.Length = 0 Then Throw New Errors.ZeroLengthException
                ' Example: 20 characters are accepted, 21 record MaximumLengthException(20).
                If Value.ToString.Length > 20 Then Throw New Errors.MaximumLengthException(20)

                mstrCRNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("CR Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' User ID, required and at most 18 characters. It is part of every WHERE clause in this class,
    ''' so a rejected value here leaves Save inserting whatever user ID the property held before.
    ''' </summary>
    Public Property UserID() As String Implements Interfaces.IHeaderCustomsProcessingCode.UserID
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)

            Try
                If Value Is Nothing Then Throw New ArgumentNullException("User ID")
                If Value.ToString.Length = 0 Then Throw New Errors.ZeroLengthException
                ' Example: an 18-character ID is stored; 19 characters record
                ' MaximumLengthException(18).
                If Value.ToString.Length > 18 Then Throw New Errors.MaximumLengthException(18)

                mstrUserID = Value
            Catch ex As Exception
                mobjBusErr.Add("User ID", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Sequence number, limited by the length of its decimal text rather than by a numeric range,
    ''' and otherwise unvalidated.
    ''' </summary>
    Public Property SequenceNumber() As Integer Implements Interfaces.IHeaderCustomsProcessingCode.SequenceNumber
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)

            Try
                ' Value.ToString counts the minus sign, so 99999 and -9999 pass with 5 characters
                ' while 100000 and -10000 fail with 6; the failure is recorded and the previous
                ' number is kept.
                If Value.ToString.Length > 5 Then Throw New Errors.MaximumLengthException(5)

                mintSequenceNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("Sequence Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Customs procedure code, at most 7 characters. Unlike the key strings above it has no
    ''' zero-length check, so an empty code is stored; only Nothing and longer text are recorded as
    ''' errors.
    ''' </summary>
    Public Property CustomsProcedureCode() As String Implements Interfaces.IHeaderCustomsProcessingCode.CustomsProcedureCode
        Get
            Return mstrCustomsProcedureCode
        End Get
        Set(ByVal Value As String)

            Try
                If Value Is Nothing Then Throw New ArgumentNullException("Customs Procedure Code")
                ' Example: a 7-character code is accepted, an 8-character code records
                ' MaximumLengthException(7).
                If Value.ToString.Length > 7 Then Throw New Errors.MaximumLengthException(7)

                mstrCustomsProcedureCode = Value
            Catch ex As Exception
                mobjBusErr.Add("Customs Procedure Code", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Additional sequence number, checked like SequenceNumber: at most 5 characters of decimal
    ''' text including any minus sign, which makes the accepted range -9999 to 99999.
    ''' </summary>
    Public Property AdditionalSequenceNumber() As Integer Implements Interfaces.IHeaderCustomsProcessingCode.AdditionalSequenceNumber
        Get
            Return mintAdditionalSequenceNumber
        End Get
        Set(ByVal Value As Integer)

            Try
                If Value.ToString.Length > 5 Then Throw New Errors.MaximumLengthException(5)

                mintAdditionalSequenceNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("Additional Sequence Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' First of three optional processing codes, each limited to 35 characters. There is no
    ''' separate null test: for Nothing, Value.Length raises a NullReferenceException, which the
    ''' Catch records under the field's name, leaving the earlier code in place.
    ''' </summary>
    Public Property ProcessingCodeOne() As String Implements Interfaces.IHeaderCustomsProcessingCode.ProcessingCodeOne
        Get
            Return mstrProcessingCodeOne
        End Get
        Set(ByVal Value As String)

            Try
                ' Example: a 35-character code is stored; 36 characters record
                ' MaximumLengthException(35).
                If Value.Length > 35 Then Throw New Errors.MaximumLengthException(35)

                mstrProcessingCodeOne = Value
            Catch ex As Exception
                mobjBusErr.Add("Processing Code One", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Second processing code, with the same 35-character limit and the same treatment of Nothing
    ''' as ProcessingCodeOne, recorded under "Processing Code Two".
    ''' </summary>
    Public Property ProcessingCodeTwo() As String Implements Interfaces.IHeaderCustomsProcessingCode.ProcessingCodeTwo
        Get
            Return mstrProcessingCodeTwo
        End Get
        Set(ByVal Value As String)

            Try
                If Value.Length > 35 Then Throw New Errors.MaximumLengthException(35)

                mstrProcessingCodeTwo = Value
            Catch ex As Exception
                mobjBusErr.Add("Processing Code Two", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Third processing code, validated like the other two and recorded under "Processing Code
    ''' Three".
    ''' </summary>
    Public Property ProcessingCodeThree() As String Implements Interfaces.IHeaderCustomsProcessingCode.ProcessingCodeThree
        Get
            Return mstrProcessingCodeThree
        End Get
        Set(ByVal Value As String)

            Try
                If Value.Length > 35 Then Throw New Errors.MaximumLengthException(35)

                mstrProcessingCodeThree = Value
            Catch ex As Exception
                mobjBusErr.Add("Processing Code Three", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Plain flag with no validation. Save and Update write it to Complete_Indicator as the integer
    ''' 1 or 0, and Load turns a DBNull column into False.
    ''' </summary>
    Public Property CompleteIndicator() As Boolean Implements Interfaces.IHeaderCustomsProcessingCode.CompleteIndicator
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property

    ''' <summary>
    ''' Task ID, optional but at most 10 characters. ToString on Nothing throws before the length
    ''' test, so Nothing is recorded as an error under "Task ID" and not stored, while an empty
    ''' string is accepted.
    ''' </summary>
    Public Property TaskID() As String Implements Interfaces.IHeaderCustomsProcessingCode.TaskID
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)

            Try

                ' Example: a 10-character task ID passes; 11 characters record
                ' MaximumLengthException(10).
                If Value.ToString.Length > 10 Then Throw New Errors.MaximumLengthException(10)

                mstrTaskID = Value
            Catch ex As Exception
                mobjBusErr.Add("Task ID", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Not validated. Save and Update copy the struct's value in here, but their statements bind
    ''' DateTime.Now for Time_Stamp, so this property only holds what the caller passed. Load fills
    ''' the struct's TimeStamp from the column instead, using CalnoRixConstant.MinDate for DBNull.
    ''' </summary>
    Public Property TimeStamp() As Date Implements Interfaces.IHeaderCustomsProcessingCode.TimeStamp
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As Date)
            mdteTimeStamp = Value
        End Set
    End Property

    ''' <summary>
    ''' Delegates to the shared Validation.GetBusinessRules, passing this instance, and returns the
    ''' BusinessErrors it builds.
    ''' </summary>
    Public Function GetBusinessRules() As BusinessErrors Implements Interfaces.IHeaderCustomsProcessingCode.GetBusinessRules
        Return Validation.GetBusinessRules(Me)
    End Function

    ''' <summary>
    ''' Returns every row for a CR number and user ID, across all job numbers, as a DataSet. On a
    ''' database error it shows a dialog, logs the exception and returns Nothing because Exit
    ''' Function leaves the result unassigned. When the configured database type is not recognised
    ''' it returns an empty DataSet with no tables. Callers therefore need to check for both Nothing
    ''' and a missing table before reading Tables(0).
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, _
                              ByVal strUserID As String) As DataSet Implements Interfaces.IHeaderCustomsProcessingCode.LoadProxy
        ' Only the exact strings "SQLEXPRESS" and "SQLite" select a provider; any other value ends
        ' in the Case Else dialog without touching a database.
        Dim strDBMSType As String = CalnoRixRegReader.getDatabaseType()

        Dim dsHeaderCustomsProcessingCode As New DataSet

        Select Case strDBMSType
            Case "SQLEXPRESS"

                Dim sqlConn As SqlClient.SqlConnection
                Dim sqlCmd As SqlClient.SqlCommand
                Dim sqlAdapter As SqlClient.SqlDataAdapter

                ' The connection string is read per call from the same registry reader, keyed by
                ' the database type; every call in this class passes an empty string as the second
                ' argument.
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBMSType, "")

                sqlConn = New SqlClient.SqlConnection(strConnString)
                sqlCmd = New SqlClient.SqlCommand
                ' The adapter keeps a reference to the command, so the text, parameters and
                ' connection set on sqlCmd below are what Fill uses, even though the adapter is
                ' created first.
                sqlAdapter = New SqlClient.SqlDataAdapter(sqlCmd)

                Try
                    ' If Open fails with a SqlException, the handler below reports it exactly like
                    ' a query failure and the function returns Nothing.
                    sqlConn.Open()
                    With sqlCmd
                        .Connection = sqlConn
                        ' Gives the query up to 120 seconds, instead of the provider's default,
                        ' before a timeout exception is raised.
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) is a SQL Server table hint that reads without taking shared
                        ' locks, so the result can include rows from transactions that have not
                        ' committed; the SQLite branch has no such hint.
                        .CommandText = "SELECT *" & _
                                            " FROM ttec_ted_header_customs_processing_code WITH(NOLOCK)" & _
                                            " WHERE (CR_Number = @CR_Number" & _
                                            " AND User_ID = @User_ID)"
                        ' Values travel as parameters, so the CR number and user ID are never
                        ' spliced into the SQL text; AddWithValue infers each parameter's type
                        ' from the .NET value.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    ' Fill finds the connection already open and leaves it open, which is why it
                    ' is closed explicitly afterwards and again in Finally.
                    sqlAdapter.Fill(dsHeaderCustomsProcessingCode)

                    sqlCmd = Nothing

                    sqlConn.Close()
                Catch tcmEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' GetXMLMessage maps the database type and the SQL Server error number, not
                    ' the message text, to user text, so the same failure always produces the same
                    ' dialog.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDBMSType, tcmEx.Number.ToString())
                    ' Len of the trimmed text is 0 for an empty or all-blank message; CBool(0) is
                    ' False and Not makes it True, so the generic dialog is chosen. Any non-blank
                    ' lookup result is shown after the "Customs Processing Code - " prefix
                    ' instead.
                    If Not CBool(Len(mstrErrorMessage.Trim)) Then
                        MessageBox.Show("Customs Processing Code - Database SQL General Error." & vbCrLf & _
                                        "Error has been logged.", "Load Customs Processing Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        MessageBox.Show("Customs Processing Code - " & mstrErrorMessage, "Load Customs Processing Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If

                    'Log the Exception to the Event Viewer
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        ' The Event Viewer entry is written only when the current Windows user is
                        ' in the Administrators role; the database error log below receives the
                        ' exception in every case.
                        CalnoRixExceptionEvent.LogNoPrompt(tcmEx)
                    End If

                    'Log the Exception to the Database Error Log
                    ErrorDatabase.LogException(tcmEx)
                    ' Leaving here skips the Return at the end, so the function hands back Nothing
                    ' rather than the partly filled DataSet; the Finally block still closes the
                    ' connection.
                    Exit Function
                Catch ex As Exception
                    ' Exceptions other than SqlException reach the caller, after the Finally block
                    ' has closed the connection.
                    Throw ex
                Finally
                    ' Runs on every path, including after Exit Function and the rethrow; closing a
                    ' SqlConnection that the Try already closed has no further effect.
                    sqlConn.Close()
                End Try

                'End of SQL Express codes

            Case "SQLite"

                ' SQLite branch: the same two-column query without the lock hint, using the SQLite
                ' connection string from the same registry reader.
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBMSType, "")

                Dim sqliteConn As New SQLiteConnection(strConnString)
                Dim sqliteCmd As New SQLiteCommand
                Dim sqliteAdapter As New SQLiteDataAdapter(sqliteCmd)

                Try
                    ' A SQLiteException from Open or from the query goes to the same handler
                    ' below, which returns Nothing.
                    sqliteConn.Open()
                    With sqliteCmd
                        .Connection = sqliteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT *" & _
                                            " FROM ttec_ted_header_customs_processing_code" & _
                                            " WHERE (CR_Number = @CR_Number" & _
                                            " AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    ' As in the SQL Server branch, Fill uses the already open connection and
                    ' leaves it open for the explicit Close.
                    sqliteAdapter.Fill(dsHeaderCustomsProcessingCode)

                    sqliteCmd = Nothing

                    sqliteConn.Close()
                Catch sqliteEx As SQLiteException
                    ' SQLite failures show the provider's own message; there is no lookup through
                    ' CalnoRixError as in the SQL Server branch.
                    MessageBox.Show("Customs Processing Code - " & sqliteEx.Message, "Load Customs Processing Code", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    'Log the Exception to the Event Viewer
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteEx)
                    End If

                    'Log the Exception to the Database Error Log
                    ErrorDatabase.LogException(sqliteEx)
                    ' Returns Nothing, as on the SQL Server error path, not the empty DataSet.
                    Exit Function
                Catch ex As Exception
                    Throw ex
                Finally
                    sqliteConn.Close()
                End Try

                'End of SQLite codes

            Case Else
                ' Unknown database type: only this dialog appears, and the untouched DataSet is
                ' returned with no tables in it.
                MessageBox.Show("Please check configuration.")

        End Select

        ' Reached after a successful fill or an unknown database type; the error paths have
        ' already left.
        Return dsHeaderCustomsProcessingCode
    End Function

    ''' <summary>
    ''' Deletes the row identified by all six key values, opening and closing its own connection.
    ''' Zero matching rows is not an error: the affected-row count from ExecuteNonQuery is
    ''' discarded, so the caller cannot tell whether anything was removed. Database errors are
    ''' shown, logged and swallowed; other exceptions are rethrown after the connection is closed.
    ''' </summary>
    Public Overloads Sub Delete(ByVal strJobNumber As String, _
                                ByVal strCRNumber As String, _
                                ByVal strUserID As String, _
                                ByVal intSequenceNumber As Integer, _
                                ByVal strCustomsProcedureCode As String, _
                                ByVal intAdditionalSequenceNumber As Integer) Implements Interfaces.IHeaderCustomsProcessingCode.Delete

        Dim strDBMSType As String = CalnoRixRegReader.getDatabaseType()

        Select Case strDBMSType
            Case "SQLEXPRESS"

                Dim sqlConn As SqlClient.SqlConnection
                Dim sqlCmd As SqlClient.SqlCommand

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBMSType, "")

                sqlConn = New SqlClient.SqlConnection(strConnString)
                sqlCmd = New SqlClient.SqlCommand

                Try
                    sqlConn.Open()
                    With sqlCmd
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        ' Every key column must match. The procedure code column is spelled
                        ' CustomsProcedureCode, without underscores, in every statement in this
                        ' class, unlike the other columns.
                        .CommandText = "DELETE FROM ttec_ted_header_customs_processing_code" & _
                                            " WHERE (Job_Number =  @Job_Number" & _
                                            " AND CR_Number = @CR_Number" & _
                                            " AND User_ID = @User_ID " & _
                                            " AND Sequence_Number = @Sequence_Number" & _
                                            " AND CustomsProcedureCode = @CustomsProcedureCode" & _
                                            " AND Additional_Sequence_Number = @Additional_Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                        .Parameters.AddWithValue("@Additional_Sequence_Number", intAdditionalSequenceNumber)
                        ' The affected-row count is ignored; deleting a row that does not exist
                        ' completes silently.
                        .ExecuteNonQuery()
                    End With
                    sqlCmd = Nothing

                    sqlConn.Close()
                Catch tcmEx As SqlClient.SqlException
                    ' The SQL Server error number drives the lookup, and the result only decides
                    ' which dialog to show; it is not returned to the caller.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDBMSType, tcmEx.Number.ToString())
                    If Not CBool(Len(mstrErrorMessage.Trim)) Then
                        MessageBox.Show("Customs Processing Code - Database SQL General Error.  Error has been logged.", "Delete Customs Processing Code")
                    Else
                        MessageBox.Show("Customs Processing Code - " & mstrErrorMessage, "Delete Customs Processing Code")
                    End If

                    'Log the Exception to the Event Viewer
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        CalnoRixExceptionEvent.LogNoPrompt(tcmEx)
                    End If

                    'Log the Exception to the Database Error Log
                    ErrorDatabase.LogException(tcmEx)
                    ' Ends the Sub after logging, so the caller gets no exception and no sign that
                    ' the delete failed.
                    Exit Sub
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

                'End of SQL Express codes

            Case "SQLite"

                ' SQLite branch: identical statement and parameters on a SQLite connection;
                ' failure text comes straight from the provider.
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBMSType, "")

                Dim sqliteConn As New SQLiteConnection(strConnString)
                Dim sqliteCmd As New SQLiteCommand

                Try
                    sqliteConn.Open()
                    With sqliteCmd
                        .Connection = sqliteConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM ttec_ted_header_customs_processing_code" & _
                                            " WHERE (Job_Number =  @Job_Number" & _
                                            " AND CR_Number = @CR_Number" & _
                                            " AND User_ID = @User_ID" & _
                                            " AND Sequence_Number = @Sequence_Number" & _
                                            " AND CustomsProcedureCode = @CustomsProcedureCode" & _
                                            " AND Additional_Sequence_Number = @Additional_Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                        .Parameters.AddWithValue("@Additional_Sequence_Number", intAdditionalSequenceNumber)
                        ' As in the SQL Server branch, a key that matches nothing deletes nothing
                        ' and raises nothing.
                        .ExecuteNonQuery()
                    End With
                    sqliteCmd = Nothing

                    sqliteConn.Close()
                Catch sqliteEx As SQLiteException
                    MessageBox.Show("Customs Processing Code - " & sqliteEx.Message, "Delete Customs Processing Code")

                    'Log the Exception to the Event Viewer
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteEx)
                    End If

                    'Log the Exception to the Database Error Log
                    ErrorDatabase.LogException(sqliteEx)
                    Exit Sub
                Catch ex As Exception
                    Throw ex
                Finally
                    sqliteConn.Close()
                End Try

                'End of SQLite codes

            Case Else
                ' Unknown database type: nothing is deleted and only this dialog appears.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Deletes one fully keyed row inside a SQL Server transaction owned by the caller. The
    ''' connection must already be open, and nothing here opens, closes, commits or rolls it back.
    ''' No CommandTimeout is set, so the SqlCommand default of 30 seconds applies. On a SqlException
    ''' the error is shown and logged, and the transaction is left for the caller to decide on.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Delete(ByVal tr As SqlTransaction, _
                                ByVal strJobNumber As String, _
                                ByVal strCRNumber As String, _
                                ByVal strUserID As String, _
                                ByVal intSequenceNumber As Integer, _
                                ByVal strCustomsProcedureCode As String, _
                                ByVal intAdditionalSequenceNumber As Integer) Implements Interfaces.IHeaderCustomsProcessingCode.Delete

        Dim sqlCmd As New SqlClient.SqlCommand

        Try
            With sqlCmd
                ' Taking the connection from the transaction keeps the command on the caller's
                ' connection; SqlClient also refuses to execute a command on a connection with a
                ' pending local transaction unless its Transaction is set, which the next line
                ' does.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM ttec_ted_header_customs_processing_code" & _
                                " WHERE (Job_Number =  @Job_Number" & _
                                " AND CR_Number = @CR_Number" & _
                                " AND User_ID = @User_ID" & _
                                " AND Sequence_Number = @Sequence_Number" & _
                                " AND CustomsProcedureCode = @CustomsProcedureCode" & _
                                " AND Additional_Sequence_Number = @Additional_Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                .Parameters.AddWithValue("@Additional_Sequence_Number", intAdditionalSequenceNumber)
                .ExecuteNonQuery()
            End With
            sqlCmd = Nothing
        Catch tcmEx As SqlClient.SqlException
            mstrErrorMessage = ""
            ' This overload has no database-type variable, so the lookup is given "SQLEXPRESS"
            ' directly, the same value the self-contained methods pass in their SQL Server branch.
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", tcmEx.Number.ToString())
            If Not CBool(Len(mstrErrorMessage.Trim)) Then
                MessageBox.Show("Customs Processing Code - Database SQL General Error.  Error has been logged.", "Delete Customs Processing Code")
            Else
                MessageBox.Show("Customs Processing Code - " & mstrErrorMessage, "Delete Customs Processing Code")
            End If

            'Log the Exception to the Event Viewer
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                CalnoRixExceptionEvent.LogNoPrompt(tcmEx)
            End If

            'Log the Exception to the Database Error Log
            ErrorDatabase.LogException(tcmEx)
            ' Returns normally after logging; the caller's transaction is neither committed nor
            ' rolled back here, even though this delete did not happen.
            Exit Sub
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' SQLite counterpart of the transactional single-row delete: it uses tr.Connection and tr,
    ''' leaves commit and rollback to the caller, and shows the SQLite message directly on failure.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Delete(ByVal tr As SQLiteTransaction, _
                                ByVal strJobNumber As String, _
                                ByVal strCRNumber As String, _
                                ByVal strUserID As String, _
                                ByVal intSequenceNumber As Integer, _
                                ByVal strCustomsProcedureCode As String, _
                                ByVal intAdditionalSequenceNumber As Integer) Implements Interfaces.IHeaderCustomsProcessingCode.Delete

        Dim sqliteCmd As New SQLiteCommand

        Try
            With sqliteCmd
                ' The caller's SQLite connection must be open; this method never opens or closes
                ' it.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM ttec_ted_header_customs_processing_code" & _
                                " WHERE (Job_Number =  @Job_Number" & _
                                " AND CR_Number = @CR_Number" & _
                                " AND User_ID = @User_ID" & _
                                " AND Sequence_Number = @Sequence_Number" & _
                                " AND CustomsProcedureCode = @CustomsProcedureCode" & _
                                " AND Additional_Sequence_Number = @Additional_Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                .Parameters.AddWithValue("@Additional_Sequence_Number", intAdditionalSequenceNumber)
                .ExecuteNonQuery()
            End With
            sqliteCmd = Nothing
        Catch sqliteEx As SQLiteException
            MessageBox.Show("Customs Processing Code - " & sqliteEx.Message, "Delete Customs Processing Code")

            'Log the Exception to the Event Viewer
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqliteEx)
            End If

            'Log the Exception to the Database Error Log
            ErrorDatabase.LogException(sqliteEx)
            ' Exits without telling the caller; the SQLite transaction stays open in whatever
            ' state the failed statement left it.
            Exit Sub
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Deletes every row of a job for this CR number and user ID, whatever their sequence numbers
    ''' or procedure codes, inside the caller's SQL Server transaction. It runs the same statement
    ''' as the three-key transactional DeleteRecords overload.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Delete(ByVal tr As SqlTransaction, _
                                ByVal strJobNumber As String, _
                                ByVal strCRNumber As String, _
                                ByVal strUserID As String) Implements Interfaces.IHeaderCustomsProcessingCode.Delete

        Dim sqlCmd As New SqlClient.SqlCommand

        Try
            With sqlCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM ttec_ted_header_customs_processing_code" & _
                                " WHERE (Job_Number =  @Job_Number" & _
                                " AND CR_Number = @CR_Number" & _
                                " AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                ' Removes zero, one or many rows; the count is not returned.
                .ExecuteNonQuery()
            End With
            sqlCmd = Nothing
        Catch tcmEx As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", tcmEx.Number.ToString())
            If Not CBool(Len(mstrErrorMessage.Trim)) Then
                MessageBox.Show("Customs Processing Code - Database SQL General Error.  Error has been logged.", "Delete Customs Processing Code ")
            Else
                MessageBox.Show("Customs Processing Code - " & mstrErrorMessage, "Delete Customs Processing Code")
            End If

            'Log the Exception to the Event Viewer
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                CalnoRixExceptionEvent.LogNoPrompt(tcmEx)
            End If

            'Log the Exception to the Database Error Log
            ErrorDatabase.LogException(tcmEx)
            ' As in the other transactional deletes, a failure is reported to the user only, and
            ' the caller continues as if the rows were gone.
            Exit Sub
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' SQLite version of the three-key transactional delete; removes every row of the job for this
    ''' CR number and user ID within the caller's transaction.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Delete(ByVal tr As SQLiteTransaction, _
                                ByVal strJobNumber As String, _
                                ByVal strCRNumber As String, _
                                ByVal strUserID As String) Implements Interfaces.IHeaderCustomsProcessingCode.Delete

        Dim sqliteCmd As New SQLiteCommand

        Try
            With sqliteCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM ttec_ted_header_customs_processing_code" & _
                                " WHERE (Job_Number =  @Job_Number" & _
                                " AND CR_Number = @CR_Number" & _
                                " AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                ' Rows removed are not counted; an empty match completes without error.
                .ExecuteNonQuery()
            End With
            sqliteCmd = Nothing

        Catch sqliteEx As SQLiteException
            MessageBox.Show("Customs Processing Code - " & sqliteEx.Message, "Delete Customs Processing Code")

            'Log the Exception to the Event Viewer
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqliteEx)
            End If

            'Log the Exception to the Database Error Log
            ErrorDatabase.LogException(sqliteEx)
            Exit Sub
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Removes every row for a job, CR number and user ID, opening and closing its own connection.
    ''' An empty match deletes nothing and reports nothing. SQL errors are shown, logged and
    ''' swallowed, and non-database exceptions are rethrown after the connection is closed.
    ''' </summary>
    Public Overloads Sub DeleteRecords(ByVal strJobNumber As String, _
                                       ByVal strCRNumber As String, _
                                       ByVal strUserID As String) Implements Interfaces.IHeaderCustomsProcessingCode.DeleteRecords

        Dim strDBMSType As String = CalnoRixRegReader.getDatabaseType()

        Select Case strDBMSType
            Case "SQLEXPRESS"

                Dim sqlConn As SqlClient.SqlConnection
                Dim sqlCmd As SqlClient.SqlCommand

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBMSType, "")

                sqlConn = New SqlClient.SqlConnection(strConnString)
                sqlCmd = New SqlClient.SqlCommand

                Try
                    sqlConn.Open()
                    With sqlCmd
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM ttec_ted_header_customs_processing_code" & _
                                            " WHERE (Job_Number =  @Job_Number" & _
                                            " AND CR_Number = @CR_Number" & _
                                            " AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        ' The statement can remove many rows at once, one per sequence number,
                        ' procedure code and additional sequence number under the job.
                        .ExecuteNonQuery()
                    End With
                    sqlCmd = Nothing

                    sqlConn.Close()
                Catch tcmEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDBMSType, tcmEx.Number.ToString())
                    If Not CBool(Len(mstrErrorMessage.Trim)) Then
                        MessageBox.Show("Customs Processing Code - Database SQL General Error.  Error has been logged.", "Delete Customs Processing Code")
                    Else
                        MessageBox.Show("Customs Processing Code - " & mstrErrorMessage, "Delete Customs Processing Code")
                    End If

                    'Log the Exception to the Event Viewer
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        CalnoRixExceptionEvent.LogNoPrompt(tcmEx)
                    End If

                    'Log the Exception to the Database Error Log
                    ErrorDatabase.LogException(tcmEx)
                    ' The caller is not told the delete failed; the rows are still in the table.
                    Exit Sub
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try
            ' SQLite branch runs the same three-key delete on a SQLite connection.
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBMSType, "")

                Dim sqliteConn As New SQLiteConnection(strConnString)
                Dim sqliteCmd As New SQLiteCommand

                Try
                    sqliteConn.Open()
                    With sqliteCmd
                        .Connection = sqliteConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM ttec_ted_header_customs_processing_code" & _
                                            " WHERE (Job_Number =  @Job_Number" & _
                                            " AND CR_Number = @CR_Number" & _
                                            " AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    sqliteCmd = Nothing

                    sqliteConn.Close()
                Catch sqliteEx As SQLiteException
                    MessageBox.Show("Customs Processing Code - " & sqliteEx.Message, "Delete Customs Processing Code")

                    'Log the Exception to the Event Viewer
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteEx)
                    End If

                    'Log the Exception to the Database Error Log
                    ErrorDatabase.LogException(sqliteEx)
                    Exit Sub
                Catch ex As Exception
                    Throw ex
                Finally
                    sqliteConn.Close()
                End Try

            Case Else
                ' Unknown database type: no rows are touched.
                MessageBox.Show("Please check configuration.")

        End Select
    End Sub

    ''' <summary>
    ''' Narrows the job-level delete to one sequence number, removing every procedure code and
    ''' additional sequence row under it. Example: with rows for sequences 1 and 2 under a job,
    ''' passing 2 deletes only the sequence-2 rows.
    ''' </summary>
    Public Overloads Sub DeleteRecords(ByVal strJobNumber As String, _
                                       ByVal strCRNumber As String, _
                                       ByVal strUserID As String, _
                                       ByVal intSequenceNumber As Integer) Implements Interfaces.IHeaderCustomsProcessingCode.DeleteRecords

        Dim strDBMSType As String = CalnoRixRegReader.getDatabaseType()

        Select Case strDBMSType
            Case "SQLEXPRESS"

                Dim sqlConn As SqlClient.SqlConnection
                Dim sqlCmd As SqlClient.SqlCommand

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBMSType, "")

                sqlConn = New SqlClient.SqlConnection(strConnString)
                sqlCmd = New SqlClient.SqlCommand

                Try
                    sqlConn.Open()
                    With sqlCmd
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM ttec_ted_header_customs_processing_code" & _
                                            " WHERE (Job_Number =  @Job_Number" & _
                                            " AND CR_Number = @CR_Number" & _
                                            " AND User_ID = @User_ID " & _
                                            " AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        ' The sequence number binds as an integer parameter, so it is compared
                        ' numerically with Sequence_Number.
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With
                    sqlCmd = Nothing

                    sqlConn.Close()
                Catch tcmEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDBMSType, tcmEx.Number.ToString())
                    If Not CBool(Len(mstrErrorMessage.Trim)) Then
                        MessageBox.Show("Customs Processing Code - Database SQL General Error.  Error has been logged.", "Customs Processing Code")
                    Else
                        MessageBox.Show("Customs Processing Code - " & mstrErrorMessage, "Delete Customs Processing Code")
                    End If

                    'Log the Exception to the Event Viewer
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        CalnoRixExceptionEvent.LogNoPrompt(tcmEx)
                    End If

                    'Log the Exception to the Database Error Log
                    ErrorDatabase.LogException(tcmEx)
                    ' The dialog caption above differs from the other delete handlers; the logging
                    ' and the silent exit are the same.
                    Exit Sub
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

            ' SQLite branch: unlike the SQLite LoadRecords overload for a sequence number, this
            ' statement filters on Sequence_Number in SQL.
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBMSType, "")

                Dim sqliteConn As New SQLiteConnection(strConnString)
                Dim sqliteCmd As New SQLiteCommand

                Try
                    sqliteConn.Open()
                    With sqliteCmd
                        .Connection = sqliteConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM ttec_ted_header_customs_processing_code" & _
                                            " WHERE (Job_Number =  @Job_Number" & _
                                            " AND CR_Number = @CR_Number" & _
                                            " AND User_ID = @User_ID " & _
                                            " AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With
                    sqliteCmd = Nothing

                    sqliteConn.Close()
                Catch sqliteEx As SQLiteException
                    MessageBox.Show("Customs Processing Code - " & sqliteEx.Message, "Delete Customs Processing Code")

                    'Log the Exception to the Event Viewer
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteEx)
                    End If

                    'Log the Exception to the Database Error Log
                    ErrorDatabase.LogException(sqliteEx)
                    Exit Sub
                Catch ex As Exception
                    Throw ex
                Finally
                    sqliteConn.Close()
                End Try

            Case Else
                ' Unknown database type: nothing is deleted.
                MessageBox.Show("Please check configuration.")

        End Select
    End Sub

    ''' <summary>
    ''' Transactional SQL Server version of the three-key DeleteRecords; in effect the same as the
    ''' three-key transactional Delete, with tr and its connection owned by the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub DeleteRecords(ByVal tr As SqlTransaction, _
                                       ByVal strJobNumber As String, _
                                       ByVal strCRNumber As String, _
                                       ByVal strUserID As String) Implements Interfaces.IHeaderCustomsProcessingCode.DeleteRecords

        Dim sqlCmd As New SqlClient.SqlCommand

        Try
            With sqlCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM ttec_ted_header_customs_processing_code" & _
                                " WHERE (Job_Number =  @Job_Number" & _
                                " AND CR_Number = @CR_Number" & _
                                " AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            sqlCmd = Nothing
        Catch tcmEx As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", tcmEx.Number.ToString())
            If Not CBool(Len(mstrErrorMessage.Trim)) Then
                MessageBox.Show("Customs Processing Code - Database SQL General Error.  Error has been logged.", "Delete Customs Processing Code")
            Else
                MessageBox.Show("Customs Processing Code - " & mstrErrorMessage, "Delete Customs Processing Code")
            End If

            'Log the Exception to the Event Viewer
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                CalnoRixExceptionEvent.LogNoPrompt(tcmEx)
            End If

            'Log the Exception to the Database Error Log
            ErrorDatabase.LogException(tcmEx)
            ' Exits without rolling back; the caller decides what happens to tr.
            Exit Sub
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Transactional SQL Server delete of one sequence number's rows; the caller opens the
    ''' connection and commits or rolls back tr.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub DeleteRecords(ByVal tr As SqlTransaction, _
                                       ByVal strJobNumber As String, _
                                       ByVal strCRNumber As String, _
                                       ByVal strUserID As String, _
                                       ByVal intSequenceNumber As Integer) Implements Interfaces.IHeaderCustomsProcessingCode.DeleteRecords

        Dim sqlCmd As New SqlClient.SqlCommand

        Try
            With sqlCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM ttec_ted_header_customs_processing_code" & _
                                " WHERE (Job_Number =  @Job_Number" & _
                                " AND CR_Number = @CR_Number" & _
                                " AND User_ID = @User_ID " & _
                                " AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                ' Every row under this sequence number is removed, whatever its procedure code.
                .ExecuteNonQuery()
            End With
            sqlCmd = Nothing
        Catch tcmEx As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", tcmEx.Number.ToString())
            If Not CBool(Len(mstrErrorMessage.Trim)) Then
                MessageBox.Show("Customs Processing Code - Database SQL General Error.  Error has been logged.", "Delete Customs Processing Code")
            Else
                MessageBox.Show("Customs Processing Code - " & mstrErrorMessage, "Delete Customs Processing Code")
            End If

            'Log the Exception to the Event Viewer
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                CalnoRixExceptionEvent.LogNoPrompt(tcmEx)
            End If

            'Log the Exception to the Database Error Log
            ErrorDatabase.LogException(tcmEx)
            Exit Sub
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' SQLite transactional delete of all rows for a job, CR number and user ID.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub DeleteRecords(ByVal tr As SQLiteTransaction, _
                                       ByVal strJobNumber As String, _
                                       ByVal strCRNumber As String, _
                                       ByVal strUserID As String) Implements Interfaces.IHeaderCustomsProcessingCode.DeleteRecords

        Dim sqliteCmd As New SQLiteCommand

        Try
            With sqliteCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM ttec_ted_header_customs_processing_code" & _
                                " WHERE (Job_Number =  @Job_Number" & _
                                " AND CR_Number = @CR_Number" & _
                                " AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            sqliteCmd = Nothing
        Catch sqliteEx As SQLiteException
            MessageBox.Show("Customs Processing Code - " & sqliteEx.Message, "Delete Customs Processing Code")

            'Log the Exception to the Event Viewer
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqliteEx)
            End If

            'Log the Exception to the Database Error Log
            ErrorDatabase.LogException(sqliteEx)
            Exit Sub
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' SQLite transactional delete of one sequence number's rows; the filter is applied in SQL
    ''' here.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub DeleteRecords(ByVal tr As SQLiteTransaction, _
                                       ByVal strJobNumber As String, _
                                       ByVal strCRNumber As String, _
                                       ByVal strUserID As String, _
                                       ByVal intSequenceNumber As Integer) Implements Interfaces.IHeaderCustomsProcessingCode.DeleteRecords

        Dim sqliteCmd As New SQLiteCommand

        Try
            With sqliteCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM ttec_ted_header_customs_processing_code" & _
                                " WHERE (Job_Number =  @Job_Number" & _
                                " AND CR_Number = @CR_Number" & _
                                " AND User_ID = @User_ID " & _
                                " AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            sqliteCmd = Nothing
        Catch sqliteEx As SQLiteException
            MessageBox.Show("Customs Processing Code - " & sqliteEx.Message, "Delete Customs Processing Code")

            'Log the Exception to the Event Viewer
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqliteEx)
            End If

            'Log the Exception to the Database Error Log
            ErrorDatabase.LogException(sqliteEx)
            Exit Sub
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Fetches the row that matches all six key values and returns it as a struct. When nothing
    ''' matches, the struct comes back as created by New. A database error shows a dialog, logs it
    ''' and returns the function's unassigned result instead. An unknown database type returns the
    ''' new struct early, because the DataSet would have no table for the mapping below.
    ''' </summary>
    Public Overloads Function Load(ByVal strJobNumber As String, _
                                   ByVal strCRNumber As String, _
                                   ByVal strUserID As String, _
                                   ByVal intSequenceNumber As Integer, _
                                   ByVal strCustomsProcedureCode As String, _
                                   ByVal intAdditionalSequenceNumber As Integer) As structHeaderCustomsProcessingCode Implements Interfaces.IHeaderCustomsProcessingCode.Load
        Dim strDBMSType As String = CalnoRixRegReader.getDatabaseType()

        Dim dsHeaderCustomsProcessingCode As New DataSet
        ' Created before the branch so the unknown-type path can return it unfilled.
        Dim sHeaderCustomsProcessingCode As New structHeaderCustomsProcessingCode

        Select Case strDBMSType
            Case "SQLEXPRESS"

                Dim sqlConn As SqlClient.SqlConnection
                Dim sqlCmd As SqlClient.SqlCommand
                Dim sqlAdapter As SqlClient.SqlDataAdapter

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBMSType, "")

                sqlConn = New SqlClient.SqlConnection(strConnString)
                sqlCmd = New SqlClient.SqlCommand
                sqlAdapter = New SqlClient.SqlDataAdapter(sqlCmd)

                Try
                    sqlConn.Open()
                    With sqlCmd
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        ' NOLOCK again allows reading uncommitted rows, so a row still being
                        ' inserted by another transaction can be returned.
                        .CommandText = "SELECT *" & _
                                            " FROM ttec_ted_header_customs_processing_code WITH(NOLOCK)" & _
                                            " WHERE (Job_Number = @Job_Number" & _
                                            " AND CR_Number = @CR_Number" & _
                                            " AND User_ID = @User_ID " & _
                                            " AND Sequence_Number = @Sequence_Number" & _
                                            " AND CustomsProcedureCode = @CustomsProcedureCode" & _
                                            " AND Additional_Sequence_Number = @Additional_Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                        .Parameters.AddWithValue("@Additional_Sequence_Number", intAdditionalSequenceNumber)
                    End With
                    ' Fill creates the DataSet's first table from the result, even when no rows
                    ' match, so the Tables(0) access below works on every successful path.
                    sqlAdapter.Fill(dsHeaderCustomsProcessingCode)

                    sqlCmd = Nothing

                    sqlConn.Close()
                Catch tcmEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' In this branch strDBMSType is "SQLEXPRESS", the same key the transactional
                    ' overloads pass as a literal.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDBMSType, tcmEx.Number.ToString())
                    If Not CBool(Len(mstrErrorMessage.Trim)) Then
                        MessageBox.Show("Customs Processing Code - Database SQL General Error." & vbCrLf & _
                                        "Error has been logged.", "Load Customs Processing Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        MessageBox.Show("Customs Processing Code - " & mstrErrorMessage, "Load Customs Processing Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If

                    'Log the Exception to the Event Viewer
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        CalnoRixExceptionEvent.LogNoPrompt(tcmEx)
                    End If

                    'Log the Exception to the Database Error Log
                    ErrorDatabase.LogException(tcmEx)
                    ' Exit Function skips the mapping below and returns the function's unassigned
                    ' result, not sHeaderCustomsProcessingCode.
                    Exit Function
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

                'End of SQL Express codes

            Case "SQLite"

                ' SQLite branch: the same six-key query without the lock hint.
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBMSType, "")

                Dim sqliteConn As New SQLiteConnection(strConnString)
                Dim sqliteCmd As New SQLiteCommand
                Dim sqliteAdapter As New SQLiteDataAdapter(sqliteCmd)

                Try
                    sqliteConn.Open()
                    With sqliteCmd
                        .Connection = sqliteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT *" & _
                                       " FROM ttec_ted_header_customs_processing_code" & _
                                       " WHERE (Job_Number = @Job_Number" & _
                                       " AND CR_Number = @CR_Number" & _
                                       " AND User_ID = @User_ID " & _
                                       " AND Sequence_Number = @Sequence_Number" & _
                                       " AND CustomsProcedureCode = @CustomsProcedureCode" & _
                                       " AND Additional_Sequence_Number = @Additional_Sequence_Number)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                        .Parameters.AddWithValue("@Additional_Sequence_Number", intAdditionalSequenceNumber)
                    End With
                    ' As with SQL Server, Fill leaves the open connection open for the explicit
                    ' Close and the Finally block.
                    sqliteAdapter.Fill(dsHeaderCustomsProcessingCode)

                    sqliteCmd = Nothing

                    sqliteConn.Close()
                Catch sqliteEx As SQLiteException
                    ' The SQLite provider's message is shown as it is.
                    MessageBox.Show("Customs Processing Code - " & sqliteEx.Message, "Load Customs Processing Code", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    'Log the Exception to the Event Viewer
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteEx)
                    End If

                    'Log the Exception to the Database Error Log
                    ErrorDatabase.LogException(sqliteEx)
                    ' Returns the unassigned result, as on the SQL Server error path.
                    Exit Function
                Catch ex As Exception
                    Throw ex
                Finally
                    sqliteConn.Close()
                End Try

                'End of SQLite codes

            Case Else
                MessageBox.Show("Please check configuration.")
                ' Returning here is required: the DataSet was never filled, so the Tables(0)
                ' access below would fail on an empty table collection.
                Return sHeaderCustomsProcessingCode
        End Select

        ' Zero rows leaves the struct as created by New, which is how a miss reaches the caller.
        If dsHeaderCustomsProcessingCode.Tables(0).Rows.Count > 0 Then
            ' Only the first returned row is mapped; any further rows with the same key values are
            ' ignored.
            With dsHeaderCustomsProcessingCode.Tables(0).Rows(0)
                ' Convert.ToString turns a DBNull column into an empty string, so nullable text
                ' columns come back as "" rather than failing.
                sHeaderCustomsProcessingCode.JobNumber = Convert.ToString(.Item("Job_Number"))
                sHeaderCustomsProcessingCode.CRNumber = Convert.ToString(.Item("CR_Number"))
                sHeaderCustomsProcessingCode.UserID = Convert.ToString(.Item("User_ID"))
                ' Convert.ToInt32 throws InvalidCastException on DBNull; this mapping runs outside
                ' the Try, so a null Sequence_Number or Additional_Sequence_Number reaches the
                ' caller as an exception.
                sHeaderCustomsProcessingCode.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                sHeaderCustomsProcessingCode.CustomsProcedureCode = Convert.ToString(.Item("CustomsProcedureCode"))
                sHeaderCustomsProcessingCode.AdditionalSequenceNumber = Convert.ToInt32(.Item("Additional_Sequence_Number"))
                sHeaderCustomsProcessingCode.ProcessingCodeOne = Convert.ToString(.Item("Processing_Code_One"))
                sHeaderCustomsProcessingCode.ProcessingCodeTwo = Convert.ToString(.Item("Processing_Code_Two"))
                sHeaderCustomsProcessingCode.ProcessingCodeThree = Convert.ToString(.Item("Processing_Code_Three"))
                ' DBNull is mapped to False explicitly because Convert.ToBoolean would throw on
                ' it.
                If IsDBNull(.Item("Complete_Indicator")) Then
                    sHeaderCustomsProcessingCode.CompleteIndicator = False
                Else
                    ' Stored 1 or 0 values, including the 64-bit integers SQLite returns, convert
                    ' to True or False; a SQL Server bit column arrives as a Boolean already.
                    sHeaderCustomsProcessingCode.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                ' A null Task_ID becomes "", the same as every other text column here.
                sHeaderCustomsProcessingCode.TaskID = Convert.ToString(.Item("Task_ID"))
                ' A null Time_Stamp maps to CalnoRixConstant.MinDate rather than raising a cast
                ' error.
                If IsDBNull(.Item("Time_Stamp")) Then
                    sHeaderCustomsProcessingCode.TimeStamp = CalnoRixConstant.MinDate
                Else
                    sHeaderCustomsProcessingCode.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If

            End With
        End If

        ' Returns the filled struct, or the struct as created by New when no row matched.
        Return sHeaderCustomsProcessingCode
    End Function

    ''' <summary>
    ''' Six-key load inside the caller's SQL Server transaction. It runs on tr.Connection with tr,
    ''' so it sees that transaction's own uncommitted changes, and it neither opens nor closes the
    ''' connection. A miss or an error behaves as in the self-contained Load, and there is no
    ''' unknown-type path.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function Load(ByVal tr As SqlTransaction, _
                                   ByVal strJobNumber As String, _
                                   ByVal strCRNumber As String, _
                                   ByVal strUserID As String, _
                                   ByVal intSequenceNumber As Integer, _
                                   ByVal strCustomsProcedureCode As String, _
                                   ByVal intAdditionalSequenceNumber As Integer) As structHeaderCustomsProcessingCode Implements Interfaces.IHeaderCustomsProcessingCode.Load

        Dim sqlCmd As New SqlClient.SqlCommand
        ' The adapter wraps the command created on the line above; Fill uses the connection and
        ' transaction set on it in the With block.
        Dim sqlAdapter As New SqlClient.SqlDataAdapter(sqlCmd)
        Dim dsHeaderCustomsProcessingCode As New DataSet
        Dim sHeaderCustomsProcessingCode As New structHeaderCustomsProcessingCode

        Try
            With sqlCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT *" & _
                                        " FROM ttec_ted_header_customs_processing_code WITH(NOLOCK)" & _
                                        " WHERE (Job_Number = @Job_Number" & _
                                        " AND CR_Number = @CR_Number" & _
                                        " AND User_ID = @User_ID " & _
                                        " AND Sequence_Number = @Sequence_Number" & _
                                        " AND CustomsProcedureCode = @CustomsProcedureCode" & _
                                        " AND Additional_Sequence_Number = @Additional_Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                .Parameters.AddWithValue("@Additional_Sequence_Number", intAdditionalSequenceNumber)
            End With
            ' Fill runs within tr on the caller's open connection and leaves that connection open.
            sqlAdapter.Fill(dsHeaderCustomsProcessingCode)

            sqlCmd = Nothing
        Catch tcmEx As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", tcmEx.Number.ToString())
            If Not CBool(Len(mstrErrorMessage.Trim)) Then
                MessageBox.Show("Customs Processing Code - Database SQL General Error." & vbCrLf & _
                                "Error has been logged.", "Load Customs Processing Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("Customs Processing Code - " & mstrErrorMessage, "Load Customs Processing Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            'Log the Exception to the Event Viewer
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                CalnoRixExceptionEvent.LogNoPrompt(tcmEx)
            End If

            'Log the Exception to the Database Error Log
            ErrorDatabase.LogException(tcmEx)
            ' Returns the unassigned result; nothing is rolled back, so the caller's transaction
            ' continues.
            Exit Function
        Catch ex As Exception
            Throw ex
        End Try

        ' The table exists after any successful Fill, so only the row count needs checking.
        If dsHeaderCustomsProcessingCode.Tables(0).Rows.Count > 0 Then
            With dsHeaderCustomsProcessingCode.Tables(0).Rows(0)
                sHeaderCustomsProcessingCode.JobNumber = Convert.ToString(.Item("Job_Number"))
                sHeaderCustomsProcessingCode.CRNumber = Convert.ToString(.Item("CR_Number"))
                sHeaderCustomsProcessingCode.UserID = Convert.ToString(.Item("User_ID"))
                sHeaderCustomsProcessingCode.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                sHeaderCustomsProcessingCode.CustomsProcedureCode = Convert.ToString(.Item("CustomsProcedureCode"))
                sHeaderCustomsProcessingCode.AdditionalSequenceNumber = Convert.ToInt32(.Item("Additional_Sequence_Number"))
                sHeaderCustomsProcessingCode.ProcessingCodeOne = Convert.ToString(.Item("Processing_Code_One"))
                sHeaderCustomsProcessingCode.ProcessingCodeTwo = Convert.ToString(.Item("Processing_Code_Two"))
                sHeaderCustomsProcessingCode.ProcessingCodeThree = Convert.ToString(.Item("Processing_Code_Three"))
                If IsDBNull(.Item("Complete_Indicator")) Then
                    sHeaderCustomsProcessingCode.CompleteIndicator = False
                Else
                    sHeaderCustomsProcessingCode.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                sHeaderCustomsProcessingCode.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    sHeaderCustomsProcessingCode.TimeStamp = CalnoRixConstant.MinDate
                Else
                    sHeaderCustomsProcessingCode.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        Return sHeaderCustomsProcessingCode

    End Function

    ''' <summary>
    ''' SQLite transactional six-key load; it maps the first matching row exactly as the SQL Server
    ''' versions do, with DBNull handling for the flag and the time stamp.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function Load(ByVal tr As SQLiteTransaction, _
                                   ByVal strJobNumber As String, _
                                   ByVal strCRNumber As String, _
                                   ByVal strUserID As String, _
                                   ByVal intSequenceNumber As Integer, _
                                   ByVal strCustomsProcedureCode As String, _
                                   ByVal intAdditionalSequenceNumber As Integer) As structHeaderCustomsProcessingCode Implements Interfaces.IHeaderCustomsProcessingCode.Load

        Dim sqliteCmd As New SQLiteCommand
        Dim sqliteAdapter As New SQLiteDataAdapter(sqliteCmd)
        Dim dsHeaderCustomsProcessingCode As New DataSet
        Dim sHeaderCustomsProcessingCode As New structHeaderCustomsProcessingCode

        Try
            With sqliteCmd
                .Connection = tr.Connection
                .Transaction = tr
                ' No lock hint here; the read runs inside the caller's SQLite transaction.
                .CommandText = "SELECT *" & _
                               " FROM ttec_ted_header_customs_processing_code" & _
                               " WHERE (Job_Number = @Job_Number" & _
                               " AND CR_Number = @CR_Number" & _
                               " AND User_ID = @User_ID " & _
                               " AND Sequence_Number = @Sequence_Number" & _
                               " AND CustomsProcedureCode = @CustomsProcedureCode" & _
                               " AND Additional_Sequence_Number = @Additional_Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                .Parameters.AddWithValue("@Additional_Sequence_Number", intAdditionalSequenceNumber)
            End With
            sqliteAdapter.Fill(dsHeaderCustomsProcessingCode)
            sqliteCmd = Nothing
        Catch sqliteEx As SQLiteException
            MessageBox.Show("Customs Processing Code - " & sqliteEx.Message, "Load Customs Processing Code", MessageBoxButtons.OK, MessageBoxIcon.Error)

            'Log the Exception to the Event Viewer
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqliteEx)
            End If

            'Log the Exception to the Database Error Log
            ErrorDatabase.LogException(sqliteEx)
            ' The caller receives the unassigned result and keeps its transaction.
            Exit Function
        Catch ex As Exception
            Throw ex
        End Try

        If dsHeaderCustomsProcessingCode.Tables(0).Rows.Count > 0 Then
            With dsHeaderCustomsProcessingCode.Tables(0).Rows(0)
                sHeaderCustomsProcessingCode.JobNumber = Convert.ToString(.Item("Job_Number"))
                sHeaderCustomsProcessingCode.CRNumber = Convert.ToString(.Item("CR_Number"))
                sHeaderCustomsProcessingCode.UserID = Convert.ToString(.Item("User_ID"))
                sHeaderCustomsProcessingCode.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                sHeaderCustomsProcessingCode.CustomsProcedureCode = Convert.ToString(.Item("CustomsProcedureCode"))
                sHeaderCustomsProcessingCode.AdditionalSequenceNumber = Convert.ToInt32(.Item("Additional_Sequence_Number"))
                sHeaderCustomsProcessingCode.ProcessingCodeOne = Convert.ToString(.Item("Processing_Code_One"))
                sHeaderCustomsProcessingCode.ProcessingCodeTwo = Convert.ToString(.Item("Processing_Code_Two"))
                sHeaderCustomsProcessingCode.ProcessingCodeThree = Convert.ToString(.Item("Processing_Code_Three"))
                If IsDBNull(.Item("Complete_Indicator")) Then
                    sHeaderCustomsProcessingCode.CompleteIndicator = False
                Else
                    sHeaderCustomsProcessingCode.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                sHeaderCustomsProcessingCode.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    sHeaderCustomsProcessingCode.TimeStamp = CalnoRixConstant.MinDate
                Else
                    sHeaderCustomsProcessingCode.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        Return sHeaderCustomsProcessingCode

    End Function

    ''' <summary>
    ''' Loads a row by job number, CR number and user ID only, inside the caller's SQL Server
    ''' transaction. The query can match several rows, one per sequence, procedure code and
    ''' additional sequence, and has no ORDER BY, so which of them is mapped into the struct is
    ''' whichever the server returns first.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function Load(ByVal tr As SqlTransaction, _
                                   ByVal strJobNumber As String, _
                                   ByVal strCRNumber As String, _
                                   ByVal strUserID As String) As structHeaderCustomsProcessingCode Implements Interfaces.IHeaderCustomsProcessingCode.Load

        Dim sqlCmd As New SqlClient.SqlCommand
        Dim sqlAdapter As New SqlClient.SqlDataAdapter(sqlCmd)
        Dim dsHeaderCustomsProcessingCode As New DataSet
        Dim sHeaderCustomsProcessingCode As New structHeaderCustomsProcessingCode

        Try
            With sqlCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT *" & _
                                        " FROM ttec_ted_header_customs_processing_code WITH(NOLOCK)" & _
                                        " WHERE (Job_Number = @Job_Number" & _
                                        " AND CR_Number = @CR_Number" & _
                                        " AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            ' All matching rows are fetched even though only one is used.
            sqlAdapter.Fill(dsHeaderCustomsProcessingCode)

            sqlCmd = Nothing
        Catch tcmEx As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", tcmEx.Number.ToString())
            If Not CBool(Len(mstrErrorMessage.Trim)) Then
                MessageBox.Show("Customs Processing Code - Database SQL General Error." & vbCrLf & _
                                "Error has been logged.", "Load Customs Processing Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("Customs Processing Code - " & mstrErrorMessage, "Load Customs Processing Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            'Log the Exception to the Event Viewer
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                CalnoRixExceptionEvent.LogNoPrompt(tcmEx)
            End If

            'Log the Exception to the Database Error Log
            ErrorDatabase.LogException(tcmEx)
            Exit Function
        Catch ex As Exception
            Throw ex
        End Try

        ' Mapping is the same as the six-key loads: DBNull text becomes "", a null flag False, a
        ' null time stamp MinDate.
        If dsHeaderCustomsProcessingCode.Tables(0).Rows.Count > 0 Then
            With dsHeaderCustomsProcessingCode.Tables(0).Rows(0)
                sHeaderCustomsProcessingCode.JobNumber = Convert.ToString(.Item("Job_Number"))
                sHeaderCustomsProcessingCode.CRNumber = Convert.ToString(.Item("CR_Number"))
                sHeaderCustomsProcessingCode.UserID = Convert.ToString(.Item("User_ID"))
                sHeaderCustomsProcessingCode.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                sHeaderCustomsProcessingCode.CustomsProcedureCode = Convert.ToString(.Item("CustomsProcedureCode"))
                sHeaderCustomsProcessingCode.AdditionalSequenceNumber = Convert.ToInt32(.Item("Additional_Sequence_Number"))
                sHeaderCustomsProcessingCode.ProcessingCodeOne = Convert.ToString(.Item("Processing_Code_One"))
                sHeaderCustomsProcessingCode.ProcessingCodeTwo = Convert.ToString(.Item("Processing_Code_Two"))
                sHeaderCustomsProcessingCode.ProcessingCodeThree = Convert.ToString(.Item("Processing_Code_Three"))
                If IsDBNull(.Item("Complete_Indicator")) Then
                    sHeaderCustomsProcessingCode.CompleteIndicator = False
                Else
                    sHeaderCustomsProcessingCode.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                sHeaderCustomsProcessingCode.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    sHeaderCustomsProcessingCode.TimeStamp = CalnoRixConstant.MinDate
                Else
                    sHeaderCustomsProcessingCode.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        Return sHeaderCustomsProcessingCode

    End Function

    ''' <summary>
    ''' SQLite transactional three-key load; as with the SQL Server version, only the first of
    ''' possibly several matching rows is returned, in no defined order.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function Load(ByVal tr As SQLiteTransaction, _
                                   ByVal strJobNumber As String, _
                                   ByVal strCRNumber As String, _
                                   ByVal strUserID As String) As structHeaderCustomsProcessingCode Implements Interfaces.IHeaderCustomsProcessingCode.Load

        Dim sqliteCmd As New SQLiteCommand
        Dim sqliteAdapter As New SQLiteDataAdapter(sqliteCmd)
        Dim dsHeaderCustomsProcessingCode As New DataSet
        Dim sHeaderCustomsProcessingCode As New structHeaderCustomsProcessingCode

        Try
            With sqliteCmd
                .Connection = tr.Connection
                .Transaction = tr
                ' Three-column filter, so several rows can come back.
                .CommandText = "SELECT *" & _
                               " FROM ttec_ted_header_customs_processing_code" & _
                               " WHERE (Job_Number = @Job_Number" & _
                               " AND CR_Number = @CR_Number" & _
                               " AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            sqliteAdapter.Fill(dsHeaderCustomsProcessingCode)
            sqliteCmd = Nothing
        Catch sqliteEx As SQLiteException
            MessageBox.Show("Customs Processing Code - " & sqliteEx.Message, "Load Customs Processing Code", MessageBoxButtons.OK, MessageBoxIcon.Error)

            'Log the Exception to the Event Viewer
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqliteEx)
            End If

            'Log the Exception to the Database Error Log
            ErrorDatabase.LogException(sqliteEx)
            Exit Function
        Catch ex As Exception
            Throw ex
        End Try

        If dsHeaderCustomsProcessingCode.Tables(0).Rows.Count > 0 Then
            With dsHeaderCustomsProcessingCode.Tables(0).Rows(0)
                sHeaderCustomsProcessingCode.JobNumber = Convert.ToString(.Item("Job_Number"))
                sHeaderCustomsProcessingCode.CRNumber = Convert.ToString(.Item("CR_Number"))
                sHeaderCustomsProcessingCode.UserID = Convert.ToString(.Item("User_ID"))
                sHeaderCustomsProcessingCode.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                sHeaderCustomsProcessingCode.CustomsProcedureCode = Convert.ToString(.Item("CustomsProcedureCode"))
                sHeaderCustomsProcessingCode.AdditionalSequenceNumber = Convert.ToInt32(.Item("Additional_Sequence_Number"))
                sHeaderCustomsProcessingCode.ProcessingCodeOne = Convert.ToString(.Item("Processing_Code_One"))
                sHeaderCustomsProcessingCode.ProcessingCodeTwo = Convert.ToString(.Item("Processing_Code_Two"))
                sHeaderCustomsProcessingCode.ProcessingCodeThree = Convert.ToString(.Item("Processing_Code_Three"))
                If IsDBNull(.Item("Complete_Indicator")) Then
                    sHeaderCustomsProcessingCode.CompleteIndicator = False
                Else
                    sHeaderCustomsProcessingCode.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                sHeaderCustomsProcessingCode.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    sHeaderCustomsProcessingCode.TimeStamp = CalnoRixConstant.MinDate
                Else
                    sHeaderCustomsProcessingCode.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        Return sHeaderCustomsProcessingCode

    End Function

    ''' <summary>
    ''' Returns all rows for a job, CR number and user ID as a DataSet, opening its own connection.
    ''' A database error returns Nothing after the dialog and logging; an unknown database type
    ''' returns an empty DataSet with no tables.
    ''' </summary>
    Public Overloads Function LoadRecords(ByVal strJobNumber As String, _
                                          ByVal strCRNumber As String, _
                                          ByVal strUserID As String) As DataSet Implements Interfaces.IHeaderCustomsProcessingCode.LoadRecords

        Dim strDBMSType As String = CalnoRixRegReader.getDatabaseType()

        Dim dsHeaderCustomsProcessingCode As New DataSet

        Select Case strDBMSType
            Case "SQLEXPRESS"

                Dim sqlConn As SqlClient.SqlConnection
                Dim sqlCmd As SqlClient.SqlCommand
                Dim sqlAdapter As SqlClient.SqlDataAdapter

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBMSType, "")

                sqlConn = New SqlClient.SqlConnection(strConnString)
                sqlCmd = New SqlClient.SqlCommand
                sqlAdapter = New SqlClient.SqlDataAdapter(sqlCmd)

                Try
                    sqlConn.Open()
                    With sqlCmd
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        ' No ORDER BY, so the row order in the returned table is whatever the
                        ' server produces.
                        .CommandText = "SELECT *" & _
                                            " FROM ttec_ted_header_customs_processing_code WITH(NOLOCK)" & _
                                            " WHERE (Job_Number = @Job_Number" & _
                                            " AND CR_Number = @CR_Number" & _
                                            " AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    ' Fill leaves the connection open; it is closed below and in Finally.
                    sqlAdapter.Fill(dsHeaderCustomsProcessingCode)

                    sqlCmd = Nothing

                    sqlConn.Close()
                Catch tcmEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDBMSType, tcmEx.Number.ToString())
                    If Not CBool(Len(mstrErrorMessage.Trim)) Then
                        MessageBox.Show("Customs Processing Code - Database SQL General Error." & vbCrLf & _
                                        "Error has been logged.", "Load Customs Processing Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        MessageBox.Show("Customs Processing Code - " & mstrErrorMessage, "Load Customs Processing Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If

                    'Log the Exception to the Event Viewer
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        CalnoRixExceptionEvent.LogNoPrompt(tcmEx)
                    End If

                    'Log the Exception to the Database Error Log
                    ErrorDatabase.LogException(tcmEx)
                    ' Returns Nothing, not the empty DataSet.
                    Exit Function
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try
            ' SQLite branch: the same three-key query without the lock hint.
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBMSType, "")

                Dim sqliteConn As New SQLiteConnection(strConnString)
                Dim sqliteCmd As New SQLiteCommand
                Dim sqliteAdapter As New SQLiteDataAdapter(sqliteCmd)

                Try
                    sqliteConn.Open()
                    With sqliteCmd
                        .Connection = sqliteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT *" & _
                                            " FROM ttec_ted_header_customs_processing_code" & _
                                            " WHERE (Job_Number = @Job_Number" & _
                                            " AND CR_Number = @CR_Number" & _
                                            " AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    sqliteAdapter.Fill(dsHeaderCustomsProcessingCode)

                    sqliteCmd = Nothing

                    sqliteConn.Close()
                Catch sqliteEx As SQLiteException
                    MessageBox.Show("Customs Processing Code - " & sqliteEx.Message, "Load Customs Processing Code", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    'Log the Exception to the Event Viewer
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteEx)
                    End If

                    'Log the Exception to the Database Error Log
                    ErrorDatabase.LogException(sqliteEx)
                    Exit Function
                Catch ex As Exception
                    Throw ex
                Finally
                    sqliteConn.Close()
                End Try

                'End of SQLite codes

            Case Else
                ' Unknown database type: the returned DataSet has no tables.
                MessageBox.Show("Please check configuration.")
        End Select

        ' Reached after a successful fill or an unknown database type.
        Return dsHeaderCustomsProcessingCode
    End Function

    ''' <summary>
    ''' Transactional SQL Server version of the three-key LoadRecords; rows written earlier in tr
    ''' are visible to it, and the connection is left as the caller had it.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function LoadRecords(ByVal tr As SqlTransaction, _
                                          ByVal strJobNumber As String, _
                                          ByVal strCRNumber As String, _
                                          ByVal strUserID As String) As DataSet Implements Interfaces.IHeaderCustomsProcessingCode.LoadRecords

        Dim sqlCmd As New SqlClient.SqlCommand
        Dim sqlAdapter As New SqlClient.SqlDataAdapter(sqlCmd)
        Dim dsHeaderCustomsProcessingCode As New DataSet

        Try
            With sqlCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT *" & _
                                        " FROM ttec_ted_header_customs_processing_code WITH(NOLOCK)" & _
                                        " WHERE (Job_Number = @Job_Number" & _
                                        " AND CR_Number = @CR_Number" & _
                                        " AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            ' The filled table is named by the adapter's default mapping, and callers in this
            ' class read it as Tables(0).
            sqlAdapter.Fill(dsHeaderCustomsProcessingCode)

            sqlCmd = Nothing
        Catch tcmEx As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", tcmEx.Number.ToString())
            If Not CBool(Len(mstrErrorMessage.Trim)) Then
                MessageBox.Show("Customs Processing Code - Database SQL General Error." & vbCrLf & _
                                "Error has been logged.", "Load Customs Processing Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("Customs Processing Code - " & mstrErrorMessage, "Load Customs Processing Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            'Log the Exception to the Event Viewer
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                CalnoRixExceptionEvent.LogNoPrompt(tcmEx)
            End If

            'Log the Exception to the Database Error Log
            ErrorDatabase.LogException(tcmEx)
            ' On a database error the function returns Nothing, not an empty DataSet.
            Exit Function
        Catch ex As Exception
            Throw ex
        End Try

        Return dsHeaderCustomsProcessingCode
    End Function

    ''' <summary>
    ''' SQLite transactional three-key LoadRecords; commit, rollback and the connection stay with
    ''' the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function LoadRecords(ByVal tr As SQLiteTransaction, _
                                          ByVal strJobNumber As String, _
                                          ByVal strCRNumber As String, _
                                          ByVal strUserID As String) As DataSet Implements Interfaces.IHeaderCustomsProcessingCode.LoadRecords

        Dim sqliteCmd As New SQLiteCommand
        Dim sqliteAdapter As New SQLiteDataAdapter(sqliteCmd)
        Dim dsHeaderCustomsProcessingCode As New DataSet

        Try
            With sqliteCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT *" & _
                               " FROM ttec_ted_header_customs_processing_code" & _
                               " WHERE (Job_Number = @Job_Number" & _
                               " AND CR_Number = @CR_Number" & _
                               " AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            ' Fill runs within the caller's transaction on its open connection.
            sqliteAdapter.Fill(dsHeaderCustomsProcessingCode)
            sqliteCmd = Nothing
        Catch sqliteEx As SQLiteException
            MessageBox.Show("Customs Processing Code - " & sqliteEx.Message, "Load Customs Processing Code", MessageBoxButtons.OK, MessageBoxIcon.Error)

            'Log the Exception to the Event Viewer
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqliteEx)
            End If

            'Log the Exception to the Database Error Log
            ErrorDatabase.LogException(sqliteEx)
            ' Returns Nothing after the dialog and logging.
            Exit Function
        Catch ex As Exception
            Throw ex
        End Try

        Return dsHeaderCustomsProcessingCode
    End Function

    ''' <summary>
    ''' Returns the rows of one sequence number for a job. The SQL Server branch filters on
    ''' Sequence_Number in the query, while the SQLite branch fetches the whole job and drops the
    ''' other sequences in memory, so on success both return the same rows.
    ''' </summary>
    Public Overloads Function LoadRecords(ByVal strJobNumber As String, _
                                          ByVal strCRNumber As String, _
                                          ByVal strUserID As String, _
                                          ByVal intSequenceNumber As Integer) As DataSet Implements Interfaces.IHeaderCustomsProcessingCode.LoadRecords

        Dim strDBMSType As String = CalnoRixRegReader.getDatabaseType()

        Dim dsHeaderCustomsProcessingCode As New DataSet

        Select Case strDBMSType
            Case "SQLEXPRESS"

                Dim sqlConn As SqlClient.SqlConnection
                Dim sqlCmd As SqlClient.SqlCommand
                Dim sqlAdapter As SqlClient.SqlDataAdapter

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBMSType, "")

                sqlConn = New SqlClient.SqlConnection(strConnString)
                sqlCmd = New SqlClient.SqlCommand
                sqlAdapter = New SqlClient.SqlDataAdapter(sqlCmd)

                Try
                    sqlConn.Open()
                    With sqlCmd
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        ' The sequence filter is part of the SQL Server query, so only matching
                        ' rows are transferred.
                        .CommandText = "SELECT *" & _
                                            " FROM ttec_ted_header_customs_processing_code WITH(NOLOCK)" & _
                                            " WHERE (Job_Number = @Job_Number" & _
                                            " AND CR_Number = @CR_Number" & _
                                            " AND User_ID = @User_ID " & _
                                            " AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                    End With
                    sqlAdapter.Fill(dsHeaderCustomsProcessingCode)

                    sqlCmd = Nothing

                    sqlConn.Close()
                Catch tcmEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDBMSType, tcmEx.Number.ToString())
                    If Not CBool(Len(mstrErrorMessage.Trim)) Then
                        MessageBox.Show("Customs Processing Code - Database SQL General Error." & vbCrLf & _
                                        "Error has been logged.", "Load Customs Processing Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        MessageBox.Show("Customs Processing Code - " & mstrErrorMessage, "Load Customs Processing Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If

                    'Log the Exception to the Event Viewer
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        CalnoRixExceptionEvent.LogNoPrompt(tcmEx)
                    End If

                    'Log the Exception to the Database Error Log
                    ErrorDatabase.LogException(tcmEx)
                    ' Returns Nothing on a database error.
                    Exit Function
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

            ' SQLite branch: the query below covers the whole job; the sequence filter is applied
            ' after the fill.
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBMSType, "")

                Dim sqliteConn As New SQLiteConnection(strConnString)
                Dim sqliteCmd As New SQLiteCommand
                Dim sqliteAdapter As New SQLiteDataAdapter(sqliteCmd)

                Try
                    sqliteConn.Open()
                    With sqliteCmd
                        .Connection = sqliteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT *" & _
                                            " FROM ttec_ted_header_customs_processing_code" & _
                                            " WHERE (Job_Number = @Job_Number" & _
                                            " AND CR_Number = @CR_Number" & _
                                            " AND User_ID = @User_ID )"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                    End With
                    ' At this point the SQLite result table holds every sequence under the job.
                    sqliteAdapter.Fill(dsHeaderCustomsProcessingCode)
                    ' The query keys on the job; only this sequence number's processing codes are kept.
                    For Each objRow As DataRow In dsHeaderCustomsProcessingCode.Tables(0).Select("Sequence_Number <> " & intSequenceNumber)
                        ' Select returns a separate array, so removing rows from the table while
                        ' looping over it is allowed. Rows.Remove takes each row out entirely
                        ' instead of marking it deleted. Example: with sequences 1, 2 and 3 and
                        ' intSequenceNumber = 2, the filter is "Sequence_Number <> 2" and the rows
                        ' for 1 and 3 are removed.
                        dsHeaderCustomsProcessingCode.Tables(0).Rows.Remove(objRow)
                    Next

                    sqliteCmd = Nothing

                    sqliteConn.Close()
                Catch sqliteEx As SQLiteException
                    MessageBox.Show("Customs Processing Code - " & sqliteEx.Message, "Load Customs Processing Code", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    'Log the Exception to the Event Viewer
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteEx)
                    End If

                    'Log the Exception to the Database Error Log
                    ErrorDatabase.LogException(sqliteEx)
                    Exit Function
                Catch ex As Exception
                    Throw ex
                Finally
                    sqliteConn.Close()
                End Try

                'End of SQLite codes

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' On the SQLite path the returned table holds only the requested sequence's rows, still in
        ' their unchanged state.
        Return dsHeaderCustomsProcessingCode
    End Function

    ''' <summary>
    ''' SQL Server transactional load of one sequence number's rows, filtered in the query.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function LoadRecords(ByVal tr As SqlTransaction, _
                                          ByVal strJobNumber As String, _
                                          ByVal strCRNumber As String, _
                                          ByVal strUserID As String, _
                                          ByVal intSequenceNumber As Integer) As DataSet Implements Interfaces.IHeaderCustomsProcessingCode.LoadRecords

        Dim sqlCmd As New SqlClient.SqlCommand
        Dim sqlAdapter As New SqlClient.SqlDataAdapter(sqlCmd)
        Dim dsHeaderCustomsProcessingCode As New DataSet

        Try
            With sqlCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT *" & _
                                        " FROM ttec_ted_header_customs_processing_code WITH(NOLOCK)" & _
                                        " WHERE (Job_Number = @Job_Number" & _
                                        " AND CR_Number = @CR_Number" & _
                                        " AND User_ID = @User_ID " & _
                                        " AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
            End With
            ' Fill runs within tr and leaves the caller's connection open.
            sqlAdapter.Fill(dsHeaderCustomsProcessingCode)

            sqlCmd = Nothing
        Catch tcmEx As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", tcmEx.Number.ToString())
            If Not CBool(Len(mstrErrorMessage.Trim)) Then
                MessageBox.Show("Customs Processing Code - Database SQL General Error." & vbCrLf & _
                                "Error has been logged.", "Load Customs Processing Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("Customs Processing Code - " & mstrErrorMessage, "Load Customs Processing Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            'Log the Exception to the Event Viewer
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                CalnoRixExceptionEvent.LogNoPrompt(tcmEx)
            End If

            'Log the Exception to the Database Error Log
            ErrorDatabase.LogException(tcmEx)
            Exit Function
        Catch ex As Exception
            Throw ex
        End Try

        Return dsHeaderCustomsProcessingCode
    End Function

    ''' <summary>
    ''' SQLite transactional load of one sequence number's rows; like the self-contained SQLite
    ''' branch, it filters after the fill.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function LoadRecords(ByVal tr As SQLiteTransaction, _
                                          ByVal strJobNumber As String, _
                                          ByVal strCRNumber As String, _
                                          ByVal strUserID As String, _
                                          ByVal intSequenceNumber As Integer) As DataSet Implements Interfaces.IHeaderCustomsProcessingCode.LoadRecords

        Dim sqliteCmd As New SQLiteCommand
        Dim sqliteAdapter As New SQLiteDataAdapter(sqliteCmd)
        Dim dsHeaderCustomsProcessingCode As New DataSet

        Try
            With sqliteCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT *" & _
                               " FROM ttec_ted_header_customs_processing_code" & _
                               " WHERE (Job_Number = @Job_Number" & _
                               " AND CR_Number = @CR_Number" & _
                               " AND User_ID = @User_ID )"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
            End With
            sqliteAdapter.Fill(dsHeaderCustomsProcessingCode)
            ' The query keys on the job; only this sequence number's processing codes are kept.
            For Each objRow As DataRow In dsHeaderCustomsProcessingCode.Tables(0).Select("Sequence_Number <> " & intSequenceNumber)
                ' Removed rows vanish from the table rather than being marked deleted, so the
                ' returned DataSet holds only the requested sequence and a later GetChanges on it
                ' does not report them.
                dsHeaderCustomsProcessingCode.Tables(0).Rows.Remove(objRow)
            Next
            sqliteCmd = Nothing
        Catch sqliteEx As SQLiteException
            MessageBox.Show("Customs Processing Code - " & sqliteEx.Message, "Load Customs Processing Code", MessageBoxButtons.OK, MessageBoxIcon.Error)

            'Log the Exception to the Event Viewer
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqliteEx)
            End If

            'Log the Exception to the Database Error Log
            ErrorDatabase.LogException(sqliteEx)
            Exit Function
        Catch ex As Exception
            Throw ex
        End Try

        Return dsHeaderCustomsProcessingCode
    End Function

    ''' <summary>
    ''' Returns the rows of one sequence number and customs procedure code, which can still be
    ''' several rows that differ by additional sequence number. Both database branches filter in
    ''' SQL. Errors return Nothing; an unknown database type returns an empty DataSet with no
    ''' tables.
    ''' </summary>
    Public Overloads Function LoadRecords(ByVal strJobNumber As String, _
                                          ByVal strCRNumber As String, _
                                          ByVal strUserID As String, _
                                          ByVal intSequenceNumber As Integer, _
                                          ByVal strCustomsProcedureCode As String) As DataSet Implements Interfaces.IHeaderCustomsProcessingCode.LoadRecords

        Dim strDBMSType As String = CalnoRixRegReader.getDatabaseType()

        Dim dsHeaderCustomsProcessingCode As New DataSet

        Select Case strDBMSType
            Case "SQLEXPRESS"

                Dim sqlConn As SqlClient.SqlConnection
                Dim sqlCmd As SqlClient.SqlCommand
                Dim sqlAdapter As SqlClient.SqlDataAdapter

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBMSType, "")

                sqlConn = New SqlClient.SqlConnection(strConnString)
                sqlCmd = New SqlClient.SqlCommand
                sqlAdapter = New SqlClient.SqlDataAdapter(sqlCmd)

                Try
                    sqlConn.Open()
                    With sqlCmd
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        ' The double space before CustomsProcedureCode is only whitespace in the
                        ' SQL text and does not change the query.
                        .CommandText = "SELECT *" & _
                                            " FROM ttec_ted_header_customs_processing_code WITH(NOLOCK)" & _
                                            " WHERE (Job_Number = @Job_Number" & _
                                            " AND CR_Number = @CR_Number" & _
                                            " AND User_ID = @User_ID " & _
                                            " AND Sequence_Number = @Sequence_Number" & _
                                            " AND  CustomsProcedureCode = @CustomsProcedureCode)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                    End With
                    sqlAdapter.Fill(dsHeaderCustomsProcessingCode)

                    sqlCmd = Nothing

                    sqlConn.Close()
                Catch tcmEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDBMSType, tcmEx.Number.ToString())
                    If Not CBool(Len(mstrErrorMessage.Trim)) Then
                        MessageBox.Show("Customs Processing Code - Database SQL General Error." & vbCrLf & _
                                        "Error has been logged.", "Load Customs Processing Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        MessageBox.Show("Customs Processing Code - " & mstrErrorMessage, "Load Customs Processing Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If

                    'Log the Exception to the Event Viewer
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        CalnoRixExceptionEvent.LogNoPrompt(tcmEx)
                    End If

                    'Log the Exception to the Database Error Log
                    ErrorDatabase.LogException(tcmEx)
                    ' Returns Nothing on a database error.
                    Exit Function
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

            ' SQLite branch: the same five-key filter in SQL.
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBMSType, "")

                Dim sqliteConn As New SQLiteConnection(strConnString)
                Dim sqliteCmd As New SQLiteCommand
                Dim sqliteAdapter As New SQLiteDataAdapter(sqliteCmd)

                Try
                    sqliteConn.Open()
                    With sqliteCmd
                        .Connection = sqliteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT *" & _
                                            " FROM ttec_ted_header_customs_processing_code" & _
                                            " WHERE (Job_Number = @Job_Number" & _
                                            " AND CR_Number = @CR_Number" & _
                                            " AND User_ID = @User_ID " & _
                                            " AND Sequence_Number = @Sequence_Number" & _
                                            " AND  CustomsProcedureCode = @CustomsProcedureCode)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                    End With
                    sqliteAdapter.Fill(dsHeaderCustomsProcessingCode)

                    sqliteCmd = Nothing

                    sqliteConn.Close()
                Catch sqliteEx As SQLiteException
                    MessageBox.Show("Customs Processing Code - " & sqliteEx.Message, "Load Customs Processing Code", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    'Log the Exception to the Event Viewer
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteEx)
                    End If

                    'Log the Exception to the Database Error Log
                    ErrorDatabase.LogException(sqliteEx)
                    Exit Function
                Catch ex As Exception
                    Throw ex
                Finally
                    sqliteConn.Close()
                End Try

            ' Unknown database type: the returned DataSet has no tables.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        Return dsHeaderCustomsProcessingCode
    End Function

    ''' <summary>
    ''' Transactional SQL Server version of the five-key LoadRecords; the read runs inside tr and
    ''' sees its uncommitted changes.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function LoadRecords(ByVal tr As SqlTransaction, _
                                          ByVal strJobNumber As String, _
                                          ByVal strCRNumber As String, _
                                          ByVal strUserID As String, _
                                          ByVal intSequenceNumber As Integer, _
                                          ByVal strCustomsProcedureCode As String) As DataSet Implements Interfaces.IHeaderCustomsProcessingCode.LoadRecords

        Dim sqlCmd As New SqlClient.SqlCommand
        Dim sqlAdapter As New SqlClient.SqlDataAdapter(sqlCmd)
        Dim dsHeaderCustomsProcessingCode As New DataSet

        Try
            With sqlCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT *" & _
                                        " FROM ttec_ted_header_customs_processing_code WITH(NOLOCK)" & _
                                        " WHERE (Job_Number = @Job_Number" & _
                                        " AND CR_Number = @CR_Number" & _
                                        " AND User_ID = @User_ID " & _
                                        " AND Sequence_Number = @Sequence_Number" & _
                                        " AND CustomsProcedureCode = @CustomsProcedureCode)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
            End With
            sqlAdapter.Fill(dsHeaderCustomsProcessingCode)

            sqlCmd = Nothing
        Catch tcmEx As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", tcmEx.Number.ToString())
            If Not CBool(Len(mstrErrorMessage.Trim)) Then
                MessageBox.Show("Customs Processing Code - Database SQL General Error." & vbCrLf & _
                                "Error has been logged.", "Load Customs Processing Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("Customs Processing Code - " & mstrErrorMessage, "Load Customs Processing Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            'Log the Exception to the Event Viewer
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                CalnoRixExceptionEvent.LogNoPrompt(tcmEx)
            End If

            'Log the Exception to the Database Error Log
            ErrorDatabase.LogException(tcmEx)
            Exit Function
        Catch ex As Exception
            Throw ex
        End Try

        Return dsHeaderCustomsProcessingCode
    End Function

    ''' <summary>
    ''' Transactional SQLite version of the five-key LoadRecords.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function LoadRecords(ByVal tr As SQLiteTransaction, _
                                          ByVal strJobNumber As String, _
                                          ByVal strCRNumber As String, _
                                          ByVal strUserID As String, _
                                          ByVal intSequenceNumber As Integer, _
                                          ByVal strCustomsProcedureCode As String) As DataSet Implements Interfaces.IHeaderCustomsProcessingCode.LoadRecords

        Dim sqliteCmd As New SQLiteCommand
        Dim sqliteAdapter As New SQLiteDataAdapter(sqliteCmd)
        Dim dsHeaderCustomsProcessingCode As New DataSet

        Try
            With sqliteCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT *" & _
                               " FROM ttec_ted_header_customs_processing_code" & _
                               " WHERE (Job_Number = @Job_Number" & _
                               " AND CR_Number = @CR_Number" & _
                               " AND User_ID = @User_ID " & _
                               " AND Sequence_Number = @Sequence_Number" & _
                               " AND CustomsProcedureCode = @CustomsProcedureCode)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
            End With
            sqliteAdapter.Fill(dsHeaderCustomsProcessingCode)
            sqliteCmd = Nothing
        Catch sqliteEx As SQLiteException
            MessageBox.Show("Customs Processing Code - " & sqliteEx.Message, "Load Customs Processing Code", MessageBoxButtons.OK, MessageBoxIcon.Error)

            'Log the Exception to the Event Viewer
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqliteEx)
            End If

            'Log the Exception to the Database Error Log
            ErrorDatabase.LogException(sqliteEx)
            Exit Function
        Catch ex As Exception
            Throw ex
        End Try

        Return dsHeaderCustomsProcessingCode
    End Function

    ''' <summary>
    ''' Inserts one row from the struct using its own connection. Each struct field first goes
    ''' through its property setter, so a value that fails validation is not stored and the previous
    ''' property value is inserted instead, with the failure noted only in mobjBusErr. The insert
    ''' uses the current time for Time_Stamp. A failing insert shows a dialog, is logged and returns
    ''' normally.
    ''' </summary>
    Public Overloads Sub Save(ByVal sHeaderCustomsProcessingCode As structHeaderCustomsProcessingCode) Implements Interfaces.IHeaderCustomsProcessingCode.Save
        ' The properties below are overwritten for every database type, including an unrecognised
        ' one.
        Dim strDBMSType As String = CalnoRixRegReader.getDatabaseType()


        ' Assignments go through the properties rather than the fields so every setter's checks
        ' run; the order does not matter, because no setter reads another property.
        Me.JobNumber = sHeaderCustomsProcessingCode.JobNumber
        Me.CRNumber = sHeaderCustomsProcessingCode.CRNumber
        Me.UserID = sHeaderCustomsProcessingCode.UserID
        Me.SequenceNumber = sHeaderCustomsProcessingCode.SequenceNumber
        Me.CustomsProcedureCode = sHeaderCustomsProcessingCode.CustomsProcedureCode
        Me.AdditionalSequenceNumber = sHeaderCustomsProcessingCode.AdditionalSequenceNumber
        Me.ProcessingCodeOne = sHeaderCustomsProcessingCode.ProcessingCodeOne
        Me.ProcessingCodeTwo = sHeaderCustomsProcessingCode.ProcessingCodeTwo
        Me.ProcessingCodeThree = sHeaderCustomsProcessingCode.ProcessingCodeThree
        Me.CompleteIndicator = sHeaderCustomsProcessingCode.CompleteIndicator
        Me.TaskID = sHeaderCustomsProcessingCode.TaskID
        Me.TimeStamp = sHeaderCustomsProcessingCode.TimeStamp

        Select Case strDBMSType
            Case "SQLEXPRESS"

                Dim sqlConn As SqlClient.SqlConnection
                Dim sqlCmd As SqlClient.SqlCommand

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBMSType, "")

                sqlConn = New SqlClient.SqlConnection(strConnString)
                sqlCmd = New SqlClient.SqlCommand

                Try
                    ' If Open fails, the properties already hold the new values while nothing has
                    ' been inserted.
                    sqlConn.Open()
                    With sqlCmd
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        ' Writes all twelve columns, so each row is created complete in one
                        ' statement.
                        .CommandText = "INSERT INTO ttec_ted_header_customs_processing_code" & _
                                       " ( Job_Number," & _
                                       " CR_Number," & _
                                       " User_ID," & _
                                       " Sequence_Number," & _
                                       " CustomsProcedureCode," & _
                                       " Additional_Sequence_Number," & _
                                       " Processing_Code_One," & _
                                       " Processing_Code_Two," & _
                                       " Processing_Code_Three," & _
                                       " Complete_Indicator," & _
                                       " Task_ID," & _
                                       " Time_Stamp)" & _
                                       " VALUES (" & _
                                       " @Job_Number," & _
                                       " @CR_Number," & _
                                       " @User_ID," & _
                                       " @Sequence_Number," & _
                                       " @CustomsProcedureCode," & _
                                       " @Additional_Sequence_Number," & _
                                       " @Processing_Code_One," & _
                                       " @Processing_Code_Two," & _
                                       " @Processing_Code_Three," & _
                                       " @Complete_Indicator," & _
                                       " @Task_ID," & _
                                       " @Time_Stamp)"

                        ' Parameters bind by name, which is why @Additional_Sequence_Number can be
                        ' added before @CustomsProcedureCode even though the placeholders are in
                        ' the opposite order.
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@Additional_Sequence_Number", AdditionalSequenceNumber)
                        .Parameters.AddWithValue("@CustomsProcedureCode", CustomsProcedureCode)
                        .Parameters.AddWithValue("@Processing_Code_One", ProcessingCodeOne)
                        .Parameters.AddWithValue("@Processing_Code_Two", ProcessingCodeTwo)
                        .Parameters.AddWithValue("@Processing_Code_Three", ProcessingCodeThree)
                        ' The flag is written as the integer 1 or 0 rather than a Boolean, so the
                        ' same parameter value suits both SQL Server and SQLite, which has no
                        ' separate Boolean storage type.
                        If (CompleteIndicator) Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        ' Time_Stamp records the local time of the insert; the TimeStamp property
                        ' copied from the struct is not used.
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        ' A constraint violation or other database error surfaces as a
                        ' SqlException and goes to the handler below; the caller is not told.
                        .ExecuteNonQuery()
                    End With
                    sqlCmd = Nothing

                    sqlConn.Close()
                Catch tcmEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDBMSType, tcmEx.Number.ToString())
                    If Not CBool(Len(mstrErrorMessage.Trim)) Then
                        MessageBox.Show("Customs Processing Code - Database SQL General Error.  Error has been logged.", "Save Customs Processing Code")
                    Else
                        MessageBox.Show("Customs Processing Code - " & mstrErrorMessage, "Save Customs Processing Code")
                    End If

                    'Log the Exception to the Event Viewer
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        CalnoRixExceptionEvent.LogNoPrompt(tcmEx)
                    End If

                    'Log the Exception to the Database Error Log
                    ErrorDatabase.LogException(tcmEx)
                    ' Exits after logging, so the caller cannot tell that no row was inserted.
                    Exit Sub
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

            ' SQLite branch: the same insert and bindings on a SQLite connection.
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBMSType, "")

                Dim sqliteConn As New SQLiteConnection(strConnString)
                Dim sqliteCmd As New SQLiteCommand

                Try
                    sqliteConn.Open()
                    With sqliteCmd
                        .Connection = sqliteConn
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO ttec_ted_header_customs_processing_code" & _
                                       " ( Job_Number," & _
                                       " CR_Number," & _
                                       " User_ID," & _
                                       " Sequence_Number," & _
                                       " CustomsProcedureCode," & _
                                       " Additional_Sequence_Number," & _
                                       " Processing_Code_One," & _
                                       " Processing_Code_Two," & _
                                       " Processing_Code_Three," & _
                                       " Complete_Indicator," & _
                                       " Task_ID," & _
                                       " Time_Stamp)" & _
                                       " VALUES (" & _
                                       " @Job_Number," & _
                                       " @CR_Number," & _
                                       " @User_ID," & _
                                       " @Sequence_Number," & _
                                       " @CustomsProcedureCode," & _
                                       " @Additional_Sequence_Number," & _
                                       " @Processing_Code_One," & _
                                       " @Processing_Code_Two," & _
                                       " @Processing_Code_Three," & _
                                       " @Complete_Indicator," & _
                                       " @Task_ID," & _
                                       " @Time_Stamp)"

                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@Additional_Sequence_Number", AdditionalSequenceNumber)
                        .Parameters.AddWithValue("@CustomsProcedureCode", CustomsProcedureCode)
                        .Parameters.AddWithValue("@Processing_Code_One", ProcessingCodeOne)
                        .Parameters.AddWithValue("@Processing_Code_Two", ProcessingCodeTwo)
                        .Parameters.AddWithValue("@Processing_Code_Three", ProcessingCodeThree)
                        If (CompleteIndicator) Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        ' As in the SQL Server branch, the stored time is the moment of the
                        ' insert.
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        .ExecuteNonQuery()
                    End With
                    sqliteCmd = Nothing

                    sqliteConn.Close()
                Catch sqliteEx As SQLiteException
                    MessageBox.Show("Customs Processing Code - " & sqliteEx.Message, "Save Customs Processing Code")

                    'Log the Exception to the Event Viewer
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteEx)
                    End If

                    'Log the Exception to the Database Error Log
                    ErrorDatabase.LogException(sqliteEx)
                    Exit Sub
                Catch ex As Exception
                    Throw ex
                Finally
                    sqliteConn.Close()
                End Try

            Case Else
                ' Unknown database type: the properties have already been overwritten from the
                ' struct, but nothing is inserted.
                MessageBox.Show("Please check configuration.")


        End Select
    End Sub

    ''' <summary>
    ''' Inserts one row inside the caller's SQL Server transaction. A struct with no job number is
    ''' skipped silently, before any property is touched. Commit, rollback and the connection belong
    ''' to the caller, and a database error is shown and logged while tr is left as it is.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Save(ByVal tr As SqlTransaction, _
                              ByVal sHeaderCustomsProcessingCode As structHeaderCustomsProcessingCode) Implements Interfaces.IHeaderCustomsProcessingCode.Save

        ' No CommandTimeout is set below, so the provider default applies.
        Dim sqlCmd As New SqlClient.SqlCommand

        ' Only Nothing triggers the skip; an empty job number goes on to the setter, which records
        ' a ZeroLengthException and keeps the previous value.
        If sHeaderCustomsProcessingCode.JobNumber Is Nothing Then Exit Sub

        Me.JobNumber = sHeaderCustomsProcessingCode.JobNumber
        Me.CRNumber = sHeaderCustomsProcessingCode.CRNumber
        Me.UserID = sHeaderCustomsProcessingCode.UserID
        Me.SequenceNumber = sHeaderCustomsProcessingCode.SequenceNumber
        Me.CustomsProcedureCode = sHeaderCustomsProcessingCode.CustomsProcedureCode
        Me.AdditionalSequenceNumber = sHeaderCustomsProcessingCode.AdditionalSequenceNumber
        Me.ProcessingCodeOne = sHeaderCustomsProcessingCode.ProcessingCodeOne
        Me.ProcessingCodeTwo = sHeaderCustomsProcessingCode.ProcessingCodeTwo
        Me.ProcessingCodeThree = sHeaderCustomsProcessingCode.ProcessingCodeThree
        Me.CompleteIndicator = sHeaderCustomsProcessingCode.CompleteIndicator
        Me.TaskID = sHeaderCustomsProcessingCode.TaskID
        Me.TimeStamp = sHeaderCustomsProcessingCode.TimeStamp

        Try

            With sqlCmd
                .Connection = tr.Connection
                .Transaction = tr
                ' Same twelve-column insert as the self-contained Save, run on the caller's
                ' connection within tr.
                .CommandText = "INSERT INTO ttec_ted_header_customs_processing_code" & _
                               " ( Job_Number," & _
                               " CR_Number," & _
                               " User_ID," & _
                               " Sequence_Number," & _
                               " CustomsProcedureCode," & _
                               " Additional_Sequence_Number," & _
                               " Processing_Code_One," & _
                               " Processing_Code_Two," & _
                               " Processing_Code_Three," & _
                               " Complete_Indicator," & _
                               " Task_ID," & _
                               " Time_Stamp)" & _
                               " VALUES (" & _
                               " @Job_Number," & _
                               " @CR_Number," & _
                               " @User_ID," & _
                               " @Sequence_Number," & _
                               " @CustomsProcedureCode," & _
                               " @Additional_Sequence_Number," & _
                               " @Processing_Code_One," & _
                               " @Processing_Code_Two," & _
                               " @Processing_Code_Three," & _
                               " @Complete_Indicator," & _
                               " @Task_ID," & _
                               " @Time_Stamp)"

                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@Additional_Sequence_Number", AdditionalSequenceNumber)
                .Parameters.AddWithValue("@CustomsProcedureCode", CustomsProcedureCode)
                .Parameters.AddWithValue("@Processing_Code_One", ProcessingCodeOne)
                .Parameters.AddWithValue("@Processing_Code_Two", ProcessingCodeTwo)
                .Parameters.AddWithValue("@Processing_Code_Three", ProcessingCodeThree)
                If (CompleteIndicator) Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                ' Time_Stamp again records the moment of the insert, not the struct's value.
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                .ExecuteNonQuery()
            End With
            sqlCmd = Nothing

        Catch tcmEx As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", tcmEx.Number.ToString())
            If Not CBool(Len(mstrErrorMessage.Trim)) Then
                MessageBox.Show("Customs Processing Code - Database SQL General Error.  Error has been logged.", "Save Customs Processing Code")
            Else
                MessageBox.Show("Customs Processing Code - " & mstrErrorMessage, "Save Customs Processing Code")
            End If

            'Log the Exception to the Event Viewer
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                CalnoRixExceptionEvent.LogNoPrompt(tcmEx)
            End If

            'Log the Exception to the Database Error Log
            ErrorDatabase.LogException(tcmEx)
            ' tr is not rolled back; the caller may go on to commit the other work in it.
            Exit Sub
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' SQLite counterpart of the transactional Save, with the same silent skip for a missing job
    ''' number and the same property-driven bindings.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Save(ByVal tr As SQLiteTransaction, _
                              ByVal sHeaderCustomsProcessingCode As structHeaderCustomsProcessingCode) Implements Interfaces.IHeaderCustomsProcessingCode.Save

        Dim sqliteCmd As New SQLiteCommand

        ' A Nothing job number returns before any property is assigned.
        If sHeaderCustomsProcessingCode.JobNumber Is Nothing Then Exit Sub

        Me.JobNumber = sHeaderCustomsProcessingCode.JobNumber
        Me.CRNumber = sHeaderCustomsProcessingCode.CRNumber
        Me.UserID = sHeaderCustomsProcessingCode.UserID
        Me.SequenceNumber = sHeaderCustomsProcessingCode.SequenceNumber
        Me.CustomsProcedureCode = sHeaderCustomsProcessingCode.CustomsProcedureCode
        Me.AdditionalSequenceNumber = sHeaderCustomsProcessingCode.AdditionalSequenceNumber
        Me.ProcessingCodeOne = sHeaderCustomsProcessingCode.ProcessingCodeOne
        Me.ProcessingCodeTwo = sHeaderCustomsProcessingCode.ProcessingCodeTwo
        Me.ProcessingCodeThree = sHeaderCustomsProcessingCode.ProcessingCodeThree
        Me.CompleteIndicator = sHeaderCustomsProcessingCode.CompleteIndicator
        Me.TaskID = sHeaderCustomsProcessingCode.TaskID
        Me.TimeStamp = sHeaderCustomsProcessingCode.TimeStamp

        Try
            With sqliteCmd
                .Connection = tr.Connection
                .Transaction = tr
                ' The same insert text as the SQL Server versions, executed on the caller's SQLite
                ' connection.
                .CommandText = "INSERT INTO ttec_ted_header_customs_processing_code" & _
                               " ( Job_Number," & _
                               " CR_Number," & _
                               " User_ID," & _
                               " Sequence_Number," & _
                               " CustomsProcedureCode," & _
                               " Additional_Sequence_Number," & _
                               " Processing_Code_One," & _
                               " Processing_Code_Two," & _
                               " Processing_Code_Three," & _
                               " Complete_Indicator," & _
                               " Task_ID," & _
                               " Time_Stamp)" & _
                               " VALUES (" & _
                               " @Job_Number," & _
                               " @CR_Number," & _
                               " @User_ID," & _
                               " @Sequence_Number," & _
                               " @CustomsProcedureCode," & _
                               " @Additional_Sequence_Number," & _
                               " @Processing_Code_One," & _
                               " @Processing_Code_Two," & _
                               " @Processing_Code_Three," & _
                               " @Complete_Indicator," & _
                               " @Task_ID," & _
                               " @Time_Stamp)"
                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@Additional_Sequence_Number", AdditionalSequenceNumber)
                .Parameters.AddWithValue("@CustomsProcedureCode", CustomsProcedureCode)
                .Parameters.AddWithValue("@Processing_Code_One", ProcessingCodeOne)
                .Parameters.AddWithValue("@Processing_Code_Two", ProcessingCodeTwo)
                .Parameters.AddWithValue("@Processing_Code_Three", ProcessingCodeThree)
                If (CompleteIndicator) Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                .ExecuteNonQuery()
            End With
            sqliteCmd = Nothing

        Catch sqliteEx As SQLiteException
            MessageBox.Show("Customs Processing Code - " & sqliteEx.Message, "Save Customs Processing Code")

            'Log the Exception to the Event Viewer
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqliteEx)
            End If

            'Log the Exception to the Database Error Log
            ErrorDatabase.LogException(sqliteEx)
            ' Exits without touching tr.
            Exit Sub
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Inserts the new rows of a DataSet in a transaction of its own and reports whether any row
    ''' was written. Only rows in the Added state are sent; modified and deleted rows are ignored.
    ''' The key arguments only parameterise the schema query the command builder uses, and do not
    ''' limit which rows are inserted. strErrorMessage receives the failure text, and the caller's
    ''' DataSet is never changed because the work is done on the copy from GetChanges.
    ''' </summary>
    Public Overloads Function SaveRecords(ByVal dsHeaderCustomsProcessingCode As DataSet, _
                                          ByRef strJobNumber As String, _
                                          ByRef strCRNumber As String, _
                                          ByRef strUserID As String, _
                                          ByRef intSequenceNumber As Integer, _
                                          ByRef strErrorMessage As String) As Boolean Implements Interfaces.IHeaderCustomsProcessingCode.SaveRecords

        Dim strDBMSType As String = CalnoRixRegReader.getDatabaseType()
        ' Counts the rows the adapter reports as written; the Boolean result is nRows > 0.
        Dim nRows As Integer = 0

        Select Case strDBMSType
            Case "SQLEXPRESS"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBMSType, "")

                Dim sqlConn As SqlClient.SqlConnection
                Dim sqlCmd As New SqlClient.SqlCommand
                Dim sqlAdapter As SqlClient.SqlDataAdapter
                Dim sqlBuilder As SqlClient.SqlCommandBuilder
                Dim sqlTrans As SqlClient.SqlTransaction = Nothing

                sqlConn = New SqlClient.SqlConnection(strConnString)

                strErrorMessage = ""

                ' GetChanges returns a copy holding only added, modified or deleted rows, or
                ' Nothing when there are none; reassigning the ByVal parameter means everything
                ' below works on that copy.
                dsHeaderCustomsProcessingCode = dsHeaderCustomsProcessingCode.GetChanges
                If dsHeaderCustomsProcessingCode Is Nothing Then
                    ' No pending changes is reported through strErrorMessage, and the function
                    ' returns False without opening a connection.
                    strErrorMessage = "No changes were contained in the DataSet."
                Else
                    Try
                        sqlConn.Open()
                        With sqlCmd
                            .Connection = sqlConn
                            .CommandTimeout = 120
                            ' This SELECT returns no data to the caller; it is used only by the
                            ' command builder to learn the table's columns and generate the
                            ' INSERT.
                            .CommandText = "SELECT *" & _
                                                " FROM ttec_ted_header_customs_processing_code" & _
                                                " WHERE (Job_Number = @Job_Number" & _
                                                " AND CR_Number = @CR_Number" & _
                                                " AND User_ID = @User_ID" & _
                                                " AND Sequence_Number = @Sequence_Number)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        End With

                        sqlAdapter = New SqlClient.SqlDataAdapter(sqlCmd)
                        ' The builder attaches to the adapter and supplies the INSERT command when
                        ' Update first needs one; without it the adapter would have no command for
                        ' added rows.
                        sqlBuilder = New SqlClient.SqlCommandBuilder(sqlAdapter)

                        ' The transaction starts after Open, so all inserts below either commit
                        ' together or are rolled back together.
                        sqlTrans = sqlConn.BeginTransaction()

                        ' The select command must carry the transaction before Update: SqlClient
                        ' rejects commands on a connection with a pending local transaction unless
                        ' they are enlisted, and the builder's generated INSERT takes its
                        ' connection and transaction from this command.
                        sqlCmd.Transaction = sqlTrans

                        ' Select with an empty filter and sort and the Added state returns just
                        ' the new rows. Example: a change set with two added rows and one modified
                        ' row gives an array of two; Update inserts them and nRows becomes 2,
                        ' while the modified row is not written.
                        nRows += sqlAdapter.Update(dsHeaderCustomsProcessingCode.Tables(0).Select("", "", DataViewRowState.Added))

                        ' HasErrors covers the whole change set; if any row carries an error the
                        ' transaction is rolled back and the count reset, so the function returns
                        ' False even though Update reported rows.
                        If Not dsHeaderCustomsProcessingCode.HasErrors Then
                            sqlTrans.Commit()
                        Else
                            sqlTrans.Rollback()
                            nRows = 0
                        End If
                    Catch tcmEx As SqlClient.SqlException
                        mstrErrorMessage = ""
                        mstrErrorMessage = CalnoRixError.GetXMLMessage(strDBMSType, tcmEx.Number.ToString())
                        If Not CBool(Len(mstrErrorMessage.Trim)) Then
                            MessageBox.Show("Customs Processing Code - Database SQL General Error.  Error has been logged.", "Save Customs Processing Code")
                        Else
                            MessageBox.Show("Customs Processing Code - " & mstrErrorMessage, "Save Customs Processing Code")
                        End If

                        'Log the Exception to the Event Viewer
                        If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                            CalnoRixExceptionEvent.LogNoPrompt(tcmEx)
                        End If

                        'Log the Exception to the Database Error Log
                        ErrorDatabase.LogException(tcmEx)
                        ' After a database error the count is cleared so the function returns
                        ' False; the rollback runs only if the transaction was started, since an
                        ' error in Open leaves sqlTrans as Nothing.
                        nRows = 0
                        If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                        ' The raw SqlException message goes back to the caller, while the dialog
                        ' may have shown the looked-up text instead.
                        strErrorMessage = tcmEx.Message
                    Catch ex As Exception
                        ' Unlike the single-row methods, non-database exceptions are not rethrown
                        ' here: the work is rolled back and the message returned through
                        ' strErrorMessage, without a dialog or log entry.
                        nRows = 0
                        If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                        strErrorMessage = ex.Message
                    Finally
                        ' The connection is closed on every path, after any commit or rollback
                        ' above.
                        sqlConn.Close()
                    End Try
                End If

                'End of SQL Express codes

            Case "SQLite"
                ' SQLite branch: the same change-set handling, transaction and Added-only insert
                ' using the SQLite adapter and command builder.
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBMSType, "")

                Dim sqliteConn As SQLiteConnection
                Dim sqliteCmd As New SQLiteCommand
                Dim sqliteAdapter As SQLiteDataAdapter
                Dim sqliteBuilder As SQLiteCommandBuilder
                Dim sqliteTrans As SQLiteTransaction = Nothing

                'Set the connection with the connection string retrieved earlier
                sqliteConn = New SQLiteConnection(strConnString)

                strErrorMessage = ""

                ' GetChanges again returns Nothing when the DataSet has no pending changes, and
                ' the branch ends with that message.
                dsHeaderCustomsProcessingCode = dsHeaderCustomsProcessingCode.GetChanges
                If dsHeaderCustomsProcessingCode Is Nothing Then
                    strErrorMessage = "No changes were contained in the DataSet."
                Else
                    Try
                        sqliteConn.Open()
                        With sqliteCmd
                            .Connection = sqliteConn
                            .CommandTimeout = 120
                            .CommandText = "SELECT *" & _
                                           " FROM ttec_ted_header_customs_processing_code" & _
                                           " WHERE (Job_Number = @Job_Number" & _
                                           " AND CR_Number = @CR_Number" & _
                                           " AND User_ID = @User_ID" & _
                                           " AND Sequence_Number = @Sequence_Number)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        End With

                        sqliteAdapter = New SQLiteDataAdapter(sqliteCmd)
                        sqliteBuilder = New SQLiteCommandBuilder(sqliteAdapter)

                        sqliteTrans = sqliteConn.BeginTransaction()

                        ' As with SQL Server, the generated INSERT takes its transaction from the
                        ' select command, so the transaction is assigned before Update runs.
                        sqliteCmd.Transaction = sqliteTrans

                        ' Only new rows are inserted; for example one added and one deleted row
                        ' give an array of one and nRows of 1.
                        nRows += sqliteAdapter.Update(dsHeaderCustomsProcessingCode.Tables(0).Select("", "", DataViewRowState.Added))

                        If Not dsHeaderCustomsProcessingCode.HasErrors Then
                            sqliteTrans.Commit()
                        Else
                            sqliteTrans.Rollback()
                            nRows = 0
                        End If
                    Catch sqliteEx As SQLiteException
                        MessageBox.Show("Customs Processing Code - " & sqliteEx.Message, "Save Customs Processing Code")

                        'Log the Exception to the Event Viewer
                        If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                            CalnoRixExceptionEvent.LogNoPrompt(sqliteEx)
                        End If

                        'Log the Exception to the Database Error Log
                        ErrorDatabase.LogException(sqliteEx)
                        nRows = 0
                        ' Rollback only when BeginTransaction was reached; the provider message is
                        ' returned to the caller.
                        If sqliteTrans IsNot Nothing Then sqliteTrans.Rollback()
                        strErrorMessage = sqliteEx.Message
                    Catch ex As Exception
                        nRows = 0
                        If sqliteTrans IsNot Nothing Then sqliteTrans.Rollback()
                        strErrorMessage = ex.Message
                    Finally
                        sqliteConn.Close()
                    End Try
                End If

                'End of SQLite codes

            Case Else
                ' Unknown database type: nothing is saved, strErrorMessage is left as the caller
                ' passed it, and the function returns False.
                MessageBox.Show("Please check configuration.")

        End Select

        ' Example: three inserted rows give nRows = 3 and True; an empty Added set, a rollback or
        ' any caught error gives 0 and False.
        Return nRows > 0
    End Function

    ''' <summary>
    ''' Inserts the DataSet's new rows inside the caller's SQL Server transaction without committing
    ''' it, so the caller commits on True. After a caught exception or row errors this method rolls
    ''' back tr itself; after the no-changes message it does not. A rolled-back tr must not be
    ''' committed or reused.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function SaveRecords(ByVal tr As SqlTransaction, _
                                          ByVal dsHeaderCustomsProcessingCode As DataSet, _
                                          ByRef strJobNumber As String, _
                                          ByRef strCRNumber As String, _
                                          ByRef strUserID As String, _
                                          ByRef intSequenceNumber As Integer, _
                                          ByRef strErrorMessage As String) As Boolean Implements Interfaces.IHeaderCustomsProcessingCode.SaveRecords

        Dim sqlCmd As New SqlClient.SqlCommand
        Dim sqlAdapter As SqlClient.SqlDataAdapter
        Dim sqlBuilder As SqlClient.SqlCommandBuilder
        Dim nRows As Integer = 0

        strErrorMessage = ""

        dsHeaderCustomsProcessingCode = dsHeaderCustomsProcessingCode.GetChanges
        If dsHeaderCustomsProcessingCode Is Nothing Then
            strErrorMessage = "No changes were contained in the DataSet."
        Else
            Try
                With sqlCmd
                    ' The schema select and the builder's generated INSERT both run on the
                    ' caller's connection and transaction.
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT *" & _
                                        " FROM ttec_ted_header_customs_processing_code" & _
                                        " WHERE (Job_Number = @Job_Number" & _
                                        " AND CR_Number = @CR_Number" & _
                                        " AND User_ID = @User_ID" & _
                                        " AND Sequence_Number = @Sequence_Number)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                End With

                sqlAdapter = New SqlClient.SqlDataAdapter(sqlCmd)
                sqlBuilder = New SqlClient.SqlCommandBuilder(sqlAdapter)

                ' Added rows only, as in the self-contained version; modified and deleted rows in
                ' the change set are ignored.
                nRows += sqlAdapter.Update(dsHeaderCustomsProcessingCode.Tables(0).Select("", "", DataViewRowState.Added))

                ' There is no commit on success; the inserted rows stay pending in tr until the
                ' caller commits.
                If dsHeaderCustomsProcessingCode.HasErrors Then
                    tr.Rollback()
                    nRows = 0
                End If
            Catch tcmEx As SqlClient.SqlException
                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", tcmEx.Number.ToString())
                If Not CBool(Len(mstrErrorMessage.Trim)) Then
                    MessageBox.Show("Customs Processing Code - Database SQL General Error.  Error has been logged.", "Save Customs Processing Code")
                Else
                    MessageBox.Show("Customs Processing Code - " & mstrErrorMessage, "Save Customs Processing Code")
                End If

                'Log the Exception to the Event Viewer
                If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                    CalnoRixExceptionEvent.LogNoPrompt(tcmEx)
                End If

                'Log the Exception to the Database Error Log
                ErrorDatabase.LogException(tcmEx)
                nRows = 0
                ' Rolling back ends the caller's transaction, and SqlTransaction.Connection
                ' returns Nothing afterwards, so later calls with the same tr cannot run commands.
                tr.Rollback()
                strErrorMessage = tcmEx.Message
            Catch ex As Exception
                nRows = 0
                tr.Rollback()
                ' Non-database exceptions also roll back tr and come back as text instead of being
                ' thrown.
                strErrorMessage = ex.Message
            End Try
        End If

        Return nRows > 0
    End Function

    ''' <summary>
    ''' SQLite counterpart of the transactional SaveRecords: the same Added-only insert, no commit
    ''' on success, and a rollback of the caller's transaction on row errors or exceptions.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function SaveRecords(ByVal tr As SQLiteTransaction, _
                                          ByVal dsHeaderCustomsProcessingCode As DataSet, _
                                          ByRef strJobNumber As String, _
                                          ByRef strCRNumber As String, _
                                          ByRef strUserID As String, _
                                          ByRef intSequenceNumber As Integer, _
                                          ByRef strErrorMessage As String) As Boolean Implements Interfaces.IHeaderCustomsProcessingCode.SaveRecords

        Dim sqliteCmd As New SQLiteCommand
        Dim sqliteAdapter As SQLiteDataAdapter
        Dim sqliteBuilder As SQLiteCommandBuilder
        Dim nRows As Integer = 0

        strErrorMessage = ""

        dsHeaderCustomsProcessingCode = dsHeaderCustomsProcessingCode.GetChanges
        If dsHeaderCustomsProcessingCode Is Nothing Then
            strErrorMessage = "No changes were contained in the DataSet."
        Else
            Try
                With sqliteCmd
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT *" & _
                                   " FROM ttec_ted_header_customs_processing_code" & _
                                   " WHERE (Job_Number = @Job_Number" & _
                                   " AND CR_Number = @CR_Number" & _
                                   " AND User_ID = @User_ID" & _
                                   " AND Sequence_Number = @Sequence_Number)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                End With

                sqliteAdapter = New SQLiteDataAdapter(sqliteCmd)
                sqliteBuilder = New SQLiteCommandBuilder(sqliteAdapter)

                ' The generated INSERT runs inside tr because the select command carries it.
                nRows += sqliteAdapter.Update(dsHeaderCustomsProcessingCode.Tables(0).Select("", "", DataViewRowState.Added))

                If dsHeaderCustomsProcessingCode.HasErrors Then
                    ' Row errors roll back the caller's whole transaction, including work done
                    ' before this call.
                    tr.Rollback()
                    nRows = 0
                End If
            Catch sqliteEx As SQLiteException
                MessageBox.Show("Customs Processing Code - " & sqliteEx.Message, "Save Customs Processing Code")

                'Log the Exception to the Event Viewer
                If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                    CalnoRixExceptionEvent.LogNoPrompt(sqliteEx)
                End If

                'Log the Exception to the Database Error Log
                ErrorDatabase.LogException(sqliteEx)
                nRows = 0
                ' The caller's SQLite transaction is finished after this rollback.
                tr.Rollback()
                strErrorMessage = sqliteEx.Message
            Catch ex As Exception
                nRows = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        End If

        ' True only when rows were inserted and no row error or exception occurred.
        Return nRows > 0
    End Function

    ''' <summary>
    ''' Updates one row identified by six original key values passed separately from the struct,
    ''' opening its own connection. The struct supplies the new customs procedure code and the data
    ''' columns; the other key columns are not changed by the statement. As in Save, struct values
    ''' pass through the setters first, and a rejected value leaves the earlier property value to be
    ''' written.
    ''' </summary>
    Public Overloads Sub Update(ByVal sHeaderCustomsProcessingCode As structHeaderCustomsProcessingCode, _
                                ByRef strJobNumber As String, _
                                ByRef strCRNumber As String, _
                                ByRef strUserID As String, _
                                ByRef intSequenceNumber As Integer, _
                                ByRef strCustomsProcedureCode As String, _
                                ByRef intAdditionalSequenceNumber As Integer) Implements Interfaces.IHeaderCustomsProcessingCode.Update

        Dim strDBMSType As String = CalnoRixRegReader.getDatabaseType()


        ' The key fields are copied too, although the statement uses only the customs procedure
        ' code from them; the WHERE clause takes its key from the ByRef arguments.
        Me.JobNumber = sHeaderCustomsProcessingCode.JobNumber
        Me.CRNumber = sHeaderCustomsProcessingCode.CRNumber
        Me.UserID = sHeaderCustomsProcessingCode.UserID
        Me.SequenceNumber = sHeaderCustomsProcessingCode.SequenceNumber
        Me.CustomsProcedureCode = sHeaderCustomsProcessingCode.CustomsProcedureCode
        Me.AdditionalSequenceNumber = sHeaderCustomsProcessingCode.AdditionalSequenceNumber
        Me.ProcessingCodeOne = sHeaderCustomsProcessingCode.ProcessingCodeOne
        Me.ProcessingCodeTwo = sHeaderCustomsProcessingCode.ProcessingCodeTwo
        Me.ProcessingCodeThree = sHeaderCustomsProcessingCode.ProcessingCodeThree
        Me.CompleteIndicator = sHeaderCustomsProcessingCode.CompleteIndicator
        Me.TaskID = sHeaderCustomsProcessingCode.TaskID
        Me.TimeStamp = sHeaderCustomsProcessingCode.TimeStamp

        Select Case strDBMSType
            Case "SQLEXPRESS"

                Dim sqlConn As SqlClient.SqlConnection
                Dim sqlCmd As SqlClient.SqlCommand

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBMSType, "")

                sqlConn = New SqlClient.SqlConnection(strConnString)
                sqlCmd = New SqlClient.SqlCommand

                Try
                    sqlConn.Open()
                    With sqlCmd
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        ' CustomsProcedureCode appears both in SET, with the new value, and in
                        ' WHERE as @Original_CustomsProcedureCode with the old one, so a row's
                        ' procedure code can be changed. Example: struct code "B" with
                        ' strCustomsProcedureCode "A" moves the matching row from "A" to "B".
                        .CommandText = "UPDATE ttec_ted_header_customs_processing_code" & _
                                        " SET CustomsProcedureCode = @CustomsProcedureCode," & _
                                        " Processing_Code_One = @Processing_Code_One," & _
                                        " Processing_Code_Two = @Processing_Code_Two," & _
                                        " Processing_Code_Three = @Processing_Code_Three," & _
                                        " Complete_Indicator = @Complete_Indicator," & _
                                        " Task_ID = @Task_ID," & _
                                        " Time_Stamp = @Time_Stamp" & _
                                        " WHERE (Job_Number = @Job_Number" & _
                                        " AND CR_Number = @CR_Number" & _
                                        " AND User_ID = @User_ID " & _
                                        " AND Sequence_Number = @Sequence_Number" & _
                                        " AND CustomsProcedureCode = @Original_CustomsProcedureCode" & _
                                        " AND Additional_Sequence_Number = @Additional_Sequence_Number)"
                        .Parameters.AddWithValue("@CustomsProcedureCode", CustomsProcedureCode)
                        .Parameters.AddWithValue("@Processing_Code_One", ProcessingCodeOne)
                        .Parameters.AddWithValue("@Processing_Code_Two", ProcessingCodeTwo)
                        .Parameters.AddWithValue("@Processing_Code_Three", ProcessingCodeThree)
                        If (CompleteIndicator) Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        ' Time_Stamp is refreshed to the current local time on every update.
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        ' The original procedure code comes from the argument, not the property,
                        ' so the two may differ.
                        .Parameters.AddWithValue("@Original_CustomsProcedureCode", strCustomsProcedureCode)
                        .Parameters.AddWithValue("@Additional_Sequence_Number", intAdditionalSequenceNumber)
                        ' If no row matches the original key, nothing is updated and no error is
                        ' raised, because the affected-row count is not checked.
                        .ExecuteNonQuery()
                    End With
                    sqlCmd = Nothing

                    sqlConn.Close()
                Catch tcmEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDBMSType, tcmEx.Number.ToString())
                    If Not CBool(Len(mstrErrorMessage.Trim)) Then
                        MessageBox.Show("Customs Processing Code - Database SQL General Error.  Error has been logged.", "Update Customs Processing Code")
                    Else
                        MessageBox.Show("Customs Processing Code - " & mstrErrorMessage, "Update Customs Processing Code")
                    End If

                    'Log the Exception to the Event Viewer
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        CalnoRixExceptionEvent.LogNoPrompt(tcmEx)
                    End If

                    'Log the Exception to the Database Error Log
                    ErrorDatabase.LogException(tcmEx)
                    ' Exits after logging; the caller is not told the update failed.
                    Exit Sub
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

                'End of SQL Express codes

            Case "SQLite"

                ' SQLite branch with the identical statement and bindings.
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBMSType, "")

                Dim sqliteConn As New SQLiteConnection(strConnString)
                Dim sqliteCmd As New SQLiteCommand

                Try
                    sqliteConn.Open()
                    With sqliteCmd
                        .Connection = sqliteConn
                        .CommandTimeout = 120
                        .CommandText = "UPDATE ttec_ted_header_customs_processing_code" & _
                                        " SET CustomsProcedureCode = @CustomsProcedureCode," & _
                                        " Processing_Code_One = @Processing_Code_One," & _
                                        " Processing_Code_Two = @Processing_Code_Two," & _
                                        " Processing_Code_Three = @Processing_Code_Three," & _
                                        " Complete_Indicator = @Complete_Indicator," & _
                                        " Task_ID = @Task_ID," & _
                                        " Time_Stamp = @Time_Stamp" & _
                                        " WHERE (Job_Number = @Job_Number" & _
                                        " AND CR_Number = @CR_Number" & _
                                        " AND User_ID = @User_ID " & _
                                        " AND Sequence_Number = @Sequence_Number" & _
                                        " AND CustomsProcedureCode = @Original_CustomsProcedureCode" & _
                                        " AND Additional_Sequence_Number = @Additional_Sequence_Number)"
                        .Parameters.AddWithValue("@CustomsProcedureCode", CustomsProcedureCode)
                        .Parameters.AddWithValue("@Processing_Code_One", ProcessingCodeOne)
                        .Parameters.AddWithValue("@Processing_Code_Two", ProcessingCodeTwo)
                        .Parameters.AddWithValue("@Processing_Code_Three", ProcessingCodeThree)
                        If (CompleteIndicator) Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .Parameters.AddWithValue("@Original_CustomsProcedureCode", strCustomsProcedureCode)
                        .Parameters.AddWithValue("@Additional_Sequence_Number", intAdditionalSequenceNumber)
                        .ExecuteNonQuery()
                    End With
                    sqliteCmd = Nothing

                    sqliteConn.Close()
                Catch sqliteEx As SQLiteException
                    MessageBox.Show("Customs Processing Code - " & sqliteEx.Message, "Update Customs Processing Code")

                    'Log the Exception to the Event Viewer
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteEx)
                    End If

                    'Log the Exception to the Database Error Log
                    ErrorDatabase.LogException(sqliteEx)
                    Exit Sub
                Catch ex As Exception
                    Throw ex
                Finally
                    sqliteConn.Close()
                End Try

                'End of SQLite codes

            Case Else
                ' Unknown database type: only the properties were changed.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Transactional SQL Server version of Update. It uses tr and its connection, leaves commit and
    ''' rollback to the caller, and on a database error shows and logs it without touching tr.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Update(ByVal tr As SqlTransaction, _
                                ByVal sHeaderCustomsProcessingCode As structHeaderCustomsProcessingCode, _
                                ByRef strJobNumber As String, _
                                ByRef strCRNumber As String, _
                                ByRef strUserID As String, _
                                ByRef intSequenceNumber As Integer, _
                                ByRef strCustomsProcedureCode As String, _
                                ByRef intAdditionalSequenceNumber As Integer) Implements Interfaces.IHeaderCustomsProcessingCode.Update

        Dim sqlCmd As New SqlClient.SqlCommand


        Me.JobNumber = sHeaderCustomsProcessingCode.JobNumber
        Me.CRNumber = sHeaderCustomsProcessingCode.CRNumber
        Me.UserID = sHeaderCustomsProcessingCode.UserID
        Me.SequenceNumber = sHeaderCustomsProcessingCode.SequenceNumber
        Me.CustomsProcedureCode = sHeaderCustomsProcessingCode.CustomsProcedureCode
        Me.AdditionalSequenceNumber = sHeaderCustomsProcessingCode.AdditionalSequenceNumber
        Me.ProcessingCodeOne = sHeaderCustomsProcessingCode.ProcessingCodeOne
        Me.ProcessingCodeTwo = sHeaderCustomsProcessingCode.ProcessingCodeTwo
        Me.ProcessingCodeThree = sHeaderCustomsProcessingCode.ProcessingCodeThree
        Me.CompleteIndicator = sHeaderCustomsProcessingCode.CompleteIndicator
        Me.TaskID = sHeaderCustomsProcessingCode.TaskID
        Me.TimeStamp = sHeaderCustomsProcessingCode.TimeStamp

        Try
            With sqlCmd
                .Connection = tr.Connection
                .Transaction = tr
                ' Same SET and WHERE as the self-contained Update, so the procedure code can
                ' change here too.
                .CommandText = "UPDATE ttec_ted_header_customs_processing_code" & _
                                " SET CustomsProcedureCode = @CustomsProcedureCode," & _
                                " Processing_Code_One = @Processing_Code_One," & _
                                " Processing_Code_Two = @Processing_Code_Two," & _
                                " Processing_Code_Three = @Processing_Code_Three," & _
                                " Complete_Indicator = @Complete_Indicator," & _
                                " Task_ID = @Task_ID," & _
                                " Time_Stamp = @Time_Stamp" & _
                                " WHERE (Job_Number = @Job_Number" & _
                                " AND CR_Number = @CR_Number" & _
                                " AND User_ID = @User_ID " & _
                                " AND Sequence_Number = @Sequence_Number" & _
                                " AND CustomsProcedureCode = @Original_CustomsProcedureCode" & _
                                " AND Additional_Sequence_Number = @Additional_Sequence_Number)"
                .Parameters.AddWithValue("@CustomsProcedureCode", CustomsProcedureCode)
                .Parameters.AddWithValue("@Processing_Code_One", ProcessingCodeOne)
                .Parameters.AddWithValue("@Processing_Code_Two", ProcessingCodeTwo)
                .Parameters.AddWithValue("@Processing_Code_Three", ProcessingCodeThree)
                If (CompleteIndicator) Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .Parameters.AddWithValue("@Original_CustomsProcedureCode", strCustomsProcedureCode)
                .Parameters.AddWithValue("@Additional_Sequence_Number", intAdditionalSequenceNumber)
                .ExecuteNonQuery()
            End With
            ' Reached only when the statement ran; whether a row matched is not checked.
            sqlCmd = Nothing
        Catch tcmEx As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", tcmEx.Number.ToString())
            If Not CBool(Len(mstrErrorMessage.Trim)) Then
                MessageBox.Show("Customs Processing Code - Database SQL General Error.  Error has been logged.", "Update Customs Processing Code")
            Else
                MessageBox.Show("Customs Processing Code - " & mstrErrorMessage, "Update Customs Processing Code")
            End If

            'Log the Exception to the Event Viewer
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                CalnoRixExceptionEvent.LogNoPrompt(tcmEx)
            End If

            'Log the Exception to the Database Error Log
            ErrorDatabase.LogException(tcmEx)
            ' tr is left as it is for the caller.
            Exit Sub
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    <CLSCompliant(False)> _
    Public Overloads Sub Update(ByVal tr As SQLiteTransaction, _
                                ByVal sHeaderCustomsProcessingCode As structHeaderCustomsProcessingCode, _
                                ByRef strJobNumber As String, _
                                ByRef strCRNumber As String, _
                                ByRef strUserID As String, _
                                ByRef intSequenceNumber As Integer, _
                                ByRef strCustomsProcedureCode As String, _
                                ByRef intAdditionalSequenceNumber As Integer) Implements Interfaces.IHeaderCustomsProcessingCode.Update

        Dim sqliteCmd As New SQLiteCommand


        Me.JobNumber = sHeaderCustomsProcessingCode.JobNumber
        Me.CRNumber = sHeaderCustomsProcessingCode.CRNumber
        Me.UserID = sHeaderCustomsProcessingCode.UserID
        Me.SequenceNumber = sHeaderCustomsProcessingCode.SequenceNumber
        Me.CustomsProcedureCode = sHeaderCustomsProcessingCode.CustomsProcedureCode
        Me.AdditionalSequenceNumber = sHeaderCustomsProcessingCode.AdditionalSequenceNumber
        Me.ProcessingCodeOne = sHeaderCustomsProcessingCode.ProcessingCodeOne
        Me.ProcessingCodeTwo = sHeaderCustomsProcessingCode.ProcessingCodeTwo
        Me.ProcessingCodeThree = sHeaderCustomsProcessingCode.ProcessingCodeThree
        Me.CompleteIndicator = sHeaderCustomsProcessingCode.CompleteIndicator
        Me.TaskID = sHeaderCustomsProcessingCode.TaskID
        Me.TimeStamp = sHeaderCustomsProcessingCode.TimeStamp

        Try
            With sqliteCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE ttec_ted_header_customs_processing_code" & _
                                " SET CustomsProcedureCode = @CustomsProcedureCode," & _
                                " Processing_Code_One = @Processing_Code_One," & _
                                " Processing_Code_Two = @Processing_Code_Two," & _
                                " Processing_Code_Three = @Processing_Code_Three," & _
                                " Complete_Indicator = @Complete_Indicator," & _
                                " Task_ID = @Task_ID," & _
                                " Time_Stamp = @Time_Stamp" & _
                                " WHERE (Job_Number = @Job_Number" & _
                                " AND CR_Number = @CR_Number" & _
                                " AND User_ID = @User_ID " & _
                                " AND Sequence_Number = @Sequence_Number" & _
                                " AND CustomsProcedureCode = @Original_CustomsProcedureCode" & _
                                " AND Additional_Sequence_Number = @Additional_Sequence_Number)"

                .Parameters.AddWithValue("@CustomsProcedureCode", CustomsProcedureCode)
                .Parameters.AddWithValue("@Processing_Code_One", ProcessingCodeOne)
                .Parameters.AddWithValue("@Processing_Code_Two", ProcessingCodeTwo)
                .Parameters.AddWithValue("@Processing_Code_Three", ProcessingCodeThree)
                If (CompleteIndicator) Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .Parameters.AddWithValue("@Original_CustomsProcedureCode", strCustomsProcedureCode)
                .Parameters.AddWithValue("@Additional_Sequence_Number", intAdditionalSequenceNumber)
                .ExecuteNonQuery()
            End With
            sqliteCmd = Nothing
        Catch sqliteEx As SQLiteException
            MessageBox.Show("Customs Processing Code - " & sqliteEx.Message, "Update Customs Processing Code")

            'Log the Exception to the Event Viewer
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqliteEx)
            End If

            'Log the Exception to the Database Error Log
            ErrorDatabase.LogException(sqliteEx)
            ' Exits without touching tr.
            Exit Sub
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Writes both new and modified rows of a DataSet in a transaction of its own. It works like
    ''' SaveRecords, except that the row filter also takes rows in the ModifiedCurrent state, for
    ''' which the command builder generates an UPDATE. That requires the selected table to expose a
    ''' primary key or unique column; otherwise generation fails and the failure comes back through
    ''' strErrorMessage.
    ''' </summary>
    Public Overloads Function UpdateRecords(ByVal dsHeaderCustomsProcessingCode As DataSet, _
                                            ByRef strJobNumber As String, _
                                            ByRef strCRNumber As String, _
                                            ByRef strUserID As String, _
                                            ByRef intSequenceNumber As Integer, _
                                            ByRef strErrorMessage As String) As Boolean Implements Interfaces.IHeaderCustomsProcessingCode.UpdateRecords

        Dim strDBMSType As String = CalnoRixRegReader.getDatabaseType()

        Dim nRows As Integer = 0

        Select Case strDBMSType
            Case "SQLEXPRESS"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBMSType, "")

                Dim sqlConn As SqlClient.SqlConnection
                Dim sqlCmd As New SqlClient.SqlCommand
                Dim sqlAdapter As SqlClient.SqlDataAdapter
                Dim sqlBuilder As SqlClient.SqlCommandBuilder
                Dim sqlTrans As SqlClient.SqlTransaction = Nothing

                sqlConn = New SqlClient.SqlConnection(strConnString)

                strErrorMessage = ""

                ' Works on the GetChanges copy, so the caller's DataSet keeps its row states.
                dsHeaderCustomsProcessingCode = dsHeaderCustomsProcessingCode.GetChanges
                If dsHeaderCustomsProcessingCode Is Nothing Then
                    strErrorMessage = "No changes were contained in the DataSet."
                Else
                    Try
                        sqlConn.Open()
                        With sqlCmd
                            .Connection = sqlConn
                            .CommandTimeout = 120
                            .CommandText = "SELECT *" & _
                                           " FROM ttec_ted_header_customs_processing_code" & _
                                           " WHERE (Job_Number = @Job_Number" & _
                                           " AND CR_Number = @CR_Number" & _
                                           " AND User_ID = @User_ID" & _
                                           " AND Sequence_Number = @Sequence_Number)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        End With

                        sqlAdapter = New SqlClient.SqlDataAdapter(sqlCmd)
                        ' The builder supplies both the INSERT and the UPDATE that Update needs
                        ' for these rows.
                        sqlBuilder = New SqlClient.SqlCommandBuilder(sqlAdapter)

                        ' The transaction starts only after Open and the builder set-up have
                        ' succeeded.
                        sqlTrans = sqlConn.BeginTransaction

                        sqlCmd.Transaction = sqlTrans

                        ' Added Or ModifiedCurrent selects new or edited rows. Example: one added,
                        ' two modified and one deleted row give an array of three, so one INSERT
                        ' and two UPDATEs run and nRows is 3; the deletion is not sent.
                        nRows += sqlAdapter.Update(dsHeaderCustomsProcessingCode.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        ' Any row error rolls back all inserts and updates together and makes the
                        ' function return False.
                        If Not dsHeaderCustomsProcessingCode.HasErrors Then
                            sqlTrans.Commit()
                        Else
                            sqlTrans.Rollback()
                            nRows = 0
                        End If
                    Catch tcmEx As SqlClient.SqlException
                        mstrErrorMessage = ""
                        mstrErrorMessage = CalnoRixError.GetXMLMessage(strDBMSType, tcmEx.Number.ToString())
                        If Not CBool(Len(mstrErrorMessage.Trim)) Then
                            MessageBox.Show("Customs Processing Code - Database SQL General Error.  Error has been logged.", "Update Customs Processing Code")
                        Else
                            MessageBox.Show("Customs Processing Code - " & mstrErrorMessage, "Update Customs Processing Code")
                        End If

                        'Log the Exception to the Event Viewer
                        If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                            CalnoRixExceptionEvent.LogNoPrompt(tcmEx)
                        End If

                        'Log the Exception to the Database Error Log
                        ErrorDatabase.LogException(tcmEx)
                        nRows = 0
                        ' Rollback only if the transaction was begun; an Open failure leaves
                        ' sqlTrans as Nothing.
                        If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                        strErrorMessage = tcmEx.Message
                    Catch ex As Exception
                        nRows = 0
                        If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                        ' Other exceptions, such as a failed UPDATE generation, are returned as
                        ' text rather than thrown.
                        strErrorMessage = ex.Message
                    Finally
                        sqlConn.Close()
                    End Try
                End If

                'End of SQL Express codes

            Case "SQLite"
                ' SQLite branch follows the same steps with the SQLite adapter and command
                ' builder.
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBMSType, "")

                Dim sqliteConn As SQLiteConnection
                Dim sqliteCmd As New SQLiteCommand
                Dim sqliteAdapter As SQLiteDataAdapter
                Dim sqliteBuilder As SQLiteCommandBuilder
                Dim sqliteTrans As SQLiteTransaction = Nothing

                'Set the connection with the connection string retrieved earlier
                sqliteConn = New SQLiteConnection(strConnString)

                strErrorMessage = ""

                dsHeaderCustomsProcessingCode = dsHeaderCustomsProcessingCode.GetChanges
                If dsHeaderCustomsProcessingCode Is Nothing Then
                    strErrorMessage = "No changes were contained in the DataSet."
                Else
                    Try
                        sqliteConn.Open()
                        With sqliteCmd
                            .Connection = sqliteConn
                            .CommandTimeout = 120
                            .CommandText = "SELECT *" & _
                                           " FROM ttec_ted_header_customs_processing_code" & _
                                           " WHERE (Job_Number = @Job_Number" & _
                                           " AND CR_Number = @CR_Number" & _
                                           " AND User_ID = @User_ID" & _
                                           " AND Sequence_Number = @Sequence_Number)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        End With

                        sqliteAdapter = New SQLiteDataAdapter(sqliteCmd)
                        sqliteBuilder = New SQLiteCommandBuilder(sqliteAdapter)

                        sqliteTrans = sqliteConn.BeginTransaction

                        ' Assigned before Update so the generated INSERT and UPDATE commands run
                        ' inside the transaction.
                        sqliteCmd.Transaction = sqliteTrans

                        ' Same Added Or ModifiedCurrent selection as the SQL Server branch.
                        nRows += sqliteAdapter.Update(dsHeaderCustomsProcessingCode.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        If Not dsHeaderCustomsProcessingCode.HasErrors Then
                            sqliteTrans.Commit()
                        Else
                            sqliteTrans.Rollback()
                            nRows = 0
                        End If
                    Catch sqliteEx As SQLiteException
                        MessageBox.Show("Customs Processing Code - " & sqliteEx.Message, "Update Customs Processing Code")

                        'Log the Exception to the Event Viewer
                        If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                            CalnoRixExceptionEvent.LogNoPrompt(sqliteEx)
                        End If

                        'Log the Exception to the Database Error Log
                        ErrorDatabase.LogException(sqliteEx)
                        nRows = 0
                        If sqliteTrans IsNot Nothing Then sqliteTrans.Rollback()
                        strErrorMessage = sqliteEx.Message
                    Catch ex As Exception
                        nRows = 0
                        If sqliteTrans IsNot Nothing Then sqliteTrans.Rollback()
                        strErrorMessage = ex.Message
                    Finally
                        sqliteConn.Close()
                    End Try
                End If

                'End of SQLite codes

        End Select

        ' This method has no Case Else: an unknown database type shows no dialog, leaves
        ' strErrorMessage as the caller passed it and returns False.
        Return nRows > 0
    End Function

    ''' <summary>
    ''' Transactional SQL Server UpdateRecords: writes new and modified rows within tr, does not
    ''' commit, and rolls tr back itself when a row error or exception occurs.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function UpdateRecords(ByVal tr As SqlTransaction, _
                                            ByVal dsHeaderCustomsProcessingCode As DataSet, _
                                            ByRef strJobNumber As String, _
                                            ByRef strCRNumber As String, _
                                            ByRef strUserID As String, _
                                            ByRef intSequenceNumber As Integer, _
                                            ByRef strErrorMessage As String) As Boolean Implements Interfaces.IHeaderCustomsProcessingCode.UpdateRecords

        Dim sqlCmd As New SqlClient.SqlCommand
        Dim sqlAdapter As SqlClient.SqlDataAdapter
        Dim sqlBuilder As SqlClient.SqlCommandBuilder
        Dim nRows As Integer = 0

        strErrorMessage = ""

        dsHeaderCustomsProcessingCode = dsHeaderCustomsProcessingCode.GetChanges
        If dsHeaderCustomsProcessingCode Is Nothing Then
            strErrorMessage = "No changes were contained in the DataSet."
        Else
            Try
                With sqlCmd
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT *" & _
                                   " FROM ttec_ted_header_customs_processing_code" & _
                                   " WHERE (Job_Number = @Job_Number" & _
                                   " AND CR_Number = @CR_Number" & _
                                   " AND User_ID = @User_ID" & _
                                   " AND Sequence_Number = @Sequence_Number)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                End With

                sqlAdapter = New SqlClient.SqlDataAdapter(sqlCmd)
                sqlBuilder = New SqlClient.SqlCommandBuilder(sqlAdapter)

                ' Inserts and updates run inside the caller's transaction; deletions in the change
                ' set are not sent.
                nRows += sqlAdapter.Update(dsHeaderCustomsProcessingCode.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                ' On success nothing is committed; the caller does that.
                If dsHeaderCustomsProcessingCode.HasErrors Then
                    tr.Rollback()
                    nRows = 0
                End If
            Catch tcmEx As SqlClient.SqlException
                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", tcmEx.Number.ToString())
                If Not CBool(Len(mstrErrorMessage.Trim)) Then
                    MessageBox.Show("Customs Processing Code - Database SQL General Error.  Error has been logged.", "Update Customs Processing Code")
                Else
                    MessageBox.Show("Customs Processing Code - " & mstrErrorMessage, "Update Customs Processing Code")
                End If

                'Log the Exception to the Event Viewer
                If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                    CalnoRixExceptionEvent.LogNoPrompt(tcmEx)
                End If

                'Log the Exception to the Database Error Log
                ErrorDatabase.LogException(tcmEx)
                nRows = 0
                ' As in the transactional SaveRecords, this rollback ends the caller's
                ' transaction.
                tr.Rollback()
                strErrorMessage = tcmEx.Message
            Catch ex As Exception
                nRows = 0
                tr.Rollback()
                ' The exception text is returned; no dialog is shown for non-database errors.
                strErrorMessage = ex.Message
            End Try
        End If

        Return nRows > 0
    End Function

    ''' <summary>
    ''' Transactional SQLite UpdateRecords, with the same rules for commit, rollback and the
    ''' returned Boolean.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function UpdateRecords(ByVal tr As SQLiteTransaction, _
                                            ByVal dsHeaderCustomsProcessingCode As DataSet, _
                                            ByRef strJobNumber As String, _
                                            ByRef strCRNumber As String, _
                                            ByRef strUserID As String, _
                                            ByRef intSequenceNumber As Integer, _
                                            ByRef strErrorMessage As String) As Boolean Implements Interfaces.IHeaderCustomsProcessingCode.UpdateRecords

        Dim sqliteCmd As New SQLiteCommand
        Dim sqliteAdapter As SQLiteDataAdapter
        Dim sqliteBuilder As SQLiteCommandBuilder
        Dim nRows As Integer = 0

        strErrorMessage = ""

        dsHeaderCustomsProcessingCode = dsHeaderCustomsProcessingCode.GetChanges
        If dsHeaderCustomsProcessingCode Is Nothing Then
            strErrorMessage = "No changes were contained in the DataSet."
        Else
            Try
                With sqliteCmd
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT *" & _
                                   " FROM ttec_ted_header_customs_processing_code" & _
                                   " WHERE (Job_Number = @Job_Number" & _
                                   " AND CR_Number = @CR_Number" & _
                                   " AND User_ID = @User_ID" & _
                                   " AND Sequence_Number = @Sequence_Number)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                End With

                sqliteAdapter = New SQLiteDataAdapter(sqliteCmd)
                sqliteBuilder = New SQLiteCommandBuilder(sqliteAdapter)

                ' Rows must be new or modified to be sent; their generated commands run inside tr.
                nRows += sqliteAdapter.Update(dsHeaderCustomsProcessingCode.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                ' Row errors roll back the caller's whole transaction.
                If dsHeaderCustomsProcessingCode.HasErrors Then
                    tr.Rollback()
                    nRows = 0
                End If
            Catch sqliteEx As SQLiteException
                MessageBox.Show("Customs Processing Code - " & sqliteEx.Message, "Update Customs Processing Code")

                'Log the Exception to the Event Viewer
                If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                    CalnoRixExceptionEvent.LogNoPrompt(sqliteEx)
                End If

                'Log the Exception to the Database Error Log
                ErrorDatabase.LogException(sqliteEx)
                nRows = 0
                ' The caller's transaction is finished after this rollback and must not be
                ' committed.
                tr.Rollback()
                strErrorMessage = sqliteEx.Message
            Catch ex As Exception
                nRows = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        End If

        ' True only when at least one row was written and tr was not rolled back here.
        Return nRows > 0
    End Function


#End Region

End Class
