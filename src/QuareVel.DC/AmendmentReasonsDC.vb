' Stores, reads, changes and removes amendment-reason rows in one table. Each row is keyed by job
' number, CR number, user ID and sequence number, and is reached through whichever of three
' database engines the configuration names. Single-row work uses hand-built parameterized
' commands. SaveRecords and UpdateRecords instead push the pending rows of a caller's DataSet
' through a data adapter, whose statements a command builder derives from a SELECT. Save and
' Update first pass a structure through this instance's validating properties, so the private
' fields are shared state between that copy step and the SQL that reads them. Methods that take a
' transaction expect the caller to have opened the connection and begun the transaction
' beforehand.
Imports Business.Rules.Base
Imports QuareVel.Shared.Structures
Imports Business.Rules.Base.Validate
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.BusinessRulesBase
Imports TradEConnectDC
Imports TradEConnectShared.Errors

Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports CalnoRix.Utilities

Imports QuareVel.Shared.Interfaces

''' <summary>
''' Data component for TTEC_TED_AMENDMENT_REASONS rows, which are addressed by job number, CR
''' number, user ID and sequence number. Each public operation reads the configured database
''' type and repeats the same SQL for MySQL, SQL Server and SQLite. The overloads that take a
''' transaction run on the caller's connection and leave the outcome to the caller. Outside a
''' transaction, exceptions of the caught database type are logged and not rethrown; in one, a
''' delete, save or update logs and rethrows them, so the caller rolls back. All other
''' exceptions are rethrown. Inheriting MarshalByRefObject lets an instance be used by reference across an
''' application domain boundary.
''' </summary>
Public Class AmendmentReasonsDC
    Inherits MarshalByRefObject
    Implements IAmendmentReasons

#Region " Local Variables "
    ''' <summary>
    ''' Holds the last looked-up SQL Server message and is reset before each lookup.
    ''' </summary>
    Private mstrErrorMessage As String = "" 'Error Message
    ''' <summary>
    ''' Receives one entry for each property value a setter refuses, labelled with the field's
    ''' display name. Nothing in this class removes entries, so refusals from an earlier Save or
    ''' Update on the same instance stay in the collection alongside the newer ones.
    ''' </summary>
    Private mobjBusErr As New BusinessErrors 'Errors collection
    Private mobjVal As Validation 'Business Rules

    ''' <summary>
    ''' These hold the current field values. Save and Update send these values, not the
    ''' structure passed in, once the structure has been copied over.
    ''' </summary>
    Private mstrJobNumber As String
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mintSequenceNumber As Integer
    Private mstrQualifier As String
    Private mstrReason As String
    ''' <summary>
    ''' Both Boolean fields start as False and have no validation. A structure whose flags were
    ''' never set therefore writes 0 for New_Segment and Complete_Indicator.
    ''' </summary>
    Private mbolNewSegment As Boolean
    Private mstrApprovalCode As String
    Private mbolCompleteIndicator As Boolean
    Private mstrTaskID As String
    Private mdteTimeStamp As DateTime
#End Region



