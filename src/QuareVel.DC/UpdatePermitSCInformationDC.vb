' Reads and writes rows of TTEC_TED_UPDATE_PERMIT_SC_INFORMATION on MySQL, SQL Server or SQLite.
' The overloads without a transaction pick the provider from the configured database type each
' time they run, and the others are chosen by the type of transaction passed in. Single-row writes
' (Save, Update) first copy a structure into instance fields through validating property setters
' and then bind those fields as parameters, while deletes and reads take key arguments directly.
' The batch writes (SaveRecords, UpdateRecords) send a DataSet's changed rows through a provider
' command builder inside one transaction and report the outcome as a Boolean plus a message
' string. Provider errors are logged and, for SQL Server and SQLite, shown in a message box rather
' than rethrown; most methods rethrow any other exception, while the batch methods turn it into
' message text.
Imports System
Imports System.data
Imports System.data.sqlclient
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports Business
Imports QuareVel.[Shared]
Imports CalnoRix.Utilities
Imports TradEConnectShared.Errors
Imports QuareVel.[Shared].Interfaces
Imports QuareVel.[Shared].Structures

''' <summary>
''' Data access for TTEC_TED_UPDATE_PERMIT_SC_INFORMATION rows, keyed by job number, CR number, user
''' ID and sequence number. Each operation has one overload that opens its own connection for the
''' configured database type, plus one per provider that runs on a caller's transaction. Inheriting
''' MarshalByRefObject means a caller in another application domain works on this instance through a
''' proxy, so the property fields are shared by every call made on it.
''' </summary>
Public Class UpdatePermitSCInformationDC
    Inherits MarshalByRefObject
    Implements IUpdatePermitSCInformation

    ''' <summary>
    ''' Holds only the last message looked up for a SqlException. It is shared by all methods and
    ''' reset before each lookup.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    ''' <summary>
    ''' Receives one entry for each value a setter rejects, under the field's label. It is created
    ''' with the instance, and no member of this class removes entries, so rejections from several
    ''' Save or Update calls on the same object sit side by side.
    ''' </summary>
    Private mobjBusErr As New Rules.Base.Errors.BusinessErrors
    Private mobjVal As Rules.Base.Validate.Validation
    ''' <summary>
    ''' The four key fields hold the last values their setters accepted. Save binds them as the
    ''' inserted key. Update also validates into them, but it finds its row through its own key
    ''' arguments.
    ''' </summary>
    Private mstrJobNumber As String
    Private mstrCRNumber As String
    Private mstrUserID As String
    ''' <summary>
    ''' Starts at 0, the Integer default, until SequenceNumber accepts a value. A Save on a fresh
    ''' instance whose sequence number is rejected therefore inserts 0.
    ''' </summary>
    Private mintSequenceNumber As Integer
    ''' <summary>
    ''' The five summary-code fields stay Nothing until a setter accepts a value. After that an
    ''' accepted empty string is stored as an empty string, not Nothing.
    ''' </summary>
    Private mstrUpdateSummaryCode1 As String
    Private mstrUpdateSummaryCode2 As String
    Private mstrUpdateSummaryCode3 As String
    Private mstrUpdateSummaryCode4 As String
    Private mstrUpdateSummaryCode5 As String
    ''' <summary>
    ''' Once set, this holds at most two characters, because its setter rejects anything longer.
    ''' </summary>
    Private mstrUpdateType As String
    ''' <summary>
    ''' Defaults to False, so a fresh instance whose flag was never assigned binds 0 when Save or
    ''' Update writes it.
    ''' </summary>
    Private mbolCompleteIndicator As Boolean
    Private mstrTaskID As String
    Private mdteTimeStamp As DateTime

    ''' <summary>
    ''' A rejection is silent to the caller because the setter returns normally. Code that assigns
    ''' JobNumber and reads it back gets the earlier value, which is Nothing on a fresh instance.
    ''' </summary>
    Public Property JobNumber() As String Implements IUpdatePermitSCInformation.JobNumber
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            ' Validation failures are not thrown to the caller. The message goes to mobjBusErr
            ' under the field label and the field keeps its previous value. Nothing, empty, and
            ' more than 12 characters are rejected; exactly 12 is accepted.
            Try
                If Value Is Nothing Then
                    ' The parameter name given here becomes part of ex.Message, so the text
                    ' recorded below names the field that was Nothing.
                    Throw New ArgumentNullException("Job Number")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.Length > 12 Then
                    ' Worked example: ABCDEFGHIJKL has 12 characters, passes all three tests and
                    ' is stored. Adding one more character makes Length 13, this branch raises,
                    ' and mstrJobNumber keeps what it had.
                    Throw New MaximumLengthException(12)
                Else
                    mstrJobNumber = Value
                End If
            Catch ex As Exception
                ' Only ex.Message is kept and the exception type is lost. A null, an empty and a
                ' too-long value are therefore told apart only by their message text.
                mobjBusErr.Add("Job Number", ex.Message)
            End Try
        End Set
    End Property


    ''' <summary>
    ''' Follows the same pattern as JobNumber with a wider limit. The label used for both the
    ''' exception and the recorded error is CR Number.
    ''' </summary>
    Public Property CRNumber() As String Implements IUpdatePermitSCInformation.CRNumber
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            ' CR Number must be 1 to 20 characters. A rejected value leaves mstrCRNumber unchanged
            ' and adds an entry to mobjBusErr.
            Try
                If Value Is Nothing Then
                    Throw New ArgumentNullException("CR Number")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.Length > 20 Then
                    ' Worked example: a CR number of exactly 20 characters reaches the Else branch
                    ' and is stored. With 21 characters, Length > 20 is true,
                    ' MaximumLengthException(20) is raised, and the catch records it.
                    Throw New MaximumLengthException(20)
                Else
                    mstrCRNumber = Value
                End If
            Catch ex As Exception
                ' The recorded entry holds only the exception message under CR Number. It does not
                ' hold the rejected value.
                mobjBusErr.Add("CR Number", ex.Message)
            End Try
        End Set
    End Property


    ''' <summary>
    ''' Same shape as the other key setters, with an 18-character limit and the label User ID.
    ''' </summary>
    Public Property UserID() As String Implements IUpdatePermitSCInformation.UserID
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            ' User ID must be 1 to 18 characters. Rejections are recorded in mobjBusErr, not
            ' thrown.
            Try
                If Value Is Nothing Then
                    Throw New ArgumentNullException("User ID")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.Length > 18 Then
                    ' Worked example: an 18-character user ID is stored and a 19-character one
                    ' raises here. An empty string stops at the ZeroLengthException branch first,
                    ' so it never reaches this length test.
                    Throw New MaximumLengthException(18)
                Else
                    mstrUserID = Value
                End If
            Catch ex As Exception
                ' The failure is recorded and the setter returns. Save and Update then carry on
                ' with whatever mstrUserID held before.
                mobjBusErr.Add("User ID", ex.Message)
            End Try
        End Set
    End Property


    ''' <summary>
    ''' The limit here is on the number of digits, not on a numeric range, and the check is done on
    ''' the text form of the value.
    ''' </summary>
    Public Property SequenceNumber() As Integer Implements IUpdatePermitSCInformation.SequenceNumber
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            Try
                ' The check runs on the decimal text of the number. 99999 and -1234 pass with five
                ' characters; 100000 and -12345 are rejected with six.
                If Value.ToString Is Nothing Then
                    Throw New ArgumentNullException("Sequence Number")
                ElseIf Value.ToString.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.ToString.Length > 5 Then
                    Throw New MaximumLengthException(5)
                Else
                    ' Zero has the one-character text 0 and is stored, so the Integer default also
                    ' passes this check.
                    mintSequenceNumber = Value
                End If
            Catch ex As Exception
                ' Only a value whose text is longer than five characters reaches this catch in
                ' practice, and mintSequenceNumber then keeps its earlier number.
                mobjBusErr.Add("Sequence Number", ex.Message)
            End Try
        End Set
    End Property


    ''' <summary>
    ''' The summary codes may be empty and are at most 12 characters. Nothing raises inside the Try
    ''' and is recorded like an over-long value.
    ''' </summary>
    Public Property UpdateSummaryCode1() As String Implements IUpdatePermitSCInformation.UpdateSummaryCode1
        Get
            Return mstrUpdateSummaryCode1
        End Get
        Set(ByVal Value As String)
            Try
                ' An empty string has Length 0 and is stored as an empty code. The key properties,
                ' by contrast, reject empty text.
                If Value.Length > 12 Then
                    Throw New MaximumLengthException(12)
                Else
                    ' The assignment happens only after the length test has passed, so a rejected
                    ' value never reaches the field.
                    mstrUpdateSummaryCode1 = Value
                End If
            Catch ex As Exception
                ' All five summary-code setters record under the same key, so the entry does not
                ' say which of the five codes was rejected.
                mobjBusErr.Add("Update Summary Code", ex.Message)
            End Try
        End Set
    End Property


    ''' <summary>
    ''' Same rule as UpdateSummaryCode1: up to 12 characters, empty allowed.
    ''' </summary>
    Public Property UpdateSummaryCode2() As String Implements IUpdatePermitSCInformation.UpdateSummaryCode2
        Get
            Return mstrUpdateSummaryCode2
        End Get
        Set(ByVal Value As String)
            Try
                ' Worked example: a 12-character second code is stored. A 13-character one raises
                ' here and mstrUpdateSummaryCode2 keeps its previous value, which Save then
                ' inserts.
                If Value.Length > 12 Then
                    Throw New MaximumLengthException(12)
                Else
                    mstrUpdateSummaryCode2 = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Update Summary Code", ex.Message)
            End Try
        End Set
    End Property


    ''' <summary>
    ''' Same rule as UpdateSummaryCode1: up to 12 characters, empty allowed.
    ''' </summary>
    Public Property UpdateSummaryCode3() As String Implements IUpdatePermitSCInformation.UpdateSummaryCode3
        Get
            Return mstrUpdateSummaryCode3
        End Get
        Set(ByVal Value As String)
            Try
                ' The test is on Length alone, so a code made only of spaces is kept as long as it
                ' has at most 12 characters.
                If Value.Length > 12 Then
                    Throw New MaximumLengthException(12)
                Else
                    mstrUpdateSummaryCode3 = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Update Summary Code", ex.Message)
            End Try
        End Set
    End Property


    ''' <summary>
    ''' Same rule as UpdateSummaryCode1: up to 12 characters, empty allowed.
    ''' </summary>
    Public Property UpdateSummaryCode4() As String Implements IUpdatePermitSCInformation.UpdateSummaryCode4
        Get
            Return mstrUpdateSummaryCode4
        End Get
        Set(ByVal Value As String)
            Try
                ' As with the other codes, a Nothing value fails on Length inside the Try and goes
                ' to the shared Update Summary Code entry.
                If Value.Length > 12 Then
                    Throw New MaximumLengthException(12)
                Else
                    mstrUpdateSummaryCode4 = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Update Summary Code", ex.Message)
            End Try
        End Set
    End Property


    ''' <summary>
    ''' Same rule as UpdateSummaryCode1: up to 12 characters, empty allowed.
    ''' </summary>
    Public Property UpdateSummaryCode5() As String Implements IUpdatePermitSCInformation.UpdateSummaryCode5
        Get
            Return mstrUpdateSummaryCode5
        End Get
        Set(ByVal Value As String)
            Try
                ' The fifth code follows the same 12-character rule. Rejections from all five
                ' codes land under one key in mobjBusErr.
                If Value.Length > 12 Then
                    Throw New MaximumLengthException(12)
                Else
                    mstrUpdateSummaryCode5 = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Update Summary Code", ex.Message)
            End Try
        End Set
    End Property


    ''' <summary>
    ''' Update Type is at most 2 characters. Empty is accepted, and Nothing is recorded as an error.
    ''' </summary>
    Public Property UpdateType() As String Implements IUpdatePermitSCInformation.UpdateType
        Get
            Return mstrUpdateType
        End Get
        Set(ByVal Value As String)
            Try
                ' Worked example: a two-letter type such as AB is stored, while ABC has Length 3
                ' and raises MaximumLengthException(2).
                If Value.Length > 2 Then
                    Throw New MaximumLengthException(2)
                Else
                    ' An empty type is accepted here and is inserted or updated as an empty
                    ' string.
                    mstrUpdateType = Value
                End If
            Catch ex As Exception
                ' The recorded entry does not include the rejected value. A caller reading
                ' mobjBusErr sees only the field label and the message.
                mobjBusErr.Add("Update Type", ex.Message)
            End Try
        End Set
    End Property


    ''' <summary>
    ''' There is no validation. The value is written to the database as 1 or 0.
    ''' </summary>
    Public Property CompleteIndicator() As Boolean Implements IUpdatePermitSCInformation.CompleteIndicator
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property


    Public Property TaskID() As String Implements IUpdatePermitSCInformation.TaskID
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            Try
                ' Task ID is at most 10 characters. Empty is accepted.
                If Value.Length > 10 Then
                    Throw New MaximumLengthException(10)
                Else
                    ' Worked example: a 10-character task ID is stored, and 11 characters raise
                    ' and leave mstrTaskID unchanged.
                    mstrTaskID = Value
                End If
            Catch ex As Exception
                ' This catch also receives the NullReferenceException raised when Value is
                ' Nothing, because Length is read on it inside the Try.
                mobjBusErr.Add("Task ID", ex.Message)
            End Try
        End Set
    End Property


    ''' <summary>
    ''' There is no validation. The write paths store the current time, not this value.
    ''' </summary>
    Public Property TimeStamp() As DateTime Implements IUpdatePermitSCInformation.TimeStamp
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As DateTime)
            mdteTimeStamp = Value
        End Set
    End Property

    ''' <summary>
    ''' This passes this instance to the validator, so the result reflects whatever the last Save or
    ''' Update copied into the fields.
    ''' </summary>
    Public Function GetBusinessRules() As Rules.Base.Errors.BusinessErrors Implements IUpdatePermitSCInformation.GetBusinessRules
        ' Only this instance is passed. mobjBusErr, which holds the setters' rejections, is not
        ' handed to the validator.
        Return Rules.Base.Validate.Validation.GetBusinessRules(Me)
    End Function

    ''' <summary>
    ''' This returns every row for a CR number and user across all job numbers. On a database error
    ''' it is logged and the DataSet is returned as it stands, possibly with no tables.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IUpdatePermitSCInformation.LoadProxy
        ' The type string is matched exactly against "MySQL", "SQLEXPRESS" and "SQLite". Any other
        ' value reaches Case Else, which only shows a message.
        Dim strDB As String = CalnoRixRegReader.getDatabaseType()
        ' Created before the provider choice, so every branch, including a failed query or an
        ' unrecognised type, returns an object rather than Nothing.
        Dim dsUpdatePermitSCInformation As New DataSet

        ' Select Case on a String follows the project's Option Compare setting. Under the VB
        ' default of binary comparison, a type written in different letter case falls to Case
        ' Else.
        Select Case strDB
            Case "MySQL"
                ' This class keeps no connection string between calls. It asks CalnoRixRegReader
                ' again on each call.
                Dim strConn As String = CalnoRixRegReader.getConnString(strDB, "")
                ' Each call builds its own connection, so LoadProxy never shares a connection or
                ' transaction with the other methods of this class.
                Dim myConnection As New MySqlConnection(strConn)
                Dim myCommand As New MySqlCommand
                ' The adapter keeps a reference to myCommand, so the text and parameters set in
                ' the With block below are what Fill runs.
                Dim myDataAdapter As New MySqlDataAdapter(myCommand)

                Try
                    ' If Open fails with a MySqlException, control jumps to the catch before any
                    ' query runs, and the DataSet comes back with no tables.
                    myConnection.Open()
                    With myCommand
                        .Connection = myConnection
                        ' The 120-second timeout applies only to the paths that open their own
                        ' connection. The transaction overloads use the provider default.
                        .CommandTimeout = 120
                        ' The filter has no Job_Number condition, so one call can return rows for
                        ' several jobs. There is no ORDER BY, so the rows come in whatever order
                        ' the database yields.
                        .CommandText = "SELECT * FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        ' The parameter names must match the placeholders, including the ? prefix
                        ' the MySQL statements use. The other providers use @.
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    ' Fill adds one table, named Table by default, and creates it even when no row
                    ' matches. An empty result therefore gives one table with zero rows, while a
                    ' failure before Fill gives none.
                    myDataAdapter.Fill(dsUpdatePermitSCInformation)
                    myCommand = Nothing
                    myConnection.Close()
                Catch ex As MySqlException
                    ' The extra LogNoPrompt entry is written only when the Windows user is in the
                    ' Administrators role. LogException runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' The exception is not rethrown. The caller gets the DataSet as it stands and
                    ' cannot tell a failed query from an empty result.
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    ' Any exception other than the provider's own is passed on to the caller.
                    Throw ex
                Finally
                    ' The Finally close runs on every path, including when the generic catch
                    ' rethrows. Closing an already closed ADO.NET connection does nothing, so the
                    ' earlier Close inside the Try does no harm.
                    myConnection.Close()
                End Try
            ' The SQL Server branch uses System.Data.SqlClient and names its parameters with @.
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim mySqlConnection As New SqlConnection(strConn)
                Dim mySqlCommand As New SqlCommand
                Dim mySqlDataAdapter As New SqlDataAdapter(mySqlCommand)

                Try
                    mySqlConnection.Open()
                    With mySqlCommand
                        .Connection = mySqlConnection
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without shared locks. The result can include rows
                        ' another transaction has written but not committed.
                        .CommandText = "SELECT * FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        ' AddWithValue infers the parameter type from the value, so both string
                        ' arguments are sent as Unicode text parameters.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    mySqlDataAdapter.Fill(dsUpdatePermitSCInformation)
                    mySqlCommand = Nothing
                    mySqlConnection.Close()
                Catch ex As SqlException
                    ' The shared field is cleared first so a message from an earlier failure can
                    ' never be shown for this one.
                    mstrErrorMessage = ""
                    ' The SQL Server error number selects a message through CalnoRixError. A blank
                    ' result falls back to the generic text below.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())

                    ' Worked example: if the lookup returns three spaces, Trim leaves an empty
                    ' string, Len gives 0 and the generic text is shown. Any non-blank result is
                    ' shown after the Update Permit SC Information - prefix.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' A doubled quote inside a VB string literal is one quote character, so
                        ' the caption reads Update "Update Permit SC Information" with the title
                        ' in quotes.
                        MessageBox.Show("Update Permit SC Information - Database SQL General Error.  Error has been logged.", "Update ""Update Permit SC Information""")
                    Else
                        MessageBox.Show("Update Permit SC Information - " & mstrErrorMessage, "Update ""Update Permit SC Information""")
                    End If

                    ' My.User reports on the current principal of the running process, so whether
                    ' the second log entry is written depends on who runs the application, not on
                    ' the database account.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' After the box is shown and logging is done, execution continues and the
                    ' method returns normally.
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    ' Only exceptions that are not SqlException reach this line, for example a
                    ' failure to build the connection from a malformed connection string.
                    Throw ex
                Finally
                    mySqlConnection.Close()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim mySqlConnection As New SQLite.SQLiteConnection(strConn)
                Dim mySqlCommand As New SQLite.SQLiteCommand
                Dim mySqlDataAdapter As New SQLite.SQLiteDataAdapter(mySqlCommand)
                Try
                    mySqlConnection.Open()
                    With mySqlCommand
                        .Connection = mySqlConnection
                        ' The SQLite command accepts CommandTimeout as well. 120 seconds matches
                        ' the other two providers on this self-connecting path.
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    ' The SQLite adapter fills the same way, so callers get one table at index 0
                    ' whichever provider is configured.
                    mySqlDataAdapter.Fill(dsUpdatePermitSCInformation)
                    mySqlCommand = Nothing
                    mySqlConnection.Close()


                Catch ex As SQLite.SQLiteException
                    ' SQLite errors show the provider's own message. There is no number lookup as
                    ' there is for SQL Server.
                    MessageBox.Show("Update Permit SC Information - " & ex.message, "Update ""Update Permit SC Information""")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' After logging, the SQLite branch falls through to the Return like the
                    ' others, so the caller receives the DataSet with whatever Fill managed to
                    ' add.
                    TradEConnectDC.ErrorDatabase.LogException(ex)

                Catch ex As Exception
                    Throw ex
                Finally
                    mySqlConnection.Close()
                End Try
            ' No exception is raised here. The caller sees only the missing table, and the user
            ' sees the configuration message.
            Case Else
                ' No query runs here, so LoadProxy returns a DataSet with no tables.
                MessageBox.Show("Please check configuration.")
        End Select
        ' A caller must check Tables.Count before reading Tables(0), because the failure and
        ' configuration paths both return a DataSet without tables.
        Return dsUpdatePermitSCInformation
    End Function

    ''' <summary>
    ''' This removes the single row for the full four-part key. Zero matching rows is not an error,
    ''' and the affected count is discarded, so an absent row and a deleted one look the same to the
    ''' caller.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) Implements IUpdatePermitSCInformation.Delete
        Dim strDB As String = CalnoRixRegReader.getDatabaseType()

        ' Delete reads the database type itself. It does not reuse a value obtained by LoadProxy
        ' or any other method.
        Select Case strDB
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim myConnection As New MySqlConnection(strConn)
                Dim myCommand As New MySqlCommand
                Try
                    ' Opening inside the Try means a refused MySQL connection is logged like a
                    ' failed delete, and Delete still returns normally.
                    myConnection.Open()
                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' All four key columns are in the WHERE clause, so only rows sharing the
                        ' whole key are removed. DeleteRecords uses three of them to clear every
                        ' sequence at once.
                        .CommandText = "DELETE FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        ' The sequence number is passed as an Integer object, so the provider
                        ' infers a 32-bit integer parameter for it.
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                        ' The row count from ExecuteNonQuery is not checked.
                        .ExecuteNonQuery()
                    End With
                    myCommand = Nothing
                    myConnection.Close()
                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' MySQL errors never produce a message box in this class. They are only
                    ' logged, so a user sees nothing when a MySQL delete fails.
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    ' Anything that is not a MySqlException, such as an invalid connection string,
                    ' propagates to the caller after Finally has closed the connection.
                    Throw ex
                Finally
                    ' The connection is closed whether the delete succeeded, was logged as failed
                    ' or raised, so each Delete call leaves nothing open.
                    myConnection.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim mySqlConnection As New SqlConnection(strConn)
                Dim mySqlCommand As New SqlCommand

                Try
                    mySqlConnection.Open()
                    With mySqlCommand
                        .Connection = mySqlConnection
                        .CommandTimeout = 120
                        ' Same statement as the MySQL branch except for the @ parameter prefix
                        ' that SqlClient requires.
                        .CommandText = "DELETE FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        ' Without a transaction, SQL Server commits this single DELETE on its own
                        ' when it completes, so there is nothing to roll back afterwards.
                        .ExecuteNonQuery()
                    End With
                    mySqlCommand = Nothing
                    mySqlConnection.Close()

                Catch ex As SqlException
                    ' The lookup message is recomputed for every SqlException. An empty lookup
                    ' shows the general error text.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' Here the caption uses single quotes, Delete 'Update Permit SC
                        ' Information', unlike the doubled-quote captions of the read methods.
                        MessageBox.Show("Update Permit SC Information - Database SQL General Error.  Error has been logged.", "Delete 'Update Permit SC Information'")
                    Else
                        MessageBox.Show("Update Permit SC Information - " & mstrErrorMessage, "Delete 'Update Permit SC Information'")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' The failure is logged and swallowed, so Delete returns as if it had
                    ' succeeded.
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    ' As on the other branches, this close also covers the path where the generic
                    ' catch rethrows.
                    mySqlConnection.Close()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim mySqlConnection As New SQLite.SQLiteConnection(strConn)
                Dim mySqlCommand As New SQLite.SQLiteCommand

                Try
                    mySqlConnection.Open()
                    With mySqlCommand
                        .Connection = mySqlConnection
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        ' SQLite also runs this statement in its own implicit transaction, which
                        ' commits when the statement completes.
                        .ExecuteNonQuery()
                    End With
                    mySqlCommand = Nothing
                    mySqlConnection.Close()

                Catch ex As SQLite.SQLiteException
                    ' The message box blocks the calling thread until the user closes it.
                    MessageBox.Show("Update Permit SC Information - " & ex.message, "Delete 'Update Permit SC Information'")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' Logging follows the message box, so the log entry is written only after the
                    ' user has dismissed it.
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    mySqlConnection.Close()
                End Try
            Case Else
                ' Nothing is deleted when the database type is not one of the three names.
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

    ''' <summary>
    ''' This deletes on the caller's transaction and connection. It neither opens, commits, rolls
    ''' back nor closes, so tr must be active and its connection open.
    ''' </summary>
    <CLSCompliantAttribute(False)> Public Sub Delete(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) Implements IUpdatePermitSCInformation.Delete
        ' No connection is created here. The command borrows tr.Connection below, so this overload
        ' runs only if the caller's connection is already open.
        Dim myCommand As New MySqlCommand

        Try
            With myCommand
                ' Both Connection and Transaction come from tr, which keeps the command on the
                ' connection that owns the transaction, as the providers require.
                .Connection = tr.Connection
                .Transaction = tr
                ' No CommandTimeout is set, so the provider default applies rather than the 120
                ' seconds used by the self-connecting overload.
                .CommandText = "DELETE FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
                ' The deleted row disappears for later commands on tr at once, but for other
                ' sessions only after the caller commits.
                .ExecuteNonQuery()
            End With
            myCommand = Nothing
        Catch ex As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ' The MySQL error is logged and swallowed and tr is left active. The caller still
            ' decides whether to commit the other work on it.
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' This is the SqlTransaction variant. A SqlException is shown and logged but not rethrown, and
    ''' tr stays active for the caller to decide.
    ''' </summary>
    <CLSCompliantAttribute(False)> Public Sub Delete(ByVal tr As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) Implements IUpdatePermitSCInformation.Delete
        Dim mySqlCommand As New SqlCommand

        Try
            With mySqlCommand
                ' A SqlTransaction's Connection is Nothing once it has been committed or rolled
                ' back. Passing a finished transaction therefore leaves the command without a
                ' connection, and ExecuteNonQuery raises InvalidOperationException, which the
                ' generic catch rethrows.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            mySqlCommand = Nothing
        Catch ex As SqlException
            mstrErrorMessage = ""
            ' The text is chosen from ex.Number, not ex.Message, so the box never shows the
            ' server's own wording.
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())

            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Update Permit SC Information - Database SQL General Error.  Error has been logged.", "Delete 'Update Permit SC Information'")
            Else
                MessageBox.Show("Update Permit SC Information - " & mstrErrorMessage, "Delete 'Update Permit SC Information'")
            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ' The SqlException ends here, and the method returns to a caller that still holds tr
            ' in whatever state the server left it.
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' This is the SQLite variant on the caller's transaction. Errors are shown and logged, and the
    ''' transaction is not touched.
    ''' </summary>
    <CLSCompliantAttribute(False)> Public Sub Delete(ByVal tr As SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) Implements IUpdatePermitSCInformation.Delete
        Dim mySQLiteCommand As New SQLite.SQLiteCommand

        Try
            With mySQLiteCommand
                ' Connection and transaction both come from tr, so the delete becomes part of the
                ' caller's unit of work and is undone if the caller rolls back.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            mySQLiteCommand = Nothing
        Catch ex As SQLite.SQLiteException
            ' tr is still open while the box is displayed, and it is still open when this method
            ' returns.
            MessageBox.Show("Update Permit SC Information - " & ex.message, "Delete 'Update Permit SC Information'")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ' No rollback follows the log entry. The caller alone decides what happens to tr.
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' This removes every sequence number for the job, CR number and user. Finding no rows is not
    ''' an error.
    ''' </summary>
    Public Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IUpdatePermitSCInformation.DeleteRecords
        Dim strDB As String = CalnoRixRegReader.getDatabaseType()

        ' The three self-connecting branches differ only in provider types and parameter prefix.
        ' The filter is the same in each.
        Select Case strDB
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim myConnection As New MySqlConnection(strConn)
                Dim myCommand As New MySqlCommand
                Try
                    myConnection.Open()
                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' Worked example: if rows with sequences 1, 2 and 3 exist under one job,
                        ' CR number and user, this removes all three. Delete with sequence 2 would
                        ' leave 1 and 3.
                        .CommandText = "DELETE FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    myCommand = Nothing
                    myConnection.Close()
                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' The method returns normally after logging, so a caller cannot tell a failed
                    ' MySQL delete from a successful one.
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    myConnection.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim mySqlConnection As New SqlConnection(strConn)
                Dim mySqlCommand As New SqlCommand

                Try
                    mySqlConnection.Open()
                    With mySqlCommand
                        .Connection = mySqlConnection
                        .CommandTimeout = 120
                        ' Same three-column filter as the MySQL branch, written with SqlClient's @
                        ' parameters.
                        .CommandText = "DELETE FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    mySqlCommand = Nothing
                    mySqlConnection.Close()

                Catch ex As SqlException
                    mstrErrorMessage = ""
                    ' mstrErrorMessage is an instance field, so this lookup overwrites whatever
                    ' text an earlier failure in any other method left there.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Update Permit SC Information - Database SQL General Error.  Error has been logged.", "Delete 'Update Permit SC Information'")
                    Else
                        MessageBox.Show("Update Permit SC Information - " & mstrErrorMessage, "Delete 'Update Permit SC Information'")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    ' The connection opened for this batch delete is closed here on every path.
                    mySqlConnection.Close()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim mySqlConnection As New SQLite.SQLiteConnection(strConn)
                Dim mySqlCommand As New SQLite.SQLiteCommand

                Try
                    mySqlConnection.Open()
                    With mySqlCommand
                        .Connection = mySqlConnection
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        ' The count of removed rows that ExecuteNonQuery returns is dropped, so
                        ' removing none and removing many look the same to the caller.
                        .ExecuteNonQuery()
                    End With
                    mySqlCommand = Nothing
                    mySqlConnection.Close()

                Catch ex As SQLite.SQLiteException
                    MessageBox.Show("Update Permit SC Information - " & ex.message, "Delete 'Update Permit SC Information'")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    mySqlConnection.Close()
                End Try
            ' Nothing is removed for an unrecognised type, and the method still returns normally
            ' after the message.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' This removes all sequences for job, CR number and user on the caller's transaction, without
    ''' committing.
    ''' </summary>
    <CLSCompliantAttribute(False)> Public Sub DeleteRecords(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IUpdatePermitSCInformation.DeleteRecords
        ' Works entirely on tr's connection. Nothing is opened or closed here, and no timeout is
        ' set.
        Dim myCommand As New MySqlCommand

        Try
            With myCommand
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                ' Rows removed here are already gone for later commands on tr, such as LoadRecords
                ' with the same transaction, before any commit.
                .ExecuteNonQuery()
            End With
            myCommand = Nothing
        Catch ex As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ' The error is logged and the caller's transaction is left as it is, with no message
            ' box on the MySQL path.
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' This is the SqlTransaction variant of DeleteRecords. Errors are reported but tr is left
    ''' active.
    ''' </summary>
    <CLSCompliantAttribute(False)> Public Sub DeleteRecords(ByVal tr As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IUpdatePermitSCInformation.DeleteRecords
        Dim mySqlCommand As New SqlCommand

        Try
            With mySqlCommand
                .Connection = tr.Connection
                .Transaction = tr
                ' Unlike the SQL Server reads, this delete carries no NOLOCK hint. A DELETE takes
                ' the locks it needs and holds them until tr ends.
                .CommandText = "DELETE FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            mySqlCommand = Nothing
        Catch ex As SqlException
            mstrErrorMessage = ""
            ' The mapped text is kept only in the instance field and the box. The caller receives
            ' nothing from this method.
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())

            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Update Permit SC Information - Database SQL General Error.  Error has been logged.", "Delete 'Update Permit SC Information'")
            Else
                MessageBox.Show("Update Permit SC Information - " & mstrErrorMessage, "Delete 'Update Permit SC Information'")
            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ' After logging, the method returns normally and tr is still the caller's to commit or
            ' roll back.
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' This is the SQLite variant of DeleteRecords on the caller's transaction.
    ''' </summary>
    <CLSCompliantAttribute(False)> Public Sub DeleteRecords(ByVal tr As SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IUpdatePermitSCInformation.DeleteRecords
        Dim mySQLiteCommand As New SQLite.SQLiteCommand

        Try
            With mySQLiteCommand
                ' Reusing tr's connection ties this delete to the caller's SQLite transaction. A
                ' rollback there restores every removed sequence.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            mySQLiteCommand = Nothing
        Catch ex As SQLite.SQLiteException
            ' The SQLite message is shown with the Delete caption used by the single-row delete.
            MessageBox.Show("Update Permit SC Information - " & ex.message, "Delete 'Update Permit SC Information'")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' This returns the row for the full key as a structure. When no row matches, the structure
    ''' comes back as created, with no field set from the database.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As structUpdatePermitSCInformation Implements IUpdatePermitSCInformation.Load
        Dim strDB As String = CalnoRixRegReader.getDatabaseType()
        ' Filled by the chosen branch. It stays without tables when the query fails or the type is
        ' unknown, and the mapping step below then skips.
        Dim dsUpdatePermitSCInformation As New DataSet
        ' Returned unchanged when no row is found, when the query fails and when the type is
        ' unrecognised, so the result alone does not tell these cases apart.
        Dim sUpdatePermitSCInformation As New structUpdatePermitSCInformation

        Select Case strDB
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim myConnection As New MySqlConnection(strConn)
                Dim myCommand As New MySqlCommand
                Dim myDataAdapter As New MySqlDataAdapter(myCommand)

                Try
                    myConnection.Open()
                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' All four key columns are bound, so the query targets one record. It is
                        ' still read into a DataSet so the same mapping code serves every
                        ' provider.
                        .CommandText = "SELECT * FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                    End With
                    ' If no row matches, Fill still creates the table with its columns, so
                    ' Tables.Count is 1 and Rows.Count is 0.
                    myDataAdapter.Fill(dsUpdatePermitSCInformation)
                    myCommand = Nothing
                    myConnection.Close()
                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' After a logged MySQL error, Load goes on to the mapping test, finds no
                    ' table, and returns the structure unfilled.
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    ' The connection is closed before the mapping code runs, so the mapping works
                    ' only on the DataSet copy.
                    myConnection.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim mySqlConnection As New SqlConnection(strConn)
                Dim mySqlCommand As New SqlCommand
                Dim mySqlDataAdapter As New SqlDataAdapter(mySqlCommand)

                Try
                    mySqlConnection.Open()
                    With mySqlCommand
                        .Connection = mySqlConnection
                        .CommandTimeout = 120
                        ' A NOLOCK read may return a row whose insert or update is later rolled
                        ' back.
                        .CommandText = "SELECT * FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                        ' The key parameters are bound in the same order as the WHERE clause,
                        ' although SqlClient matches them by name.
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                    End With
                    mySqlDataAdapter.Fill(dsUpdatePermitSCInformation)
                    mySqlCommand = Nothing
                    mySqlConnection.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    ' The lookup runs before the box is built, and its result decides which of the
                    ' two texts is shown.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' The caption says Load here, with the title inside doubled quotes that
                        ' print as one quote each.
                        MessageBox.Show("Update Permit SC Information - Database SQL General Error.  Error has been logged.", "Load ""Update Permit SC Information""")
                    Else
                        MessageBox.Show("Update Permit SC Information - " & mstrErrorMessage, "Load ""Update Permit SC Information""")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    ' Closed before the row is mapped. The structure is built only from the filled
                    ' DataSet.
                    mySqlConnection.Close()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim mySqlConnection As New SQLite.SQLiteConnection(strConn)
                Dim mySqlCommand As New SQLite.SQLiteCommand
                Dim mySqlDataAdapter As New SQLite.SQLiteDataAdapter(mySqlCommand)
                Try
                    mySqlConnection.Open()
                    With mySqlCommand
                        .Connection = mySqlConnection
                        .CommandTimeout = 120
                        ' The SQLite statement has no locking hint, unlike the SQL Server one
                        ' above.
                        .CommandText = "SELECT * FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                    End With
                    mySqlDataAdapter.Fill(dsUpdatePermitSCInformation)
                    mySqlCommand = Nothing
                    mySqlConnection.Close()


                Catch ex As SQLite.SQLiteException
                    ' The SQLite exception text is shown as it is, under the Load caption.
                    MessageBox.Show("Update Permit SC Information - " & ex.message, "Load ""Update Permit SC Information""")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(ex)

                Catch ex As Exception
                    Throw ex
                Finally
                    mySqlConnection.Close()
                End Try
            Case Else
                ' The structure is still returned afterwards, unfilled, because the code after End
                ' Select runs for every case.
                MessageBox.Show("Please check configuration.")
        End Select


        ' Only the first row is read. The full four-part key in the WHERE clause is expected to
        ' match at most one row.
        If dsUpdatePermitSCInformation.Tables.Count > 0 AndAlso dsUpdatePermitSCInformation.Tables(0).Rows.Count > 0 Then
            ' Without ORDER BY, if several rows did share the key, which one comes first is up to
            ' the database.
            With dsUpdatePermitSCInformation.Tables(0).Rows(0)

                ' Convert.ToString turns a DBNull column into an empty string, so null text
                ' columns come back as "" rather than Nothing.
                sUpdatePermitSCInformation.JobNumber = Convert.ToString(.Item("Job_Number"))
                ' DataRow.Item with a column name throws ArgumentException when no such column
                ' exists in the result, so each name here must match a column of the table.
                sUpdatePermitSCInformation.CRNumber = Convert.ToString(.Item("CR_Number"))
                sUpdatePermitSCInformation.UserID = Convert.ToString(.Item("User_ID"))
                ' Convert.ToInt32 throws on DBNull, so Sequence_Number must never be null in a
                ' matching row.
                sUpdatePermitSCInformation.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                ' Worked example: a row whose Update_Summary_Code_1 is NULL maps to an empty
                ' string, and one holding ABC maps to ABC.
                sUpdatePermitSCInformation.UpdateSummaryCode1 = Convert.ToString(.Item("Update_Summary_Code_1"))
                sUpdatePermitSCInformation.UpdateSummaryCode2 = Convert.ToString(.Item("Update_Summary_Code_2"))
                sUpdatePermitSCInformation.UpdateSummaryCode3 = Convert.ToString(.Item("Update_Summary_Code_3"))
                sUpdatePermitSCInformation.UpdateSummaryCode4 = Convert.ToString(.Item("Update_Summary_Code_4"))
                sUpdatePermitSCInformation.UpdateSummaryCode5 = Convert.ToString(.Item("Update_Summary_Code_5"))
                ' Update_Type is read like the other text columns, so a NULL becomes an empty
                ' string, not Nothing.
                sUpdatePermitSCInformation.UpdateType = Convert.ToString(.Item("Update_Type"))
                ' A null Complete_Indicator reads as False. Otherwise Convert.ToBoolean maps
                ' numeric 0 to False and any other number to True, which matches the 1 or 0 the
                ' write paths store.
                If IsDBNull(.Item("Complete_Indicator")) Then
                    sUpdatePermitSCInformation.CompleteIndicator = False
                Else
                    ' If the provider already returns a Boolean, Convert.ToBoolean passes it
                    ' through unchanged. The mapping sits outside any Try, so a failed conversion
                    ' reaches the caller.
                    sUpdatePermitSCInformation.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                ' Task_ID follows the same DBNull-to-empty rule as the other text columns.
                sUpdatePermitSCInformation.TaskID = Convert.ToString(.Item("Task_ID"))
                ' A DateTime field cannot hold DBNull, so a null Time_Stamp is returned as
                ' CalnoRixConstant.MinDate.
                If IsDBNull(.Item("Time_Stamp")) Then
                    sUpdatePermitSCInformation.TimeStamp = CalnoRixConstant.MinDate
                Else
                    ' This is outside the Try, so a conversion failure reaches the caller
                    ' directly. A value that arrives as text would be parsed using the current
                    ' culture.
                    sUpdatePermitSCInformation.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If

            End With
        End If
        Return sUpdatePermitSCInformation
    End Function

    ''' <summary>
    ''' This reads one row on the caller's transaction and connection. It neither opens, commits nor
    ''' closes anything, so tr must still be active.
    ''' </summary>
    <CLSCompliantAttribute(False)> Public Function Load(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As structUpdatePermitSCInformation Implements IUpdatePermitSCInformation.Load
        Dim dsUpdatePermitSCInformation As New DataSet
        Dim sUpdatePermitSCInformation As New structUpdatePermitSCInformation

        Dim myCommand As New MySqlCommand
        ' Because tr's connection is already open, Fill neither opens nor closes it, and the
        ' connection stays open for the caller afterwards.
        Dim myDataAdapter As New MySqlDataAdapter(myCommand)

        Try
            With myCommand
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
            End With
            ' The fill runs inside the caller's transaction, so rows the caller inserted or
            ' changed on tr and has not yet committed are part of the result.
            myDataAdapter.Fill(dsUpdatePermitSCInformation)
            myCommand = Nothing
        Catch ex As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ' After a logged MySQL error, execution continues to the mapping step with an empty
            ' DataSet, so the method returns the unfilled structure.
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try

        ' Only the first row is mapped. Null text becomes "", a null flag becomes False, and a
        ' null time becomes CalnoRixConstant.MinDate.
        If dsUpdatePermitSCInformation.Tables.Count > 0 AndAlso dsUpdatePermitSCInformation.Tables(0).Rows.Count > 0 Then
            With dsUpdatePermitSCInformation.Tables(0).Rows(0)

                sUpdatePermitSCInformation.JobNumber = Convert.ToString(.Item("Job_Number"))
                sUpdatePermitSCInformation.CRNumber = Convert.ToString(.Item("CR_Number"))
                sUpdatePermitSCInformation.UserID = Convert.ToString(.Item("User_ID"))
                ' An integer column may arrive boxed in a wider type. Convert.ToInt32 narrows it,
                ' and a value beyond the Int32 range raises OverflowException.
                sUpdatePermitSCInformation.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                sUpdatePermitSCInformation.UpdateSummaryCode1 = Convert.ToString(.Item("Update_Summary_Code_1"))
                sUpdatePermitSCInformation.UpdateSummaryCode2 = Convert.ToString(.Item("Update_Summary_Code_2"))
                sUpdatePermitSCInformation.UpdateSummaryCode3 = Convert.ToString(.Item("Update_Summary_Code_3"))
                sUpdatePermitSCInformation.UpdateSummaryCode4 = Convert.ToString(.Item("Update_Summary_Code_4"))
                sUpdatePermitSCInformation.UpdateSummaryCode5 = Convert.ToString(.Item("Update_Summary_Code_5"))
                sUpdatePermitSCInformation.UpdateType = Convert.ToString(.Item("Update_Type"))
                If IsDBNull(.Item("Complete_Indicator")) Then
                    sUpdatePermitSCInformation.CompleteIndicator = False
                Else
                    ' The flag is read with the same DBNull guard as in the self-connecting Load.
                    sUpdatePermitSCInformation.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                sUpdatePermitSCInformation.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    sUpdatePermitSCInformation.TimeStamp = CalnoRixConstant.MinDate
                Else
                    ' Time_Stamp holds the clock time of the last Save or Update that wrote this
                    ' row, because the write paths always store Date.Now.
                    sUpdatePermitSCInformation.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If

            End With
        End If
        Return sUpdatePermitSCInformation
    End Function

    ''' <summary>
    ''' This reads one row through the caller's SqlTransaction. No CommandTimeout is set, so the
    ''' provider default applies instead of 120 seconds.
    ''' </summary>
    <CLSCompliantAttribute(False)> Public Function Load(ByVal tr As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As structUpdatePermitSCInformation Implements IUpdatePermitSCInformation.Load
        Dim dsUpdatePermitSCInformation As New DataSet
        Dim sUpdatePermitSCInformation As New structUpdatePermitSCInformation

        Dim mySqlCommand As New SqlCommand
        ' The adapter wraps the command before Connection and Transaction are set. Fill uses
        ' whatever the command holds when it runs.
        Dim mySqlDataAdapter As New SqlDataAdapter(mySqlCommand)

        Try
            With mySqlCommand
                .Connection = tr.Connection
                .Transaction = tr
                ' NOLOCK still applies inside the caller's transaction. Uncommitted rows from
                ' other transactions can be read, and rows written earlier on tr itself are
                ' visible regardless.
                .CommandText = "SELECT * FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
            End With
            ' Fill sees tr's connection already open, so it leaves it open for the caller.
            mySqlDataAdapter.Fill(dsUpdatePermitSCInformation)
            mySqlCommand = Nothing
        Catch ex As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())

            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Update Permit SC Information - Database SQL General Error.  Error has been logged.", "Load ""Update Permit SC Information""")
            Else
                MessageBox.Show("Update Permit SC Information - " & mstrErrorMessage, "Load ""Update Permit SC Information""")
            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ' The SqlException is absorbed here and tr is not rolled back. The caller may still
            ' commit other work on it.
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try

        ' The mapping is the same as in the other Load overloads.
        If dsUpdatePermitSCInformation.Tables.Count > 0 AndAlso dsUpdatePermitSCInformation.Tables(0).Rows.Count > 0 Then
            With dsUpdatePermitSCInformation.Tables(0).Rows(0)

                sUpdatePermitSCInformation.JobNumber = Convert.ToString(.Item("Job_Number"))
                sUpdatePermitSCInformation.CRNumber = Convert.ToString(.Item("CR_Number"))
                sUpdatePermitSCInformation.UserID = Convert.ToString(.Item("User_ID"))
                ' Sequence_Number is converted without a DBNull guard, unlike Complete_Indicator
                ' and Time_Stamp below.
                sUpdatePermitSCInformation.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                sUpdatePermitSCInformation.UpdateSummaryCode1 = Convert.ToString(.Item("Update_Summary_Code_1"))
                sUpdatePermitSCInformation.UpdateSummaryCode2 = Convert.ToString(.Item("Update_Summary_Code_2"))
                sUpdatePermitSCInformation.UpdateSummaryCode3 = Convert.ToString(.Item("Update_Summary_Code_3"))
                sUpdatePermitSCInformation.UpdateSummaryCode4 = Convert.ToString(.Item("Update_Summary_Code_4"))
                sUpdatePermitSCInformation.UpdateSummaryCode5 = Convert.ToString(.Item("Update_Summary_Code_5"))
                sUpdatePermitSCInformation.UpdateType = Convert.ToString(.Item("Update_Type"))
                If IsDBNull(.Item("Complete_Indicator")) Then
                    sUpdatePermitSCInformation.CompleteIndicator = False
                Else
                    sUpdatePermitSCInformation.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                sUpdatePermitSCInformation.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    ' The MinDate placeholder stands in for a NULL time stamp, so callers compare
                    ' against CalnoRixConstant.MinDate to detect it.
                    sUpdatePermitSCInformation.TimeStamp = CalnoRixConstant.MinDate
                Else
                    sUpdatePermitSCInformation.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If

            End With
        End If
        ' The structure is returned whether or not a row was found. An unfilled one is the only
        ' sign that nothing matched.
        Return sUpdatePermitSCInformation
    End Function

    ''' <summary>
    ''' This reads one row through the caller's SQLite transaction, leaving its lifetime to the
    ''' caller.
    ''' </summary>
    <CLSCompliantAttribute(False)> Public Function Load(ByVal tr As SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As structUpdatePermitSCInformation Implements IUpdatePermitSCInformation.Load
        Dim dsUpdatePermitSCInformation As New DataSet
        Dim sUpdatePermitSCInformation As New structUpdatePermitSCInformation

        Dim mySQLiteCommand As New SQLite.SQLiteCommand
        Dim mySQLiteDataAdapter As New SQLite.SQLiteDataAdapter(mySQLiteCommand)

        Try
            With mySQLiteCommand
                ' Both properties come from tr, so this read sees the caller's uncommitted work on
                ' the same SQLite transaction.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
            End With
            ' Fill uses tr's open connection and leaves it open afterwards.
            mySQLiteDataAdapter.Fill(dsUpdatePermitSCInformation)
            mySQLiteCommand = Nothing
        Catch ex As SQLite.SQLiteException
            MessageBox.Show("Update Permit SC Information - " & ex.message, "Load ""Update Permit SC Information""")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ' After logging, the method continues to the mapping test and returns the unfilled
            ' structure.
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try

        ' The mapping is the same as in the other Load overloads.
        If dsUpdatePermitSCInformation.Tables.Count > 0 AndAlso dsUpdatePermitSCInformation.Tables(0).Rows.Count > 0 Then
            With dsUpdatePermitSCInformation.Tables(0).Rows(0)

                sUpdatePermitSCInformation.JobNumber = Convert.ToString(.Item("Job_Number"))
                sUpdatePermitSCInformation.CRNumber = Convert.ToString(.Item("CR_Number"))
                sUpdatePermitSCInformation.UserID = Convert.ToString(.Item("User_ID"))
                ' Worked example: a stored sequence of 7 comes back as the Integer 7 in
                ' SequenceNumber.
                sUpdatePermitSCInformation.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                sUpdatePermitSCInformation.UpdateSummaryCode1 = Convert.ToString(.Item("Update_Summary_Code_1"))
                sUpdatePermitSCInformation.UpdateSummaryCode2 = Convert.ToString(.Item("Update_Summary_Code_2"))
                sUpdatePermitSCInformation.UpdateSummaryCode3 = Convert.ToString(.Item("Update_Summary_Code_3"))
                sUpdatePermitSCInformation.UpdateSummaryCode4 = Convert.ToString(.Item("Update_Summary_Code_4"))
                sUpdatePermitSCInformation.UpdateSummaryCode5 = Convert.ToString(.Item("Update_Summary_Code_5"))
                sUpdatePermitSCInformation.UpdateType = Convert.ToString(.Item("Update_Type"))
                If IsDBNull(.Item("Complete_Indicator")) Then
                    sUpdatePermitSCInformation.CompleteIndicator = False
                Else
                    sUpdatePermitSCInformation.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                sUpdatePermitSCInformation.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    ' As in the other Load overloads, a NULL time is reported as
                    ' CalnoRixConstant.MinDate.
                    sUpdatePermitSCInformation.TimeStamp = CalnoRixConstant.MinDate
                Else
                    sUpdatePermitSCInformation.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If

            End With
        End If
        Return sUpdatePermitSCInformation
    End Function

    ''' <summary>
    ''' This returns all sequences for the job, CR number and user as a DataSet. On a failed query
    ''' the DataSet may have no tables.
    ''' </summary>
    Public Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IUpdatePermitSCInformation.LoadRecords
        Dim strDB As String = CalnoRixRegReader.getDatabaseType()
        ' Returned as built by the chosen branch. It has no tables after a failure or for an
        ' unknown type.
        Dim dsUpdatePermitSCInformation As New DataSet

        Select Case strDB
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim myConnection As New MySqlConnection(strConn)
                Dim myCommand As New MySqlCommand
                Dim myDataAdapter As New MySqlDataAdapter(myCommand)

                Try
                    myConnection.Open()
                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' The three-column filter returns every sequence for the job, CR number
                        ' and user. With no ORDER BY, callers that need sequence order must sort
                        ' the table themselves.
                        .CommandText = "SELECT * FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    ' One table with zero rows comes back when the job has no sequences yet.
                    myDataAdapter.Fill(dsUpdatePermitSCInformation)
                    myCommand = Nothing
                    myConnection.Close()
                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' The caller receives the DataSet as it stands after a logged error. Here that
                    ' means no tables, because the failure comes before or during Fill.
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    myConnection.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim mySqlConnection As New SqlConnection(strConn)
                Dim mySqlCommand As New SqlCommand
                Dim mySqlDataAdapter As New SqlDataAdapter(mySqlCommand)

                Try
                    mySqlConnection.Open()
                    With mySqlCommand
                        .Connection = mySqlConnection
                        .CommandTimeout = 120
                        ' NOLOCK makes this read see uncommitted changes from other sessions.
                        .CommandText = "SELECT * FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        ' AddWithValue sends the three text arguments as Unicode string
                        ' parameters.
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    mySqlDataAdapter.Fill(dsUpdatePermitSCInformation)
                    mySqlCommand = Nothing
                    mySqlConnection.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    ' The mapped message is kept in the shared field and shown. It is not returned
                    ' to the caller.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' The caption here is Load "Update Permit SC Information", the same as in
                        ' the single-row Load.
                        MessageBox.Show("Update Permit SC Information - Database SQL General Error.  Error has been logged.", "Load ""Update Permit SC Information""")
                    Else
                        MessageBox.Show("Update Permit SC Information - " & mstrErrorMessage, "Load ""Update Permit SC Information""")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    ' The connection closes here whichever way the Try ended.
                    mySqlConnection.Close()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim mySqlConnection As New SQLite.SQLiteConnection(strConn)
                Dim mySqlCommand As New SQLite.SQLiteCommand
                Dim mySqlDataAdapter As New SQLite.SQLiteDataAdapter(mySqlCommand)
                Try
                    mySqlConnection.Open()
                    With mySqlCommand
                        .Connection = mySqlConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    ' Fill names its table Table, so the rows sit in Tables(0), the same index the
                    ' batch save methods read back.
                    mySqlDataAdapter.Fill(dsUpdatePermitSCInformation)
                    mySqlCommand = Nothing
                    mySqlConnection.Close()


                Catch ex As SQLite.SQLiteException
                    ' The SQLite message is shown as it is and then logged.
                    MessageBox.Show("Update Permit SC Information - " & ex.message, "Load ""Update Permit SC Information""")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(ex)

                Catch ex As Exception
                    Throw ex
                Finally
                    mySqlConnection.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' The returned DataSet can be edited and passed to SaveRecords or UpdateRecords, which
        ' send its added or modified rows.
        Return dsUpdatePermitSCInformation
    End Function

    ''' <summary>
    ''' This fills from the caller's MySQL transaction, so rows it has written but not committed are
    ''' included.
    ''' </summary>
    <CLSCompliantAttribute(False)> Public Function LoadRecords(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IUpdatePermitSCInformation.LoadRecords
        ' Filled on tr's connection and returned to the caller. Nothing in this method opens or
        ' commits.
        Dim dsUpdatePermitSCInformation As New DataSet

        Dim myCommand As New MySqlCommand
        Dim myDataAdapter As New MySqlDataAdapter(myCommand)

        Try
            With myCommand
                ' The command joins tr, so rows the caller has inserted or removed on it are
                ' reflected in the result.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
            End With
            ' Because the connection is open, Fill does not close it when done, so tr stays usable
            ' for the caller's next statement.
            myDataAdapter.Fill(dsUpdatePermitSCInformation)
            myCommand = Nothing
        Catch ex As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try

        ' On a logged error the DataSet has no tables, so a caller reading Tables(0) must check
        ' Tables.Count first.
        Return dsUpdatePermitSCInformation
    End Function

    ''' <summary>
    ''' This fills through the caller's SqlTransaction. No timeout is set, so the provider default
    ''' applies.
    ''' </summary>
    <CLSCompliantAttribute(False)> Public Function LoadRecords(ByVal tr As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IUpdatePermitSCInformation.LoadRecords
        Dim dsUpdatePermitSCInformation As New DataSet

        Dim mySqlCommand As New SqlCommand
        Dim mySqlDataAdapter As New SqlDataAdapter(mySqlCommand)

        Try
            With mySqlCommand
                ' Connection and Transaction both come from tr, which SqlClient requires for a
                ' command on a connection with an open transaction.
                .Connection = tr.Connection
                .Transaction = tr
                ' Even on the caller's transaction, this hint lets the read see other sessions'
                ' uncommitted rows.
                .CommandText = "SELECT * FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            ' The fill runs within tr and leaves its connection open.
            mySqlDataAdapter.Fill(dsUpdatePermitSCInformation)

            mySqlCommand = Nothing
        Catch ex As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())

            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Update Permit SC Information - Database SQL General Error.  Error has been logged.", "Load ""Update Permit SC Information""")
            Else
                MessageBox.Show("Update Permit SC Information - " & mstrErrorMessage, "Load ""Update Permit SC Information""")
            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ' The SqlException is logged and the possibly empty DataSet is returned. tr is not
            ' rolled back.
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try

        ' Callers get one table when the query ran and none when it failed.
        Return dsUpdatePermitSCInformation
    End Function

    ''' <summary>
    ''' This fills through the caller's SQLite transaction.
    ''' </summary>
    <CLSCompliantAttribute(False)> Public Function LoadRecords(ByVal tr As SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IUpdatePermitSCInformation.LoadRecords
        Dim dsUpdatePermitSCInformation As New DataSet

        Dim mySQLiteCommand As New SQLite.SQLiteCommand
        Dim mySQLiteDataAdapter As New SQLite.SQLiteDataAdapter(mySQLiteCommand)

        Try
            With mySQLiteCommand
                .Connection = tr.Connection
                ' Taking the transaction from tr places this read inside the caller's SQLite
                ' transaction.
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            ' Fill leaves tr's connection open, as on the other transaction overloads.
            mySQLiteDataAdapter.Fill(dsUpdatePermitSCInformation)

            mySQLiteCommand = Nothing
        Catch ex As SQLite.SQLiteException
            MessageBox.Show("Update Permit SC Information - " & ex.message, "Load ""Update Permit SC Information""")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ' After logging, the method returns the DataSet, with no tables if the fill failed.
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try

        Return dsUpdatePermitSCInformation
    End Function


    ''' <summary>
    ''' This inserts one row on a new connection. Database errors are shown and logged but not
    ''' rethrown, so the caller cannot tell whether the row was written.
    ''' </summary>
    Public Sub Save(ByVal sUpdatePermitSCInformation As structUpdatePermitSCInformation) Implements IUpdatePermitSCInformation.Save
        ' The type is read before the fields are copied, and the copy below runs whatever the
        ' type, so even an unrecognised type leaves this instance holding the structure's values.
        Dim strDB As String = CalnoRixRegReader.getDatabaseType()

        ' Copying through the properties rather than the fields is what applies the length checks.
        ' A value that fails is recorded in mobjBusErr and the field keeps what it held before,
        ' which is then the value inserted.
        JobNumber = sUpdatePermitSCInformation.JobNumber
        CRNumber = sUpdatePermitSCInformation.CRNumber
        UserID = sUpdatePermitSCInformation.UserID
        ' SequenceNumber goes through the five-character text check, so a sequence of 100000 is
        ' rejected and the earlier number, 0 on a fresh instance, is inserted instead.
        SequenceNumber = sUpdatePermitSCInformation.SequenceNumber
        UpdateSummaryCode1 = sUpdatePermitSCInformation.UpdateSummaryCode1
        UpdateSummaryCode2 = sUpdatePermitSCInformation.UpdateSummaryCode2
        UpdateSummaryCode3 = sUpdatePermitSCInformation.UpdateSummaryCode3
        UpdateSummaryCode4 = sUpdatePermitSCInformation.UpdateSummaryCode4
        UpdateSummaryCode5 = sUpdatePermitSCInformation.UpdateSummaryCode5
        UpdateType = sUpdatePermitSCInformation.UpdateType
        CompleteIndicator = sUpdatePermitSCInformation.CompleteIndicator
        TaskID = sUpdatePermitSCInformation.TaskID
        TimeStamp = sUpdatePermitSCInformation.TimeStamp

        Select Case strDB
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDB, "")
                ' A new connection per call means this insert is committed on its own and cannot
                ' be grouped with other writes. The transaction overloads exist for that.
                Dim myConnection As New MySqlConnection(strConn)
                Dim myCommand As New MySqlCommand

                Try
                    ' A failure to open is caught by the MySqlException handler below and only
                    ' logged, so Save returns as if it had inserted.
                    myConnection.Open()
                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' The column list and VALUES list are in the same order, and the provider
                        ' binds by name, so each ?name matches the parameter of the same name
                        ' below.
                        .CommandText = "INSERT INTO TTEC_TED_UPDATE_PERMIT_SC_INFORMATION ( Job_Number, CR_Number, User_ID, Sequence_Number, Update_Summary_Code_1, Update_Summary_Code_2, Update_Summary_Code_3, Update_Summary_Code_4, Update_Summary_Code_5, Update_Type, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Sequence_Number, ?Update_Summary_Code_1, ?Update_Summary_Code_2, ?Update_Summary_Code_3, ?Update_Summary_Code_4, ?Update_Summary_Code_5, ?Update_Type, ?Complete_Indicator, ?Task_ID, ?Time_Stamp)"
                        ' Worked example: a first Save with job J1 stores J1 in the field. A
                        ' second Save whose job number has 13 characters is rejected by the
                        ' setter, so this parameter still carries J1 and the row is inserted under
                        ' J1.
                        .Parameters.Add("?Job_Number", JobNumber)
                        .Parameters.Add("?CR_Number", CRNumber)
                        .Parameters.Add("?User_ID", UserID)
                        .Parameters.Add("?Sequence_Number", SequenceNumber)
                        .Parameters.Add("?Update_Summary_Code_1", UpdateSummaryCode1)
                        .Parameters.Add("?Update_Summary_Code_2", UpdateSummaryCode2)
                        .Parameters.Add("?Update_Summary_Code_3", UpdateSummaryCode3)
                        .Parameters.Add("?Update_Summary_Code_4", UpdateSummaryCode4)
                        .Parameters.Add("?Update_Summary_Code_5", UpdateSummaryCode5)
                        .Parameters.Add("?Update_Type", UpdateType)
                        ' Complete_Indicator is sent as integer 1 or 0 rather than a Boolean, the
                        ' same way on all three providers. Load reads it back with
                        ' Convert.ToBoolean.
                        If CompleteIndicator = True Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)
                        ' Time_Stamp is always written as the local clock time at the moment of
                        ' the call. The TimeStamp copied from the structure is never sent.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        ' If a row with the same key already exists and the table enforces
                        ' uniqueness, this raises a MySqlException that is logged and swallowed,
                        ' so the duplicate attempt returns normally.
                        .ExecuteNonQuery()
                    End With
                    myCommand = Nothing
                    myConnection.Close()
                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    ' Closing here covers success, the logged MySQL error and the rethrow alike.
                    myConnection.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim mySqlConnection As New SqlConnection(strConn)
                Dim mySqlCommand As New SqlCommand

                Try
                    mySqlConnection.Open()
                    With mySqlCommand
                        .Connection = mySqlConnection
                        .CommandTimeout = 120
                        ' The SQL Server insert names the same thirteen columns, with @
                        ' parameters.
                        .CommandText = "INSERT INTO TTEC_TED_UPDATE_PERMIT_SC_INFORMATION ( Job_Number, CR_Number, User_ID, Sequence_Number, Update_Summary_Code_1, Update_Summary_Code_2, Update_Summary_Code_3, Update_Summary_Code_4, Update_Summary_Code_5, Update_Type, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( @Job_Number, @CR_Number, @User_ID, @Sequence_Number, @Update_Summary_Code_1, @Update_Summary_Code_2, @Update_Summary_Code_3, @Update_Summary_Code_4, @Update_Summary_Code_5, @Update_Type, @Complete_Indicator, @Task_ID, @Time_Stamp)"
                        ' On a fresh instance a rejected key leaves the field Nothing. SqlClient
                        ' treats a parameter whose value is Nothing as not supplied, so the insert
                        ' fails with a SqlException that is shown and logged.
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        ' The sequence number is bound as an Integer, so AddWithValue infers an
                        ' int parameter.
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@Update_Summary_Code_1", UpdateSummaryCode1)
                        .Parameters.AddWithValue("@Update_Summary_Code_2", UpdateSummaryCode2)
                        .Parameters.AddWithValue("@Update_Summary_Code_3", UpdateSummaryCode3)
                        .Parameters.AddWithValue("@Update_Summary_Code_4", UpdateSummaryCode4)
                        .Parameters.AddWithValue("@Update_Summary_Code_5", UpdateSummaryCode5)
                        .Parameters.AddWithValue("@Update_Type", UpdateType)
                        ' The flag is stored as 1 or 0.
                        If CompleteIndicator = True Then
                            ' Worked example: a structure with CompleteIndicator True leads to 1
                            ' being bound here, and Load later turns that 1 back into True.
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        ' As on every write path, the stored time stamp is Date.Now, whatever the
                        ' structure carried.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    mySqlCommand = Nothing
                    mySqlConnection.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    ' The lookup uses the error number of the failed insert to pick the box text.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' The Save caption uses single quotes around the title.
                        MessageBox.Show("Update Permit SC Information - Database SQL General Error.  Error has been logged.", "Save 'Update Permit SC Information'")
                    Else
                        MessageBox.Show("Update Permit SC Information - " & mstrErrorMessage, "Save 'Update Permit SC Information'")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    ' The SQL Server connection is closed here after the insert, the logged
                    ' failure or the rethrow.
                    mySqlConnection.Close()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim mySQLiteConnection As New SQLite.SQLiteConnection(strConn)
                Dim mySQLiteCommand As New SQLite.SQLiteCommand

                Try
                    mySQLiteConnection.Open()
                    With mySQLiteCommand
                        .Connection = mySQLiteConnection
                        .CommandTimeout = 120
                        ' Same insert for SQLite, with @ parameter names.
                        .CommandText = "INSERT INTO TTEC_TED_UPDATE_PERMIT_SC_INFORMATION ( Job_Number, CR_Number, User_ID, Sequence_Number, Update_Summary_Code_1, Update_Summary_Code_2, Update_Summary_Code_3, Update_Summary_Code_4, Update_Summary_Code_5, Update_Type, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( @Job_Number, @CR_Number, @User_ID, @Sequence_Number, @Update_Summary_Code_1, @Update_Summary_Code_2, @Update_Summary_Code_3, @Update_Summary_Code_4, @Update_Summary_Code_5, @Update_Type, @Complete_Indicator, @Task_ID, @Time_Stamp)"
                        ' Values come from the instance fields, so a rejected structure value is
                        ' replaced by whatever the field held before.
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@Update_Summary_Code_1", UpdateSummaryCode1)
                        .Parameters.AddWithValue("@Update_Summary_Code_2", UpdateSummaryCode2)
                        .Parameters.AddWithValue("@Update_Summary_Code_3", UpdateSummaryCode3)
                        .Parameters.AddWithValue("@Update_Summary_Code_4", UpdateSummaryCode4)
                        .Parameters.AddWithValue("@Update_Summary_Code_5", UpdateSummaryCode5)
                        .Parameters.AddWithValue("@Update_Type", UpdateType)
                        ' The flag is stored as 1 or 0.
                        If CompleteIndicator = True Then
                            ' SQLite stores the bound 1 or 0 as an integer, which Load converts
                            ' back to a Boolean.
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        ' The current local time is stored. The TimeStamp field set above does not
                        ' reach the database.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    mySQLiteCommand = Nothing
                    mySQLiteConnection.Close()
                Catch ex As SQLite.SQLiteException
                    ' The SQLite error is shown with the Save caption and then logged. The method
                    ' then returns normally.
                    MessageBox.Show("Update Permit SC Information - " & ex.message, "Save 'Update Permit SC Information'")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(ex)

                Catch ex As Exception
                    Throw ex
                Finally
                    ' The SQLite connection closes here on every path.
                    mySQLiteConnection.Close()
                End Try
            Case Else
                ' The fields still hold the copied values, even though nothing was inserted.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' This inserts on the caller's transaction and connection. The commit, rollback and close are
    ''' left to the caller.
    ''' </summary>
    <CLSCompliantAttribute(False)> Public Sub Save(ByVal tr As MySqlTransaction, ByVal sUpdatePermitSCInformation As structUpdatePermitSCInformation) Implements IUpdatePermitSCInformation.Save
        Dim myCommand As New MySqlCommand

        ' Each value passes through its setter before the insert, so length rules apply on the
        ' transaction path too.
        JobNumber = sUpdatePermitSCInformation.JobNumber
        ' Like the self-connecting Save, a rejected value leaves the field's earlier value in
        ' place for the insert.
        CRNumber = sUpdatePermitSCInformation.CRNumber
        UserID = sUpdatePermitSCInformation.UserID
        SequenceNumber = sUpdatePermitSCInformation.SequenceNumber
        UpdateSummaryCode1 = sUpdatePermitSCInformation.UpdateSummaryCode1
        UpdateSummaryCode2 = sUpdatePermitSCInformation.UpdateSummaryCode2
        UpdateSummaryCode3 = sUpdatePermitSCInformation.UpdateSummaryCode3
        UpdateSummaryCode4 = sUpdatePermitSCInformation.UpdateSummaryCode4
        UpdateSummaryCode5 = sUpdatePermitSCInformation.UpdateSummaryCode5
        UpdateType = sUpdatePermitSCInformation.UpdateType
        CompleteIndicator = sUpdatePermitSCInformation.CompleteIndicator
        TaskID = sUpdatePermitSCInformation.TaskID
        TimeStamp = sUpdatePermitSCInformation.TimeStamp

        Try
            With myCommand
                .Connection = tr.Connection
                .Transaction = tr
                ' Same thirteen-column insert as the self-connecting MySQL path, run on tr's
                ' connection.
                .CommandText = "INSERT INTO TTEC_TED_UPDATE_PERMIT_SC_INFORMATION ( Job_Number, CR_Number, User_ID, Sequence_Number, Update_Summary_Code_1, Update_Summary_Code_2, Update_Summary_Code_3, Update_Summary_Code_4, Update_Summary_Code_5, Update_Type, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Sequence_Number, ?Update_Summary_Code_1, ?Update_Summary_Code_2, ?Update_Summary_Code_3, ?Update_Summary_Code_4, ?Update_Summary_Code_5, ?Update_Type, ?Complete_Indicator, ?Task_ID, ?Time_Stamp)"
                .Parameters.Add("?Job_Number", JobNumber)
                .Parameters.Add("?CR_Number", CRNumber)
                .Parameters.Add("?User_ID", UserID)
                .Parameters.Add("?Sequence_Number", SequenceNumber)
                .Parameters.Add("?Update_Summary_Code_1", UpdateSummaryCode1)
                .Parameters.Add("?Update_Summary_Code_2", UpdateSummaryCode2)
                .Parameters.Add("?Update_Summary_Code_3", UpdateSummaryCode3)
                .Parameters.Add("?Update_Summary_Code_4", UpdateSummaryCode4)
                .Parameters.Add("?Update_Summary_Code_5", UpdateSummaryCode5)
                .Parameters.Add("?Update_Type", UpdateType)
                If CompleteIndicator = True Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                ' The time stamp comes from the clock at insert time, not from the structure.
                .Parameters.Add("?Time_Stamp", Date.Now)
                ' The insert becomes visible to other sessions only when the caller commits tr.
                ' Until then, a later Load on the same tr already sees it.
                .ExecuteNonQuery()
            End With
            myCommand = Nothing
        Catch ex As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ' A failed insert leaves tr active and is only logged. The caller may then commit the
            ' rest of its work without this row.
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' This is the SqlTransaction insert. A SqlException is reported without rolling back tr.
    ''' </summary>
    <CLSCompliantAttribute(False)> Public Sub Save(ByVal tr As SqlTransaction, ByVal sUpdatePermitSCInformation As structUpdatePermitSCInformation) Implements IUpdatePermitSCInformation.Save
        Dim mySqlCommand As New SqlCommand

        ' The setters validate each value. Failures go to mobjBusErr and do not stop the insert.
        JobNumber = sUpdatePermitSCInformation.JobNumber
        ' Each property assignment validates and may record an entry in mobjBusErr before the
        ' insert below.
        CRNumber = sUpdatePermitSCInformation.CRNumber
        UserID = sUpdatePermitSCInformation.UserID
        SequenceNumber = sUpdatePermitSCInformation.SequenceNumber
        UpdateSummaryCode1 = sUpdatePermitSCInformation.UpdateSummaryCode1
        UpdateSummaryCode2 = sUpdatePermitSCInformation.UpdateSummaryCode2
        UpdateSummaryCode3 = sUpdatePermitSCInformation.UpdateSummaryCode3
        UpdateSummaryCode4 = sUpdatePermitSCInformation.UpdateSummaryCode4
        UpdateSummaryCode5 = sUpdatePermitSCInformation.UpdateSummaryCode5
        UpdateType = sUpdatePermitSCInformation.UpdateType
        CompleteIndicator = sUpdatePermitSCInformation.CompleteIndicator
        TaskID = sUpdatePermitSCInformation.TaskID
        TimeStamp = sUpdatePermitSCInformation.TimeStamp

        Try
            With mySqlCommand
                .Connection = tr.Connection
                ' The command is bound to tr, so the insert is undone if the caller later rolls
                ' back.
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_UPDATE_PERMIT_SC_INFORMATION ( Job_Number, CR_Number, User_ID, Sequence_Number, Update_Summary_Code_1, Update_Summary_Code_2, Update_Summary_Code_3, Update_Summary_Code_4, Update_Summary_Code_5, Update_Type, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( @Job_Number, @CR_Number, @User_ID, @Sequence_Number, @Update_Summary_Code_1, @Update_Summary_Code_2, @Update_Summary_Code_3, @Update_Summary_Code_4, @Update_Summary_Code_5, @Update_Type, @Complete_Indicator, @Task_ID, @Time_Stamp)"
                ' A key left Nothing by a rejected setter on a fresh instance is sent as a
                ' parameter with no value, which SqlClient reports as not supplied.
                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@Update_Summary_Code_1", UpdateSummaryCode1)
                .Parameters.AddWithValue("@Update_Summary_Code_2", UpdateSummaryCode2)
                .Parameters.AddWithValue("@Update_Summary_Code_3", UpdateSummaryCode3)
                .Parameters.AddWithValue("@Update_Summary_Code_4", UpdateSummaryCode4)
                .Parameters.AddWithValue("@Update_Summary_Code_5", UpdateSummaryCode5)
                .Parameters.AddWithValue("@Update_Type", UpdateType)
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                ' Date.Now is stored here as well, so two saves of the same structure get
                ' different time stamps.
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .ExecuteNonQuery()
            End With
            mySqlCommand = Nothing
        Catch ex As SqlException
            mstrErrorMessage = ""
            ' The shared message field is refilled for this failure before the box is shown.
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())

            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Update Permit SC Information - Database SQL General Error.  Error has been logged.", "Save 'Update Permit SC Information'")
            Else
                MessageBox.Show("Update Permit SC Information - " & mstrErrorMessage, "Save 'Update Permit SC Information'")
            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ' After logging, the method returns and tr stays active, with the caller unaware of
            ' the failed insert.
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' This is the SQLite insert on the caller's transaction, with the commit left to the caller.
    ''' </summary>
    <CLSCompliantAttribute(False)> Public Sub Save(ByVal tr As SQLite.SQLiteTransaction, ByVal sUpdatePermitSCInformation As structUpdatePermitSCInformation) Implements IUpdatePermitSCInformation.Save
        Dim mySQLiteCommand As New SQLite.SQLiteCommand

        ' The values are validated through the setters. The insert still runs when one is
        ' rejected.
        JobNumber = sUpdatePermitSCInformation.JobNumber
        ' The setters validate into the shared fields even on the SQLite transaction path.
        CRNumber = sUpdatePermitSCInformation.CRNumber
        UserID = sUpdatePermitSCInformation.UserID
        SequenceNumber = sUpdatePermitSCInformation.SequenceNumber
        UpdateSummaryCode1 = sUpdatePermitSCInformation.UpdateSummaryCode1
        UpdateSummaryCode2 = sUpdatePermitSCInformation.UpdateSummaryCode2
        UpdateSummaryCode3 = sUpdatePermitSCInformation.UpdateSummaryCode3
        UpdateSummaryCode4 = sUpdatePermitSCInformation.UpdateSummaryCode4
        UpdateSummaryCode5 = sUpdatePermitSCInformation.UpdateSummaryCode5
        UpdateType = sUpdatePermitSCInformation.UpdateType
        CompleteIndicator = sUpdatePermitSCInformation.CompleteIndicator
        TaskID = sUpdatePermitSCInformation.TaskID
        TimeStamp = sUpdatePermitSCInformation.TimeStamp

        Try
            With mySQLiteCommand
                .Connection = tr.Connection
                ' The command joins the caller's SQLite transaction, so the insert is permanent
                ' only after the caller commits.
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_UPDATE_PERMIT_SC_INFORMATION ( Job_Number, CR_Number, User_ID, Sequence_Number, Update_Summary_Code_1, Update_Summary_Code_2, Update_Summary_Code_3, Update_Summary_Code_4, Update_Summary_Code_5, Update_Type, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( @Job_Number, @CR_Number, @User_ID, @Sequence_Number, @Update_Summary_Code_1, @Update_Summary_Code_2, @Update_Summary_Code_3, @Update_Summary_Code_4, @Update_Summary_Code_5, @Update_Type, @Complete_Indicator, @Task_ID, @Time_Stamp)"
                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@Update_Summary_Code_1", UpdateSummaryCode1)
                .Parameters.AddWithValue("@Update_Summary_Code_2", UpdateSummaryCode2)
                .Parameters.AddWithValue("@Update_Summary_Code_3", UpdateSummaryCode3)
                .Parameters.AddWithValue("@Update_Summary_Code_4", UpdateSummaryCode4)
                .Parameters.AddWithValue("@Update_Summary_Code_5", UpdateSummaryCode5)
                .Parameters.AddWithValue("@Update_Type", UpdateType)
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                ' The inserted time stamp is the time of this call.
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                ' Without a CommandTimeout, the SQLite provider's default wait applies on this
                ' transaction path.
                .ExecuteNonQuery()
            End With
            mySQLiteCommand = Nothing
        Catch ex As SQLite.SQLiteException
            MessageBox.Show("Update Permit SC Information - " & ex.message, "Save 'Update Permit SC Information'")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ' The SQLite error is logged after the box, and tr is left for the caller.
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' This inserts the added rows of Tables(0) in its own transaction. strErrorMessage is always
    ''' reset first and then receives either the no-changes text or the exception message. The ByRef
    ''' key arguments are read and never changed.
    ''' </summary>
    Public Function SaveRecords(ByVal dsUpdatePermitSCInformation As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements IUpdatePermitSCInformation.SaveRecords
        Dim strDB As String = CalnoRixRegReader.getDatabaseType()
        ' Worked example: three added rows inserted without error make Update return 3, the count
        ' becomes 3 and the method returns True. If the third row raises, the catch resets the
        ' count to 0 and rolls back the two earlier inserts.
        Dim intCounter As Integer = 0

        Select Case strDB
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim myCommand As New MySqlCommand
                Dim myConnection As New MySqlConnection(strConn)
                ' Declared before the Try so that the catches can reach it.
                Dim myTransaction As MySqlTransaction = Nothing
                Dim myDataAdapter As MySqlDataAdapter
                Dim myCommandBuilder As MySqlCommandBuilder

                ' Each of the three provider branches clears the message first, so a successful
                ' save hands back an empty string.
                strErrorMessage = ""

                ' GetChanges returns a copy that holds only the changed rows, or Nothing when
                ' there are none. The parameter is ByVal, so the copy replaces it only inside this
                ' method. The caller's DataSet keeps its rows marked as changed even after a
                ' successful save.
                dsUpdatePermitSCInformation = dsUpdatePermitSCInformation.GetChanges
                If dsUpdatePermitSCInformation Is Nothing Then
                    ' This text is the only way a caller can tell an unchanged DataSet from a
                    ' failed save, since both return False.
                    strErrorMessage = "No changes were contained in the DataSet."
                Else
                    Try
                        ' The connection is opened only after GetChanges found something, so an
                        ' unchanged DataSet never touches the database.
                        myConnection.Open()
                        With myCommand
                            .Connection = myConnection
                            .CommandTimeout = 120
                            ' The Job_Number, CR_Number and User_ID filter only shapes the schema
                            ' query the builder reads. Each added row is inserted with the key
                            ' values it carries, whatever they are.
                            .CommandText = "SELECT * FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                            .Parameters.Add("?Job_Number", strJobNumber)
                            .Parameters.Add("?CR_Number", strCRNumber)
                            .Parameters.Add("?User_ID", strUserID)
                        End With
                        ' The adapter's select command is myCommand, which the command builder
                        ' reads to learn the table's columns.
                        myDataAdapter = New MySqlDataAdapter(myCommand)
                        ' The builder is never referenced again, but creating it attaches it to
                        ' the adapter, and that attachment is what gives Update an INSERT command
                        ' to run for each added row.
                        myCommandBuilder = New MySqlCommandBuilder(myDataAdapter)
                        ' The transaction begins after the builder is created but before any row
                        ' is sent. If a row fails part way, none of the batch is committed.
                        myTransaction = myConnection.BeginTransaction
                        ' The select command must carry the transaction before Update runs. The
                        ' command builder reads the schema through this command and copies its
                        ' connection and transaction into the INSERT it generates during Update.
                        ' Without it, SqlClient refuses a command on a connection with an open
                        ' transaction.
                        myCommand.Transaction = myTransaction

                        ' Only rows in the Added state are sent. Modified or deleted rows in the
                        ' changes copy are ignored, so a DataSet with only edits inserts nothing
                        ' and returns False with an empty strErrorMessage.
                        intCounter += myDataAdapter.Update(dsUpdatePermitSCInformation.Tables(0).Select("", "", DataViewRowState.Added))

                        ' The commit happens only when no row in the copy carries an error.
                        ' Otherwise everything sent is undone and the count is cleared, so the
                        ' method returns False.
                        If Not dsUpdatePermitSCInformation.HasErrors Then
                            ' Commit makes all inserted rows of the batch permanent at once.
                            myTransaction.Commit()
                        Else
                            myTransaction.Rollback()
                            ' A rolled-back batch reports no rows, so the method returns False
                            ' even though Update had counted some.
                            intCounter = 0
                        End If
                    Catch ex As MySqlException
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                            CalnoRixExceptionEvent.LogNoPrompt(ex)
                        End If
                        ' Logging happens before the rollback, so the log entry is written while
                        ' the transaction is still open.
                        TradEConnectDC.ErrorDatabase.LogException(ex)

                        ' The count is cleared before the rollback so the method reports False
                        ' even when some rows had been inserted before the failure.
                        intCounter = 0
                        ' When the error came from Open, BeginTransaction was never reached and
                        ' this test skips the rollback.
                        If myTransaction IsNot Nothing Then myTransaction.Rollback()
                        ' The caller receives the raw exception text, not the mapped message shown
                        ' in the box.
                        strErrorMessage = ex.Message
                    Catch ex As Exception
                        ' Exceptions that are not MySqlException are neither logged nor shown. The
                        ' caller learns of them only through strErrorMessage and the False result.
                        intCounter = 0
                        If myTransaction IsNot Nothing Then myTransaction.Rollback()
                        strErrorMessage = ex.Message
                    Finally
                        ' Finally closes the connection on every path, after a commit, a rollback
                        ' or an exception.
                        myConnection.Close()
                    End Try
                End If

            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim mySqlCommand As New SqlCommand
                Dim mySqlConnection As New SqlConnection(strConn)
                Dim mySqlTransaction As SqlTransaction = Nothing
                Dim mySqlDataAdapter As SqlDataAdapter
                Dim mySqlCommandBuilder As SqlCommandBuilder

                ' Cleared again in this branch before any work, so a success returns an empty
                ' message.
                strErrorMessage = ""

                ' The DataSet is narrowed to its changes copy. Rows accepted by Update are
                ' accepted in the copy only, never in the caller's DataSet.
                dsUpdatePermitSCInformation = dsUpdatePermitSCInformation.GetChanges
                If dsUpdatePermitSCInformation Is Nothing Then
                    ' The no-changes path returns before any connection or transaction is created.
                    strErrorMessage = "No changes were contained in the DataSet."
                Else
                    Try
                        mySqlConnection.Open()
                        With mySqlCommand
                            .Connection = mySqlConnection
                            .CommandTimeout = 120
                            ' The builder reads column names and types through this query. The
                            ' filter does not restrict which rows can be inserted.
                            .CommandText = "SELECT * FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                            ' The key arguments only shape the builder's schema query. The
                            ' inserted rows take their key values from the DataSet.
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End With
                        mySqlDataAdapter = New SqlDataAdapter(mySqlCommand)
                        ' Creating the builder is enough. SqlCommandBuilder reads the schema
                        ' through the select command when Update first needs an INSERT.
                        mySqlCommandBuilder = New SqlCommandBuilder(mySqlDataAdapter)
                        mySqlTransaction = mySqlConnection.BeginTransaction
                        ' Assigned after BeginTransaction and before Update, so the schema query
                        ' and the generated INSERT both run inside this transaction.
                        mySqlCommand.Transaction = mySqlTransaction

                        ' Only added rows are inserted. Other row states in the copy are skipped.
                        intCounter += mySqlDataAdapter.Update(dsUpdatePermitSCInformation.Tables(0).Select("", "", DataViewRowState.Added))
                        ' ContinueUpdateOnError keeps its default of False, so a row that fails
                        ' inside Update raises and goes to a catch. This test runs only after
                        ' Update has finished.
                        If Not dsUpdatePermitSCInformation.HasErrors Then
                            mySqlTransaction.Commit()
                        Else
                            mySqlTransaction.Rollback()
                            intCounter = 0
                        End If
                    Catch ex As SqlException
                        mstrErrorMessage = ""
                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())

                        If Len(mstrErrorMessage.Trim) = 0 Then
                            ' The box is shown before the rollback below, so the transaction stays
                            ' open until the user dismisses it.
                            MessageBox.Show("Update Permit SC Information - Database SQL General Error.  Error has been logged.", "Save 'Update Permit SC Information'")
                        Else
                            MessageBox.Show("Update Permit SC Information - " & mstrErrorMessage, "Save 'Update Permit SC Information'")
                        End If

                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                            CalnoRixExceptionEvent.LogNoPrompt(ex)
                        End If
                        TradEConnectDC.ErrorDatabase.LogException(ex)
                        ' Clearing the count ensures a False return, even when some inserts had
                        ' succeeded before the error.
                        intCounter = 0
                        If mySqlTransaction IsNot Nothing Then mySqlTransaction.Rollback()
                        ' strErrorMessage gets ex.Message. The message box above may show the
                        ' CalnoRixError text instead, so the two can differ.
                        strErrorMessage = ex.Message
                    Catch ex As Exception
                        ' A non-SQL exception is rolled back and reported through strErrorMessage
                        ' only, with no box or log entry.
                        intCounter = 0
                        If mySqlTransaction IsNot Nothing Then mySqlTransaction.Rollback()
                        strErrorMessage = ex.Message
                    Finally
                        ' Closing the SQL Server connection also ends any transaction still open
                        ' on it.
                        mySqlConnection.Close()
                    End Try
                End If
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim mySQLiteCommand As New SQLite.SQLiteCommand
                Dim mySQLiteConnection As New SQLite.SQLiteConnection(strConn)
                Dim mySQLiteTransaction As SQLite.SQLiteTransaction = Nothing
                Dim mySQLiteDataAdapter As SQLite.SQLiteDataAdapter
                Dim mySQLiteCommandBuilder As SQLite.SQLiteCommandBuilder

                ' The SQLite branch clears the message the same way before checking for changes.
                strErrorMessage = ""

                ' GetChanges yields Nothing when nothing changed. That path sets the message,
                ' never opens the connection, and returns False.
                dsUpdatePermitSCInformation = dsUpdatePermitSCInformation.GetChanges
                If dsUpdatePermitSCInformation Is Nothing Then
                    strErrorMessage = "No changes were contained in the DataSet."
                Else
                    Try
                        ' SQLite opens its database only once there is a changes copy to insert.
                        mySQLiteConnection.Open()
                        With mySQLiteCommand
                            .Connection = mySQLiteConnection
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End With
                        mySQLiteDataAdapter = New SQLite.SQLiteDataAdapter(mySQLiteCommand)
                        ' The SQLite command builder derives its INSERT from the schema returned
                        ' by the select command.
                        mySQLiteCommandBuilder = New SQLite.SQLiteCommandBuilder(mySQLiteDataAdapter)
                        mySQLiteTransaction = mySQLiteConnection.BeginTransaction
                        ' The builder's generated command takes its transaction from this select
                        ' command, so this assignment must come before Update.
                        mySQLiteCommand.Transaction = mySQLiteTransaction

                        ' Only added rows go to the database. Edits and deletions in the DataSet
                        ' are not applied by this method.
                        intCounter += mySQLiteDataAdapter.Update(dsUpdatePermitSCInformation.Tables(0).Select("", "", DataViewRowState.Added))
                        If Not dsUpdatePermitSCInformation.HasErrors Then
                            ' All SQLite inserts of the batch are committed together.
                            mySQLiteTransaction.Commit()
                        Else
                            mySQLiteTransaction.Rollback()
                            intCounter = 0
                        End If
                    Catch ex As SQLite.SQLiteException
                        ' The box is shown before the rollback, so the SQLite transaction stays
                        ' open while it is displayed.
                        MessageBox.Show("Update Permit SC Information - " & ex.message, "Save 'Update Permit SC Information'")
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                            CalnoRixExceptionEvent.LogNoPrompt(ex)
                        End If
                        TradEConnectDC.ErrorDatabase.LogException(ex)
                        intCounter = 0
                        If mySQLiteTransaction IsNot Nothing Then mySQLiteTransaction.Rollback()
                        ' The caller gets the SQLite exception text, the same text the box just
                        ' showed.
                        strErrorMessage = ex.Message
                    Catch ex As Exception
                        intCounter = 0
                        If mySQLiteTransaction IsNot Nothing Then mySQLiteTransaction.Rollback()
                        strErrorMessage = ex.Message
                    Finally
                        ' The SQLite connection is closed once the batch is committed, rolled back
                        ' or abandoned.
                        mySQLiteConnection.Close()
                    End Try
                End If

            Case Else
                ' This branch leaves strErrorMessage as the caller passed it and returns False,
                ' since the count is still 0.
                MessageBox.Show("Please check configuration.")
        End Select

        ' True means at least one row was written and committed. Zero rows, no changes, a row
        ' error or an exception all give False.
        Return intCounter > 0

    End Function

    ''' <summary>
    ''' This inserts the added rows on the caller's transaction and never commits. On success the
    ''' caller commits tr. On any failure this method rolls tr back itself, and that also undoes
    ''' everything the caller did earlier on tr. When the DataSet holds no changes, tr is left
    ''' untouched, strErrorMessage is set and False is returned.
    ''' </summary>
    <CLSCompliantAttribute(False)> Public Function SaveRecords(ByVal tr As MySqlTransaction, ByVal dsUpdatePermitSCInformation As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements IUpdatePermitSCInformation.SaveRecords
        Dim myCommand As New MySqlCommand
        Dim myDataAdapter As MySqlDataAdapter
        Dim myCommandBuilder As MySqlCommandBuilder

        ' Counts rows sent on tr. The method returns True only when the count is above 0.
        Dim intReturnValue As Integer = 0
        strErrorMessage = ""
        dsUpdatePermitSCInformation = dsUpdatePermitSCInformation.GetChanges
        If dsUpdatePermitSCInformation Is Nothing Then
            strErrorMessage = "No changes were contained in the DataSet."
        Else
            Try
                With myCommand
                    ' Both the schema query and the generated INSERT run on tr's connection,
                    ' within tr.
                    .Connection = tr.Connection
                    .Transaction = tr
                    ' The key arguments shape only the builder's schema query. Each added row
                    ' carries its own key values.
                    .CommandText = "SELECT * FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                End With
                myDataAdapter = New MySqlDataAdapter(myCommand)
                ' Attaching the builder gives the adapter an INSERT built from the table's schema.
                myCommandBuilder = New MySqlCommandBuilder(myDataAdapter)
                ' Only added rows are sent. If the DataSet holds only edits, this returns False
                ' with an empty message and leaves tr active.
                intReturnValue += myDataAdapter.Update(dsUpdatePermitSCInformation.Tables(0).Select("", "", DataViewRowState.Added))

                ' This is reached only when Update finished without raising. On success the
                ' inserts stay uncommitted until the caller commits tr.
                If dsUpdatePermitSCInformation.HasErrors Then
                    ' A row error rolls back the caller's whole transaction, not just these
                    ' inserts. After False is returned this way, tr is finished, and committing or
                    ' rolling it back again raises an exception.
                    tr.Rollback()
                    intReturnValue = 0
                End If
            Catch ex As MySqlException
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ' Logging comes first, then the count is cleared and tr is rolled back.
                TradEConnectDC.ErrorDatabase.LogException(ex)

                intReturnValue = 0
                ' The caller's transaction is ended here. The caller must not use tr again after
                ' False unless strErrorMessage reports that there were no changes.
                tr.Rollback()
                strErrorMessage = ex.Message
            Catch ex As Exception
                intReturnValue = 0
                ' A non-provider exception ends tr in the same way, without logging or a box.
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        End If
        ' True means rows were sent on tr. They still depend on the caller's commit.
        Return intReturnValue > 0
    End Function

    ''' <summary>
    ''' This is the SqlTransaction counterpart of the MySQL overload. It does not commit, it rolls
    ''' tr back on any failure, and on success it leaves the commit to the caller.
    ''' </summary>
    <CLSCompliantAttribute(False)> Public Function SaveRecords(ByVal tr As SqlTransaction, ByVal dsUpdatePermitSCInformation As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements IUpdatePermitSCInformation.SaveRecords
        Dim mySqlCommand As New SqlCommand
        Dim mySqlDataAdapter As SqlDataAdapter
        Dim mySqlCommandBuilder As SqlCommandBuilder

        Dim intReturnValue As Integer = 0
        strErrorMessage = ""
        ' The no-changes check comes first, so tr is not used when nothing has changed.
        dsUpdatePermitSCInformation = dsUpdatePermitSCInformation.GetChanges
        If dsUpdatePermitSCInformation Is Nothing Then
            strErrorMessage = "No changes were contained in the DataSet."
        Else
            Try
                With mySqlCommand
                    .Connection = tr.Connection
                    ' Taking Transaction from tr lets SqlClient accept the schema query on a
                    ' connection with an open transaction.
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                mySqlDataAdapter = New SqlDataAdapter(mySqlCommand)
                mySqlCommandBuilder = New SqlCommandBuilder(mySqlDataAdapter)
                ' Added rows are inserted through tr. An error on any of them raises, and the
                ' catch below ends tr.
                intReturnValue += mySqlDataAdapter.Update(dsUpdatePermitSCInformation.Tables(0).Select("", "", DataViewRowState.Added))

                If dsUpdatePermitSCInformation.HasErrors Then
                    ' Rolling back here ends tr for the caller as well. Work done on it before
                    ' this call is lost.
                    tr.Rollback()
                    intReturnValue = 0
                End If
            Catch ex As SqlException
                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())

                If Len(mstrErrorMessage.Trim) = 0 Then
                    ' The box appears while tr is still active, before the rollback below.
                    MessageBox.Show("Update Permit SC Information - Database SQL General Error.  Error has been logged.", "Save 'Update Permit SC Information'")
                Else
                    MessageBox.Show("Update Permit SC Information - " & mstrErrorMessage, "Save 'Update Permit SC Information'")
                End If

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)

                intReturnValue = 0
                ' After this rollback tr's Connection becomes Nothing, which a caller can test
                ' before using tr again.
                tr.Rollback()
                strErrorMessage = ex.Message
            Catch ex As Exception
                intReturnValue = 0
                ' Any other exception is also reported only through strErrorMessage, and tr ends
                ' here too.
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        End If
        ' A True result leaves tr open with the inserts pending, ready for the caller's commit.
        Return intReturnValue > 0
    End Function

    ''' <summary>
    ''' This is the SQLite counterpart. It uses the caller's transaction and connection, does not
    ''' commit, and rolls tr back on any failure or row error.
    ''' </summary>
    <CLSCompliantAttribute(False)> Public Function SaveRecords(ByVal tr As SQLite.SQLiteTransaction, ByVal dsUpdatePermitSCInformation As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements IUpdatePermitSCInformation.SaveRecords
        Dim mySQLiteCommand As New SQLite.SQLiteCommand
        Dim mySQLiteDataAdapter As SQLite.SQLiteDataAdapter
        Dim mySQLiteCommandBuilder As SQLite.SQLiteCommandBuilder

        Dim intReturnValue As Integer = 0
        strErrorMessage = ""
        ' GetChanges yields Nothing for an unchanged DataSet, and then tr is returned untouched.
        dsUpdatePermitSCInformation = dsUpdatePermitSCInformation.GetChanges
        If dsUpdatePermitSCInformation Is Nothing Then
            strErrorMessage = "No changes were contained in the DataSet."
        Else
            Try
                With mySQLiteCommand
                    .Connection = tr.Connection
                    ' The builder's schema query joins the caller's SQLite transaction.
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                mySQLiteDataAdapter = New SQLite.SQLiteDataAdapter(mySQLiteCommand)
                ' Creating the builder supplies the INSERT that Update runs for each added row.
                mySQLiteCommandBuilder = New SQLite.SQLiteCommandBuilder(mySQLiteDataAdapter)
                ' Only added rows are sent. Edits in the DataSet are ignored by this method.
                intReturnValue += mySQLiteDataAdapter.Update(dsUpdatePermitSCInformation.Tables(0).Select("", "", DataViewRowState.Added))

                If dsUpdatePermitSCInformation.HasErrors Then
                    ' A row error undoes the whole caller transaction, not only the rows sent
                    ' here.
                    tr.Rollback()
                    intReturnValue = 0
                End If
            Catch ex As SQLite.SQLiteException
                ' The box is shown while tr is still open, before it is rolled back below.
                MessageBox.Show("Update Permit SC Information - " & ex.message, "Save 'Update Permit SC Information'")

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)

                intReturnValue = 0
                ' The caller's transaction ends here, together with any earlier work done on it.
                tr.Rollback()
                strErrorMessage = ex.Message
            Catch ex As Exception
                intReturnValue = 0
                ' Non-SQLite exceptions also end tr, without logging.
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        End If
        ' On True the SQLite inserts are pending in tr until the caller commits.
        Return intReturnValue > 0
    End Function

    ''' <summary>
    ''' This updates one row on a new connection. Zero matching rows is not an error and nothing is
    ''' inserted in its place. Database errors are shown and logged, not rethrown.
    ''' </summary>
    Public Sub Update(ByVal sUpdatePermitSCInformation As structUpdatePermitSCInformation, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer) Implements IUpdatePermitSCInformation.Update
        Dim strDB As String = CalnoRixRegReader.getDatabaseType()

        ' Copying through the setters length-checks the new values. The four key fields are
        ' checked too but play no part in the WHERE clause.
        JobNumber = sUpdatePermitSCInformation.JobNumber
        ' Each key value from the structure is length-checked into its field, though only the
        ' arguments locate the row.
        CRNumber = sUpdatePermitSCInformation.CRNumber
        UserID = sUpdatePermitSCInformation.UserID
        ' A sequence with more than five digits is recorded as an error here. The row is still
        ' matched by intSequenceNumber.
        SequenceNumber = sUpdatePermitSCInformation.SequenceNumber
        UpdateSummaryCode1 = sUpdatePermitSCInformation.UpdateSummaryCode1
        UpdateSummaryCode2 = sUpdatePermitSCInformation.UpdateSummaryCode2
        UpdateSummaryCode3 = sUpdatePermitSCInformation.UpdateSummaryCode3
        UpdateSummaryCode4 = sUpdatePermitSCInformation.UpdateSummaryCode4
        UpdateSummaryCode5 = sUpdatePermitSCInformation.UpdateSummaryCode5
        UpdateType = sUpdatePermitSCInformation.UpdateType
        CompleteIndicator = sUpdatePermitSCInformation.CompleteIndicator
        TaskID = sUpdatePermitSCInformation.TaskID
        TimeStamp = sUpdatePermitSCInformation.TimeStamp

        Select Case strDB
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDB, "")
                ' A new connection means this update commits on its own when the statement
                ' completes.
                Dim myConnection As New MySqlConnection(strConn)
                Dim myCommand As New MySqlCommand

                Try
                    ' A refused MySQL connection is logged and swallowed like a failed update.
                    myConnection.Open()
                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' The WHERE clause is bound to the strJobNumber, strCRNumber, strUserID
                        ' and intSequenceNumber arguments, not to the key fields copied from the
                        ' structure above. The row is found by the arguments, and this statement
                        ' never changes the four key columns.
                        .CommandText = "UPDATE TTEC_TED_UPDATE_PERMIT_SC_INFORMATION SET Update_Summary_Code_1 = ?Update_Summary_Code_1, Update_Summary_Code_2 = ?Update_Summary_Code_2, Update_Summary_Code_3 = ?Update_Summary_Code_3, Update_Summary_Code_4 = ?Update_Summary_Code_4, Update_Summary_Code_5 = ?Update_Summary_Code_5, Update_Type = ?Update_Type, Complete_Indicator = ?Complete_Indicator, Task_ID = ?Task_ID, Time_Stamp = ?Time_Stamp WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
                        ' Parameters bind by name, so the SET values can be added before the key
                        ' values. The key values come from the ByRef arguments.
                        .Parameters.Add("?Update_Summary_Code_1", UpdateSummaryCode1)
                        .Parameters.Add("?Update_Summary_Code_2", UpdateSummaryCode2)
                        .Parameters.Add("?Update_Summary_Code_3", UpdateSummaryCode3)
                        .Parameters.Add("?Update_Summary_Code_4", UpdateSummaryCode4)
                        .Parameters.Add("?Update_Summary_Code_5", UpdateSummaryCode5)
                        .Parameters.Add("?Update_Type", UpdateType)
                        ' The flag is stored as 1 or 0 on update as well as insert.
                        If CompleteIndicator = True Then
                            ' Worked example: a False flag binds 0 here, and Load later reads that
                            ' 0 back as False.
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)
                        ' An update also replaces Time_Stamp with the current time, so the column
                        ' records the last write, not the creation.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        ' The key arguments are ByRef but only read, so the caller's variables are
                        ' unchanged after the call.
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With
                    myCommand = Nothing
                    myConnection.Close()
                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' Logged only. The MySQL path shows no box, and the method returns as if the
                    ' row were updated.
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    ' The connection closes after the update, the logged error or the rethrow.
                    myConnection.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim mySqlConnection As New SqlConnection(strConn)
                Dim mySqlCommand As New SqlCommand

                Try
                    mySqlConnection.Open()
                    With mySqlCommand
                        .Connection = mySqlConnection
                        .CommandTimeout = 120
                        ' As on the MySQL path, the row is matched by the ByRef key arguments and
                        ' not by the structure's key fields. Only the nine columns in SET are
                        ' rewritten.
                        .CommandText = "UPDATE TTEC_TED_UPDATE_PERMIT_SC_INFORMATION SET Update_Summary_Code_1 = @Update_Summary_Code_1, Update_Summary_Code_2 = @Update_Summary_Code_2, Update_Summary_Code_3 = @Update_Summary_Code_3, Update_Summary_Code_4 = @Update_Summary_Code_4, Update_Summary_Code_5 = @Update_Summary_Code_5, Update_Type = @Update_Type, Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, Time_Stamp = @Time_Stamp WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                        ' The SQL Server UPDATE sets the same nine columns and binds them with
                        ' AddWithValue.
                        .Parameters.AddWithValue("@Update_Summary_Code_1", UpdateSummaryCode1)
                        .Parameters.AddWithValue("@Update_Summary_Code_2", UpdateSummaryCode2)
                        .Parameters.AddWithValue("@Update_Summary_Code_3", UpdateSummaryCode3)
                        .Parameters.AddWithValue("@Update_Summary_Code_4", UpdateSummaryCode4)
                        .Parameters.AddWithValue("@Update_Summary_Code_5", UpdateSummaryCode5)
                        .Parameters.AddWithValue("@Update_Type", UpdateType)
                        If CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        ' The time stamp is refreshed to Date.Now on every update.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        ' The WHERE values here come from the arguments, not from the fields the
                        ' setters just filled.
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With
                    mySqlCommand = Nothing
                    mySqlConnection.Close()

                Catch ex As SqlException
                    mstrErrorMessage = ""
                    ' The error number selects the text, and blank text falls back to the general
                    ' message.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' The Update caption uses single quotes around the title.
                        MessageBox.Show("Update Permit SC Information - Database SQL General Error.  Error has been logged.", "Update 'Update Permit SC Information'")
                    Else
                        MessageBox.Show("Update Permit SC Information - " & mstrErrorMessage, "Update 'Update Permit SC Information'")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    ' The SQL Server connection is closed whichever way the Try ended.
                    mySqlConnection.Close()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim mySQLiteConnection As New SQLite.SQLiteConnection(strConn)
                Dim mySQLiteCommand As New SQLite.SQLiteCommand

                Try
                    mySQLiteConnection.Open()
                    With mySQLiteCommand
                        .Connection = mySQLiteConnection
                        .CommandTimeout = 120
                        ' The row is located by the key arguments, not by the structure's key
                        ' fields. The key columns themselves are left as they are.
                        .CommandText = "UPDATE TTEC_TED_UPDATE_PERMIT_SC_INFORMATION SET Update_Summary_Code_1 = @Update_Summary_Code_1, Update_Summary_Code_2 = @Update_Summary_Code_2, Update_Summary_Code_3 = @Update_Summary_Code_3, Update_Summary_Code_4 = @Update_Summary_Code_4, Update_Summary_Code_5 = @Update_Summary_Code_5, Update_Type = @Update_Type, Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, Time_Stamp = @Time_Stamp WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                        ' Same SET list for SQLite, bound from the validated instance fields.
                        .Parameters.AddWithValue("@Update_Summary_Code_1", UpdateSummaryCode1)
                        .Parameters.AddWithValue("@Update_Summary_Code_2", UpdateSummaryCode2)
                        .Parameters.AddWithValue("@Update_Summary_Code_3", UpdateSummaryCode3)
                        .Parameters.AddWithValue("@Update_Summary_Code_4", UpdateSummaryCode4)
                        .Parameters.AddWithValue("@Update_Summary_Code_5", UpdateSummaryCode5)
                        .Parameters.AddWithValue("@Update_Type", UpdateType)
                        If CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        ' The current time replaces any stored time stamp.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        ' Key values are taken from the caller's arguments for the SQLite WHERE
                        ' clause too.
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With
                    mySQLiteCommand = Nothing
                    mySQLiteConnection.Close()

                Catch ex As SQLite.SQLiteException
                    ' The SQLite message appears under the Update caption, and the method then
                    ' returns normally.
                    MessageBox.Show("Update Permit SC Information - " & ex.message, "Update 'Update Permit SC Information'")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    ' The SQLite connection is closed on every path.
                    mySQLiteConnection.Close()
                End Try
            Case Else
                ' The instance fields still hold the structure's values after this message.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Same statement as the self-connecting Update, run on the caller's transaction with no
    ''' CommandTimeout. The change becomes permanent only if the caller commits tr.
    ''' </summary>
    <CLSCompliantAttribute(False)> Public Sub Update(ByVal tr As MySqlTransaction, ByVal sUpdatePermitSCInformation As structUpdatePermitSCInformation, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer) Implements IUpdatePermitSCInformation.Update
        Dim myCommand As New MySqlCommand

        ' The same setter validation runs here before the update on the caller's transaction.
        JobNumber = sUpdatePermitSCInformation.JobNumber
        CRNumber = sUpdatePermitSCInformation.CRNumber
        UserID = sUpdatePermitSCInformation.UserID
        SequenceNumber = sUpdatePermitSCInformation.SequenceNumber
        UpdateSummaryCode1 = sUpdatePermitSCInformation.UpdateSummaryCode1
        UpdateSummaryCode2 = sUpdatePermitSCInformation.UpdateSummaryCode2
        UpdateSummaryCode3 = sUpdatePermitSCInformation.UpdateSummaryCode3
        UpdateSummaryCode4 = sUpdatePermitSCInformation.UpdateSummaryCode4
        UpdateSummaryCode5 = sUpdatePermitSCInformation.UpdateSummaryCode5
        UpdateType = sUpdatePermitSCInformation.UpdateType
        CompleteIndicator = sUpdatePermitSCInformation.CompleteIndicator
        TaskID = sUpdatePermitSCInformation.TaskID
        TimeStamp = sUpdatePermitSCInformation.TimeStamp
        ' Validation above runs before the Try, so setter failures are recorded even if the
        ' command later fails.
        Try
            With myCommand
                .Connection = tr.Connection
                .Transaction = tr
                ' The match uses the key arguments, not the copied structure keys. If no row
                ' matches, nothing is updated and no error is raised.
                .CommandText = "UPDATE TTEC_TED_UPDATE_PERMIT_SC_INFORMATION SET Update_Summary_Code_1 = ?Update_Summary_Code_1, Update_Summary_Code_2 = ?Update_Summary_Code_2, Update_Summary_Code_3 = ?Update_Summary_Code_3, Update_Summary_Code_4 = ?Update_Summary_Code_4, Update_Summary_Code_5 = ?Update_Summary_Code_5, Update_Type = ?Update_Type, Complete_Indicator = ?Complete_Indicator, Task_ID = ?Task_ID, Time_Stamp = ?Time_Stamp WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
                ' The SET values come from the fields just filled by the setters, so a rejected
                ' code falls back to the field's earlier value.
                .Parameters.Add("?Update_Summary_Code_1", UpdateSummaryCode1)
                .Parameters.Add("?Update_Summary_Code_2", UpdateSummaryCode2)
                .Parameters.Add("?Update_Summary_Code_3", UpdateSummaryCode3)
                .Parameters.Add("?Update_Summary_Code_4", UpdateSummaryCode4)
                .Parameters.Add("?Update_Summary_Code_5", UpdateSummaryCode5)
                .Parameters.Add("?Update_Type", UpdateType)
                If CompleteIndicator = True Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                ' The time stamp is set to Date.Now on each update through the caller's
                ' transaction.
                .Parameters.Add("?Time_Stamp", Date.Now)
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
                ' No affected-row check follows, so the caller cannot learn from this method
                ' whether a row matched.
                .ExecuteNonQuery()
            End With
            myCommand = Nothing
        Catch ex As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ' A logged MySQL error leaves tr active and the row unchanged, and the caller receives
            ' no signal.
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' SqlTransaction form of Update. It binds the same values with @ names, and a SqlException
    ''' shows a message box while tr stays open.
    ''' </summary>
    <CLSCompliantAttribute(False)> Public Sub Update(ByVal tr As SqlTransaction, ByVal sUpdatePermitSCInformation As structUpdatePermitSCInformation, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer) Implements IUpdatePermitSCInformation.Update
        Dim mySqlCommand As New SqlCommand

        ' The values are checked through the property setters first.
        JobNumber = sUpdatePermitSCInformation.JobNumber
        CRNumber = sUpdatePermitSCInformation.CRNumber
        UserID = sUpdatePermitSCInformation.UserID
        SequenceNumber = sUpdatePermitSCInformation.SequenceNumber
        UpdateSummaryCode1 = sUpdatePermitSCInformation.UpdateSummaryCode1
        UpdateSummaryCode2 = sUpdatePermitSCInformation.UpdateSummaryCode2
        UpdateSummaryCode3 = sUpdatePermitSCInformation.UpdateSummaryCode3
        UpdateSummaryCode4 = sUpdatePermitSCInformation.UpdateSummaryCode4
        UpdateSummaryCode5 = sUpdatePermitSCInformation.UpdateSummaryCode5
        UpdateType = sUpdatePermitSCInformation.UpdateType
        CompleteIndicator = sUpdatePermitSCInformation.CompleteIndicator
        TaskID = sUpdatePermitSCInformation.TaskID
        TimeStamp = sUpdatePermitSCInformation.TimeStamp
        Try
            With mySqlCommand
                .Connection = tr.Connection
                ' The command carries tr, which SqlClient needs for a command on a connection with
                ' a pending transaction.
                .Transaction = tr
                ' The key arguments decide which row changes. The structure's JobNumber, CRNumber,
                ' UserID and SequenceNumber only pass through the setters and are not used in this
                ' statement.
                .CommandText = "UPDATE TTEC_TED_UPDATE_PERMIT_SC_INFORMATION SET Update_Summary_Code_1 = @Update_Summary_Code_1, Update_Summary_Code_2 = @Update_Summary_Code_2, Update_Summary_Code_3 = @Update_Summary_Code_3, Update_Summary_Code_4 = @Update_Summary_Code_4, Update_Summary_Code_5 = @Update_Summary_Code_5, Update_Type = @Update_Type, Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, Time_Stamp = @Time_Stamp WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                ' The validated fields supply the nine SET values, in the same way as on the
                ' self-connecting path.
                .Parameters.AddWithValue("@Update_Summary_Code_1", UpdateSummaryCode1)
                .Parameters.AddWithValue("@Update_Summary_Code_2", UpdateSummaryCode2)
                .Parameters.AddWithValue("@Update_Summary_Code_3", UpdateSummaryCode3)
                .Parameters.AddWithValue("@Update_Summary_Code_4", UpdateSummaryCode4)
                .Parameters.AddWithValue("@Update_Summary_Code_5", UpdateSummaryCode5)
                .Parameters.AddWithValue("@Update_Type", UpdateType)
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                ' The time stamp is rewritten with the current time.
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                ' The update holds its row locks until the caller ends tr.
                .ExecuteNonQuery()
            End With
            mySqlCommand = Nothing
        Catch ex As SqlException
            mstrErrorMessage = ""
            ' The shared message field is refilled before the box is shown.
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())

            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Update Permit SC Information - Database SQL General Error.  Error has been logged.", "Update 'Update Permit SC Information'")
            Else
                MessageBox.Show("Update Permit SC Information - " & mstrErrorMessage, "Update 'Update Permit SC Information'")
            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ' The error is logged and the method returns without touching tr.
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' SQLite form of Update. The Implements clause names update in lower case, which VB accepts
    ''' because identifiers are not case-sensitive.
    ''' </summary>
    <CLSCompliantAttribute(False)> Public Sub Update(ByVal tr As SQLite.SQLiteTransaction, ByVal sUpdatePermitSCInformation As structUpdatePermitSCInformation, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer) Implements IUpdatePermitSCInformation.update
        Dim mySQLiteCommand As New SQLite.SQLiteCommand
        ' The values are checked through the property setters first.
        JobNumber = sUpdatePermitSCInformation.JobNumber
        CRNumber = sUpdatePermitSCInformation.CRNumber
        UserID = sUpdatePermitSCInformation.UserID
        SequenceNumber = sUpdatePermitSCInformation.SequenceNumber
        UpdateSummaryCode1 = sUpdatePermitSCInformation.UpdateSummaryCode1
        UpdateSummaryCode2 = sUpdatePermitSCInformation.UpdateSummaryCode2
        UpdateSummaryCode3 = sUpdatePermitSCInformation.UpdateSummaryCode3
        UpdateSummaryCode4 = sUpdatePermitSCInformation.UpdateSummaryCode4
        UpdateSummaryCode5 = sUpdatePermitSCInformation.UpdateSummaryCode5
        UpdateType = sUpdatePermitSCInformation.UpdateType
        CompleteIndicator = sUpdatePermitSCInformation.CompleteIndicator
        TaskID = sUpdatePermitSCInformation.TaskID
        TimeStamp = sUpdatePermitSCInformation.TimeStamp

        Try
            With mySQLiteCommand
                .Connection = tr.Connection
                ' The update joins the caller's SQLite transaction and is undone if the caller
                ' rolls back.
                .Transaction = tr
                ' The row is selected by the key arguments, so a structure whose key fields differ
                ' from them still updates the row named by the arguments.
                .CommandText = "UPDATE TTEC_TED_UPDATE_PERMIT_SC_INFORMATION SET Update_Summary_Code_1 = @Update_Summary_Code_1, Update_Summary_Code_2 = @Update_Summary_Code_2, Update_Summary_Code_3 = @Update_Summary_Code_3, Update_Summary_Code_4 = @Update_Summary_Code_4, Update_Summary_Code_5 = @Update_Summary_Code_5, Update_Type = @Update_Type, Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, Time_Stamp = @Time_Stamp WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Update_Summary_Code_1", UpdateSummaryCode1)
                .Parameters.AddWithValue("@Update_Summary_Code_2", UpdateSummaryCode2)
                .Parameters.AddWithValue("@Update_Summary_Code_3", UpdateSummaryCode3)
                .Parameters.AddWithValue("@Update_Summary_Code_4", UpdateSummaryCode4)
                .Parameters.AddWithValue("@Update_Summary_Code_5", UpdateSummaryCode5)
                .Parameters.AddWithValue("@Update_Type", UpdateType)
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                ' The time stamp is rewritten with the current time.
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                ' The count of rows changed is discarded here as well.
                .ExecuteNonQuery()
            End With
            mySQLiteCommand = Nothing
        Catch ex As SQLite.SQLiteException
            ' The SQLite message is shown under the Update caption, and tr stays open.
            MessageBox.Show("Update Permit SC Information - " & ex.message, "Update 'Update Permit SC Information'")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' This sends the added and modified rows of Tables(0) in one transaction on a new connection.
    ''' It returns True only when at least one row was written and committed.
    ''' </summary>
    Public Function UpdateRecords(ByVal dsUpdatePermitSCInformation As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements IUpdatePermitSCInformation.UpdateRecords
        Dim strDB As String = CalnoRixRegReader.getDatabaseType()
        ' Counts inserted and updated rows together. Any failure resets it to 0.
        Dim intCounter As Integer = 0

        Select Case strDB
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim myCommand As New MySqlCommand
                Dim myConnection As New MySqlConnection(strConn)
                Dim myTransaction As MySqlTransaction = Nothing
                Dim myDataAdapter As MySqlDataAdapter
                Dim myCommandBuilder As MySqlCommandBuilder

                ' Cleared in this branch before any work, so a success returns an empty message.
                strErrorMessage = ""

                ' Only the changes copy is sent. The caller's DataSet still shows its rows as
                ' added or modified afterwards.
                dsUpdatePermitSCInformation = dsUpdatePermitSCInformation.GetChanges
                ' GetChanges returns Nothing only when nothing at all has changed. A DataSet with
                ' only deletions still yields a copy.
                If dsUpdatePermitSCInformation Is Nothing Then
                    strErrorMessage = "No changes were contained in the DataSet."
                Else
                    Try
                        ' The connection is opened only when a changes copy exists.
                        myConnection.Open()
                        With myCommand
                            .Connection = myConnection
                            .CommandTimeout = 120
                            ' There is no WHERE clause because the builder uses this query only
                            ' for the table schema. Update does not fetch rows with it.
                            .CommandText = "SELECT * FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION"
                        End With
                        ' The adapter wraps the table-wide select so that the builder can learn
                        ' every column.
                        myDataAdapter = New MySqlDataAdapter(myCommand)
                        ' The builder is kept only in this local variable. Its link to the adapter
                        ' is what produces the INSERT and UPDATE commands that Update runs.
                        myCommandBuilder = New MySqlCommandBuilder(myDataAdapter)
                        myTransaction = myConnection.BeginTransaction
                        ' The generated UPDATE and INSERT commands inherit this transaction from
                        ' the select command when Update builds them.
                        myCommand.Transaction = myTransaction

                        ' Added and modified rows are sent in one call. Deleted rows are not
                        ' selected, so deletions are never applied here. The generated UPDATE
                        ' matches each row on its original values, so a row changed in the
                        ' database since it was loaded affects zero rows, Update throws a
                        ' concurrency exception, and the whole batch rolls back.
                        intCounter += myDataAdapter.Update(dsUpdatePermitSCInformation.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        ' Worked example: two added rows and one modified row that all succeed
                        ' give a count of 3, the batch commits, and the method returns True.
                        If Not dsUpdatePermitSCInformation.HasErrors Then
                            myTransaction.Commit()
                        Else
                            ' The rollback undoes every row this batch sent, and the count is
                            ' cleared below.
                            myTransaction.Rollback()
                            intCounter = 0
                        End If
                    Catch ex As MySqlException
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                            CalnoRixExceptionEvent.LogNoPrompt(ex)
                        End If
                        ' The log entry is written before the rollback.
                        TradEConnectDC.ErrorDatabase.LogException(ex)
                        intCounter = 0
                        If myTransaction IsNot Nothing Then myTransaction.Rollback()
                        strErrorMessage = ex.Message
                    Catch ex As Exception
                        intCounter = 0
                        ' Rolled back and reported through strErrorMessage. Only provider
                        ' exceptions also produce a message box.
                        If myTransaction IsNot Nothing Then myTransaction.Rollback()
                        ' A concurrency failure from Update arrives as DBConcurrencyException, not
                        ' MySqlException, so it is handled here: the batch is rolled back and the
                        ' text goes to strErrorMessage without a log entry.
                        strErrorMessage = ex.Message
                    Finally
                        ' The connection closes whether the batch committed or rolled back.
                        myConnection.Close()
                    End Try
                End If
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim mySqlCommand As New SqlCommand
                Dim mySqlConnection As New SqlConnection(strConn)
                Dim mySqlTransaction As SqlTransaction = Nothing
                Dim mySqlDataAdapter As SqlDataAdapter
                Dim mySqlCommandBuilder As SqlCommandBuilder

                strErrorMessage = ""

                ' If the caller's DataSet has only deleted rows, the copy is not Nothing, yet the
                ' Select picks no rows, nothing is sent, and the method returns False with an
                ' empty message.
                dsUpdatePermitSCInformation = dsUpdatePermitSCInformation.GetChanges
                If dsUpdatePermitSCInformation Is Nothing Then
                    strErrorMessage = "No changes were contained in the DataSet."
                Else
                    Try
                        ' The SQL Server connection is opened only after a changes copy was found.
                        mySqlConnection.Open()
                        With mySqlCommand
                            .Connection = mySqlConnection
                            .CommandTimeout = 120
                            ' Without a WHERE clause, the builder sees the whole table's schema
                            ' for both INSERT and UPDATE.
                            .CommandText = "SELECT * FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION"
                        End With
                        mySqlDataAdapter = New SqlDataAdapter(mySqlCommand)
                        ' The SqlCommandBuilder generates its commands from the select's schema
                        ' when Update first needs them.
                        mySqlCommandBuilder = New SqlCommandBuilder(mySqlDataAdapter)
                        mySqlTransaction = mySqlConnection.BeginTransaction
                        mySqlCommand.Transaction = mySqlTransaction

                        ' Modified rows need the table to expose a primary key or unique column.
                        ' Without one the builder cannot generate the UPDATE and Update throws.
                        intCounter += mySqlDataAdapter.Update(dsUpdatePermitSCInformation.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        If Not dsUpdatePermitSCInformation.HasErrors Then
                            ' Every row of the batch is committed together.
                            mySqlTransaction.Commit()
                        Else
                            mySqlTransaction.Rollback()
                            intCounter = 0
                        End If
                    Catch ex As SqlException
                        mstrErrorMessage = ""
                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())

                        If Len(mstrErrorMessage.Trim) = 0 Then
                            ' The box is shown before the rollback, so the transaction stays open
                            ' while it is displayed.
                            MessageBox.Show("Update Permit SC Information - Database SQL General Error.  Error has been logged.", "Update 'Update Permit SC Information'")
                        Else
                            MessageBox.Show("Update Permit SC Information - " & mstrErrorMessage, "Update 'Update Permit SC Information'")
                        End If

                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                            CalnoRixExceptionEvent.LogNoPrompt(ex)
                        End If
                        TradEConnectDC.ErrorDatabase.LogException(ex)
                        intCounter = 0
                        ' The rollback is skipped when the failure came before BeginTransaction,
                        ' for example in Open.
                        If mySqlTransaction IsNot Nothing Then mySqlTransaction.Rollback()
                        strErrorMessage = ex.Message
                    Catch ex As Exception
                        intCounter = 0
                        If mySqlTransaction IsNot Nothing Then mySqlTransaction.Rollback()
                        ' A DBConcurrencyException from a modified row that matched nothing ends
                        ' up here: rolled back, reported by text, not logged.
                        strErrorMessage = ex.Message
                    Finally
                        mySqlConnection.Close()
                    End Try
                End If
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim mySQLiteCommand As New SQLite.SQLiteCommand
                Dim mySQLiteConnection As New SQLite.SQLiteConnection(strConn)
                Dim mySQLiteTransaction As SQLite.SQLiteTransaction = Nothing
                Dim mySQLiteDataAdapter As SQLite.SQLiteDataAdapter
                Dim mySQLiteCommandBuilder As SQLite.SQLiteCommandBuilder

                strErrorMessage = ""

                ' The SQLite branch also works on a changes copy, leaving the caller's row states
                ' as they were.
                dsUpdatePermitSCInformation = dsUpdatePermitSCInformation.GetChanges
                If dsUpdatePermitSCInformation Is Nothing Then
                    strErrorMessage = "No changes were contained in the DataSet."
                Else
                    Try
                        mySQLiteConnection.Open()
                        With mySQLiteCommand
                            .Connection = mySQLiteConnection
                            .CommandTimeout = 120
                            ' The select reads no rows during Update. It serves only for the
                            ' builder's schema.
                            .CommandText = "SELECT * FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION"
                        End With
                        mySQLiteDataAdapter = New SQLite.SQLiteDataAdapter(mySQLiteCommand)
                        ' Creating the SQLite builder supplies the INSERT and UPDATE commands for
                        ' the batch.
                        mySQLiteCommandBuilder = New SQLite.SQLiteCommandBuilder(mySQLiteDataAdapter)
                        mySQLiteTransaction = mySQLiteConnection.BeginTransaction
                        mySQLiteCommand.Transaction = mySQLiteTransaction

                        ' Added rows become INSERTs and modified rows become UPDATEs built from
                        ' the schema. Each UPDATE compares original values, so a concurrent change
                        ' to a row makes the batch fail and roll back.
                        intCounter += mySQLiteDataAdapter.Update(dsUpdatePermitSCInformation.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        If Not dsUpdatePermitSCInformation.HasErrors Then
                            ' All SQLite inserts and updates of the batch are committed together.
                            mySQLiteTransaction.Commit()
                        Else
                            mySQLiteTransaction.Rollback()
                            intCounter = 0
                        End If
                    Catch ex As SQLite.SQLiteException
                        ' The box appears before the rollback, so the SQLite transaction stays
                        ' open meanwhile.
                        MessageBox.Show("Update Permit SC Information - " & ex.message, "Update 'Update Permit SC Information'")
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                            CalnoRixExceptionEvent.LogNoPrompt(ex)
                        End If
                        TradEConnectDC.ErrorDatabase.LogException(ex)
                        intCounter = 0
                        If mySQLiteTransaction IsNot Nothing Then mySQLiteTransaction.Rollback()
                        strErrorMessage = ex.Message
                    Catch ex As Exception
                        intCounter = 0
                        If mySQLiteTransaction IsNot Nothing Then mySQLiteTransaction.Rollback()
                        ' Non-SQLite exceptions, including concurrency failures, roll back the
                        ' batch without a log entry.
                        strErrorMessage = ex.Message
                    Finally
                        mySQLiteConnection.Close()
                    End Try
                End If
            Case Else
                ' No rows are sent, and strErrorMessage keeps whatever the caller passed in,
                ' because this branch does not clear it.
                MessageBox.Show("Please check configuration.")
        End Select

        ' False covers no changes, zero affected rows, a row error and any exception.
        ' strErrorMessage distinguishes only the no-changes case and exception text.
        Return intCounter > 0

    End Function

    ''' <summary>
    ''' Added and modified rows are sent on the caller's transaction. On success nothing is
    ''' committed. On failure tr is rolled back here, so the caller must not commit or roll it back
    ''' afterwards.
    ''' </summary>
    <CLSCompliantAttribute(False)> Public Function UpdateRecords(ByVal tr As MySqlTransaction, ByVal dsUpdatePermitSCInformation As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements IUpdatePermitSCInformation.UpdateRecords
        Dim myCommand As New MySqlCommand
        Dim myDataAdapter As MySqlDataAdapter
        Dim myCommandBuilder As MySqlCommandBuilder

        Dim intReturnValue As Integer = 0
        ' The message is cleared before GetChanges, so every path of this overload sets it.
        strErrorMessage = ""
        dsUpdatePermitSCInformation = dsUpdatePermitSCInformation.GetChanges
        If dsUpdatePermitSCInformation Is Nothing Then
            strErrorMessage = "No changes were contained in the DataSet."
        Else
            Try
                With myCommand
                    ' Both the schema query and the generated commands run on tr's connection.
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION"
                End With
                myDataAdapter = New MySqlDataAdapter(myCommand)
                ' The builder attached here produces INSERTs for added rows and UPDATEs for
                ' modified ones.
                myCommandBuilder = New MySqlCommandBuilder(myDataAdapter)
                ' Added and modified rows go through the caller's transaction. A concurrency
                ' failure on any row rolls tr back.
                intReturnValue += myDataAdapter.Update(dsUpdatePermitSCInformation.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                ' This is reached only when Update finished without raising. A successful batch
                ' stays pending in tr.
                If dsUpdatePermitSCInformation.HasErrors Then
                    ' The rollback covers all work on tr, including statements the caller ran
                    ' before this call.
                    tr.Rollback()
                    intReturnValue = 0
                End If
            Catch ex As MySqlException
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
                intReturnValue = 0
                ' The caller's transaction ends here, and earlier work on it is lost.
                tr.Rollback()
                strErrorMessage = ex.Message
            Catch ex As Exception
                intReturnValue = 0
                ' Non-MySQL exceptions, such as a concurrency failure, also roll tr back.
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        End If
        ' True means rows were sent on tr. They still wait for the caller's commit.
        Return intReturnValue > 0
    End Function

    ''' <summary>
    ''' This is the SqlTransaction counterpart. The commit is left to the caller, and any failure or
    ''' row error rolls tr back here.
    ''' </summary>
    <CLSCompliantAttribute(False)> Public Function UpdateRecords(ByVal tr As SqlTransaction, ByVal dsUpdatePermitSCInformation As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements IUpdatePermitSCInformation.UpdateRecords
        Dim mySqlCommand As New SqlCommand
        Dim mySqlDataAdapter As SqlDataAdapter
        Dim mySqlCommandBuilder As SqlCommandBuilder

        Dim intReturnValue As Integer = 0
        strErrorMessage = ""
        ' An unchanged DataSet returns False with the no-changes text, and tr is left untouched.
        dsUpdatePermitSCInformation = dsUpdatePermitSCInformation.GetChanges
        If dsUpdatePermitSCInformation Is Nothing Then
            strErrorMessage = "No changes were contained in the DataSet."
        Else
            Try
                With mySqlCommand
                    .Connection = tr.Connection
                    ' The command carries tr so SqlClient accepts it on the caller's connection.
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION"
                End With
                mySqlDataAdapter = New SqlDataAdapter(mySqlCommand)
                mySqlCommandBuilder = New SqlCommandBuilder(mySqlDataAdapter)
                ' Added rows become INSERTs and modified rows become UPDATEs, all run on tr's
                ' connection.
                intReturnValue += mySqlDataAdapter.Update(dsUpdatePermitSCInformation.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                ' Rolling back here discards statements the caller ran earlier on tr, not just
                ' this batch.
                If dsUpdatePermitSCInformation.HasErrors Then
                    tr.Rollback()
                    intReturnValue = 0
                End If
            Catch ex As SqlException
                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())

                If Len(mstrErrorMessage.Trim) = 0 Then
                    ' The box is shown while tr is still active.
                    MessageBox.Show("Update Permit SC Information - Database SQL General Error.  Error has been logged.", "Update 'Update Permit SC Information'")
                Else
                    MessageBox.Show("Update Permit SC Information - " & mstrErrorMessage, "Update 'Update Permit SC Information'")
                End If

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
                intReturnValue = 0
                ' After this rollback, tr's Connection is Nothing, so any further use of tr by the
                ' caller fails.
                tr.Rollback()
                strErrorMessage = ex.Message
            Catch ex As Exception
                intReturnValue = 0
                ' A DBConcurrencyException from a stale modified row lands here and ends tr
                ' without a log entry.
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        End If
        Return intReturnValue > 0
    End Function

    ''' <summary>
    ''' This is the SQLite counterpart, with the same commit and rollback rules as the other
    ''' transaction overloads.
    ''' </summary>
    <CLSCompliantAttribute(False)> Public Function UpdateRecords(ByVal tr As SQLite.SQLiteTransaction, ByVal dsUpdatePermitSCInformation As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements IUpdatePermitSCInformation.UpdateRecords
        Dim mySQLiteCommand As New SQLite.SQLiteCommand
        Dim mySQLiteDataAdapter As SQLite.SQLiteDataAdapter
        Dim mySQLiteCommandBuilder As SQLite.SQLiteCommandBuilder

        Dim intReturnValue As Integer = 0
        strErrorMessage = ""
        ' The SQLite overload follows the same no-changes path as the others.
        dsUpdatePermitSCInformation = dsUpdatePermitSCInformation.GetChanges
        If dsUpdatePermitSCInformation Is Nothing Then
            strErrorMessage = "No changes were contained in the DataSet."
        Else
            Try
                With mySQLiteCommand
                    .Connection = tr.Connection
                    ' The builder's schema query runs inside the caller's SQLite transaction.
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_UPDATE_PERMIT_SC_INFORMATION"
                End With
                mySQLiteDataAdapter = New SQLite.SQLiteDataAdapter(mySQLiteCommand)
                ' Attaching the builder gives Update its INSERT and UPDATE commands.
                mySQLiteCommandBuilder = New SQLite.SQLiteCommandBuilder(mySQLiteDataAdapter)
                ' Rows are selected from the changes copy, so the caller's DataSet keeps its row
                ' states whatever the outcome.
                intReturnValue += mySQLiteDataAdapter.Update(dsUpdatePermitSCInformation.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                If dsUpdatePermitSCInformation.HasErrors Then
                    ' The whole caller transaction is undone here, not only this batch.
                    tr.Rollback()
                    intReturnValue = 0
                End If
            Catch ex As SQLite.SQLiteException
                ' The SQLite text is shown before tr is rolled back below.
                MessageBox.Show("Update Permit SC Information - " & ex.message, "Update 'Update Permit SC Information'")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
                intReturnValue = 0
                ' tr ends here, so the caller must not commit or roll it back again.
                tr.Rollback()
                strErrorMessage = ex.Message
            Catch ex As Exception
                intReturnValue = 0
                ' Other exceptions end tr as well, and are reported only through strErrorMessage.
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        End If
        ' A True result leaves the batch pending in tr until the caller commits.
        Return intReturnValue > 0
    End Function

End Class