#Region " IAmendmentReasons: Properties "
    ''' <summary>
    ''' The getter returns Nothing until a value has been accepted, because the backing field has no
    ''' initial value.
    ''' </summary>
    Public Property JobNumber() As String Implements IAmendmentReasons.JobNumber
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            ' A rejected value is never stored. The exception is caught and its message is
            ' added to the business error collection under the field's label, and the field
            ' keeps its previous value. The allowed range is 1 to 12 characters, and null,
            ' empty and longer values are all refused.
            Try
                ' The label given here becomes the exception's parameter name. Its message, which
                ' is what goes into the error collection, therefore names the field.
                If Value Is Nothing Then Throw New ArgumentNullException("Job Number")
                If Value.Length = 0 Then Throw New ZeroLengthException
                ' A 12-character value is stored. A 13-character value is refused, and the field
                ' keeps what it held before.
                If Value.Length > 12 Then Throw New MaximumLengthException(12)
                mstrJobNumber = Value
            Catch ex As Exception
                ' Every exception raised in this setter ends here, so a refused value never
                ' escapes to the caller. The only trace of it is the entry in the error
                ' collection.
                mobjBusErr.Add("Job Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property CRNumber() As String Implements IAmendmentReasons.CRNumber
        Get
            ' Like JobNumber, this returns Nothing until a value has been accepted.
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            ' The allowed range is 1 to 20 characters. A refused value leaves the previous CR
            ' number in place and adds an error under "CR Number".
            Try
                ' These are the same three checks as JobNumber, with a different ceiling. A
                ' 20-character CR number is stored, and a 21-character one is refused.
                If Value Is Nothing Then Throw New ArgumentNullException("CR Number")
                If Value.Length = 0 Then Throw New ZeroLengthException
                If Value.Length > 20 Then Throw New MaximumLengthException(20)
                mstrCRNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("CR Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property UserID() As String Implements IAmendmentReasons.UserID
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            ' The allowed range is 1 to 18 characters. A refused value leaves the previous
            ' user ID in place and adds an error under "User ID".
            Try
                ' The longest accepted ID has 18 characters. A 19-character ID is refused and the
                ' earlier ID stays in the field.
                If Value Is Nothing Then Throw New ArgumentNullException("User ID")
                If Value.Length = 0 Then Throw New ZeroLengthException
                If Value.Length > 18 Then Throw New MaximumLengthException(18)
                mstrUserID = Value
            Catch ex As Exception
                mobjBusErr.Add("User ID", ex.Message)
            End Try
        End Set
    End Property

    Public Property SequenceNumber() As Integer Implements IAmendmentReasons.SequenceNumber
        Get
            ' Returns 0 until a value has been accepted, because an Integer field starts at zero.
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            Try
                If Value.ToString Is Nothing Then Throw New ArgumentNullException("Sequence Number")
                If Value.ToString.Length = 0 Then Throw New ZeroLengthException
                ' The limit applies to the decimal text of the number, not to its size. 99999
                ' has five characters and is accepted, while 100000 has six and is rejected. A
                ' minus sign counts as a character, so -9999 passes and -10000 fails.
                If Value.ToString.Length > 5 Then Throw New MaximumLengthException(5)
                ' This is reached only when the decimal text has at most five characters, for
                ' example 42, 99999 or -9999.
                mintSequenceNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("Sequence Number", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Unlike the three text key properties above, Qualifier, Reason, ApprovalCode and TaskID have
    ''' no minimum length, so an empty string is stored as a valid value.
    ''' </summary>
    Public Property Qualifier() As String Implements IAmendmentReasons.Qualifier
        Get
            Return mstrQualifier
        End Get
        Set(ByVal Value As String)
            Try
                ' Qualifier has no empty or null check, so an empty string is stored as given.
                ' Nothing fails on Length and is recorded as a Qualifier error instead of
                ' being stored.
                If Value.Length > 3 Then Throw New MaximumLengthException(3)
                ' A three-character qualifier is the longest stored value. A four-character one is
                ' refused and leaves the field unchanged.
                mstrQualifier = Value
            Catch ex As Exception
                mobjBusErr.Add("Qualifier", ex.Message)
            End Try
        End Set
    End Property
    Public Property Reason() As String Implements IAmendmentReasons.Reason
        Get
            Return mstrReason
        End Get
        Set(ByVal Value As String)
            Try
                ' Up to 70 characters, and an empty string is allowed. Nothing is rejected
                ' through the failing Length call and recorded under "Reason".
                If Value.Length > 70 Then Throw New MaximumLengthException(70)
                ' Seventy characters are stored as given. Seventy-one are refused, and the
                ' previous reason text is kept.
                mstrReason = Value
            Catch ex As Exception
                mobjBusErr.Add("Reason", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Any Boolean is accepted without checks, so this property never adds to the error collection.
    ''' </summary>
    Public Property NewSegment() As Boolean Implements IAmendmentReasons.NewSegment
        Get
            Return mbolNewSegment
        End Get
        Set(ByVal Value As Boolean)
            mbolNewSegment = Value
        End Set
    End Property
    Public Property ApprovalCode() As String Implements IAmendmentReasons.ApprovalCode
        Get
            Return mstrApprovalCode
        End Get
        Set(ByVal Value As String)
            Try
                ' Up to 10 characters, and empty is allowed. A null value is recorded as an
                ' Approval Code error and not stored.
                If Value.Length > 10 Then Throw New MaximumLengthException(10)
                ' Ten characters are accepted. An eleven-character approval code is refused and
                ' recorded under "Approval Code".
                mstrApprovalCode = Value
            Catch ex As Exception
                mobjBusErr.Add("Approval Code", ex.Message)
            End Try
        End Set
    End Property
    Public Property CompleteIndicator() As Boolean Implements IAmendmentReasons.CompleteIndicator
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property
    Public Property TaskID() As String Implements IAmendmentReasons.TaskID
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            Try
                ' Up to 10 characters, and empty is allowed. A null value is recorded as a
                ' Task ID error and not stored.
                If Value.Length > 10 Then Throw New MaximumLengthException(10)
                ' The limit matches ApprovalCode: up to ten characters are stored, and eleven are
                ' refused and recorded under "Task ID".
                mstrTaskID = Value
            Catch ex As Exception
                mobjBusErr.Add("Task ID", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Any DateTime is accepted, including DateTime.MinValue, and nothing is ever added to the
    ''' error collection from here.
    ''' </summary>
    Public Property TimeStamp() As DateTime Implements IAmendmentReasons.TimeStamp
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As DateTime)
            mdteTimeStamp = Value
        End Set
    End Property
#End Region

#Region " IAmendmentReasons: Methods "
    ''' <summary>
    ''' Delegates to Validation.GetBusinessRules, passing this instance.
    ''' </summary>
    Public Function GetBusinessRules() As BusinessErrors Implements IAmendmentReasons.GetBusinessRules
        Return Validation.GetBusinessRules(Me)
    End Function
#End Region

#Region " IAmendmentReasonsDB: Methods "
    ''' <summary>
    ''' Loads every reason for one CR number and user across all job numbers, whereas
    ''' LoadRecords also filters by job and qualifier. This method is not part of
    ''' IAmendmentReasons.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IBaseInterface.LoadProxy
        ' The database type is read at the start of every call rather than kept in a field. It
        ' alone decides which of the three branches below runs.
        Dim strdatabaseType As String = CalnoRixRegReader.getDatabaseType
        ' The DataSet is created before the branch is chosen. Every path therefore returns a
        ' DataSet object and never Nothing, although it may hold no tables.
        Dim dsData As New DataSet

        ' The configured type must match one of the three case labels exactly. Any other value
        ' shows a configuration message and no database work is done.
        Select Case strdatabaseType
            Case "MySQL"
                ' The command is created first and bound to the connection later, inside the Try,
                ' once the connection has been opened.
                Dim Command As New MySqlCommand
                Dim adp As MySqlDataAdapter
                ' Each call builds a new connection from the string returned for the current type.
                ' No connection is shared between calls or between instances.
                Dim strConn As String = CalnoRixRegReader.getConnString(strdatabaseType, "")
                Dim cnt As New MySqlConnection(strConn)
                Try
                    ' Opening inside the Try means a failure to connect arrives as a provider
                    ' exception. It is handled by the same code as a failed query.
                    cnt.Open()
                    With Command
                        .Connection = cnt
                        ' Each statement gets two minutes. The transaction overloads set no
                        ' timeout, so the command's default applies there.
                        .CommandTimeout = 120
                        ' There is no Job_Number filter here. If two jobs each hold three reasons
                        ' for this CR number and user, all six rows come back.
                        .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT_REASONS WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        ' Connector/NET takes parameters prefixed with "?". The names added
                        ' here must match the placeholders in the command text exactly.
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    ' The adapter wraps the configured command, so Fill runs this SELECT with
                    ' these two parameters.
                    adp = New MySqlDataAdapter(Command)
                    ' Fill runs on a connection that is already open and leaves it open. That is
                    ' why Close is called explicitly after it.
                    adp.Fill(dsData)
                    Command = Nothing
                    ' Close is reached on the success path. The DataSet handed back is then fully
                    ' disconnected from the database.
                    cnt.Close()
                Catch oExcept As MySqlException
                    ' The MySQL branch shows no message box. Its errors go only to the two logs,
                    ' and the method continues to the return.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                    ErrorDatabase.LogException(oExcept)
                Catch ex As Exception
                    ' Exceptions other than the caught provider type go back to the caller.
                    ' Throw ex starts a new stack trace at this line.
                    Throw ex
                End Try
            ' SQL Server is chosen by the exact text SQLEXPRESS. The transaction overloads below
            ' pass the same text to the message lookup.
            Case "SQLEXPRESS"
                Dim cmnd = New SqlCommand
                Dim adp As SqlDataAdapter
                Dim strConn As String = CalnoRixRegReader.getConnString(strdatabaseType, "")
                Dim sqlConnection1 As New SqlConnection(strConn)
                Try
                    ' As in the MySQL branch, opening inside the Try lets a connection failure
                    ' reach the SqlException handler.
                    sqlConnection1.Open()
                    With cmnd
                        .Connection = sqlConnection1
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks. The result can
                        ' therefore include rows from transactions that have not committed yet
                        ' and may still roll back.
                        .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT_REASONS WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        ' SQL Server and SQLite use the "@" prefix. AddWithValue infers each
                        ' parameter's type from the value passed in.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    adp = New SqlDataAdapter(cmnd)
                    ' SqlDataAdapter.Fill leaves an open connection open, so the Close two lines
                    ' further down is still needed.
                    adp.Fill(dsData)
                    cmnd = Nothing
                    sqlConnection1.Close()
                Catch oExcept As SqlException
                    ' The text shown is looked up from the database type and the SQL Server
                    ' error number. When the lookup returns blank text, the general message is
                    ' shown instead.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strdatabaseType, oExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Amendment Reasons - Database SQL General Error.  Error has been logged.", "Load Amendment Reasons")
                    Else
                        MessageBox.Show("Amendment Reasons - " + mstrErrorMessage, "Load Amendment Reasons")
                    End If
                    ' The extra prompt-free log entry is written only when the current Windows
                    ' user is in the built-in Administrators role. The database log on the
                    ' next line is written for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                    ErrorDatabase.LogException(oExcept)
                Catch ex As Exception
                    Throw ex
                End Try
            ' The SQLite SELECT matches the MySQL one except for the parameter prefix. It carries
            ' no locking hint.
            Case "SQLite"
                Dim Command As New SQLiteCommand
                Dim adp As SQLiteDataAdapter
                Dim strConn As String = CalnoRixRegReader.getConnString(strdatabaseType, "")
                Dim cnt As New SQLiteConnection(strConn)

                Try
                    ' Opening the SQLite connection inside the Try routes a failure to open into
                    ' the SQLiteException handler below.
                    cnt.Open()
                    With Command
                        .Connection = cnt
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT_REASONS WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    adp = New SQLiteDataAdapter(Command)
                    adp.Fill(dsData)
                    Command = Nothing
                    cnt.Close()
                Catch oExcept As SQLiteException
                    ' The box is shown for every user, before the administrator check decides
                    ' whether the extra log entry is written.
                    MessageBox.Show("Amendment Reasons - " + oExcept.Message, "Load Amendment Reasons")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                    ErrorDatabase.LogException(oExcept)
                Catch ex As Exception
                    Throw ex
                End Try
            ' Nothing is queried here, so the returned DataSet has no tables. A caller reading
            ' Tables(0) must check Tables.Count first. The same holds after a caught database
            ' error, when Fill has not completed.
            Case Else
                ' Only a message box is shown. No exception is raised, so the caller cannot tell a
                ' configuration problem from an empty result except by the missing table.
                MessageBox.Show("Please check configuration.")
        End Select
        ' The rows, if any, are in the first table. Its column names come straight from the table
        ' because the query selects every column.
        Return dsData
    End Function


    ''' <summary>
    ''' Deletes the rows that match all four key columns, on a connection of its own and with no
    ''' explicit transaction. A key that matches nothing is not an error. On SQL Server and
    ''' SQLite a database error is shown and logged, and the method then returns normally.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) Implements IAmendmentReasons.Delete
        ' Each call picks its branch from the configured type, then opens and closes its own
        ' connection. Use an overload that takes a transaction when the delete must succeed or
        ' fail together with other statements.
        Dim strdatabaseType As String = CalnoRixRegReader.getDatabaseType

        Select Case strdatabaseType
            Case "MySQL"
                Dim Command As New MySqlCommand
                Dim strConn As String = CalnoRixRegReader.getConnString(strdatabaseType, "")
                Dim cnt As New MySqlConnection(strConn)
                Try
                    ' The connection is opened inside the Try so that a failure to connect goes to
                    ' the MySQL handler.
                    cnt.Open()
                    With Command
                        .Connection = cnt
                        .CommandTimeout = 120
                        ' All four key columns must match. A row whose job, CR number and user
                        ' agree but whose sequence is 2 instead of 3 is left in place.
                        .CommandText = "DELETE FROM TTEC_TED_AMENDMENT_REASONS WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                        ' The affected-row count is discarded. Deleting a key that exists and
                        ' deleting one that does not look the same to the caller.
                        .ExecuteNonQuery()
                    End With
                    Command = Nothing
                    cnt.Close()
                Catch oExcept As MySqlException
                    ' A MySQL failure is logged without a message box, and the method returns as
                    ' if the delete had run.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                    ErrorDatabase.LogException(oExcept)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim cmnd = New SqlCommand
                Dim strConn As String = CalnoRixRegReader.getConnString(strdatabaseType, "")
                Dim sqlConnection1 As New SqlConnection(strConn)
                Try
                    ' As in the other branches, the connection is opened inside the Try so that
                    ' connection errors are handled like statement errors.
                    sqlConnection1.Open()
                    With cmnd
                        .Connection = sqlConnection1
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_AMENDMENT_REASONS WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        ' AddWithValue infers an integer parameter from intSequenceNumber, so
                        ' Sequence_Number is compared as a number rather than as text.
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With
                    cmnd = Nothing
                    sqlConnection1.Close()
                Catch oExcept As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strdatabaseType, oExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' This general wording is chosen when the lookup gives empty or all-space
                        ' text for the error number.
                        MessageBox.Show("Amendment Reasons - Database SQL General Error.  Error has been logged.", "Delete Amendment Reasons")
                    Else
                        MessageBox.Show("Amendment Reasons - " + mstrErrorMessage, "Delete Amendment Reasons")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                    ErrorDatabase.LogException(oExcept)
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLite"
                Dim Command As New SQLiteCommand
                Dim strConn As String = CalnoRixRegReader.getConnString(strdatabaseType, "")
                Dim cnt As New SQLiteConnection(strConn)

                Try
                    ' The SQLite connection is opened inside the Try, so an unreachable database
                    ' file is reported through the SQLiteException handler.
                    cnt.Open()
                    With Command
                        .Connection = cnt
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_AMENDMENT_REASONS WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With
                    Command = Nothing
                    cnt.Close()
                Catch oExcept As SQLiteException
                    ' The provider's own message is shown under the caption Delete Amendment
                    ' Reasons before the exception is logged.
                    MessageBox.Show("Amendment Reasons - " + oExcept.Message, "Delete Amendment Reasons")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                    ErrorDatabase.LogException(oExcept)
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                ' With an unrecognised type only this box appears. Nothing is deleted and no
                ' exception reaches the caller.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Runs the same delete inside the caller's transaction. It neither opens nor closes the
    ''' connection, and it neither commits nor rolls back, so the caller owns the outcome. The
    ''' transaction's connection must already be open.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) Implements IAmendmentReasons.Delete
        ' No CommandTimeout is set on this command, so the provider's default limit applies to the
        ' delete.
        Dim Command As New MySqlCommand
        Try
            With Command
                ' The connection comes from the caller's transaction, so that transaction must
                ' still be active. The next assignment enlists the command in it.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_AMENDMENT_REASONS WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
                ' Runs inside the caller's transaction. The row stays removable by a rollback
                ' until the caller commits.
                .ExecuteNonQuery()
            End With
            Command = Nothing
        Catch oExcept As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
            ErrorDatabase.LogException(oExcept)
            ' A bare Throw rethrows the same MySqlException with its original stack trace. This
            ' happens after logging, so the caller can still roll back.
            Throw
        Catch ex As Exception
            ' Exceptions that are not MySqlException skip the logging above and are rethrown with
            ' Throw ex, which starts a new stack trace here.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same delete inside the caller's SQL Server transaction. A SqlException is shown, logged
    ''' and rethrown, so the caller rolls back.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) Implements IAmendmentReasons.Delete
        Dim Command As New SqlCommand
        Try
            With Command
                ' The caller's SQL Server transaction supplies the connection, which must be open
                ' for ExecuteNonQuery to run.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_AMENDMENT_REASONS WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            Command = Nothing
        Catch oExcept As SqlException
            mstrErrorMessage = ""
            ' The transaction overloads read no configuration, so the engine name for the lookup
            ' is written out. The transaction's type already fixes the engine as SQL Server.
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", oExcept.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Amendment Reasons - Database SQL General Error.  Error has been logged.", "Delete Amendment Reasons")
            Else
                MessageBox.Show("Amendment Reasons - " + mstrErrorMessage, "Delete Amendment Reasons")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
            ErrorDatabase.LogException(oExcept)
            ' The rethrow follows the message box and both logs. The user sees the error first,
            ' then the caller receives the SqlException and can roll back.
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same delete inside the caller's SQLite transaction. Errors are shown, logged and rethrown,
    ''' and the transaction itself is not touched.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) Implements IAmendmentReasons.Delete
        Dim Command As New SQLiteCommand
        Try
            With Command
                ' The connection comes from the caller's SQLite transaction, and the command is
                ' enlisted in it on the next line.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_AMENDMENT_REASONS WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            Command = Nothing
        Catch oExcept As SQLiteException
            ' The message box is modal, so the caller's transaction stays open and uncommitted
            ' until the user dismisses it and the rethrow runs.
            MessageBox.Show("Amendment Reasons - " + oExcept.Message, "Delete Amendment Reasons")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
            ErrorDatabase.LogException(oExcept)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Removes every sequence number stored for one job, CR number and user in a single
    ''' statement, on its own connection.
    ''' </summary>
    Public Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IAmendmentReasons.DeleteRecords
        ' Like the single-row Delete, this reads the configured type on each call and uses a
        ' connection of its own.
        Dim strdatabaseType As String = CalnoRixRegReader.getDatabaseType

        Select Case strdatabaseType
            Case "MySQL"
                Dim Command As New MySqlCommand
                Dim strConn As String = CalnoRixRegReader.getConnString(strdatabaseType, "")
                Dim cnt As New MySqlConnection(strConn)
                Try
                    cnt.Open()
                    With Command
                        .Connection = cnt
                        .CommandTimeout = 120
                        ' Without the sequence column, one statement removes every matching row.
                        ' Reasons 1, 2 and 3 stored for the same job, CR number and user all go at
                        ' once.
                        .CommandText = "DELETE FROM TTEC_TED_AMENDMENT_REASONS WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        ' The number of rows removed is not returned, so a call that matches
                        ' nothing completes silently.
                        .ExecuteNonQuery()
                    End With
                    Command = Nothing
                    cnt.Close()
                Catch oExcept As MySqlException
                    ' MySQL errors here are logged without a message box, and the method returns
                    ' normally.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                    ErrorDatabase.LogException(oExcept)
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim cmnd = New SqlCommand
                Dim strConn As String = CalnoRixRegReader.getConnString(strdatabaseType, "")
                Dim sqlConnection1 As New SqlConnection(strConn)
                Try
                    sqlConnection1.Open()
                    With cmnd
                        .Connection = sqlConnection1
                        .CommandTimeout = 120
                        ' This is the same three-column filter as the MySQL branch, written with
                        ' the "@" prefix that SqlClient expects.
                        .CommandText = "DELETE FROM TTEC_TED_AMENDMENT_REASONS WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    cmnd = Nothing
                    sqlConnection1.Close()
                Catch oExcept As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strdatabaseType, oExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' The general wording is shown when the lookup returns blank text for this
                        ' error number.
                        MessageBox.Show("Amendment Reasons - Database SQL General Error.  Error has been logged.", "Delete Amendment Reasons")
                    Else
                        MessageBox.Show("Amendment Reasons - " + mstrErrorMessage, "Delete Amendment Reasons")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                    ErrorDatabase.LogException(oExcept)
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLite"
                Dim Command As New SQLiteCommand
                Dim strConn As String = CalnoRixRegReader.getConnString(strdatabaseType, "")
                Dim cnt As New SQLiteConnection(strConn)

                Try
                    cnt.Open()
                    With Command
                        .Connection = cnt
                        .CommandTimeout = 120
                        ' The SQLite statement uses the same filter. Every sequence number for the
                        ' job, CR number and user is removed.
                        .CommandText = "DELETE FROM TTEC_TED_AMENDMENT_REASONS WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    Command = Nothing
                    cnt.Close()
                Catch oExcept As SQLiteException
                    ' In this method the SQLite handler shows no message box. The error is only
                    ' logged, and the call returns normally.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                    ErrorDatabase.LogException(oExcept)
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                ' With an unknown type nothing is deleted, and the method returns after this box.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Removes all reasons for the job, CR number and user inside the caller's transaction,
    ''' with no commit or rollback here.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IAmendmentReasons.DeleteRecords
        ' The command is bound below to the caller's transaction and connection. The delete
        ' becomes permanent only when the caller commits.
        Dim Command As New MySqlCommand
        Try
            With Command
                .Connection = tr.Connection
                .Transaction = tr
                ' This is the same filter as the standalone DeleteRecords: job, CR number and
                ' user, with any sequence number.
                .CommandText = "DELETE FROM TTEC_TED_AMENDMENT_REASONS WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            Command = Nothing
        Catch oExcept As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
            ErrorDatabase.LogException(oExcept)
            ' Rethrowing lets the caller undo this statement and any earlier ones made in the same
            ' transaction.
            Throw
        Catch ex As Exception
            ' Exceptions other than MySqlException are not logged here. Throw ex passes them on
            ' with a stack trace that starts at this line.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Bulk delete inside the caller's SQL Server transaction. A SqlException is shown, logged
    ''' and rethrown, so the caller rolls back.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(ByVal tr As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IAmendmentReasons.DeleteRecords
        Dim Command As New SqlCommand
        Try
            With Command
                .Connection = tr.Connection
                .Transaction = tr
                ' Every sequence number for the three key values is removed inside the caller's
                ' SQL Server transaction.
                .CommandText = "DELETE FROM TTEC_TED_AMENDMENT_REASONS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            Command = Nothing
        Catch oExcept As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", oExcept.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Amendment Reasons - Database SQL General Error.  Error has been logged.", "Delete Amendment Reasons")
            Else
                MessageBox.Show("Amendment Reasons - " + mstrErrorMessage, "Update Amendment Reasons")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
            ErrorDatabase.LogException(oExcept)
            ' The SqlException is rethrown after the box and the logs, so the caller decides
            ' whether to roll back.
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Bulk delete inside the caller's SQLite transaction: all sequence numbers for the job, CR
    ''' number and user are removed in one statement. A SQLiteException brings up a message box, is
    ''' logged and is rethrown, while commit and rollback stay with the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IAmendmentReasons.DeleteRecords
        Dim Command As New SQLiteCommand
        Try
            With Command
                .Connection = tr.Connection
                .Transaction = tr
                ' The filter has no Sequence_Number column, so every reason stored under these
                ' three key values is removed.
                .CommandText = "DELETE FROM TTEC_TED_AMENDMENT_REASONS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            Command = Nothing
        Catch oExcept As SQLiteException
            MessageBox.Show("Amendment Reasons - " + mstrErrorMessage, "Update Amendment Reasons")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
            ErrorDatabase.LogException(oExcept)
            ' The bare Throw keeps the original SQLiteException and its stack trace for the
            ' caller.
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Reads one reason by its full key on a connection of its own.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As structAmendmentReasons Implements IAmendmentReasons.Load
        Dim strdatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dsData As New DataSet
        ' This fresh structure is returned when no row matches, when a database error is caught,
        ' or when the type is unknown. The caller cannot tell these cases apart from the return
        ' value alone.
        Dim sEntity As New structAmendmentReasons
        ' The same three engine names select the branch here as in the other methods. Any other
        ' value leads to the configuration message.
        Select Case strdatabaseType
            Case "MySQL"
                Dim Command As New MySqlCommand
                Dim adp As MySqlDataAdapter
                Dim strConn As String = CalnoRixRegReader.getConnString(strdatabaseType, "")
                Dim cnt As New MySqlConnection(strConn)
                Try
                    cnt.Open()
                    With Command
                        .Connection = cnt
                        .CommandTimeout = 120
                        ' The filter uses the full four-column key, so a match normally yields a
                        ' single row.
                        .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT_REASONS WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                    End With
                    adp = New MySqlDataAdapter(Command)
                    adp.Fill(dsData)
                    Command = Nothing
                    cnt.Close()
                Catch oExcept As MySqlException
                    ' A MySQL error is only logged. The method then carries on to the mapping
                    ' step, which maps nothing unless a table with a row exists.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                    ErrorDatabase.LogException(oExcept)
                Catch ex As Exception
                    Throw ex
                End Try
            ' The SQL Server branch reads with the NOLOCK hint, and its errors are shown to the
            ' user as well as logged.
            Case "SQLEXPRESS"
                Dim cmnd = New SqlCommand
                Dim adp As SqlDataAdapter
                Dim strConn As String = CalnoRixRegReader.getConnString(strdatabaseType, "")
                Dim sqlConnection1 As New SqlConnection(strConn)
                Try
                    sqlConnection1.Open()
                    With cmnd
                        .Connection = sqlConnection1
                        .CommandTimeout = 120
                        ' The NOLOCK read can return a row that another transaction has
                        ' written but not committed.
                        .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT_REASONS WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                    End With
                    adp = New SqlDataAdapter(cmnd)
                    ' Fill leaves the connection open, and it is closed on the next lines only if
                    ' Fill succeeded.
                    adp.Fill(dsData)
                    cmnd = Nothing
                    sqlConnection1.Close()
                Catch oExcept As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strdatabaseType, oExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Amendment Reasons - Database SQL General Error.  Error has been logged.", "Load Amendment Reasons")
                    Else
                        MessageBox.Show("Amendment Reasons - " + mstrErrorMessage, "Load Amendment Reasons")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                    ErrorDatabase.LogException(oExcept)
                Catch ex As Exception
                    Throw ex
                End Try
            ' The SQLite branch shows the provider's message on error and then falls through to
            ' the mapping step.
            Case "SQLite"
                Dim Command As New SQLiteCommand
                Dim adp As SQLiteDataAdapter
                Dim strConn As String = CalnoRixRegReader.getConnString(strdatabaseType, "")
                Dim cnt As New SQLiteConnection(strConn)

                Try
                    cnt.Open()
                    With Command
                        .Connection = cnt
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT_REASONS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                    End With
                    adp = New SQLiteDataAdapter(Command)
                    adp.Fill(dsData)
                    Command = Nothing
                    cnt.Close()
                Catch oExcept As SQLiteException
                    MessageBox.Show("Amendment Reasons - " + oExcept.Message, "Load Amendment Reasons")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                    ErrorDatabase.LogException(oExcept)
                Catch ex As Exception
                    Throw ex
                End Try
            ' Only the box is shown. The mapping below then finds no table and returns the fresh
            ' structure.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' Only the first row is mapped. With all four key columns in the filter there is
        ' normally at most one row, but the query has no ORDER BY, so the row chosen among
        ' several is not defined. When no row comes back, the structure is returned as
        ' constructed, with no field read from the database.
        If dsData.Tables.Count > 0 AndAlso dsData.Tables(0).Rows.Count > 0 Then
            ' Columns are read by name. If a column named here is missing from the result,
            ' DataRow.Item raises an ArgumentException instead of returning a blank value.
            With dsData.Tables(0).Rows(0)
                ' Convert.ToString turns a DBNull column into an empty string, so null text
                ' columns come back as "" rather than Nothing.
                sEntity.JobNumber = Convert.ToString(.Item("Job_Number"))
                sEntity.CRNumber = Convert.ToString(.Item("CR_Number"))
                sEntity.UserID = Convert.ToString(.Item("User_ID"))
                ' Sequence_Number has no DBNull guard. Convert.ToInt32 of DBNull raises
                ' InvalidCastException, and because this mapping lies outside every Try the
                ' exception reaches the caller.
                sEntity.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                sEntity.Qualifier = Convert.ToString(.Item("Qualifier"))
                sEntity.Reason = Convert.ToString(.Item("Reason"))
                ' A null flag column reads as False, so a caller cannot tell a stored False
                ' from a missing value.
                If IsDBNull(.Item("New_Segment")) = True Then
                    sEntity.NewSegment = False
                Else
                    ' A stored 1 maps to True and 0 to False. These are the same integers that
                    ' Save and Update write.
                    sEntity.NewSegment = Convert.ToBoolean(.Item("New_Segment"))
                End If
                ' As with the other text columns, a null Approval_Code comes back as an empty
                ' string.
                sEntity.ApprovalCode = Convert.ToString(.Item("Approval_Code"))
                If IsDBNull(.Item("Complete_Indicator")) = True Then
                    sEntity.CompleteIndicator = False
                Else
                    sEntity.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                sEntity.TaskID = Convert.ToString(.Item("Task_ID"))
                ' A null Time_Stamp becomes CalnoRixConstant.MinDate. Passing DBNull to
                ' Convert.ToDateTime would throw instead.
                If IsDBNull(.Item("Time_Stamp")) = True Then
                    sEntity.TimeStamp = CalnoRixConstant.MinDate
                Else
                    ' A non-null Time_Stamp is converted to a DateTime as stored. It is the value
                    ' Save or Update wrote from the clock, not a TimeStamp supplied by a caller.
                    sEntity.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        ' Only the local reference is released. The structure holds copied values and no link to
        ' the DataRow.
        dsData = Nothing
        Return sEntity
    End Function

    ''' <summary>
    ''' Reads one reason by its full key inside the caller's transaction. The caller's
    ''' connection is already open, so Fill leaves it open.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As structAmendmentReasons Implements IAmendmentReasons.Load
        ' No timeout is set on this command, so the provider's default applies to the read.
        Dim Command As New MySqlCommand
        ' The adapter keeps a reference to this command. The connection, transaction, text and
        ' parameters set below are therefore the ones Fill uses, and clearing the local
        ' variable afterwards does not detach the command.
        Dim adp As New MySqlDataAdapter(Command)
        Dim dsData As New DataSet
        Dim sEntity As New structAmendmentReasons
        Try
            With Command
                .Connection = tr.Connection
                .Transaction = tr
                ' The statement runs on the caller's transaction, so it sees rows that transaction
                ' has written but not yet committed.
                .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT_REASONS WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
            End With
            adp.Fill(dsData)
            Command = Nothing
        Catch oExcept As MySqlException
            ' Unlike Delete and Save in a transaction, a MySQL error here is logged and not
            ' rethrown. The caller gets the fresh structure, and its transaction stays open.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
            ErrorDatabase.LogException(oExcept)
        Catch ex As Exception
            Throw ex
        End Try
        ' Mapping runs outside the Try, as in the standalone Load, so a conversion error in a row
        ' reaches the caller directly.
        If dsData.Tables.Count > 0 AndAlso dsData.Tables(0).Rows.Count > 0 Then
            With dsData.Tables(0).Rows(0)
                sEntity.JobNumber = Convert.ToString(.Item("Job_Number"))
                sEntity.CRNumber = Convert.ToString(.Item("CR_Number"))
                sEntity.UserID = Convert.ToString(.Item("User_ID"))
                sEntity.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                sEntity.Qualifier = Convert.ToString(.Item("Qualifier"))
                sEntity.Reason = Convert.ToString(.Item("Reason"))
                If IsDBNull(.Item("New_Segment")) = True Then
                    sEntity.NewSegment = False
                Else
                    sEntity.NewSegment = Convert.ToBoolean(.Item("New_Segment"))
                End If
                sEntity.ApprovalCode = Convert.ToString(.Item("Approval_Code"))
                If IsDBNull(.Item("Complete_Indicator")) = True Then
                    sEntity.CompleteIndicator = False
                Else
                    sEntity.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                sEntity.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) = True Then
                    sEntity.TimeStamp = CalnoRixConstant.MinDate
                Else
                    sEntity.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        ' Only the local DataSet reference is dropped. The returned structure carries the copied
        ' values.
        dsData = Nothing
        Return sEntity
    End Function

    ''' <summary>
    ''' Reads one reason by its full key inside the caller's SQL Server transaction, using the
    ''' NOLOCK hint. The connection and the transaction are left as they were.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As structAmendmentReasons Implements IAmendmentReasons.Load
        Dim Command As New SqlCommand
        ' The adapter is built before the command is configured. It holds the command itself,
        ' so the settings made below still apply when Fill runs.
        Dim adp As New SqlDataAdapter(Command)
        Dim dsData As New DataSet
        Dim sEntity As New structAmendmentReasons
        Try
            With Command
                .Connection = tr.Connection
                .Transaction = tr
                ' The NOLOCK hint still applies, although the command runs inside the caller's
                ' transaction.
                .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT_REASONS WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
            End With
            ' Fill runs on the caller's open connection and leaves it open for the statements the
            ' caller runs afterwards.
            adp.Fill(dsData)
            Command = Nothing
            ' Mapping happens inside the Try. If Fill raises a SqlException, the mapping is
            ' skipped and the structure is returned as constructed.
            If dsData.Tables(0).Rows.Count > 0 Then
                ' Row 0 is the single match for the full key. A conversion error here is raised
                ' inside the Try and reaches the general handler, which rethrows it.
                With dsData.Tables(0).Rows(0)
                    sEntity.JobNumber = Convert.ToString(.Item("Job_Number"))
                    sEntity.CRNumber = Convert.ToString(.Item("CR_Number"))
                    sEntity.UserID = Convert.ToString(.Item("User_ID"))
                    sEntity.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                    sEntity.Qualifier = Convert.ToString(.Item("Qualifier"))
                    sEntity.Reason = Convert.ToString(.Item("Reason"))
                    If IsDBNull(.Item("New_Segment")) = True Then
                        sEntity.NewSegment = False
                    Else
                        sEntity.NewSegment = Convert.ToBoolean(.Item("New_Segment"))
                    End If
                    sEntity.ApprovalCode = Convert.ToString(.Item("Approval_Code"))
                    If IsDBNull(.Item("Complete_Indicator")) = True Then
                        sEntity.CompleteIndicator = False
                    Else
                        sEntity.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                    End If
                    sEntity.TaskID = Convert.ToString(.Item("Task_ID"))
                    If IsDBNull(.Item("Time_Stamp")) = True Then
                        sEntity.TimeStamp = CalnoRixConstant.MinDate
                    Else
                        sEntity.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                    End If
                End With
            End If
            dsData = Nothing
        Catch oExcept As SqlException
            ' A caught SqlException is shown and logged but not rethrown. The caller's transaction
            ' stays active, and the fresh structure is returned.
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", oExcept.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Amendment Reasons - Database SQL General Error.  Error has been logged.", "Load Amendment Reasons")
            Else
                MessageBox.Show("Amendment Reasons - " + mstrErrorMessage, "Load Amendment Reasons")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
            ErrorDatabase.LogException(oExcept)
        Catch ex As Exception
            ' Other exceptions, including conversion errors from the mapping above, go back to the
            ' caller with a new stack trace.
            Throw ex
        End Try
        Return sEntity
    End Function

    ''' <summary>
    ''' Reads one reason by its full key inside the caller's SQLite transaction. As in the SQL
    ''' Server overload, the mapping runs inside the Try.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As structAmendmentReasons Implements IAmendmentReasons.Load
        Dim Command As New SQLiteCommand
        ' The adapter holds this command object, so the transaction and parameters assigned
        ' below are in effect at Fill.
        Dim adp As New SQLiteDataAdapter(Command)
        Dim dsData As New DataSet
        Dim sEntity As New structAmendmentReasons
        Try
            With Command
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT_REASONS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
            End With
            ' Fill runs on the caller's open SQLite connection and leaves it open.
            adp.Fill(dsData)
            Command = Nothing
            If dsData.Tables(0).Rows.Count > 0 Then
                With dsData.Tables(0).Rows(0)
                    sEntity.JobNumber = Convert.ToString(.Item("Job_Number"))
                    sEntity.CRNumber = Convert.ToString(.Item("CR_Number"))
                    sEntity.UserID = Convert.ToString(.Item("User_ID"))
                    sEntity.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                    sEntity.Qualifier = Convert.ToString(.Item("Qualifier"))
                    sEntity.Reason = Convert.ToString(.Item("Reason"))
                    If IsDBNull(.Item("New_Segment")) = True Then
                        sEntity.NewSegment = False
                    Else
                        sEntity.NewSegment = Convert.ToBoolean(.Item("New_Segment"))
                    End If
                    sEntity.ApprovalCode = Convert.ToString(.Item("Approval_Code"))
                    If IsDBNull(.Item("Complete_Indicator")) = True Then
                        sEntity.CompleteIndicator = False
                    Else
                        sEntity.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                    End If
                    sEntity.TaskID = Convert.ToString(.Item("Task_ID"))
                    If IsDBNull(.Item("Time_Stamp")) = True Then
                        sEntity.TimeStamp = CalnoRixConstant.MinDate
                    Else
                        sEntity.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                    End If
                End With
            End If
            dsData = Nothing
        Catch oExcept As SQLiteException
            ' A SQLiteException is shown and logged, not rethrown. The fresh structure comes back,
            ' and the caller's transaction is untouched.
            MessageBox.Show("Amendment Reasons - " + oExcept.Message, "Load Amendment Reasons")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
            ErrorDatabase.LogException(oExcept)
        Catch ex As Exception
            ' Non-SQLite exceptions, such as a failed conversion while mapping, are rethrown to
            ' the caller.
            Throw ex
        End Try
        Return sEntity
    End Function

    ''' <summary>
    ''' Returns every reason for one job, CR number and user with the given qualifier. The rows
    ''' are in the first table of the DataSet.
    ''' </summary>
    Public Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strQualifier As String) As DataSet Implements IAmendmentReasons.LoadRecords
        ' The type read here picks the branch. The filter adds Qualifier to the three key columns
        ' that DeleteRecords uses.
        Dim strdatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dsData As New DataSet

        Select Case strdatabaseType
            Case "MySQL"
                Dim Command As New MySqlCommand
                Dim adp As MySqlDataAdapter
                Dim strConn As String = CalnoRixRegReader.getConnString(strdatabaseType, "")
                Dim cnt As New MySqlConnection(strConn)
                Try
                    cnt.Open()
                    With Command
                        .Connection = cnt
                        .CommandTimeout = 120
                        ' The qualifier must match exactly. Rows with a NULL Qualifier never
                        ' satisfy the equality, whatever value is passed.
                        .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT_REASONS WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID And Qualifier = ?Qualifier)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Qualifier", strQualifier)
                    End With
                    adp = New MySqlDataAdapter(Command)
                    ' Each matching row, for any sequence number, becomes a row of the first
                    ' table.
                    adp.Fill(dsData)
                    Command = Nothing
                    cnt.Close()
                Catch oExcept As MySqlException
                    ' As in the other MySQL branches, the error is logged without a message box,
                    ' and the DataSet is returned as it stands.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                    ErrorDatabase.LogException(oExcept)
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim cmnd = New SqlCommand
                Dim adp As SqlDataAdapter
                Dim strConn As String = CalnoRixRegReader.getConnString(strdatabaseType, "")
                Dim sqlConnection1 As New SqlConnection(strConn)
                Try
                    sqlConnection1.Open()
                    With cmnd
                        .Connection = sqlConnection1
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT_REASONS WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Qualifier = @Qualifier)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        ' The qualifier is sent as a parameter, so its value is compared as data
                        ' and never becomes part of the SQL text.
                        .Parameters.AddWithValue("@Qualifier", strQualifier)
                    End With
                    adp = New SqlDataAdapter(cmnd)
                    adp.Fill(dsData)
                    cmnd = Nothing
                    sqlConnection1.Close()
                Catch oExcept As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strdatabaseType, oExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Amendment Reasons - Database SQL General Error.  Error has been logged.", "Load Amendment Reasons")
                    Else
                        MessageBox.Show("Amendment Reasons - " + mstrErrorMessage, "Load Amendment Reasons")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                    ' After logging, the method goes on to return the DataSet in whatever state
                    ' Fill left it.
                    ErrorDatabase.LogException(oExcept)
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLite"
                Dim Command As New SQLiteCommand
                Dim adp As SQLiteDataAdapter
                Dim strConn As String = CalnoRixRegReader.getConnString(strdatabaseType, "")
                Dim cnt As New SQLiteConnection(strConn)

                Try
                    cnt.Open()
                    With Command
                        .Connection = cnt
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT_REASONS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Qualifier = @Qualifier)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        ' The SQLite filter is identical apart from the prefix: job, CR number,
                        ' user and an exact qualifier match.
                        .Parameters.AddWithValue("@Qualifier", strQualifier)
                    End With
                    adp = New SQLiteDataAdapter(Command)
                    adp.Fill(dsData)
                    Command = Nothing
                    cnt.Close()
                Catch oExcept As SQLiteException
                    MessageBox.Show("Amendment Reasons - " + oExcept.Message, "Load Amendment Reasons")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                    ErrorDatabase.LogException(oExcept)
                Catch ex As Exception
                    Throw ex
                End Try
            ' Nothing is queried, so the returned DataSet has no tables.
            Case Else
                ' No query runs, and only this box tells the user what happened.
                MessageBox.Show("Please check configuration.")
        End Select
        Return dsData
    End Function

    ''' <summary>
    ''' Runs inside the caller's transaction and reuses its open connection. No timeout is set,
    ''' so the command's default applies.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strQualifier As String) As DataSet Implements IAmendmentReasons.LoadRecords
        Dim Command As New MySqlCommand
        ' The adapter is built around the command before the command is configured. It holds that
        ' same object, so the settings below are in effect at Fill.
        Dim adp As New MySqlDataAdapter(Command)
        Dim dsData As New DataSet
        Try
            With Command
                .Connection = tr.Connection
                .Transaction = tr
                ' The statement runs in the caller's transaction and therefore sees that
                ' transaction's uncommitted rows.
                .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT_REASONS WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Qualifier = ?Qualifier)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Qualifier", strQualifier)
            End With
            adp.Fill(dsData)
            Command = Nothing
        Catch oExcept As MySqlException
            ' A MySQL error is logged, not rethrown. The caller receives the DataSet as it stands
            ' and decides whether to continue the transaction.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
            ErrorDatabase.LogException(oExcept)
        Catch ex As Exception
            Throw ex
        End Try
        Return dsData
    End Function

    ''' <summary>
    ''' Runs on the caller's transaction connection with a NOLOCK read. An exception of another
    ''' kind is rethrown.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strQualifier As String) As DataSet Implements IAmendmentReasons.LoadRecords
        Dim Command As New SqlCommand
        Dim adp As New SqlDataAdapter(Command)
        Dim dsData As New DataSet
        Try
            With Command
                .Connection = tr.Connection
                .Transaction = tr
                ' The NOLOCK hint applies even though the read is enlisted in the caller's
                ' transaction.
                .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT_REASONS WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Qualifier = @Qualifier)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Qualifier", strQualifier)
            End With
            adp.Fill(dsData)
            Command = Nothing
        Catch oExcept As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", oExcept.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Amendment Reasons - Database SQL General Error.  Error has been logged.", "Load Amendment Reasons")
            Else
                MessageBox.Show("Amendment Reasons - " + mstrErrorMessage, "Load Amendment Reasons")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
            ' The SqlException is logged and not rethrown, so the caller's transaction stays open
            ' after this method returns.
            ErrorDatabase.LogException(oExcept)
        Catch ex As Exception
            Throw ex
        End Try
        Return dsData
    End Function

    ''' <summary>
    ''' Runs on the caller's SQLite transaction. The connection is left open for the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strQualifier As String) As DataSet Implements IAmendmentReasons.LoadRecords
        Dim Command As New SQLiteCommand
        Dim adp As New SQLiteDataAdapter(Command)
        Dim dsData As New DataSet
        Try
            With Command
                .Connection = tr.Connection
                .Transaction = tr
                ' Same four-column filter, run inside the caller's SQLite transaction.
                .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT_REASONS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Qualifier = @Qualifier)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Qualifier", strQualifier)
            End With
            adp.Fill(dsData)
            Command = Nothing
        Catch oExcept As SQLiteException
            MessageBox.Show("Amendment Reasons - " + mstrErrorMessage, "Load Amendment Reasons")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
            ' The SQLiteException is logged and not rethrown here.
            ErrorDatabase.LogException(oExcept)
        Catch ex As Exception
            Throw ex
        End Try
        Return dsData
    End Function

    ''' <summary>
    ''' Inserts one reason on its own connection with no explicit transaction. An insert that
    ''' the database rejects is shown and logged on SQL Server and SQLite, and the method then
    ''' returns normally.
    ''' </summary>
    Public Sub Save(ByVal sAmendmentReasons As structAmendmentReasons) Implements IAmendmentReasons.Save
        Dim strdatabaseType As String = CalnoRixRegReader.getDatabaseType

        ' The structure is copied into this instance's properties so that the length rules run
        ' and any refusal is recorded in the business errors. The INSERT below reads the
        ' properties, not the structure.
        With Me
            ' If an earlier call stored job "A1" on this instance and this structure carries a
            ' 13-character job number, the setter refuses it and the INSERT still sends "A1". On a
            ' fresh instance the field would still be Nothing.
            .JobNumber = sAmendmentReasons.JobNumber
            .CRNumber = sAmendmentReasons.CRNumber
            .UserID = sAmendmentReasons.UserID
            ' A six-character sequence such as 123456 is refused here. The value already in the
            ' field, 0 on a fresh instance, is inserted instead.
            .SequenceNumber = sAmendmentReasons.SequenceNumber
            .Qualifier = sAmendmentReasons.Qualifier
            .Reason = sAmendmentReasons.Reason
            .NewSegment = sAmendmentReasons.NewSegment
            .ApprovalCode = sAmendmentReasons.ApprovalCode
            .CompleteIndicator = sAmendmentReasons.CompleteIndicator
            .TaskID = sAmendmentReasons.TaskID
            .TimeStamp = sAmendmentReasons.TimeStamp
        End With

        Select Case strdatabaseType
            Case "MySQL"
                Dim Command As New MySqlCommand
                Dim strConn As String = CalnoRixRegReader.getConnString(strdatabaseType, "")
                Dim cnt As New MySqlConnection(strConn)
                Try
                    cnt.Open()

                    With Command
                        .Connection = cnt
                        .CommandTimeout = 120
                        ' The column list and the VALUES list must keep the same order and the
                        ' same count of eleven entries. A column added to one must be added to the
                        ' other.
                        .CommandText = "INSERT INTO TTEC_TED_AMENDMENT_REASONS ( Job_Number, CR_Number, User_ID, Sequence_Number, Qualifier, Reason, New_Segment, " _
                            + "Approval_Code, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Sequence_Number, ?Qualifier, ?Reason, " _
                            + "?New_Segment, ?Approval_Code, ?Complete_Indicator, ?Task_ID, ?Time_Stamp)"
                        .Parameters.Add("?Job_Number", JobNumber)
                        .Parameters.Add("?CR_Number", CRNumber)
                        .Parameters.Add("?User_ID", UserID)
                        ' The Integer property becomes an integer parameter, so Sequence_Number is
                        ' inserted as a number.
                        .Parameters.Add("?Sequence_Number", SequenceNumber)
                        .Parameters.Add("?Qualifier", Qualifier)
                        .Parameters.Add("?Reason", Reason)
                        ' Flags are sent as the integers 1 and 0 rather than as Boolean
                        ' values. The same value therefore reaches all three engines, whatever
                        ' their boolean column type.
                        If NewSegment = True Then
                            .Parameters.Add("?New_Segment", 1)
                        Else
                            .Parameters.Add("?New_Segment", 0)
                        End If
                        .Parameters.Add("?Approval_Code", ApprovalCode)
                        If CompleteIndicator = True Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)
                        ' Time_Stamp always gets the local clock at the moment of the insert.
                        ' The TimeStamp field copied from the structure is never sent.
                        .Parameters.Add("?Time_Stamp", DateTime.Now)
                        ' Outside an explicit transaction the engine commits this insert as soon
                        ' as the statement succeeds.
                        .ExecuteNonQuery()
                    End With
                    Command = Nothing

                    cnt.Close()
                Catch oExcept As MySqlException
                    ' A failed MySQL insert is logged but not shown and not rethrown. The caller
                    ' cannot tell from the return that nothing was written.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                    ErrorDatabase.LogException(oExcept)
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim cmnd = New SqlCommand
                Dim strConn As String = CalnoRixRegReader.getConnString(strdatabaseType, "")
                Dim sqlConnection1 As New SqlConnection(strConn)
                Try
                    sqlConnection1.Open()

                    With cmnd
                        .Connection = sqlConnection1
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_TED_AMENDMENT_REASONS ( Job_Number, CR_Number, User_ID, " _
                            + "Sequence_Number, Qualifier, Reason, New_Segment, Approval_Code, Complete_Indicator, Task_ID, Time_Stamp) " _
                            + "VALUES ( @Job_Number, @CR_Number, @User_ID, @Sequence_Number, @Qualifier, @Reason, @New_Segment, @Approval_Code, " _
                            + "@Complete_Indicator, @Task_ID, @Time_Stamp)"

                        ' Like the MySQL branch, the parameters read the properties filled by the
                        ' copy above, not the structure's fields.
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@Qualifier", Qualifier)
                        .Parameters.AddWithValue("@Reason", Reason)
                        If NewSegment = True Then
                            .Parameters.AddWithValue("@New_Segment", 1)
                        Else
                            .Parameters.AddWithValue("@New_Segment", 0)
                        End If
                        .Parameters.AddWithValue("@Approval_Code", ApprovalCode)
                        If CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        ' DateTime.Now is the local clock of the machine running this code at the
                        ' moment the insert is built.
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        .ExecuteNonQuery()
                    End With
                    cmnd = Nothing

                    sqlConnection1.Close()
                Catch oExcept As SqlException
                    mstrErrorMessage = ""
                    ' The message is looked up by the SQL Server error number. A blank lookup
                    ' falls back to the general text in the box.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strdatabaseType, oExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' The general wording is used when the lookup gives blank text for this
                        ' error number.
                        MessageBox.Show("Amendment Reasons - Database SQL General Error.  Error has been logged.", "Save Amendment Reasons")
                    Else
                        MessageBox.Show("Amendment Reasons - " + mstrErrorMessage, "Save Amendment Reasons")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                    ErrorDatabase.LogException(oExcept)
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLite"
                Dim Command As New SQLiteCommand
                Dim strConn As String = CalnoRixRegReader.getConnString(strdatabaseType, "")
                Dim cnt As New SQLiteConnection(strConn)

                Try
                    cnt.Open()

                    With Command
                        .Connection = cnt
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_TED_AMENDMENT_REASONS ( Job_Number, CR_Number, User_ID, " _
                            + "Sequence_Number, Qualifier, Reason, New_Segment, Approval_Code, Complete_Indicator, Task_ID, Time_Stamp) " _
                            + "VALUES ( @Job_Number, @CR_Number, @User_ID, @Sequence_Number, @Qualifier, @Reason, @New_Segment, @Approval_Code, " _
                            + "@Complete_Indicator, @Task_ID, @Time_Stamp)"
                        ' The same eleven values in the same order, with "@" names, since SQLite
                        ' accepts that prefix.
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@Qualifier", Qualifier)
                        .Parameters.AddWithValue("@Reason", Reason)
                        If NewSegment = True Then
                            .Parameters.AddWithValue("@New_Segment", 1)
                        Else
                            .Parameters.AddWithValue("@New_Segment", 0)
                        End If
                        .Parameters.AddWithValue("@Approval_Code", ApprovalCode)
                        If CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        ' The SQLite insert runs outside an explicit transaction and commits as
                        ' soon as the statement succeeds.
                        .ExecuteNonQuery()
                    End With
                    Command = Nothing

                    cnt.Close()
                Catch oExcept As SQLiteException
                    ' SQLite errors show the provider's own message, because no lookup is done
                    ' for this engine.
                    MessageBox.Show("Amendment Reasons - " + oExcept.Message, "Save Amendment Reasons")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                    ErrorDatabase.LogException(oExcept)
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                ' No insert happens. The values copied from the structure stay in the fields until
                ' the next Save or Update overwrites them.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Same insert inside the caller's transaction, on its connection, which must already be
    ''' open. There is no commit, no rollback and no timeout setting here.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Save(ByVal tr As MySqlTransaction, ByVal sAmendmentReasons As structAmendmentReasons) Implements IAmendmentReasons.Save
        ' The command is created before the property copy. The copy cannot throw, because each
        ' setter catches its own exceptions.
        Dim Command As New MySqlCommand
        With Me
            .JobNumber = sAmendmentReasons.JobNumber
            .CRNumber = sAmendmentReasons.CRNumber
            .UserID = sAmendmentReasons.UserID
            .SequenceNumber = sAmendmentReasons.SequenceNumber
            .Qualifier = sAmendmentReasons.Qualifier
            .Reason = sAmendmentReasons.Reason
            .NewSegment = sAmendmentReasons.NewSegment
            .ApprovalCode = sAmendmentReasons.ApprovalCode
            .CompleteIndicator = sAmendmentReasons.CompleteIndicator
            .TaskID = sAmendmentReasons.TaskID
            .TimeStamp = sAmendmentReasons.TimeStamp
        End With
        Try
            With Command
                ' The caller's transaction supplies the connection, and the insert becomes
                ' permanent only when the caller commits.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_AMENDMENT_REASONS ( Job_Number, CR_Number, User_ID, Sequence_Number, Qualifier, Reason, New_Segment, " _
                    + "Approval_Code, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Sequence_Number, ?Qualifier, ?Reason, " _
                    + "?New_Segment, ?Approval_Code, ?Complete_Indicator, ?Task_ID, ?Time_Stamp)"
                .Parameters.Add("?Job_Number", JobNumber)
                .Parameters.Add("?CR_Number", CRNumber)
                .Parameters.Add("?User_ID", UserID)
                .Parameters.Add("?Sequence_Number", SequenceNumber)
                .Parameters.Add("?Qualifier", Qualifier)
                .Parameters.Add("?Reason", Reason)
                If NewSegment = True Then
                    .Parameters.Add("?New_Segment", 1)
                Else
                    .Parameters.Add("?New_Segment", 0)
                End If
                .Parameters.Add("?Approval_Code", ApprovalCode)
                If CompleteIndicator = True Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                ' As in the standalone Save, the stored timestamp is the current local time, not
                ' the copied field.
                .Parameters.Add("?Time_Stamp", DateTime.Now)
                .ExecuteNonQuery()
            End With
            Command = Nothing
        Catch oExcept As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
            ErrorDatabase.LogException(oExcept)
            ' The bare Throw passes the same MySqlException, with its stack trace, to the caller,
            ' which owns the rollback.
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same insert inside the caller's SQL Server transaction. A SqlException is shown, logged
    ''' and rethrown, so the caller rolls back.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Save(ByVal tr As SqlTransaction, ByVal sAmendmentReasons As structAmendmentReasons) Implements IAmendmentReasons.Save
        Dim Command As New SqlCommand
        With Me
            .JobNumber = sAmendmentReasons.JobNumber
            .CRNumber = sAmendmentReasons.CRNumber
            .UserID = sAmendmentReasons.UserID
            .SequenceNumber = sAmendmentReasons.SequenceNumber
            .Qualifier = sAmendmentReasons.Qualifier
            .Reason = sAmendmentReasons.Reason
            .NewSegment = sAmendmentReasons.NewSegment
            .ApprovalCode = sAmendmentReasons.ApprovalCode
            .CompleteIndicator = sAmendmentReasons.CompleteIndicator
            .TaskID = sAmendmentReasons.TaskID
            .TimeStamp = sAmendmentReasons.TimeStamp
        End With
        Try
            With Command
                ' The command uses the caller's SQL Server connection and is enlisted in its
                ' transaction on the next line.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_AMENDMENT_REASONS ( Job_Number, CR_Number, User_ID, Sequence_Number, Qualifier, Reason, New_Segment, " _
                    + "Approval_Code, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( @Job_Number, @CR_Number, @User_ID, @Sequence_Number, @Qualifier, @Reason, " _
                    + "@New_Segment, @Approval_Code, @Complete_Indicator, @Task_ID, @Time_Stamp)"
                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@Qualifier", Qualifier)
                .Parameters.AddWithValue("@Reason", Reason)
                If NewSegment = True Then
                    .Parameters.AddWithValue("@New_Segment", 1)
                Else
                    .Parameters.AddWithValue("@New_Segment", 0)
                End If
                .Parameters.AddWithValue("@Approval_Code", ApprovalCode)
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                .ExecuteNonQuery()
            End With
            Command = Nothing
        Catch oExcept As SqlException
            mstrErrorMessage = ""
            ' This is the literal engine name, as in the other SQL Server transaction overloads,
            ' because no configuration is read here.
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", oExcept.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Amendment Reasons - Database SQL General Error.  Error has been logged.", "Save Amendment Reasons")
            Else
                MessageBox.Show("Amendment Reasons - " + mstrErrorMessage, "Save Amendment Reasons")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
            ErrorDatabase.LogException(oExcept)
            ' Rethrown after the message box and the logs, so the caller can roll back the whole
            ' transaction.
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same insert inside the caller's SQLite transaction. A SQLiteException is shown, logged
    ''' and rethrown, so the caller rolls back.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Save(ByVal tr As SQLiteTransaction, ByVal sAmendmentReasons As structAmendmentReasons) Implements IAmendmentReasons.Save
        Dim Command As New SQLiteCommand
        With Me
            .JobNumber = sAmendmentReasons.JobNumber
            .CRNumber = sAmendmentReasons.CRNumber
            .UserID = sAmendmentReasons.UserID
            .SequenceNumber = sAmendmentReasons.SequenceNumber
            .Qualifier = sAmendmentReasons.Qualifier
            .Reason = sAmendmentReasons.Reason
            .NewSegment = sAmendmentReasons.NewSegment
            .ApprovalCode = sAmendmentReasons.ApprovalCode
            .CompleteIndicator = sAmendmentReasons.CompleteIndicator
            .TaskID = sAmendmentReasons.TaskID
            .TimeStamp = sAmendmentReasons.TimeStamp
        End With
        Try
            With Command
                ' The caller's SQLite transaction supplies the connection, which must be open for
                ' the insert to run.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_AMENDMENT_REASONS ( Job_Number, CR_Number, User_ID, Sequence_Number, Qualifier, Reason, New_Segment, " _
                    + "Approval_Code, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( @Job_Number, @CR_Number, @User_ID, @Sequence_Number, @Qualifier, @Reason, " _
                    + "@New_Segment, @Approval_Code, @Complete_Indicator, @Task_ID, @Time_Stamp)"
                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@Qualifier", Qualifier)
                .Parameters.AddWithValue("@Reason", Reason)
                If NewSegment = True Then
                    .Parameters.AddWithValue("@New_Segment", 1)
                Else
                    .Parameters.AddWithValue("@New_Segment", 0)
                End If
                .Parameters.AddWithValue("@Approval_Code", ApprovalCode)
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                .ExecuteNonQuery()
            End With
            Command = Nothing
        Catch oExcept As SQLiteException
            ' The modal box appears before the rethrow, so the caller's rollback waits until the
            ' user dismisses it.
            MessageBox.Show("Amendment Reasons - " + oExcept.Message, "Save Amendment Reasons")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
            ErrorDatabase.LogException(oExcept)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Writes the new rows of a DataSet in one transaction on a fresh connection and returns
    ''' True when any were written. The key arguments only parameterize the SELECT that the
    ''' command builder reads. They do not filter which rows are written, so every added row in
    ''' the first table is inserted whatever its key.
    ''' </summary>
    Public Function SaveRecords(ByVal dsAmendmentReasons As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements IAmendmentReasons.SaveRecords
        Dim strdatabaseType As String = CalnoRixRegReader.getDatabaseType
        ' The count reported by the adapter adds up here. It is the only input to the Boolean
        ' result.
        Dim intNumRows As Integer
        intNumRows = 0
        ' A DataSet argument of Nothing fails at GetChanges in each branch, before any Try, so the
        ' NullReferenceException reaches the caller.
        Select Case strdatabaseType
            Case "MySQL"
                Dim Command As New MySqlCommand
                Dim dap As MySqlDataAdapter
                Dim cb As MySqlCommandBuilder
                Dim strConn As String = CalnoRixRegReader.getConnString(strdatabaseType, "")
                Dim cnt As New MySqlConnection(strConn)
                ' The transaction starts as Nothing so that the handlers can see whether
                ' BeginTransaction was reached before they try to roll back.
                Dim tr As MySqlTransaction = Nothing
                ' strErrorMessage is cleared only inside a known database branch. With an
                ' unknown type it keeps whatever the caller passed in.
                strErrorMessage = ""
                ' GetChanges returns a separate DataSet that holds only the added, modified
                ' and deleted rows, or Nothing when there are none. Everything below works on
                ' that copy, so the adapter accepts changes on the copy and not on the
                ' caller's DataSet. The caller's rows keep their row states, and calling again
                ' with the same DataSet sends the same rows a second time.
                dsAmendmentReasons = dsAmendmentReasons.GetChanges()
                If Not dsAmendmentReasons Is Nothing Then
                    Try
                        ' Opened inside the Try, so a connection failure is caught, the count is
                        ' set to zero and the message is returned.
                        cnt.Open()
                        With Command
                            .Connection = cnt
                            .CommandTimeout = 120
                            ' This SELECT does not load rows into the DataSet. The builder uses it
                            ' to learn the table and its columns, and the three key arguments only
                            ' fill its parameters.
                            .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT_REASONS WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                            .Parameters.Add("?Job_Number", strJobNumber)
                            .Parameters.Add("?CR_Number", strCRNumber)
                            .Parameters.Add("?User_ID", strUserID)
                        End With
                        dap = New MySqlDataAdapter(Command)
                        ' The builder derives the INSERT statement from the SELECT above.
                        ' Column names in the DataSet must therefore match the table's
                        ' columns, and the builder has to be attached before Update runs.
                        cb = New MySqlCommandBuilder(dap)
                        ' The transaction can only begin after Open. Binding the select
                        ' command to it before Update puts the statements the builder
                        ' generates into the same transaction.
                        tr = cnt.BeginTransaction
                        ' The same adapter command carries the transaction, so the generated
                        ' inserts run inside it and can still be undone by the rollback below.
                        Command.Transaction = tr
                        ' Only rows in the Added state of the first table are sent, so this
                        ' call only inserts. Modified or deleted rows in the changes are
                        ' ignored, and so are any other tables. The count is the number of
                        ' rows the adapter reports as written: three new reasons give 3.
                        intNumRows = intNumRows + dap.Update(dsAmendmentReasons.Tables(0).Select("", "", DataViewRowState.Added))
                        ' HasErrors is read on the copy from GetChanges. A row error undoes
                        ' every insert made by this call and resets the count, so the method
                        ' returns False.
                        If dsAmendmentReasons.HasErrors = False Then
                            ' Commit is reached only when Update returned without throwing and no
                            ' row of the copy carries an error. If the changes held only modified
                            ' or deleted rows, Update sends nothing and returns 0, the commit
                            ' still runs, and the method returns False with an empty message.
                            tr.Commit()
                        Else
                            tr.Rollback()
                            intNumRows = 0
                        End If
                    Catch oExcept As MySqlException
                        ' Any MySQL failure, from opening through commit, ends with a zero count,
                        ' a rollback when a transaction had begun, and the provider message in
                        ' strErrorMessage.
                        intNumRows = 0
                        If tr IsNot Nothing Then tr.Rollback()
                        strErrorMessage = oExcept.Message
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                        ErrorDatabase.LogException(oExcept)
                    Catch ex As Exception
                        intNumRows = 0
                        If tr IsNot Nothing Then tr.Rollback()
                        ' General exceptions are not rethrown in this method. Their message is
                        ' returned, and the result is False.
                        strErrorMessage = ex.Message
                    Finally
                        ' Runs on every path through the Try, including a failed Open, so this
                        ' method closes the connection whatever happened inside.
                        cnt.Close()
                    End Try
                Else
                    ' No rows were added, modified or deleted, so no connection is opened. The
                    ' method returns False with this text.
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case "SQLEXPRESS"
                Dim cmnd = New SqlCommand
                Dim dap As SqlDataAdapter
                Dim cb As SqlCommandBuilder
                Dim strConn As String = CalnoRixRegReader.getConnString(strdatabaseType, "")
                Dim cnt As New SqlConnection(strConn)
                Dim tr As SqlTransaction = Nothing
                strErrorMessage = ""
                dsAmendmentReasons = dsAmendmentReasons.GetChanges()
                If Not dsAmendmentReasons Is Nothing Then
                    Try
                        ' As in the MySQL branch, opening inside the Try turns a connection
                        ' failure into a False return with a message.
                        cnt.Open()
                        With cmnd
                            .Connection = cnt
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT_REASONS " _
                                + "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End With
                        dap = New SqlDataAdapter(cmnd)
                        cb = New SqlCommandBuilder(dap)
                        tr = cnt.BeginTransaction
                        ' The SQL Server builder's statements run in this transaction because
                        ' they are derived from the bound select command.
                        cmnd.Transaction = tr
                        ' SqlClient refuses to run a command on a connection with a pending local
                        ' transaction unless the command is enlisted in it. The transaction
                        ' binding must therefore stay before this call.
                        intNumRows = intNumRows + dap.Update(dsAmendmentReasons.Tables(0).Select("", "", DataViewRowState.Added))
                        If dsAmendmentReasons.HasErrors = False Then
                            ' Commits only when Update succeeded and the copy holds no row errors.
                            ' With three added rows that gives a count of 3 and True.
                            tr.Commit()
                        Else
                            tr.Rollback()
                            intNumRows = 0
                        End If
                    Catch oExcept As SqlException
                        mstrErrorMessage = ""
                        mstrErrorMessage = CalnoRixError.GetXMLMessage(strdatabaseType, oExcept.Number.ToString)
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            MessageBox.Show("Amendment Reasons - Database SQL General Error.  Error has been logged.", "Save Amendment Reasons")
                        Else
                            MessageBox.Show("Amendment Reasons - " + mstrErrorMessage, "Save Amendment Reasons")
                        End If
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                        ErrorDatabase.LogException(oExcept)
                        intNumRows = 0
                        ' The rollback runs only if BeginTransaction had been reached. A failed
                        ' Open leaves the transaction as Nothing, and nothing needs undoing.
                        If tr IsNot Nothing Then tr.Rollback()
                        ' The caller receives the raw provider message, while the user was
                        ' shown the looked-up text.
                        strErrorMessage = oExcept.Message
                    Catch ex As Exception
                        intNumRows = 0
                        If tr IsNot Nothing Then tr.Rollback()
                        strErrorMessage = ex.Message
                    Finally
                        ' The SQL Server connection is closed on every path through the Try,
                        ' whether the work committed, rolled back or failed to open.
                        cnt.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case "SQLite"
                Dim Command As New SQLiteCommand
                Dim dap As SQLiteDataAdapter
                Dim cb As SQLiteCommandBuilder
                Dim strConn As String = CalnoRixRegReader.getConnString(strdatabaseType, "")
                Dim cnt As New SQLiteConnection(strConn)
                Dim tr As SQLiteTransaction = Nothing
                strErrorMessage = ""
                dsAmendmentReasons = dsAmendmentReasons.GetChanges()
                If Not dsAmendmentReasons Is Nothing Then
                    Try
                        ' The SQLite connection is opened inside the Try, so a missing or locked
                        ' database file ends in the handlers below.
                        cnt.Open()
                        With Command
                            .Connection = cnt
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT_REASONS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End With
                        dap = New SQLiteDataAdapter(Command)
                        cb = New SQLiteCommandBuilder(dap)
                        tr = cnt.BeginTransaction
                        ' Binding the transaction here puts every insert of this call into one
                        ' SQLite transaction.
                        Command.Transaction = tr
                        intNumRows = intNumRows + dap.Update(dsAmendmentReasons.Tables(0).Select("", "", DataViewRowState.Added))
                        If dsAmendmentReasons.HasErrors = False Then
                            ' The commit follows a successful Update with no row errors on the
                            ' copy, and makes every insert of this call permanent together.
                            tr.Commit()
                        Else
                            tr.Rollback()
                            intNumRows = 0
                        End If
                    Catch oExcept As SQLiteException
                        MessageBox.Show("Amendment Reasons - " + oExcept.Message, "Save Amendment Reasons")
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                        ErrorDatabase.LogException(oExcept)
                        intNumRows = 0
                        If tr IsNot Nothing Then tr.Rollback()
                        ' After the box and the logs, the caller also receives the provider
                        ' message through strErrorMessage.
                        strErrorMessage = oExcept.Message
                    Catch ex As Exception
                        intNumRows = 0
                        If tr IsNot Nothing Then tr.Rollback()
                        strErrorMessage = ex.Message
                    Finally
                        ' The connection is closed whatever the outcome inside the Try.
                        cnt.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            ' With an unknown type, strErrorMessage is not set and the method returns False.
            Case Else
                ' Neither a connection nor a transaction is created, and the count stays 0.
                MessageBox.Show("Please check configuration.")
        End Select
        ' Returns True only when at least one row was written and the transaction committed,
        ' because every failure path resets the count to 0. A DataSet with no changes, or an
        ' unknown database type, also gives False.
        Return intNumRows > 0
    End Function

    ''' <summary>
    ''' Writes the same batch of inserts inside the caller's transaction, on its connection,
    ''' which must already be open. On success nothing is committed here.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function SaveRecords(ByVal tr As MySqlTransaction, ByVal dsAmendmentReasons As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements IAmendmentReasons.SaveRecords
        Dim Command As New MySqlCommand
        Dim dap As MySqlDataAdapter
        Dim cb As MySqlCommandBuilder
        Dim intNumRows As Integer = 0
        ' Cleared on entry, so a successful call returns True with an empty message.
        strErrorMessage = ""
        ' No changes means that nothing is sent and the caller's transaction is not touched.
        dsAmendmentReasons = dsAmendmentReasons.GetChanges
        If Not dsAmendmentReasons Is Nothing Then
            Try
                With Command
                    .Connection = tr.Connection
                    .Transaction = tr
                    ' This SELECT gives the builder the table and its columns. The key arguments
                    ' fill its parameters but do not restrict which added rows are inserted.
                    .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT_REASONS WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                End With
                dap = New MySqlDataAdapter(Command)
                ' The builder attaches to the adapter and supplies the INSERT statement when
                ' Update runs. No statement is prepared by hand.
                cb = New MySqlCommandBuilder(dap)
                ' There is no commit here. On success the inserts belong to the caller's
                ' transaction and become permanent only when the caller commits it.
                intNumRows = intNumRows + dap.Update(dsAmendmentReasons.Tables(0).Select("", "", DataViewRowState.Added))
                ' A row error rolls back the caller's whole transaction, including anything
                ' the caller did before this call. After a False return from this path or from
                ' a caught exception, the transaction is finished and can be neither committed
                ' nor rolled back again. A False return with the "No changes" text leaves the
                ' transaction untouched.
                If dsAmendmentReasons.HasErrors = True Then
                    tr.Rollback()
                    intNumRows = 0
                End If
            Catch oExcept As MySqlException
                ' Any exception ends the caller's transaction with a rollback, then the method
                ' reports False with the exception text in strErrorMessage.
                intNumRows = 0
                tr.Rollback()
                strErrorMessage = oExcept.Message
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                ErrorDatabase.LogException(oExcept)
            Catch ex As Exception
                intNumRows = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If
        ' True means the rows were written into the caller's transaction, which stays open. They
        ' are not yet committed.
        Return intNumRows > 0
    End Function

    ''' <summary>
    ''' Inserts the batch inside the caller's SQL Server transaction. Row errors and exceptions
    ''' roll that transaction back, and success leaves it open for the caller to commit.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function SaveRecords(ByVal tr As SqlTransaction, ByVal dsAmendmentReasons As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements IAmendmentReasons.SaveRecords
        Dim Command As New SqlCommand
        Dim dap As SqlDataAdapter
        Dim cb As SqlCommandBuilder
        Dim intNumRows As Integer = 0
        strErrorMessage = ""
        dsAmendmentReasons = dsAmendmentReasons.GetChanges
        If Not dsAmendmentReasons Is Nothing Then
            Try
                With Command
                    ' The caller's open SQL Server connection and transaction are reused. Nothing
                    ' here opens or closes a connection.
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT_REASONS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " _
                        + "AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                dap = New SqlDataAdapter(Command)
                cb = New SqlCommandBuilder(dap)
                ' Only added rows of the first table are sent, so this call performs inserts only.
                intNumRows = intNumRows + dap.Update(dsAmendmentReasons.Tables(0).Select("", "", DataViewRowState.Added))
                ' A row error rolls back the caller's whole transaction. The caller must not
                ' use the transaction again after a False return that came from this path or
                ' from an exception.
                If dsAmendmentReasons.HasErrors = True Then
                    tr.Rollback()
                    intNumRows = 0
                End If
            Catch oExcept As SqlException
                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", oExcept.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Amendment Reasons - Database SQL General Error.  Error has been logged.", "Save Amendment Reasons")
                Else
                    MessageBox.Show("Amendment Reasons - " + mstrErrorMessage, "Save Amendment Reasons")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                ErrorDatabase.LogException(oExcept)
                intNumRows = 0
                ' The rollback comes after the message box and logging, so the user sees the error
                ' while the transaction is still open.
                tr.Rollback()
                strErrorMessage = oExcept.Message
            Catch ex As Exception
                intNumRows = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            ' When nothing in the DataSet has changed, no statement runs and the caller's
            ' transaction is unaffected.
            strErrorMessage = "No changes were contained in the DataSet."
        End If
        Return intNumRows > 0
    End Function

    ''' <summary>
    ''' Inserts the batch inside the caller's SQLite transaction. Row errors and exceptions roll
    ''' it back, and success leaves the commit to the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function SaveRecords(ByVal tr As SQLiteTransaction, ByVal dsAmendmentReasons As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements IAmendmentReasons.SaveRecords
        Dim Command As New SQLiteCommand
        Dim dap As SQLiteDataAdapter
        Dim cb As SQLiteCommandBuilder
        Dim intNumRows As Integer = 0
        strErrorMessage = ""
        dsAmendmentReasons = dsAmendmentReasons.GetChanges
        If Not dsAmendmentReasons Is Nothing Then
            Try
                With Command
                    ' The caller's SQLite connection and transaction carry the SELECT and, through
                    ' the builder, the generated inserts.
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT_REASONS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                dap = New SQLiteDataAdapter(Command)
                cb = New SQLiteCommandBuilder(dap)
                intNumRows = intNumRows + dap.Update(dsAmendmentReasons.Tables(0).Select("", "", DataViewRowState.Added))
                ' A row error rolls back the caller's whole transaction. A later commit or
                ' rollback by the caller on the same transaction is no longer possible.
                If dsAmendmentReasons.HasErrors = True Then
                    tr.Rollback()
                    intNumRows = 0
                End If
            Catch oExcept As SQLiteException
                MessageBox.Show("Amendment Reasons - " + oExcept.Message, "Save Amendment Reasons")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                ErrorDatabase.LogException(oExcept)
                intNumRows = 0
                ' The caller's SQLite transaction is rolled back after the box and the logs, and
                ' the method then reports False.
                tr.Rollback()
                strErrorMessage = oExcept.Message
            Catch ex As Exception
                intNumRows = 0
                tr.Rollback()
                ' General exceptions also roll back the caller's transaction. They are reported
                ' only through strErrorMessage and not rethrown.
                strErrorMessage = ex.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If
        Return intNumRows > 0
    End Function

    ''' <summary>
    ''' Updates one reason in place, on its own connection and with no explicit transaction. The
    ''' new values come from the structure through this instance's properties, and the row to
    ''' change is named by the ByRef key arguments. A key that matches no row updates nothing
    ''' and is not reported.
    ''' </summary>
    Public Sub Update(ByVal sAmendmentReasons As structAmendmentReasons, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer) Implements IAmendmentReasons.Update
        Dim strdatabaseType As String = CalnoRixRegReader.getDatabaseType

        ' The values written come from these properties. Any value that a setter refuses
        ' leaves that property as it was and is listed in the business errors.
        With Me
            .JobNumber = sAmendmentReasons.JobNumber
            .CRNumber = sAmendmentReasons.CRNumber
            .UserID = sAmendmentReasons.UserID
            ' Copying the key fields still runs their length checks. An over-long key in the
            ' structure therefore adds a business error, even though that value is not used in the
            ' statement.
            .SequenceNumber = sAmendmentReasons.SequenceNumber
            .Qualifier = sAmendmentReasons.Qualifier
            .Reason = sAmendmentReasons.Reason
            .NewSegment = sAmendmentReasons.NewSegment
            .ApprovalCode = sAmendmentReasons.ApprovalCode
            .CompleteIndicator = sAmendmentReasons.CompleteIndicator
            .TaskID = sAmendmentReasons.TaskID
            .TimeStamp = sAmendmentReasons.TimeStamp

        End With

        Select Case strdatabaseType
            Case "MySQL"
                Dim Command As New MySqlCommand
                Dim strConn As String = CalnoRixRegReader.getConnString(strdatabaseType, "")
                Dim cnt As New MySqlConnection(strConn)
                Try
                    cnt.Open()

                    With Command
                        .Connection = cnt
                        .CommandTimeout = 120
                        ' Only the non-key columns are set, so the key of an existing row
                        ' never changes here. The row is found by the four ByRef arguments,
                        ' not by the key fields of the structure. Those arguments are never
                        ' assigned, so the caller's variables come back unchanged.
                        .CommandText = "UPDATE TTEC_TED_AMENDMENT_REASONS SET Qualifier = ?Qualifier, " _
                            + "Reason = ?Reason, New_Segment = ?New_Segment, Approval_Code = ?Approval_Code, " _
                            + "Complete_Indicator = ?Complete_Indicator, Task_ID = ?Task_ID, Time_Stamp = ?Time_Stamp " _
                            + "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND " _
                            + "Sequence_Number = ?Sequence_Number)"
                        ' Parameters are matched by name, so their order here does not have to
                        ' follow the order of the SET and WHERE clauses.
                        .Parameters.Add("?Qualifier", Qualifier)
                        .Parameters.Add("?Reason", Reason)
                        If NewSegment = True Then
                            .Parameters.Add("?New_Segment", 1)
                        Else
                            .Parameters.Add("?New_Segment", 0)
                        End If
                        .Parameters.Add("?Approval_Code", ApprovalCode)
                        If CompleteIndicator = True Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)
                        ' As in Save, Time_Stamp takes the local clock at the moment of the
                        ' update, not the TimeStamp field.
                        .Parameters.Add("?Time_Stamp", DateTime.Now)
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                        ' The count of changed rows is discarded. An update that matched no row
                        ' returns the same way as one that matched.
                        .ExecuteNonQuery()
                    End With
                    Command = Nothing

                    cnt.Close()
                Catch oExcept As MySqlException
                    ' The MySQL branch logs without a message box, and the method returns
                    ' normally.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                    ErrorDatabase.LogException(oExcept)
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim cmnd = New SqlCommand
                Dim strConn As String = CalnoRixRegReader.getConnString(strdatabaseType, "")
                Dim sqlConnection1 As New SqlConnection(strConn)
                Try
                    sqlConnection1.Open()

                    With cmnd
                        .Connection = sqlConnection1
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_TED_AMENDMENT_REASONS SET Qualifier = @Qualifier, " _
                            + "Reason = @Reason, New_Segment = @New_Segment, Approval_Code = @Approval_Code, " _
                            + "Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, Time_Stamp = @Time_Stamp " _
                            + "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND " _
                            + "Sequence_Number = @Sequence_Number)"

                        ' Only the six non-key columns and Time_Stamp are set. The four key
                        ' parameters below only locate the row.
                        .Parameters.AddWithValue("@Qualifier", Qualifier)
                        .Parameters.AddWithValue("@Reason", Reason)
                        If NewSegment = True Then
                            .Parameters.AddWithValue("@New_Segment", 1)
                        Else
                            .Parameters.AddWithValue("@New_Segment", 0)
                        End If
                        .Parameters.AddWithValue("@Approval_Code", ApprovalCode)
                        If CompleteIndicator = True Then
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
                        ' The update commits on its own, since no transaction was started on this
                        ' connection.
                        .ExecuteNonQuery()
                    End With
                    cmnd = Nothing

                    sqlConnection1.Close()
                Catch oExcept As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strdatabaseType, oExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Amendment Reasons - Database SQL General Error.  Error has been logged.", "Update Amendment Reasons")
                    Else
                        MessageBox.Show("Amendment Reasons - " + mstrErrorMessage, "Update Amendment Reasons")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                    ErrorDatabase.LogException(oExcept)
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLite"
                Dim Command As New SQLiteCommand
                Dim strConn As String = CalnoRixRegReader.getConnString(strdatabaseType, "")
                Dim cnt As New SQLiteConnection(strConn)

                Try
                    cnt.Open()

                    With Command
                        .Connection = cnt
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_TED_AMENDMENT_REASONS SET Qualifier = @Qualifier, " _
                            + "Reason = @Reason, New_Segment = @New_Segment, Approval_Code = @Approval_Code, " _
                            + "Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, Time_Stamp = @Time_Stamp " _
                            + "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND " _
                            + "Sequence_Number = @Sequence_Number)"
                        ' The SQLite branch sends the same eleven parameters under "@" names.
                        .Parameters.AddWithValue("@Qualifier", Qualifier)
                        .Parameters.AddWithValue("@Reason", Reason)
                        If NewSegment = True Then
                            .Parameters.AddWithValue("@New_Segment", 1)
                        Else
                            .Parameters.AddWithValue("@New_Segment", 0)
                        End If
                        .Parameters.AddWithValue("@Approval_Code", ApprovalCode)
                        If CompleteIndicator = True Then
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
                        .ExecuteNonQuery()
                    End With
                    Command = Nothing

                    cnt.Close()
                Catch oExcept As SQLiteException
                    MessageBox.Show("Amendment Reasons - " + oExcept.Message, "Update Amendment Reasons")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                    ErrorDatabase.LogException(oExcept)
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                ' No update runs, and the copied values remain in the fields.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Same update inside the caller's MySQL transaction. There is no commit or rollback here,
    ''' and the connection must already be open.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As MySqlTransaction, ByVal sAmendmentReasons As structAmendmentReasons, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer) Implements IAmendmentReasons.Update
        Dim Command As New MySqlCommand
        ' The structure is copied through the validating setters, as in the standalone Update,
        ' before the command is built.
        With Me
            .JobNumber = sAmendmentReasons.JobNumber
            .CRNumber = sAmendmentReasons.CRNumber
            .UserID = sAmendmentReasons.UserID
            .SequenceNumber = sAmendmentReasons.SequenceNumber
            .Qualifier = sAmendmentReasons.Qualifier
            .Reason = sAmendmentReasons.Reason
            .NewSegment = sAmendmentReasons.NewSegment
            .ApprovalCode = sAmendmentReasons.ApprovalCode
            .CompleteIndicator = sAmendmentReasons.CompleteIndicator
            .TaskID = sAmendmentReasons.TaskID
            .TimeStamp = sAmendmentReasons.TimeStamp
        End With
        Try
            With Command
                .Connection = tr.Connection
                .Transaction = tr
                ' The WHERE clause uses the ByRef arguments and the SET list leaves the key
                ' columns alone. Time_Stamp below takes the current local time.
                .CommandText = "UPDATE TTEC_TED_AMENDMENT_REASONS SET Qualifier = ?Qualifier, " _
                    + "Reason = ?Reason, New_Segment = ?New_Segment, Approval_Code = ?Approval_Code, " _
                    + "Complete_Indicator = ?Complete_Indicator, Task_ID = ?Task_ID, Time_Stamp = ?Time_Stamp " _
                    + "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND " _
                    + "Sequence_Number = ?Sequence_Number)"
                .Parameters.Add("?Qualifier", Qualifier)
                .Parameters.Add("?Reason", Reason)
                If NewSegment = True Then
                    .Parameters.Add("?New_Segment", 1)
                Else
                    .Parameters.Add("?New_Segment", 0)
                End If
                .Parameters.Add("?Approval_Code", ApprovalCode)
                If CompleteIndicator = True Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                .Parameters.Add("?Time_Stamp", DateTime.Now)
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
                ' Runs in the caller's transaction. The change becomes permanent only when the
                ' caller commits.
                .ExecuteNonQuery()
            End With
            Command = Nothing
        Catch oExcept As MySqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", oExcept.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Amendment Reasons - Database SQL General Error.  Error has been logged.", "Update Amendment Reasons")
            Else
                MessageBox.Show("Amendment Reasons - " + mstrErrorMessage, "Update Amendment Reasons")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
            ErrorDatabase.LogException(oExcept)
            ' Rethrown unchanged after logging so that the caller can roll back.
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same update inside the caller's SQL Server transaction. A SqlException is logged and
    ''' rethrown, so the caller rolls back.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As SqlTransaction, ByVal sAmendmentReasons As structAmendmentReasons, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer) Implements IAmendmentReasons.Update
        Dim Command As New SqlCommand
        With Me
            .JobNumber = sAmendmentReasons.JobNumber
            .CRNumber = sAmendmentReasons.CRNumber
            .UserID = sAmendmentReasons.UserID
            .SequenceNumber = sAmendmentReasons.SequenceNumber
            .Qualifier = sAmendmentReasons.Qualifier
            .Reason = sAmendmentReasons.Reason
            .NewSegment = sAmendmentReasons.NewSegment
            .ApprovalCode = sAmendmentReasons.ApprovalCode
            .CompleteIndicator = sAmendmentReasons.CompleteIndicator
            .TaskID = sAmendmentReasons.TaskID
            .TimeStamp = sAmendmentReasons.TimeStamp
        End With
        Try
            With Command
                .Connection = tr.Connection
                ' The command joins the caller's SQL Server transaction, which must still be
                ' active.
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_AMENDMENT_REASONS SET Qualifier = @Qualifier, " _
                    + "Reason = @Reason, New_Segment = @New_Segment, Approval_Code = @Approval_Code, " _
                    + "Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, Time_Stamp = @Time_Stamp " _
                    + "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND " _
                    + "Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Qualifier", Qualifier)
                .Parameters.AddWithValue("@Reason", Reason)
                If NewSegment = True Then
                    .Parameters.AddWithValue("@New_Segment", 1)
                Else
                    .Parameters.AddWithValue("@New_Segment", 0)
                End If
                .Parameters.AddWithValue("@Approval_Code", ApprovalCode)
                If CompleteIndicator = True Then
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
                .ExecuteNonQuery()
            End With
            Command = Nothing
        Catch oExcept As SqlException
            ' No message box appears on this path. The SqlException is only logged and rethrown,
            ' and what the user sees is left to the caller.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
            ErrorDatabase.LogException(oExcept)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same update inside the caller's SQLite transaction. An error is shown, logged and
    ''' rethrown, so the caller rolls back.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As SQLiteTransaction, ByVal sAmendmentReasons As structAmendmentReasons, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer) Implements IAmendmentReasons.Update
        Dim Command As New SQLiteCommand
        With Me
            .JobNumber = sAmendmentReasons.JobNumber
            .CRNumber = sAmendmentReasons.CRNumber
            .UserID = sAmendmentReasons.UserID
            .SequenceNumber = sAmendmentReasons.SequenceNumber
            .Qualifier = sAmendmentReasons.Qualifier
            .Reason = sAmendmentReasons.Reason
            .NewSegment = sAmendmentReasons.NewSegment
            .ApprovalCode = sAmendmentReasons.ApprovalCode
            .CompleteIndicator = sAmendmentReasons.CompleteIndicator
            .TaskID = sAmendmentReasons.TaskID
            .TimeStamp = sAmendmentReasons.TimeStamp
        End With
        Try
            With Command
                .Connection = tr.Connection
                ' The command joins the caller's SQLite transaction, which supplies the open
                ' connection.
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_AMENDMENT_REASONS SET Qualifier = @Qualifier, " _
                    + "Reason = @Reason, New_Segment = @New_Segment, Approval_Code = @Approval_Code, " _
                    + "Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, Time_Stamp = @Time_Stamp " _
                    + "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND " _
                    + "Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Qualifier", Qualifier)
                .Parameters.AddWithValue("@Reason", Reason)
                If NewSegment = True Then
                    .Parameters.AddWithValue("@New_Segment", 1)
                Else
                    .Parameters.AddWithValue("@New_Segment", 0)
                End If
                .Parameters.AddWithValue("@Approval_Code", ApprovalCode)
                If CompleteIndicator = True Then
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
                .ExecuteNonQuery()
            End With
            Command = Nothing
        Catch oExcept As SQLiteException
            MessageBox.Show("Amendment Reasons - " + oExcept.Message, "Update Amendment Reasons")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
            ErrorDatabase.LogException(oExcept)
            ' The bare Throw hands the same SQLiteException to the caller after the message box
            ' and the logs.
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Inserts new rows and updates modified rows for a job, CR number and user in one
    ''' transaction on a fresh connection. Deleted rows are not applied. Returns True when any
    ''' row was written.
    ''' </summary>
    Public Function UpdateRecords(ByVal dsAmendmentReasons As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements IAmendmentReasons.UpdateRecords
        Dim strdatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim intNumRows As Integer
        intNumRows = 0
        Select Case strdatabaseType
            Case "MySQL"
                Dim Command As New MySqlCommand
                Dim dap As MySqlDataAdapter
                Dim cb As MySqlCommandBuilder
                Dim strConn As String = CalnoRixRegReader.getConnString(strdatabaseType, "")
                Dim cnt As New MySqlConnection(strConn)
                Dim tr As MySqlTransaction = Nothing
                ' Cleared on entry in each known branch. With an unknown type it keeps what the
                ' caller passed in.
                strErrorMessage = ""
                ' Works on the changes copy, so the caller's DataSet keeps its row states
                ' after a successful save.
                dsAmendmentReasons = dsAmendmentReasons.GetChanges()
                If Not dsAmendmentReasons Is Nothing Then
                    Try
                        cnt.Open()
                        With Command
                            .Connection = cnt
                            .CommandTimeout = 120
                            ' The SELECT lists every column, and the builder needs that list to
                            ' write both the INSERT and the UPDATE statements.
                            .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT_REASONS WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                            .Parameters.Add("?Job_Number", strJobNumber)
                            .Parameters.Add("?CR_Number", strCRNumber)
                            .Parameters.Add("?User_ID", strUserID)
                        End With
                        dap = New MySqlDataAdapter(Command)
                        cb = New MySqlCommandBuilder(dap)
                        ' The transaction starts after Open and is bound to the select command
                        ' before Update, so all inserts and updates in this call commit or
                        ' roll back together.
                        tr = cnt.BeginTransaction
                        Command.Transaction = tr
                        ' Added and modified rows of the first table are sent, so the builder
                        ' issues INSERT and UPDATE statements. Deleted rows are never sent and
                        ' stay in the database. The builder can only write an UPDATE when the
                        ' SELECT exposes key or unique column information for the table.
                        intNumRows = intNumRows + dap.Update(dsAmendmentReasons.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))
                        ' Any row error on the copy rolls back everything sent in this call
                        ' and resets the count, so the method returns False.
                        If dsAmendmentReasons.HasErrors = False Then
                            ' For example, one added row and two modified rows give a count of 3
                            ' and a commit, so the method returns True.
                            tr.Commit()
                        Else
                            tr.Rollback()
                            intNumRows = 0
                        End If
                    Catch oExcept As MySqlException
                        intNumRows = 0
                        ' The rollback is attempted only when the transaction had begun. A failed
                        ' Open leaves it as Nothing.
                        If tr IsNot Nothing Then tr.Rollback()
                        strErrorMessage = oExcept.Message
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                        ErrorDatabase.LogException(oExcept)
                    Catch ex As Exception
                        intNumRows = 0
                        If tr IsNot Nothing Then tr.Rollback()
                        strErrorMessage = ex.Message
                    Finally
                        ' The connection is closed whether the Try committed, rolled back or
                        ' failed before BeginTransaction.
                        cnt.Close()
                    End Try
                Else
                    ' Nothing in the DataSet has changed, so no connection is opened and False
                    ' is returned.
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case "SQLEXPRESS"
                Dim cmnd = New SqlCommand
                Dim dap As SqlDataAdapter
                Dim cb As SqlCommandBuilder
                Dim strConn As String = CalnoRixRegReader.getConnString(strdatabaseType, "")
                Dim cnt As New SqlConnection(strConn)
                Dim tr As SqlTransaction = Nothing
                strErrorMessage = ""
                dsAmendmentReasons = dsAmendmentReasons.GetChanges()
                If Not dsAmendmentReasons Is Nothing Then
                    Try
                        cnt.Open()
                        With cmnd
                            .Connection = cnt
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT_REASONS " _
                                + "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End With
                        dap = New SqlDataAdapter(cmnd)
                        cb = New SqlCommandBuilder(dap)
                        tr = cnt.BeginTransaction
                        cmnd.Transaction = tr
                        ' A modified row whose original values no longer match the database makes
                        ' the builder's UPDATE affect no rows. The adapter raises that as a
                        ' concurrency exception, and the general handler below turns it into a
                        ' rollback.
                        intNumRows = intNumRows + dap.Update(dsAmendmentReasons.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))
                        If dsAmendmentReasons.HasErrors = False Then
                            ' The commit runs when Update returned and the copy has no row errors.
                            ' All inserts and updates of this call then become permanent together.
                            tr.Commit()
                        Else
                            tr.Rollback()
                            intNumRows = 0
                        End If
                    Catch oExcept As SqlException
                        mstrErrorMessage = ""
                        mstrErrorMessage = CalnoRixError.GetXMLMessage(strdatabaseType, oExcept.Number.ToString)
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            MessageBox.Show("Amendment Reasons - Database SQL General Error.  Error has been logged.", "Update Amendment Reasons")
                        Else
                            MessageBox.Show("Amendment Reasons - " + mstrErrorMessage, "Update Amendment Reasons")
                        End If
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                        ErrorDatabase.LogException(oExcept)
                        intNumRows = 0
                        If tr IsNot Nothing Then tr.Rollback()
                        ' The caller receives the provider's message, while the user was shown the
                        ' looked-up text.
                        strErrorMessage = oExcept.Message
                    Catch ex As Exception
                        intNumRows = 0
                        If tr IsNot Nothing Then tr.Rollback()
                        strErrorMessage = ex.Message
                    Finally
                        ' The SQL Server connection is closed on every path through the Try.
                        cnt.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case "SQLite"
                Dim Command As New SQLiteCommand
                Dim dap As SQLiteDataAdapter
                Dim cb As SQLiteCommandBuilder
                Dim strConn As String = CalnoRixRegReader.getConnString(strdatabaseType, "")
                Dim cnt As New SQLiteConnection(strConn)
                Dim tr As SQLiteTransaction = Nothing
                strErrorMessage = ""
                dsAmendmentReasons = dsAmendmentReasons.GetChanges()
                If Not dsAmendmentReasons Is Nothing Then
                    Try
                        cnt.Open()
                        With Command
                            .Connection = cnt
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT_REASONS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End With
                        dap = New SQLiteDataAdapter(Command)
                        cb = New SQLiteCommandBuilder(dap)
                        tr = cnt.BeginTransaction
                        Command.Transaction = tr
                        ' Added and modified rows of the first table go through the SQLite builder
                        ' in one transaction, and deleted rows are not sent.
                        intNumRows = intNumRows + dap.Update(dsAmendmentReasons.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))
                        If dsAmendmentReasons.HasErrors = False Then
                            tr.Commit()
                        Else
                            tr.Rollback()
                            intNumRows = 0
                        End If
                    Catch oExcept As SQLiteException
                        MessageBox.Show("Amendment Reasons - " + oExcept.Message, "Update Amendment Reasons")
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                        ErrorDatabase.LogException(oExcept)
                        intNumRows = 0
                        If tr IsNot Nothing Then tr.Rollback()
                        ' After the box and the logs, the count is zero, the transaction is rolled
                        ' back if it began, and the provider message is returned.
                        strErrorMessage = oExcept.Message
                    Catch ex As Exception
                        intNumRows = 0
                        If tr IsNot Nothing Then tr.Rollback()
                        strErrorMessage = ex.Message
                    Finally
                        ' The SQLite connection is closed whatever the outcome inside the Try.
                        cnt.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case Else
                ' No connection is opened, and the method returns False without setting
                ' strErrorMessage.
                MessageBox.Show("Please check configuration.")
        End Select
        ' True only when the adapter wrote at least one row and the transaction committed.
        Return intNumRows > 0
    End Function

    ''' <summary>
    ''' Sends added and modified rows inside the caller's transaction. Success leaves the commit
    ''' to the caller, and a failure rolls the whole transaction back.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function UpdateRecords(ByVal tr As MySqlTransaction, ByVal dsAmendmentReasons As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements IAmendmentReasons.UpdateRecords
        Dim Command As New MySqlCommand
        Dim dap As MySqlDataAdapter
        Dim cb As MySqlCommandBuilder
        Dim intNumRows As Integer = 0
        ' Cleared on entry, so a True return always comes with an empty message.
        strErrorMessage = ""
        dsAmendmentReasons = dsAmendmentReasons.GetChanges
        If Not dsAmendmentReasons Is Nothing Then
            Try
                With Command
                    .Connection = tr.Connection
                    .Transaction = tr
                    ' The SELECT runs on the caller's connection inside its transaction, so the
                    ' builder can read the table's columns.
                    .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT_REASONS WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                End With
                dap = New MySqlDataAdapter(Command)
                cb = New MySqlCommandBuilder(dap)
                ' The SELECT gives the builder the table and its columns. The key arguments do
                ' not limit which rows are updated.
                intNumRows = intNumRows + dap.Update(dsAmendmentReasons.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))
                ' A row error rolls back the caller's entire transaction, not just the rows
                ' sent here. Once this method has returned False after a rollback, the caller
                ' must not commit or roll back the transaction again.
                If dsAmendmentReasons.HasErrors = True Then
                    tr.Rollback()
                    intNumRows = 0
                End If
            Catch oExcept As MySqlException
                ' Any exception rolls back the caller's transaction before returning False.
                ' Work the caller did earlier in that transaction is undone as well.
                intNumRows = 0
                tr.Rollback()
                strErrorMessage = oExcept.Message
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                ErrorDatabase.LogException(oExcept)
            Catch ex As Exception
                intNumRows = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If
        ' True means the inserts and updates sit in the caller's transaction and await its commit.
        Return intNumRows > 0
    End Function

    ''' <summary>
    ''' Sends added and modified rows inside the caller's SQL Server transaction. Failure rolls
    ''' the transaction back, and success leaves it open.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function UpdateRecords(ByVal tr As SqlTransaction, ByVal dsAmendmentReasons As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements IAmendmentReasons.UpdateRecords
        Dim Command As New SqlCommand
        Dim dap As SqlDataAdapter
        Dim cb As SqlCommandBuilder
        Dim intNumRows As Integer = 0
        strErrorMessage = ""
        dsAmendmentReasons = dsAmendmentReasons.GetChanges
        If Not dsAmendmentReasons Is Nothing Then
            Try
                With Command
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT_REASONS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " _
                        + "AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                dap = New SqlDataAdapter(Command)
                cb = New SqlCommandBuilder(dap)
                ' The rows are sent inside the caller's transaction. A concurrency failure on a
                ' modified row reaches the general handler below, which rolls that transaction
                ' back.
                intNumRows = intNumRows + dap.Update(dsAmendmentReasons.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))
                If dsAmendmentReasons.HasErrors = True Then
                    tr.Rollback()
                    intNumRows = 0
                End If
            Catch oExcept As SqlException
                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", oExcept.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Amendment Reasons - Database SQL General Error.  Error has been logged.", "Update Amendment Reasons")
                Else
                    MessageBox.Show("Amendment Reasons - " + mstrErrorMessage, "Update Amendment Reasons")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                ErrorDatabase.LogException(oExcept)
                intNumRows = 0
                tr.Rollback()
                ' The user saw the looked-up text, and the caller gets the provider's own message
                ' through strErrorMessage.
                strErrorMessage = oExcept.Message
            Catch ex As Exception
                intNumRows = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If
        ' True only when rows were written and no rollback happened. The transaction then remains
        ' open for the caller.
        Return intNumRows > 0
    End Function

    ''' <summary>
    ''' Sends added and modified rows inside the caller's SQLite transaction. Failure rolls the
    ''' transaction back, and success leaves it open.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function UpdateRecords(ByVal tr As SQLiteTransaction, ByVal dsAmendmentReasons As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements IAmendmentReasons.UpdateRecords
        Dim Command As New SQLiteCommand
        Dim dap As SQLiteDataAdapter
        Dim cb As SQLiteCommandBuilder
        Dim intNumRows As Integer = 0
        strErrorMessage = ""
        dsAmendmentReasons = dsAmendmentReasons.GetChanges
        If Not dsAmendmentReasons Is Nothing Then
            Try
                With Command
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT_REASONS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                dap = New SQLiteDataAdapter(Command)
                cb = New SQLiteCommandBuilder(dap)
                ' Added and modified rows go to SQLite within the caller's transaction, and
                ' deleted rows are not applied.
                intNumRows = intNumRows + dap.Update(dsAmendmentReasons.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))
                If dsAmendmentReasons.HasErrors = True Then
                    tr.Rollback()
                    intNumRows = 0
                End If
            Catch oExcept As SQLiteException
                MessageBox.Show("Amendment Reasons - " + oExcept.Message, "Update Amendment Reasons")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                ErrorDatabase.LogException(oExcept)
                intNumRows = 0
                tr.Rollback()
                strErrorMessage = oExcept.Message
            Catch ex As Exception
                intNumRows = 0
                tr.Rollback()
                ' A general exception also rolls back the caller's transaction. It is reported
                ' through strErrorMessage only, and the method returns False.
                strErrorMessage = ex.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If
        Return intNumRows > 0
    End Function


#End Region


End Class
