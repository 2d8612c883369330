' Reads and writes certificate-detail rows for a job, CR number and user. Results come back either
' as a DataSet of matching rows or as one structCertificateDetails built from the first match.
' Single-row calls (Load, Save, Update, Delete) address all four key columns, LoadRecords and
' DeleteRecords cover every sequence for one job, CR number and user, and LoadProxy leaves the job
' out of its filter. Every operation also has overloads that take an open MySQL, SQL Server or
' SQLite transaction and run on its connection; they never commit, though the set-based save and
' update forms roll back on failure. Save and Update first pass the struct through the validating
' properties, which record rejections in an instance BusinessErrors collection, and then bind the
' property values. Provider errors are always logged; several SQL Server and SQLite paths also
' show a message box, while the MySQL paths never do.
Imports QuareVel.Shared
Imports QuareVel.Shared.Structures
Imports TradEConnectShared.Errors
Imports TradEConnectDC
Imports CalnoRix.Utilities
Imports CalnoRix.Utilities.CalnoRixError
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate

''' <summary>
''' Data-access object for ZENLAVO_TED_CERTIFICATE_DETAILS, where a single record is addressed by
''' Job_Number, CR_Number, User_ID and Sequence_Number. Each operation reads the database type from
''' CalnoRixRegReader on every call and runs one branch for MySQL, SQLEXPRESS or SQLite. Any other
''' value only shows a configuration message. Inheriting MarshalByRefObject lets another application
''' domain call this instance by reference.
''' </summary>
Public Class CertificateDetailsDC
    Inherits MarshalByRefObject
    Implements Interfaces.ICertificateDetails

    ''' <summary>
    ''' Holds the display text looked up for the latest SqlException. Each SQL Server catch clears
    ''' it before the lookup, so it only reflects the most recent error on this instance, and
    ''' another call on the same instance overwrites it.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    ''' <summary>
    ''' Collects one entry per rejected property assignment, keyed by a display name such as "Job
    ''' Number" and holding the exception message. The setters add to it instead of throwing, so an
    ''' invalid value never interrupts Save or Update.
    ''' </summary>
    Private mobjBusErr As New BusinessErrors
    Private mobjVal As Validation

#Region "Properties"
    ''' <summary>
    ''' Last Job_Number accepted by the setter; it is Nothing on a new instance and keeps its old
    ''' value when a later assignment is rejected.
    ''' </summary>
    Private mstrJobNumber As String      ' zenlavo_ted_certificate_details.Job_Number
    ''' <summary>
    ''' Accepts 1 to 12 characters. Nothing, an empty string or a longer value is not stored; the
    ''' reason goes to mobjBusErr under "Job Number" and the getter keeps returning the previous
    ''' value. For example "JOB000000012" (12 characters) is stored, while "JOB0000000123" (13
    ''' characters) is recorded as a maximum-length error.
    ''' </summary>
    Public Property JobNumber() As String Implements Interfaces.ICertificateDetails.JobNumber
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            Try
                ' The null test has to come first, because the Length checks below would otherwise
                ' raise a NullReferenceException rather than the ArgumentNullException whose
                ' message is recorded.
                If Value Is Nothing Then
                    Throw New ArgumentNullException("Job Number")
                End If
                If Value.Length = 0 Then
                    Throw New ZeroLengthException
                End If
                ' The exception is built with the limit, 12, that the length was compared against.
                If Value.Length > 12 Then
                    Throw New MaximumLengthException(12)
                End If
                mstrJobNumber = Value
            Catch ex As Exception
                ' Each check above throws only to reach this handler, which turns the failure into
                ' a business-error entry; the setter itself never lets an exception escape to the
                ' caller.
                mobjBusErr.Add("Job Number", ex.Message)
            End Try
        End Set
    End Property

    Private mstrCRNumber As String       ' zenlavo_ted_certificate_details.CR_Number
    ''' <summary>
    ''' Same rules as JobNumber with a limit of 20 characters: Nothing, "" or a 21-character value
    ''' is recorded under "CR Number" and leaves mstrCRNumber unchanged.
    ''' </summary>
    Public Property CRNumber() As String Implements Interfaces.ICertificateDetails.CRNumber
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
                If Value.Length > 20 Then
                    Throw New MaximumLengthException(20)
                End If
                mstrCRNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("CR Number", ex.Message)
            End Try
        End Set
    End Property

    Private mstrUserID As String         ' zenlavo_ted_certificate_details.User_ID
    ''' <summary>
    ''' Accepts 1 to 18 characters; an 18-character ID is stored and a 19-character one is recorded
    ''' under "User ID" without changing mstrUserID.
    ''' </summary>
    Public Property UserID() As String Implements Interfaces.ICertificateDetails.UserID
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
                If Value.Length > 18 Then
                    Throw New MaximumLengthException(18)
                End If
                mstrUserID = Value
            Catch ex As Exception
                mobjBusErr.Add("User ID", ex.Message)
            End Try
        End Set
    End Property

    Private mintSequenceNumber As Int32     ' zenlavo_ted_certificate_details.Sequence_Number
    ''' <summary>
    ''' Limits the decimal text of the number, not its magnitude, to five characters. 12345 and
    ''' -1234 pass, while 123456 and -12345 (six characters counting the minus sign) are recorded
    ''' under "Sequence Number" and leave the previous value in place.
    ''' </summary>
    Public Property SequenceNumber() As Int32 Implements Interfaces.ICertificateDetails.SequenceNumber
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Int32)
            Try
                If Value.ToString.Length > 5 Then
                    Throw New MaximumLengthException(5)
                End If
                ' Reached only when the digit check passed, so a rejected value never overwrites
                ' the field.
                mintSequenceNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("Sequence Number", ex.Message)
            End Try
        End Set
    End Property

    Private mstrCertificateType As String     ' zenlavo_ted_certificate_details.Certificate_Type
    ''' <summary>
    ''' Only the upper length is checked, so "" is accepted and stored. A Nothing value makes
    ''' Value.Length throw inside the Try, which is recorded under "Certificate Type" with the
    ''' runtime's null-reference message and leaves the field unchanged.
    ''' </summary>
    Public Property CertificateType() As String Implements Interfaces.ICertificateDetails.CertificateType
        Get
            Return mstrCertificateType
        End Get
        Set(ByVal Value As String)
            Try
                ' A two-character code such as "AB" passes; "ABC" is rejected and the earlier
                ' value stays.
                If Value.Length > 2 Then
                    Throw New MaximumLengthException(2)
                End If
                mstrCertificateType = Value
            Catch ex As Exception
                mobjBusErr.Add("Certificate Type", ex.Message)
            End Try
        End Set
    End Property

    Private mintCopiesNumeric As Int32      ' zenlavo_ted_certificate_details.Copies_Numeric
    ''' <summary>
    ''' Allows at most two characters of decimal text, so 0 to 99 and -9 to -1 are stored, while 100
    ''' or -10 is recorded under "Copies Numeric".
    ''' </summary>
    Public Property CopiesNumeric() As Int32 Implements Interfaces.ICertificateDetails.CopiesNumeric
        Get
            Return mintCopiesNumeric
        End Get
        Set(ByVal Value As Int32)
            Try
                If Value.ToString.Length > 2 Then
                    Throw New MaximumLengthException(2)
                End If
                mintCopiesNumeric = Value
            Catch ex As Exception
                mobjBusErr.Add("Copies Numeric", ex.Message)
            End Try
        End Set
    End Property

    Private mbolCompleteIndicator As Boolean     ' zenlavo_ted_certificate_details.Complete_Indicator
    ''' <summary>
    ''' No validation applies. Save and Update write True as 1 and False as 0, and Load turns a null
    ''' column into False.
    ''' </summary>
    Public Property CompleteIndicator() As Boolean Implements Interfaces.ICertificateDetails.CompleteIndicator
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property

    Private mstrTaskID As String      ' zenlavo_ted_certificate_details.Task_ID
    ''' <summary>
    ''' At most 10 characters, with "" allowed. As with CertificateType, Nothing reaches the catch
    ''' through a null-reference exception and is recorded under "Task ID".
    ''' </summary>
    Public Property TaskID() As String Implements Interfaces.ICertificateDetails.TaskID
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 10 Then
                    Throw New MaximumLengthException(10)
                End If
                mstrTaskID = Value
            Catch ex As Exception
                mobjBusErr.Add("Task ID", ex.Message)
            End Try
        End Set
    End Property

    Private mdteTimeStamp As DateTime      ' zenlavo_ted_certificate_details.Time_Stamp
    ''' <summary>
    ''' Stored without checks. The Save and Update methods copy it from the struct but bind Date.Now
    ''' for Time_Stamp, so the value set here is not what reaches the table.
    ''' </summary>
    Public Property TimeStamp() As DateTime Implements Interfaces.ICertificateDetails.TimeStamp
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As DateTime)
            mdteTimeStamp = Value
        End Set
    End Property


#End Region

    ''' <summary>
    ''' No setup is needed: every operation looks up its database type and connection string when it
    ''' runs, and the transaction overloads take their connection from the transaction they are
    ''' given.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Delegates to the shared Validation.GetBusinessRules, passing this instance, and returns
    ''' whatever BusinessErrors that call produces.
    ''' </summary>
    Public Function GetBusinessRules() As BusinessErrors Implements Interfaces.ICertificateDetails.GetBusinessRules
        Return Validation.GetBusinessRules(Me)
    End Function


#Region " LoadProxy "

    ''' <summary>
    ''' Returns all rows for one CR number and user across every job, so the DataSet can hold
    ''' several jobs and sequences. After a caught database error, or for an unrecognised database
    ''' type, the DataSet holds whatever Fill managed to load, possibly no table at all.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements Interfaces.ICertificateDetails.LoadProxy
        ' Read on each call, so a configuration change takes effect on the next operation without
        ' recreating this object.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        ' Created before the Select Case so every branch, the configuration-error branch included,
        ' returns a DataSet object instead of Nothing.
        Dim dsCertificateDetails As New DataSet
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnCertificateDetails As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim cmCertificateDetails As New MySql.Data.MySqlClient.MySqlCommand
                Dim adpCertificateDetails As New MySql.Data.MySqlClient.MySqlDataAdapter(cmCertificateDetails)
                Try

                    ' Opening inside the Try means a connection failure is handled by the same
                    ' MySqlException catch as a failed query.
                    cnCertificateDetails.Open()
                    With cmCertificateDetails
                        .Connection = cnCertificateDetails
                        ' CommandTimeout is in seconds, so the query may run up to two minutes
                        ' before the provider raises a timeout error.
                        .CommandTimeout = 120
                        ' Job_Number is not part of the filter. With stored rows (J1, C9, U1),
                        ' (J2, C9, U1) and (J1, C9, U2), LoadProxy("C9", "U1") returns the first
                        ' two.
                        .CommandText = "SELECT * FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    ' Fill adds a table even when no rows match, so a successful call gives
                    ' Tables.Count = 1 with possibly zero rows.
                    adpCertificateDetails.Fill(dsCertificateDetails)
                    ' The command reference is dropped once Fill has run; the connection is closed
                    ' here and again in the Finally block.
                    cmCertificateDetails = Nothing
                    cnCertificateDetails.Close()
                Catch excSQL As MySql.Data.MySqlClient.MySqlException
                    ' The extra LogNoPrompt call is made only when the Windows user belongs to the
                    ' built-in Administrators role; ErrorDatabase.LogException below runs for
                    ' every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                    End If
                    ErrorDatabase.LogException(excSQL)
                Catch excEx As Exception
                    ' Any non-provider exception goes on to the caller after the Finally block has
                    ' closed the connection.
                    Throw excEx
                Finally
                    ' Close on an already closed connection does nothing, so this second Close is
                    ' harmless on the success path and is what releases the connection on the
                    ' error paths.
                    cnCertificateDetails.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnCertificateDetails As New SqlClient.SqlConnection(strConn)
                Dim cmCertificateDetails As New SqlClient.SqlCommand
                Dim adpCertificateDetails As New SqlClient.SqlDataAdapter(cmCertificateDetails)
                Try
                    cnCertificateDetails.Open()
                    With cmCertificateDetails
                        .Connection = cnCertificateDetails
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) lets SQL Server read without taking shared locks, so this
                        ' query does not wait on writers but may return rows from transactions
                        ' that are later rolled back. The MySQL and SQLite queries carry no such
                        ' hint.
                        .CommandText = "SELECT * FROM ZENLAVO_TED_CERTIFICATE_DETAILS WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        ' AddWithValue infers the SQL type from the .NET value, so both strings
                        ' reach SQL Server as nvarchar parameters.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    adpCertificateDetails.Fill(dsCertificateDetails)
                    cmCertificateDetails = Nothing
                    cnCertificateDetails.Close()
                Catch excSQL As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' GetXMLMessage is given the database type and SqlException.Number as text and
                    ' returns display text for that error; the result decides which of the two
                    ' messages below is shown.
                    mstrErrorMessage = GetXMLMessage(strDatabaseType, excSQL.Number.ToString)
                    ' A blank or whitespace-only lookup result falls back to the general message
                    ' that says the error has been logged.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Certificate Details - Database SQL General Error.  Error has been logged.", "Load Certificate Details")
                    Else
                        MessageBox.Show("Certificate Details - " & mstrErrorMessage, "Load Certificate Details")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                    End If
                    ErrorDatabase.LogException(excSQL)
                Catch excEx As Exception
                    Throw excEx
                Finally
                    cnCertificateDetails.Close()
                End Try
            ' Same query as the MySQL branch but with @ placeholders, and with SQLiteException as
            ' the handled provider error.
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnCertificateDetails As New SQLite.SQLiteConnection(strConn)
                Dim cmCertificateDetails As New SQLite.SQLiteCommand
                Dim adpCertificateDetails As New SQLite.SQLiteDataAdapter(cmCertificateDetails)
                Try
                    cnCertificateDetails.Open()
                    With cmCertificateDetails
                        .Connection = cnCertificateDetails
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    adpCertificateDetails.Fill(dsCertificateDetails)
                    cmCertificateDetails = Nothing
                    cnCertificateDetails.Close()
                Catch excSQL As SQLite.SQLiteException
                    ' SQLite errors show the provider's own message text, with no lookup.
                    MessageBox.Show("Certificate Details - " & excSQL.Message, "Load Certificate Details")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                    End If
                    ErrorDatabase.LogException(excSQL)
                Catch excEx As Exception
                    Throw excEx
                Finally
                    cnCertificateDetails.Close()
                End Try
            ' For any other database type no query runs and the DataSet is returned with no
            ' tables.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' Tables(0) exists only when Fill got far enough to create it; the error and configuration
        ' paths can return a DataSet without tables.
        Return dsCertificateDetails
    End Function

#End Region

#Region " Delete "
    ''' <summary>
    ''' Removes the rows matching all four key values on a connection of its own. If nothing
    ''' matches, the DELETE affects zero rows and no error or message results, since the count from
    ''' ExecuteNonQuery is not examined.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Int32) Implements Interfaces.ICertificateDetails.Delete
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnCertificateDetails As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim cmCertificateDetails As New MySql.Data.MySqlClient.MySqlCommand
                Try
                    cnCertificateDetails.Open()
                    With cmCertificateDetails
                        .Connection = cnCertificateDetails
                        .CommandTimeout = 120
                        ' The MySQL provider uses ?-prefixed placeholders, and each name added
                        ' below must match one here exactly; the other branches use @.
                        .CommandText = "DELETE FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With
                    cmCertificateDetails = Nothing
                    cnCertificateDetails.Close()
                Catch excSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                    End If
                    ErrorDatabase.LogException(excSQL)
                Catch excEx As Exception
                    Throw excEx
                Finally
                    cnCertificateDetails.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnCertificateDetails As New SqlClient.SqlConnection(strConn)
                Dim cmCertificateDetails As New SqlClient.SqlCommand
                Try
                    cnCertificateDetails.Open()
                    With cmCertificateDetails
                        .Connection = cnCertificateDetails
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With
                    cmCertificateDetails = Nothing
                    cnCertificateDetails.Close()
                Catch excSQL As SqlClient.SqlException
                    ' Same message lookup as in LoadProxy, with the "Delete Certificate Details"
                    ' caption; the exception is then logged and not rethrown.
                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage(strDatabaseType, excSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Certificate Details - Database SQL General Error.  Error has been logged.", "Delete Certificate Details")
                    Else
                        MessageBox.Show("Certificate Details - " & mstrErrorMessage, "Delete Certificate Details")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                    End If
                    ErrorDatabase.LogException(excSQL)
                Catch excEx As Exception
                    Throw excEx
                Finally
                    cnCertificateDetails.Close()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnCertificateDetails As New SQLite.SQLiteConnection(strConn)
                Dim cmCertificateDetails As New SQLite.SQLiteCommand
                Try
                    cnCertificateDetails.Open()
                    With cmCertificateDetails
                        .Connection = cnCertificateDetails
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With
                    cmCertificateDetails = Nothing
                    cnCertificateDetails.Close()
                Catch excSQL As SQLite.SQLiteException
                    ' SQLite errors are shown with the provider text and logged, and the Sub then
                    ' returns normally.
                    MessageBox.Show("Certificate Details - " & excSQL.Message, "Delete Certificate Details")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                    End If
                    ErrorDatabase.LogException(excSQL)
                Catch excEx As Exception
                    Throw excEx
                Finally
                    cnCertificateDetails.Close()
                End Try
            ' Nothing is deleted for an unknown database type; only the configuration prompt
            ' appears.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Deletes one keyed row inside the caller's MySQL transaction. It neither opens, closes,
    ''' commits nor rolls back anything; tr must still be active with its connection open, and the
    ''' command keeps the provider's default timeout because none is set here.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, _
                      ByVal strUserID As String, ByVal intSequenceNumber As Int32) Implements Interfaces.ICertificateDetails.Delete
        Dim cmCertificateDetails As New MySql.Data.MySqlClient.MySqlCommand
        Try
            With cmCertificateDetails
                ' The command runs on the transaction's own connection and is enlisted in tr, so
                ' the delete is undone if the caller rolls back.
                .Connection = tr.Connection
                .Transaction = tr
                ' Same four-part DELETE as the self-connecting form.
                .CommandText = "DELETE FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
                ' The affected-row count is discarded, so deleting a key that does not exist
                ' inside tr is silent.
                .ExecuteNonQuery()
            End With
            cmCertificateDetails = Nothing
        Catch excSQL As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excSQL)
            End If
            ErrorDatabase.LogException(excSQL)
            ' Throw without an argument keeps the original stack trace of the MySqlException.
            Throw
        Catch excEx As Exception
            Throw excEx
        End Try
    End Sub

    ''' <summary>
    ''' SQL Server version of the transactional Delete. On a SqlException it shows the looked-up
    ''' message, logs, and then rethrows, so the user sees a message box and the caller still
    ''' receives the exception.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As System.Data.SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, _
                      ByVal strUserID As String, ByVal intSequenceNumber As Int32) Implements Interfaces.ICertificateDetails.Delete
        Dim cmCertificateDetails As New System.Data.SqlClient.SqlCommand
        Try
            With cmCertificateDetails
                .Connection = tr.Connection
                ' SqlClient requires a command on a connection with a pending transaction to carry
                ' that transaction; without this line ExecuteNonQuery raises an
                ' InvalidOperationException.
                .Transaction = tr
                .CommandText = "DELETE FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            cmCertificateDetails = Nothing
        Catch excSQL As System.Data.SqlClient.SqlException
            mstrErrorMessage = ""
            ' This overload never reads the configured type, so the lookup uses the fixed
            ' "SQLEXPRESS" key that matches the SqlTransaction it was given.
            mstrErrorMessage = GetXMLMessage("SQLEXPRESS", excSQL.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Certificate Details - Database SQL General Error.  Error has been logged.", "Delete Certificate Details")
            Else
                MessageBox.Show("Certificate Details - " & mstrErrorMessage, "Delete Certificate Details")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excSQL)
            End If
            ErrorDatabase.LogException(excSQL)
            ' Rethrown only after the modal message box has been dismissed, so the caller's
            ' handler runs once the user has acknowledged the error.
            Throw
        Catch excEx As Exception
            Throw excEx
        End Try
    End Sub

    ''' <summary>
    ''' SQLite version of the transactional Delete, run on tr's connection with no timeout set.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As System.Data.SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, _
                      ByVal strUserID As String, ByVal intSequenceNumber As Int32) Implements Interfaces.ICertificateDetails.Delete
        Dim cmCertificateDetails As New SQLite.SQLiteCommand
        Try
            With cmCertificateDetails
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            cmCertificateDetails = Nothing
        Catch excSQL As SQLite.SQLiteException
            ' Shown, logged and rethrown, so the caller rolls back its transaction.
            MessageBox.Show("Certificate Details - " & excSQL.Message, "Delete Certificate Details")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excSQL)
            End If
            ErrorDatabase.LogException(excSQL)
            Throw
        Catch excEx As Exception
            Throw excEx
        End Try
    End Sub

#End Region

#Region " DeleteRecords "

    ''' <summary>
    ''' Removes every sequence for one job, CR number and user in one statement; with sequences 1, 2
    ''' and 3 stored for (J1, C9, U1), all three go. Errors are handled as in the single-row Delete,
    ''' so a failure leaves the rows in place without an exception reaching the caller.
    ''' </summary>
    Public Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements Interfaces.ICertificateDetails.DeleteRecords
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnCertificateDetails As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim cmCertificateDetails As New MySql.Data.MySqlClient.MySqlCommand
                Try
                    cnCertificateDetails.Open()
                    With cmCertificateDetails
                        .Connection = cnCertificateDetails
                        .CommandTimeout = 120
                        ' Sequence_Number is absent from the WHERE clause, which is the only
                        ' difference from the single-row delete.
                        .CommandText = "DELETE FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    cmCertificateDetails = Nothing
                    cnCertificateDetails.Close()
                Catch excSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                    End If
                    ErrorDatabase.LogException(excSQL)
                Catch excEx As Exception
                    Throw excEx
                Finally
                    cnCertificateDetails.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnCertificateDetails As New SqlClient.SqlConnection(strConn)
                Dim cmCertificateDetails As New SqlClient.SqlCommand
                Try
                    cnCertificateDetails.Open()
                    With cmCertificateDetails
                        .Connection = cnCertificateDetails
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    cmCertificateDetails = Nothing
                    cnCertificateDetails.Close()
                Catch excSQL As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage(strDatabaseType, excSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Certificate Details - Database SQL General Error.  Error has been logged.", "Delete Certificate Details")
                    Else
                        MessageBox.Show("Certificate Details - " & mstrErrorMessage, "Delete Certificate Details")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                    End If
                    ErrorDatabase.LogException(excSQL)
                Catch excEx As Exception
                    Throw excEx
                Finally
                    cnCertificateDetails.Close()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnCertificateDetails As New SQLite.SQLiteConnection(strConn)
                Dim cmCertificateDetails As New SQLite.SQLiteCommand
                Try
                    cnCertificateDetails.Open()
                    With cmCertificateDetails
                        .Connection = cnCertificateDetails
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    cmCertificateDetails = Nothing
                    cnCertificateDetails.Close()
                Catch excSQL As SQLite.SQLiteException
                    MessageBox.Show("Certificate Details - " & excSQL.Message, "Delete Certificate Details")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                    End If
                    ErrorDatabase.LogException(excSQL)
                Catch excEx As Exception
                    Throw excEx
                Finally
                    cnCertificateDetails.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' MySQL transactional form: logs a MySqlException and rethrows it so the caller decides
    ''' between commit and rollback; no message is shown.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, _
                     ByVal strUserID As String) Implements Interfaces.ICertificateDetails.DeleteRecords
        Dim cmCertificateDetails As New MySql.Data.MySqlClient.MySqlCommand
        Try
            With cmCertificateDetails
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmCertificateDetails = Nothing
        Catch excSQL As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excSQL)
            End If
            ErrorDatabase.LogException(excSQL)
            Throw
        Catch excEx As Exception
            Throw excEx
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the transactional SQL Server Delete, this form shows no message box before
    ''' rethrowing.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(ByVal tr As System.Data.SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, _
                      ByVal strUserID As String) Implements Interfaces.ICertificateDetails.DeleteRecords
        Dim cmCertificateDetails As New System.Data.SqlClient.SqlCommand
        Try
            With cmCertificateDetails
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmCertificateDetails = Nothing
        Catch excSQL As SqlClient.SqlException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excSQL)
            End If
            ErrorDatabase.LogException(excSQL)
            Throw
        Catch excEx As Exception
            Throw excEx
        End Try
    End Sub

    ''' <summary>
    ''' SQLite transactional form of the bulk delete, run on tr's connection and enlisted in tr.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(ByVal tr As System.Data.SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, _
                      ByVal strUserID As String) Implements Interfaces.ICertificateDetails.DeleteRecords
        Dim cmCertificateDetails As New SQLite.SQLiteCommand
        Try
            With cmCertificateDetails
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmCertificateDetails = Nothing
        Catch excSQL As SQLite.SQLiteException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excSQL)
            End If
            ErrorDatabase.LogException(excSQL)
            Throw
        Catch excEx As Exception
            Throw excEx
        End Try
    End Sub

#End Region

#Region " Load "

    ''' <summary>
    ''' Single record retrieval.
    ''' </summary>
    ''' <param name="strJobNumber">zenlavo_ted_certificate_details.Job_Number.</param>
    ''' <param name="strCRNumber">zenlavo_ted_certificate_details.CR_Number.</param>
    ''' <param name="strUserID">zenlavo_ted_certificate_details.User_ID.</param>
    ''' <param name="intSequenceNumber">zenlavo_ted_certificate_details.Sequence_Number.</param>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, _
                  ByVal strUserID As String, ByVal intSequenceNumber As Int32) As structCertificateDetails Implements Interfaces.ICertificateDetails.Load
        ' Queries by the full four-part key and maps the first returned row, if any, into the
        ' struct. The database work sits in the Select Case; the mapping after End Select serves
        ' all three branches.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim dsCertificateDetails As New DataSet
        ' Returned as created when no row is found, after a caught database error, or for an
        ' unknown database type, so the struct alone does not tell those cases apart.
        Dim sCertificateDetails As New structCertificateDetails
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnCertificateDetails As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim cmCertificateDetails As New MySql.Data.MySqlClient.MySqlCommand
                Dim adpCertificateDetails As New MySql.Data.MySqlClient.MySqlDataAdapter(cmCertificateDetails)
                Try
                    cnCertificateDetails.Open()
                    With cmCertificateDetails
                        .Connection = cnCertificateDetails
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                    End With
                    adpCertificateDetails.Fill(dsCertificateDetails)
                    cmCertificateDetails = Nothing
                    cnCertificateDetails.Close()
                Catch excSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                    End If
                    ErrorDatabase.LogException(excSQL)
                Catch excEx As Exception
                    Throw excEx
                Finally
                    cnCertificateDetails.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnCertificateDetails As New SqlClient.SqlConnection(strConn)
                Dim cmCertificateDetails As New SqlClient.SqlCommand
                Dim adpCertificateDetails As New SqlClient.SqlDataAdapter(cmCertificateDetails)
                Try
                    cnCertificateDetails.Open()
                    With cmCertificateDetails
                        .Connection = cnCertificateDetails
                        .CommandTimeout = 120
                        ' The SQL Server read uses NOLOCK, so it may return a row whose insert or
                        ' update is later rolled back.
                        .CommandText = "SELECT * FROM ZENLAVO_TED_CERTIFICATE_DETAILS WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                    End With
                    adpCertificateDetails.Fill(dsCertificateDetails)
                    cmCertificateDetails = Nothing
                    cnCertificateDetails.Close()
                Catch excSQL As System.Data.SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage(strDatabaseType, excSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Certificate Details - Database SQL General Error.  Error has been logged.", "Load Certificate Details")
                    Else
                        MessageBox.Show("Certificate Details - " & mstrErrorMessage, "Certificate Details")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                    End If
                    ErrorDatabase.LogException(excSQL)
                Catch excEx As Exception
                    Throw excEx
                Finally
                    cnCertificateDetails.Close()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnCertificateDetails As New SQLite.SQLiteConnection(strConn)
                Dim cmCertificateDetails As New SQLite.SQLiteCommand
                Dim adpCertificateDetails As New SQLite.SQLiteDataAdapter(cmCertificateDetails)
                Try
                    cnCertificateDetails.Open()
                    With cmCertificateDetails
                        .Connection = cnCertificateDetails
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                    End With
                    adpCertificateDetails.Fill(dsCertificateDetails)
                    cmCertificateDetails = Nothing
                    cnCertificateDetails.Close()
                Catch excSQL As SQLite.SQLiteException
                    MessageBox.Show("Certificate Details - " & excSQL.Message, "Certificate Details")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                    End If
                    ErrorDatabase.LogException(excSQL)
                Catch excEx As Exception
                    Throw excEx
                Finally
                    cnCertificateDetails.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' Both checks are needed: the error paths can leave no table, and a successful query with
        ' no match gives a table with zero rows. Only Rows(0) is read, so if several rows matched
        ' the others are ignored.
        If dsCertificateDetails.Tables.Count > 0 AndAlso dsCertificateDetails.Tables(0).Rows.Count > 0 Then
            With dsCertificateDetails.Tables(0).Rows(0)
                ' Convert.ToString turns a DBNull column into an empty string, so null text
                ' columns come back as "" rather than Nothing.
                sCertificateDetails.JobNumber = Convert.ToString(.Item("Job_Number"))
                sCertificateDetails.CRNumber = Convert.ToString(.Item("CR_Number"))
                sCertificateDetails.UserID = Convert.ToString(.Item("User_ID"))
                ' Convert.ToInt32 raises InvalidCastException on DBNull, so a null Sequence_Number
                ' or Copies_Numeric makes Load throw; this mapping is outside any Try, so that
                ' exception reaches the caller.
                sCertificateDetails.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                sCertificateDetails.CertificateType = Convert.ToString(.Item("Certificate_Type"))
                sCertificateDetails.CopiesNumeric = Convert.ToInt32(.Item("Copies_Numeric"))
                ' Complete_Indicator has an explicit null fallback, mapped to False.
                If IsDBNull(.Item("Complete_Indicator")) Then
                    sCertificateDetails.CompleteIndicator = False
                Else
                    ' Convert.ToBoolean treats any non-zero number as True, so the 1 and 0 written
                    ' by Save and Update come back as True and False; a Boolean column value
                    ' passes through unchanged.
                    sCertificateDetails.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                ' Task_ID, like the other text columns, becomes "" when null.
                sCertificateDetails.TaskID = Convert.ToString(.Item("Task_ID"))
                ' A null Time_Stamp becomes CalnoRixConstant.MinDate. Callers test for that
                ' constant rather than for a missing value.
                If IsDBNull(.Item("Time_Stamp")) Then
                    sCertificateDetails.TimeStamp = CalnoRixConstant.MinDate
                Else
                    ' Convert.ToDateTime passes a DateTime value through; a text value is parsed
                    ' with the current culture.
                    sCertificateDetails.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        dsCertificateDetails = Nothing
        Return sCertificateDetails
    End Function

    ''' <summary>
    ''' Reads one row inside the caller's MySQL transaction, so it sees changes that transaction has
    ''' made but not yet committed. The command is configured before the Try, so a tr of Nothing
    ''' fails with a NullReferenceException that goes straight to the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, _
                         ByVal strUserID As String, ByVal intSequenceNumber As Int32) As structCertificateDetails Implements Interfaces.ICertificateDetails.Load
        Dim cmCertificateDetails As New MySql.Data.MySqlClient.MySqlCommand
        Dim adpCertificateDetails As New MySql.Data.MySqlClient.MySqlDataAdapter(cmCertificateDetails)
        Dim dsCertificateDetails As New DataSet
        Dim sCertificateDetails As New structCertificateDetails
        With cmCertificateDetails
            ' The command uses the transaction's connection, which must already be open; Fill then
            ' reads from it and leaves it open.
            .Connection = tr.Connection
            .Transaction = tr
            .CommandText = "SELECT * FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
            .Parameters.Add("?Job_Number", strJobNumber)
            .Parameters.Add("?CR_Number", strCRNumber)
            .Parameters.Add("?User_ID", strUserID)
            .Parameters.Add("?Sequence_Number", intSequenceNumber)
        End With
        ' Here the row mapping sits inside the Try, so an InvalidCastException from a null numeric
        ' column is caught by the general handler and rethrown.
        Try
            adpCertificateDetails.Fill(dsCertificateDetails)
            cmCertificateDetails = Nothing
            If dsCertificateDetails.Tables.Count > 0 AndAlso dsCertificateDetails.Tables(0).Rows.Count > 0 Then
                With dsCertificateDetails.Tables(0).Rows(0)
                    sCertificateDetails.JobNumber = Convert.ToString(.Item("Job_Number"))
                    sCertificateDetails.CRNumber = Convert.ToString(.Item("CR_Number"))
                    sCertificateDetails.UserID = Convert.ToString(.Item("User_ID"))
                    sCertificateDetails.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                    sCertificateDetails.CertificateType = Convert.ToString(.Item("Certificate_Type"))
                    sCertificateDetails.CopiesNumeric = Convert.ToInt32(.Item("Copies_Numeric"))
                    If IsDBNull(.Item("Complete_Indicator")) Then
                        sCertificateDetails.CompleteIndicator = False
                    Else
                        sCertificateDetails.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                    End If
                    sCertificateDetails.TaskID = Convert.ToString(.Item("Task_ID"))
                    ' Null Time_Stamp maps to CalnoRixConstant.MinDate, as in the other Load
                    ' overloads.
                    If IsDBNull(.Item("Time_Stamp")) Then
                        sCertificateDetails.TimeStamp = CalnoRixConstant.MinDate
                    Else
                        sCertificateDetails.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                    End If
                End With
            End If
            dsCertificateDetails = Nothing
        Catch excSQL As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excSQL)
            End If
            ErrorDatabase.LogException(excSQL)
        Catch excEx As Exception
            Throw excEx
        End Try
        Return sCertificateDetails
    End Function

    ''' <summary>
    ''' SQL Server form of the transactional Load. A SqlException shows the looked-up message and is
    ''' logged, then the method carries on and returns the unfilled struct; unlike the transactional
    ''' Delete and Update, it does not rethrow.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As System.Data.SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, _
                        ByVal strUserID As String, ByVal intSequenceNumber As Int32) As structCertificateDetails Implements Interfaces.ICertificateDetails.Load
        Dim cmCertificateDetails As New System.Data.SqlClient.SqlCommand
        Dim adpCertificateDetails As New System.Data.SqlClient.SqlDataAdapter(cmCertificateDetails)
        Dim dsCertificateDetails As New DataSet
        Dim sCertificateDetails As New structCertificateDetails
        Try
            With cmCertificateDetails
                .Connection = tr.Connection
                .Transaction = tr
                ' NOLOCK here affects only rows other transactions are changing; rows changed by
                ' tr itself are visible to this command in any case.
                .CommandText = "SELECT * FROM ZENLAVO_TED_CERTIFICATE_DETAILS WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
            End With
            adpCertificateDetails.Fill(dsCertificateDetails)
            cmCertificateDetails = Nothing
        Catch excSQL As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = GetXMLMessage("SQLEXPRESS", excSQL.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Certificate Details - Database SQL General Error.  Error has been logged.", "Load Certificate Details")
            Else
                MessageBox.Show("Certificate Details - " & mstrErrorMessage, "Load Certificate Details")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excSQL)
            End If
            ErrorDatabase.LogException(excSQL)
        Catch excEx As Exception
            Throw excEx
        End Try
        ' The mapping runs after the Try, so a DBNull in Sequence_Number or Copies_Numeric escapes
        ' as an InvalidCastException.
        If dsCertificateDetails.Tables.Count > 0 AndAlso dsCertificateDetails.Tables(0).Rows.Count > 0 Then
            With dsCertificateDetails.Tables(0).Rows(0)
                sCertificateDetails.JobNumber = Convert.ToString(.Item("Job_Number"))
                sCertificateDetails.CRNumber = Convert.ToString(.Item("CR_Number"))
                sCertificateDetails.UserID = Convert.ToString(.Item("User_ID"))
                sCertificateDetails.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                sCertificateDetails.CertificateType = Convert.ToString(.Item("Certificate_Type"))
                sCertificateDetails.CopiesNumeric = Convert.ToInt32(.Item("Copies_Numeric"))
                If IsDBNull(.Item("Complete_Indicator")) Then
                    sCertificateDetails.CompleteIndicator = False
                Else
                    sCertificateDetails.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                sCertificateDetails.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    sCertificateDetails.TimeStamp = CalnoRixConstant.MinDate
                Else
                    sCertificateDetails.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        dsCertificateDetails = Nothing
        Return sCertificateDetails
    End Function

    ''' <summary>
    ''' SQLite form of the transactional Load; errors show the provider message, are logged, and
    ''' leave the struct unfilled.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As System.Data.SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, _
                         ByVal strUserID As String, ByVal intSequenceNumber As Int32) As structCertificateDetails Implements Interfaces.ICertificateDetails.Load
        Dim cmCertificateDetails As New SQLite.SQLiteCommand
        Dim adpCertificateDetails As New SQLite.SQLiteDataAdapter(cmCertificateDetails)
        Dim dsCertificateDetails As New DataSet
        Dim sCertificateDetails As New structCertificateDetails
        Try
            With cmCertificateDetails
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
            End With
            adpCertificateDetails.Fill(dsCertificateDetails)
            cmCertificateDetails = Nothing
        Catch excSQL As SQLite.SQLiteException
            MessageBox.Show("Certificate Details - " & excSQL.Message, "Load Certificate Details")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excSQL)
            End If
            ErrorDatabase.LogException(excSQL)
        Catch excEx As Exception
            Throw excEx
        End Try
        If dsCertificateDetails.Tables.Count > 0 AndAlso dsCertificateDetails.Tables(0).Rows.Count > 0 Then
            With dsCertificateDetails.Tables(0).Rows(0)
                sCertificateDetails.JobNumber = Convert.ToString(.Item("Job_Number"))
                sCertificateDetails.CRNumber = Convert.ToString(.Item("CR_Number"))
                sCertificateDetails.UserID = Convert.ToString(.Item("User_ID"))
                sCertificateDetails.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                sCertificateDetails.CertificateType = Convert.ToString(.Item("Certificate_Type"))
                sCertificateDetails.CopiesNumeric = Convert.ToInt32(.Item("Copies_Numeric"))
                If IsDBNull(.Item("Complete_Indicator")) Then
                    sCertificateDetails.CompleteIndicator = False
                Else
                    sCertificateDetails.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                sCertificateDetails.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    sCertificateDetails.TimeStamp = CalnoRixConstant.MinDate
                Else
                    sCertificateDetails.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        dsCertificateDetails = Nothing
        Return sCertificateDetails
    End Function

#End Region

#Region " LoadRecords "

    ''' <summary>
    ''' Returns every sequence for one job, CR number and user as a DataSet, with the same error
    ''' handling as LoadProxy, so a caught error yields an empty or partly filled DataSet.
    ''' </summary>
    Public Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements Interfaces.ICertificateDetails.LoadRecords
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim dsCertificateDetails As New DataSet
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnCertificateDetails As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim cmCertificateDetails As New MySql.Data.MySqlClient.MySqlCommand
                Dim adpCertificateDetails As New MySql.Data.MySqlClient.MySqlDataAdapter(cmCertificateDetails)
                Try
                    cnCertificateDetails.Open()
                    With cmCertificateDetails
                        .Connection = cnCertificateDetails
                        .CommandTimeout = 120
                        ' Unlike LoadProxy, Job_Number is in the filter, so rows for other jobs
                        ' with the same CR number and user are excluded.
                        .CommandText = "SELECT * FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    adpCertificateDetails.Fill(dsCertificateDetails)
                    cmCertificateDetails = Nothing
                    cnCertificateDetails.Close()
                Catch excSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                    End If
                    ErrorDatabase.LogException(excSQL)
                Catch excEx As Exception
                    Throw excEx
                Finally
                    cnCertificateDetails.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnCertificateDetails As New SqlClient.SqlConnection(strConn)
                Dim cmCertificateDetails As New SqlClient.SqlCommand
                Dim adpCertificateDetails As New SqlClient.SqlDataAdapter(cmCertificateDetails)
                Try
                    cnCertificateDetails.Open()
                    With cmCertificateDetails
                        .Connection = cnCertificateDetails
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM ZENLAVO_TED_CERTIFICATE_DETAILS WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    adpCertificateDetails.Fill(dsCertificateDetails)
                    cmCertificateDetails = Nothing
                    cnCertificateDetails.Close()
                Catch excSQL As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage(strDatabaseType, excSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Certificate Details - Database SQL General Error.  Error has been logged.", "Load Certificate Details")
                    Else
                        MessageBox.Show("Certificate Details - " & mstrErrorMessage, "Load Certificate Details")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                    End If
                    ErrorDatabase.LogException(excSQL)
                Catch excEx As Exception
                    Throw excEx
                Finally
                    cnCertificateDetails.Close()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnCertificateDetails As New SQLite.SQLiteConnection(strConn)
                Dim cmCertificateDetails As New SQLite.SQLiteCommand
                Dim adpCertificateDetails As New SQLite.SQLiteDataAdapter(cmCertificateDetails)
                Try
                    cnCertificateDetails.Open()
                    With cmCertificateDetails
                        .Connection = cnCertificateDetails
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    adpCertificateDetails.Fill(dsCertificateDetails)
                    cmCertificateDetails = Nothing
                    cnCertificateDetails.Close()
                Catch excSQL As SQLite.SQLiteException
                    MessageBox.Show("Certificate Details - " & excSQL.Message, "Load Certificate Details")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                    End If
                    ErrorDatabase.LogException(excSQL)
                Catch excEx As Exception
                    Throw excEx
                Finally
                    cnCertificateDetails.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' The DataSet is returned on every path, including the configuration-error path where it
        ' has no tables.
        Return dsCertificateDetails
    End Function

    ''' <summary>
    ''' MySQL transactional form. It reads under tr, so rows inserted earlier in the same
    ''' transaction are included; a MySqlException is logged and the DataSet is returned as filled
    ''' so far.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, _
                                ByVal strUserID As String) As DataSet Implements Interfaces.ICertificateDetails.LoadRecords
        Dim cmCertificateDetails As New MySql.Data.MySqlClient.MySqlCommand
        Dim adpCertificateDetails As New MySql.Data.MySqlClient.MySqlDataAdapter(cmCertificateDetails)
        Dim dsCertificateDetails As New DataSet
        Try
            With cmCertificateDetails
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
            End With
            ' Fill runs on tr's open connection and leaves it open, so nothing here closes the
            ' caller's connection.
            adpCertificateDetails.Fill(dsCertificateDetails)
            cmCertificateDetails = Nothing
        Catch excSQL As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excSQL)
            End If
            ErrorDatabase.LogException(excSQL)
        Catch excEx As Exception
            Throw excEx
        End Try
        ' Returned even after a caught MySqlException, so an empty DataSet can mean either no rows
        ' or a failed query.
        Return dsCertificateDetails
    End Function

    ''' <summary>
    ''' SQL Server transactional form: a NOLOCK query under tr, with a message box and logging on
    ''' error but no rethrow.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As System.Data.SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, _
                                ByVal strUserID As String) As DataSet Implements Interfaces.ICertificateDetails.LoadRecords
        Dim cmCertificateDetails As New System.Data.SqlClient.SqlCommand
        Dim adpCertificateDetails As New System.Data.SqlClient.SqlDataAdapter(cmCertificateDetails)
        Dim dsCertificateDetails As New DataSet
        Try
            With cmCertificateDetails
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM ZENLAVO_TED_CERTIFICATE_DETAILS WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            adpCertificateDetails.Fill(dsCertificateDetails)
            cmCertificateDetails = Nothing
        Catch excSQL As System.Data.SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = GetXMLMessage("SQLEXPRESS", excSQL.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Certificate Details - Database SQL General Error.  Error has been logged.", "Load Certificate Details")
            Else
                MessageBox.Show("Certificate Details - " & mstrErrorMessage, "Load Certificate Details")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excSQL)
            End If
            ErrorDatabase.LogException(excSQL)
        Catch excEx As Exception
            Throw excEx
        End Try
        Return dsCertificateDetails
    End Function

    ''' <summary>
    ''' SQLite transactional form; SQLite errors are shown and logged, and the DataSet is returned
    ''' regardless.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As System.Data.SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, _
                                ByVal strUserID As String) As DataSet Implements Interfaces.ICertificateDetails.LoadRecords
        Dim cmCertificateDetails As New SQLite.SQLiteCommand
        Dim adpCertificateDetails As New SQLite.SQLiteDataAdapter(cmCertificateDetails)
        Dim dsCertificateDetails As New DataSet
        Try
            With cmCertificateDetails
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            adpCertificateDetails.Fill(dsCertificateDetails)
            cmCertificateDetails = Nothing
        Catch excSQL As SQLite.SQLiteException
            MessageBox.Show("Certificate Details - " & excSQL.Message, "Load Certificate Details")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excSQL)
            End If
            ErrorDatabase.LogException(excSQL)
        Catch excEx As Exception
            Throw excEx
        End Try
        ' As in the other LoadRecords forms, the caller gets a DataSet whether or not the query
        ' succeeded.
        Return dsCertificateDetails
    End Function

#End Region

#Region " Save "

    ''' <summary>
    ''' Single record insert.
    ''' </summary>
    ''' <param name="sCertificateDetails">zenlavo_ted_certificate_details detail.</param>
    Public Sub Save(ByVal sCertificateDetails As structCertificateDetails) Implements Interfaces.ICertificateDetails.Save
        ' The database type is read before the struct is copied, so an unknown type still runs the
        ' setters and their validation before the configuration message appears.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        ' Each assignment goes through a validating setter. A rejected value is recorded in
        ' mobjBusErr and the property keeps its earlier value, which is the value bound to the
        ' insert below.
        JobNumber = sCertificateDetails.JobNumber
        CRNumber = sCertificateDetails.CRNumber
        UserID = sCertificateDetails.UserID
        SequenceNumber = sCertificateDetails.SequenceNumber
        CertificateType = sCertificateDetails.CertificateType
        CopiesNumeric = sCertificateDetails.CopiesNumeric
        CompleteIndicator = sCertificateDetails.CompleteIndicator
        TaskID = sCertificateDetails.TaskID
        ' TimeStamp is copied like the other fields, but the Time_Stamp parameter below is bound
        ' to Date.Now.
        TimeStamp = sCertificateDetails.TimeStamp
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnCertificateDetails As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim cmCertificateDetails As New MySql.Data.MySqlClient.MySqlCommand
                Try
                    cnCertificateDetails.Open()
                    With cmCertificateDetails
                        .Connection = cnCertificateDetails
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO ZENLAVO_TED_CERTIFICATE_DETAILS ( Job_Number, CR_Number, User_ID, Sequence_Number, " & _
                                       "Certificate_Type, Copies_Numeric, Complete_Indicator, Task_ID, Time_Stamp) VALUES " & _
                                       "( ?Job_Number, ?CR_Number, ?User_ID, ?Sequence_Number, ?Certificate_Type, " & _
                                       "?Copies_Numeric, ?Complete_Indicator, ?Task_ID, ?Time_Stamp)"
                        ' Values are bound from the properties rather than from
                        ' sCertificateDetails, so the insert uses what the setters accepted.
                        .Parameters.Add("?Job_Number", JobNumber)
                        .Parameters.Add("?CR_Number", CRNumber)
                        .Parameters.Add("?User_ID", UserID)
                        .Parameters.Add("?Sequence_Number", SequenceNumber)
                        .Parameters.Add("?Certificate_Type", CertificateType)
                        .Parameters.Add("?Copies_Numeric", CopiesNumeric)
                        ' The flag is bound as the integer 1 or 0 rather than as a Boolean, so
                        ' every provider receives a plain integer.
                        If CompleteIndicator Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)
                        ' Date.Now is local machine time when the command is built, so Time_Stamp
                        ' records when the insert ran, not the struct's TimeStamp.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        ' Any database error here, such as a constraint violation, goes to the
                        ' MySqlException catch below, where it is logged only.
                        .ExecuteNonQuery()
                    End With
                    cmCertificateDetails = Nothing
                    cnCertificateDetails.Close()
                Catch excSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                    End If
                    ErrorDatabase.LogException(excSQL)
                Catch excEx As Exception
                    Throw excEx
                Finally
                    cnCertificateDetails.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnCertificateDetails As New SqlClient.SqlConnection(strConn)
                Dim cmCertificateDetails As New SqlClient.SqlCommand
                Try
                    cnCertificateDetails.Open()
                    With cmCertificateDetails
                        .Connection = cnCertificateDetails
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO ZENLAVO_TED_CERTIFICATE_DETAILS ( Job_Number, CR_Number, User_ID, Sequence_Number, " & _
                                       "Certificate_Type, Copies_Numeric, Complete_Indicator, Task_ID, Time_Stamp) VALUES " & _
                                       "( @Job_Number, @CR_Number, @User_ID, @Sequence_Number, @Certificate_Type, " & _
                                       "@Copies_Numeric, @Complete_Indicator, @Task_ID, @Time_Stamp)"
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        ' SequenceNumber and CopiesNumeric are Int32, so AddWithValue sends them
                        ' to SQL Server as int parameters.
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@Certificate_Type", CertificateType)
                        .Parameters.AddWithValue("@Copies_Numeric", CopiesNumeric)
                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    cmCertificateDetails = Nothing
                    cnCertificateDetails.Close()
                Catch excSQL As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage(strDatabaseType, excSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Certificate Details - Database SQL General Error.  Error has been logged.", "Save Certificate Details")
                    Else
                        MessageBox.Show("Certificate Details - " & mstrErrorMessage, "Save Certificate Details")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                    End If
                    ErrorDatabase.LogException(excSQL)
                Catch excEx As Exception
                    Throw excEx
                Finally
                    cnCertificateDetails.Close()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnCertificateDetails As New SQLite.SQLiteConnection(strConn)
                Dim cmCertificateDetails As New SQLite.SQLiteCommand
                Try
                    cnCertificateDetails.Open()
                    With cmCertificateDetails
                        .Connection = cnCertificateDetails
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO ZENLAVO_TED_CERTIFICATE_DETAILS ( Job_Number, CR_Number, User_ID, Sequence_Number, " &
                                       "Certificate_Type, Copies_Numeric, Complete_Indicator, Task_ID, Time_Stamp) VALUES " &
                                       "( @Job_Number, @CR_Number, @User_ID, @Sequence_Number, @Certificate_Type, " &
                                       "@Copies_Numeric, @Complete_Indicator, @Task_ID, @Time_Stamp)"
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@Certificate_Type", CertificateType)
                        .Parameters.AddWithValue("@Copies_Numeric", CopiesNumeric)
                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    cmCertificateDetails = Nothing
                    cnCertificateDetails.Close()
                Catch excSQL As SQLite.SQLiteException
                    ' Shown and logged; Save then returns normally with no indication to the
                    ' caller beyond the message box.
                    MessageBox.Show("Certificate Details - " & excSQL.Message, "Save Certificate Details")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                    End If
                    ErrorDatabase.LogException(excSQL)
                Catch excEx As Exception
                    Throw excEx
                Finally
                    cnCertificateDetails.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Inserts one row inside the caller's MySQL transaction. The struct is copied through the
    ''' validating setters first, a MySqlException is logged and rethrown without any message box,
    ''' and commit or rollback stays with the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Save(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal sCertificateDetails As structCertificateDetails) Implements Interfaces.ICertificateDetails.Save
        Dim cmCertificateDetails As New MySql.Data.MySqlClient.MySqlCommand
        JobNumber = sCertificateDetails.JobNumber
        CRNumber = sCertificateDetails.CRNumber
        UserID = sCertificateDetails.UserID
        SequenceNumber = sCertificateDetails.SequenceNumber
        CertificateType = sCertificateDetails.CertificateType
        CopiesNumeric = sCertificateDetails.CopiesNumeric
        CompleteIndicator = sCertificateDetails.CompleteIndicator
        TaskID = sCertificateDetails.TaskID
        TimeStamp = sCertificateDetails.TimeStamp
        ' The properties are assigned before the Try, but their setters never throw, so every
        ' failure that reaches the caller comes from the insert itself.
        Try
            With cmCertificateDetails
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO ZENLAVO_TED_CERTIFICATE_DETAILS ( Job_Number, CR_Number, User_ID, Sequence_Number, " & _
                               "Certificate_Type, Copies_Numeric, Complete_Indicator, Task_ID, Time_Stamp) VALUES " & _
                               "( ?Job_Number, ?CR_Number, ?User_ID, ?Sequence_Number, ?Certificate_Type, " & _
                               "?Copies_Numeric, ?Complete_Indicator, ?Task_ID, ?Time_Stamp)"
                .Parameters.Add("?Job_Number", JobNumber)
                .Parameters.Add("?CR_Number", CRNumber)
                .Parameters.Add("?User_ID", UserID)
                .Parameters.Add("?Sequence_Number", SequenceNumber)
                .Parameters.Add("?Certificate_Type", CertificateType)
                .Parameters.Add("?Copies_Numeric", CopiesNumeric)
                If CompleteIndicator Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                .Parameters.Add("?Time_Stamp", Date.Now)
                .ExecuteNonQuery()
            End With
            cmCertificateDetails = Nothing
        Catch excSQL As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excSQL)
            End If
            ErrorDatabase.LogException(excSQL)
            ' After logging, the exception propagates to the caller, whose handler decides on
            ' rollback.
            Throw
        Catch excEx As Exception
            Throw excEx
        End Try
    End Sub

    ''' <summary>
    ''' Inserts one record in the caller's SQL Server transaction. A SqlException is logged and
    ''' rethrown, so the caller rolls back its transaction.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Save(ByVal tr As System.Data.SqlClient.SqlTransaction, ByVal sCertificateDetails As structCertificateDetails) Implements Interfaces.ICertificateDetails.Save
        ' The struct passes through the validating setters before the Try, as in the
        ' self-connecting Save, so rejected values stay out of the fields.
        Dim cmCertificateDetails As New System.Data.SqlClient.SqlCommand
        JobNumber = sCertificateDetails.JobNumber
        CRNumber = sCertificateDetails.CRNumber
        UserID = sCertificateDetails.UserID
        SequenceNumber = sCertificateDetails.SequenceNumber
        CertificateType = sCertificateDetails.CertificateType
        CopiesNumeric = sCertificateDetails.CopiesNumeric
        CompleteIndicator = sCertificateDetails.CompleteIndicator
        TaskID = sCertificateDetails.TaskID
        TimeStamp = sCertificateDetails.TimeStamp
        Try
            With cmCertificateDetails
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO ZENLAVO_TED_CERTIFICATE_DETAILS ( Job_Number, CR_Number, User_ID, Sequence_Number, " & _
                               "Certificate_Type, Copies_Numeric, Complete_Indicator, Task_ID, Time_Stamp) VALUES " & _
                               "( @Job_Number, @CR_Number, @User_ID, @Sequence_Number, @Certificate_Type, " & _
                               "@Copies_Numeric, @Complete_Indicator, @Task_ID, @Time_Stamp)"
                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@Certificate_Type", CertificateType)
                .Parameters.AddWithValue("@Copies_Numeric", CopiesNumeric)
                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                ' As in every Save form, the row's Time_Stamp is the local time of this call.
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .ExecuteNonQuery()
            End With
            cmCertificateDetails = Nothing
        Catch excSQL As System.Data.SqlClient.SqlException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excSQL)
            End If
            ErrorDatabase.LogException(excSQL)
            Throw
        Catch excEx As Exception
            Throw excEx
        End Try
    End Sub

    ''' <summary>
    ''' SQLite transactional insert; like the SQL Server form, errors are logged and rethrown with
    ''' no message box.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Save(ByVal tr As System.Data.SQLite.SQLiteTransaction, ByVal sCertificateDetails As structCertificateDetails) Implements Interfaces.ICertificateDetails.Save
        Dim cmCertificateDetails As New SQLite.SQLiteCommand
        JobNumber = sCertificateDetails.JobNumber
        CRNumber = sCertificateDetails.CRNumber
        UserID = sCertificateDetails.UserID
        SequenceNumber = sCertificateDetails.SequenceNumber
        CertificateType = sCertificateDetails.CertificateType
        CopiesNumeric = sCertificateDetails.CopiesNumeric
        CompleteIndicator = sCertificateDetails.CompleteIndicator
        TaskID = sCertificateDetails.TaskID
        TimeStamp = sCertificateDetails.TimeStamp
        Try
            With cmCertificateDetails
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO ZENLAVO_TED_CERTIFICATE_DETAILS ( Job_Number, CR_Number, User_ID, Sequence_Number, " &
                               "Certificate_Type, Copies_Numeric, Complete_Indicator, Task_ID, Time_Stamp) VALUES " &
                               "( @Job_Number, @CR_Number, @User_ID, @Sequence_Number, @Certificate_Type, " &
                               "@Copies_Numeric, @Complete_Indicator, @Task_ID, @Time_Stamp)"
                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@Certificate_Type", CertificateType)
                .Parameters.AddWithValue("@Copies_Numeric", CopiesNumeric)
                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .ExecuteNonQuery()
            End With
            cmCertificateDetails = Nothing
        Catch excSQL As SQLite.SQLiteException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excSQL)
            End If
            ErrorDatabase.LogException(excSQL)
            Throw
        Catch excEx As Exception
            Throw excEx
        End Try
    End Sub

#End Region

#Region " SaveRecords "

    ''' <summary>
    ''' Inserts the rows added to the first table of a DataSet inside a transaction of its own and
    ''' returns True when at least one row was written. The key arguments only shape the SELECT
    ''' handed to the command builder, which takes the table schema from it, so they do not restrict
    ''' which added rows are inserted. strErrorMessage is set to "" at the start of each known-type
    ''' branch and receives the error text on failure.
    ''' </summary>
    Public Function SaveRecords(ByVal dsCertificateDetails As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, _
                                ByRef strErrorMessage As String) As Boolean Implements Interfaces.ICertificateDetails.SaveRecords
        ' Counts rows the adapter reports as written; the return value is simply iRows > 0.
        Dim iRows As Integer = 0
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cmCertificateDetails As New MySql.Data.MySqlClient.MySqlCommand
                Dim cnCertificateDetails As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim adpCertificateDetails As MySql.Data.MySqlClient.MySqlDataAdapter
                Dim cmbCertificateDetails As MySql.Data.MySqlClient.MySqlCommandBuilder
                Dim tr As MySql.Data.MySqlClient.MySqlTransaction = Nothing
                strErrorMessage = ""
                ' GetChanges returns a copy holding only changed rows, or Nothing when there are
                ' none. The adapter works on that copy, so rows in the caller's DataSet keep their
                ' Added state after a successful save. A Nothing argument fails here with a
                ' NullReferenceException, before any connection is opened.
                dsCertificateDetails = dsCertificateDetails.GetChanges
                If Not dsCertificateDetails Is Nothing Then ' verify we have data to work with
                    Try
                        cnCertificateDetails.Open()
                        With cmCertificateDetails
                            .Connection = cnCertificateDetails
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                            .Parameters.Add("?Job_Number", strJobNumber)
                            .Parameters.Add("?CR_Number", strCRNumber)
                            .Parameters.Add("?User_ID", strUserID)
                        End With
                        adpCertificateDetails = New MySql.Data.MySqlClient.MySqlDataAdapter(cmCertificateDetails)
                        ' The builder registers itself with the adapter, so creating it is enough
                        ' for Update to get a generated INSERT.
                        cmbCertificateDetails = New MySql.Data.MySqlClient.MySqlCommandBuilder(adpCertificateDetails)
                        ' The transaction begins only after the connection opened and the builder
                        ' exists, so an earlier failure leaves tr as Nothing, which the catches
                        ' test before rolling back.
                        tr = cnCertificateDetails.BeginTransaction
                        ' The transaction is set on the SELECT command because the builder's
                        ' generated commands take their connection and transaction from it, which
                        ' makes the inserts join tr.
                        cmCertificateDetails.Transaction = tr
                        ' Only rows in the Added state are sent. If the change copy holds two
                        ' added rows and one modified row, two inserts run, iRows becomes 2 and
                        ' the modified row is ignored; with only modified rows, Update gets an
                        ' empty array, returns 0, the empty transaction commits and the method
                        ' returns False with strErrorMessage still empty.
                        iRows += adpCertificateDetails.Update(dsCertificateDetails.Tables(0).Select("", "", DataViewRowState.Added))
                        ' HasErrors checks the change copy for row errors left by the update; any
                        ' such error rolls back every insert from this call and forces a False
                        ' result.
                        If Not dsCertificateDetails.HasErrors Then
                            tr.Commit()
                        Else
                            tr.Rollback()
                            iRows = 0
                        End If
                    Catch excSQL As MySql.Data.MySqlClient.MySqlException
                        ' Reached when Open, the builder's schema query or an insert fails; tr is
                        ' Nothing if the failure came before BeginTransaction.
                        iRows = 0
                        If Not tr Is Nothing Then tr.Rollback()
                        strErrorMessage = excSQL.Message
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                        End If
                        ErrorDatabase.LogException(excSQL)
                    Catch excEx As Exception
                        iRows = 0
                        If Not tr Is Nothing Then tr.Rollback()
                        strErrorMessage = excEx.Message
                    Finally
                        cnCertificateDetails.Close()
                    End Try
                Else ' otherwise we have no rows to insert
                    ' With nothing to save no connection is opened, and the False result carries
                    ' this message.
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cmCertificateDetails As New SqlClient.SqlCommand
                Dim cnCertificateDetails As New SqlClient.SqlConnection(strConn)
                Dim adpCertificateDetails As SqlClient.SqlDataAdapter
                Dim cmbCertificateDetails As SqlClient.SqlCommandBuilder
                Dim tr As System.Data.SqlClient.SqlTransaction = Nothing
                strErrorMessage = ""
                dsCertificateDetails = dsCertificateDetails.GetChanges
                If Not dsCertificateDetails Is Nothing Then ' verify we have data to work with
                    Try
                        cnCertificateDetails.Open()
                        With cmCertificateDetails
                            .Connection = cnCertificateDetails
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End With
                        adpCertificateDetails = New SqlClient.SqlDataAdapter(cmCertificateDetails)
                        cmbCertificateDetails = New SqlClient.SqlCommandBuilder(adpCertificateDetails)
                        tr = cnCertificateDetails.BeginTransaction()
                        cmCertificateDetails.Transaction = tr
                        ' Same selection of Added rows as the MySQL branch; SqlClient runs the
                        ' generated insert only because the SELECT command carries tr, set on the
                        ' line above.
                        iRows += adpCertificateDetails.Update(dsCertificateDetails.Tables(0).Select("", "", DataViewRowState.Added))
                        If Not dsCertificateDetails.HasErrors Then
                            tr.Commit()
                        Else
                            tr.Rollback()
                            iRows = 0
                        End If
                    Catch excSQL As SqlClient.SqlException
                        ' The SQL Server catch shows the looked-up text, logs, then rolls back;
                        ' strErrorMessage receives the raw provider message rather than the
                        ' looked-up text.
                        mstrErrorMessage = ""
                        mstrErrorMessage = GetXMLMessage(strDatabaseType, excSQL.Number.ToString)
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            MessageBox.Show("Certificate Details - Database SQL General Error.  Error has been logged.", "Save Certificate Details")
                        Else
                            MessageBox.Show("Certificate Details - " & mstrErrorMessage, "Save Certificate Details")
                        End If
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                        End If
                        ErrorDatabase.LogException(excSQL)
                        iRows = 0
                        If Not tr Is Nothing Then tr.Rollback()
                        strErrorMessage = excSQL.Message
                    Catch excEx As Exception
                        iRows = 0
                        If Not tr Is Nothing Then tr.Rollback()
                        strErrorMessage = excEx.Message
                    Finally
                        cnCertificateDetails.Close()
                    End Try
                Else ' otherwise we have no rows to insert
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cmCertificateDetails As New SQLite.SQLiteCommand
                Dim cnCertificateDetails As New SQLite.SQLiteConnection(strConn)
                Dim adpCertificateDetails As SQLite.SQLiteDataAdapter
                Dim cmbCertificateDetails As SQLite.SQLiteCommandBuilder
                Dim tr As SQLite.SQLiteTransaction = Nothing
                strErrorMessage = ""
                dsCertificateDetails = dsCertificateDetails.GetChanges
                If Not dsCertificateDetails Is Nothing Then ' verify we have data to work with
                    Try
                        cnCertificateDetails.Open()
                        With cmCertificateDetails
                            .Connection = cnCertificateDetails
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End With
                        adpCertificateDetails = New SQLite.SQLiteDataAdapter(cmCertificateDetails)
                        cmbCertificateDetails = New SQLite.SQLiteCommandBuilder(adpCertificateDetails)
                        tr = cnCertificateDetails.BeginTransaction()
                        cmCertificateDetails.Transaction = tr
                        iRows += adpCertificateDetails.Update(dsCertificateDetails.Tables(0).Select("", "", DataViewRowState.Added))
                        If Not dsCertificateDetails.HasErrors Then
                            tr.Commit()
                        Else
                            tr.Rollback()
                            iRows = 0
                        End If
                    Catch excSQL As SQLite.SQLiteException
                        ' SQLite errors are shown, logged and rolled back, and the provider
                        ' message is also returned in strErrorMessage.
                        MessageBox.Show("Certificate Details - " & excSQL.Message, "Save Certificate Details")
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                        End If
                        ErrorDatabase.LogException(excSQL)
                        iRows = 0
                        If Not tr Is Nothing Then tr.Rollback()
                        strErrorMessage = excSQL.Message
                    Catch excEx As Exception
                        iRows = 0
                        If Not tr Is Nothing Then tr.Rollback()
                        strErrorMessage = excEx.Message
                    Finally
                        cnCertificateDetails.Close()
                    End Try
                Else ' otherwise we have no rows to insert
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case Else
                ' For an unknown type strErrorMessage is not assigned, so it keeps whatever the
                ' caller passed in, and the result is False.
                MessageBox.Show("Please check configuration.")
        End Select
        ' Three added rows all inserted give iRows = 3 and True; every rollback path has already
        ' reset iRows to 0.
        Return (iRows > 0)
    End Function

    ''' <summary>
    ''' Inserts the added rows inside the caller's MySQL transaction. It never commits, but it rolls
    ''' back tr itself on a row error or exception. A False result with an empty strErrorMessage can
    ''' mean either zero added rows, with tr still active, or a row-error rollback.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function SaveRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal dsCertificateDetails As DataSet, ByRef strJobNumber As String, _
                                ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements Interfaces.ICertificateDetails.SaveRecords
        Dim cmCertificateDetails As New MySql.Data.MySqlClient.MySqlCommand
        Dim adpCertificateDetails As MySql.Data.MySqlClient.MySqlDataAdapter
        Dim cmbCertificateDetails As MySql.Data.MySqlClient.MySqlCommandBuilder
        Dim iRows As Integer = 0
        strErrorMessage = ""
        ' Replaces the parameter with the change copy; the caller's DataSet object is not modified
        ' by this method.
        dsCertificateDetails = dsCertificateDetails.GetChanges
        If Not dsCertificateDetails Is Nothing Then ' verify we have data to work with
            Try
                With cmCertificateDetails
                    ' Setting both Connection and Transaction on the SELECT command gives the
                    ' generated insert the caller's connection and transaction.
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                End With
                adpCertificateDetails = New MySql.Data.MySqlClient.MySqlDataAdapter(cmCertificateDetails)
                cmbCertificateDetails = New MySql.Data.MySqlClient.MySqlCommandBuilder(adpCertificateDetails)
                iRows += adpCertificateDetails.Update(dsCertificateDetails.Tables(0).Select("", "", DataViewRowState.Added))
                ' The inverse of the self-connecting test: with no row errors nothing happens here
                ' and commit is left to the caller.
                If dsCertificateDetails.HasErrors Then
                    tr.Rollback()
                    iRows = 0
                End If
            Catch excSQL As MySql.Data.MySqlClient.MySqlException
                ' A failure rolls back the caller's whole transaction, including work done before
                ' this call, and reports the error text instead of rethrowing.
                iRows = 0
                tr.Rollback()
                strErrorMessage = excSQL.Message
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                End If
                ErrorDatabase.LogException(excSQL)
            Catch excEx As Exception
                iRows = 0
                tr.Rollback()
                strErrorMessage = excEx.Message
            End Try
        Else ' otherwise we have no rows to insert
            strErrorMessage = "No changes were contained in the DataSet."
        End If
        Return (iRows > 0)
    End Function

    ''' <summary>
    ''' SQL Server form of the transactional SaveRecords: on a SqlException it shows the looked-up
    ''' text, logs, rolls back tr and returns False with the raw message.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function SaveRecords(ByVal tr As System.Data.SqlClient.SqlTransaction, ByVal dsCertificateDetails As DataSet, ByRef strJobNumber As String, _
                                ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements Interfaces.ICertificateDetails.SaveRecords
        Dim cmCertificateDetails As New System.Data.SqlClient.SqlCommand
        Dim adpCertificateDetails As System.Data.SqlClient.SqlDataAdapter
        Dim cmbCertificateDetails As System.Data.SqlClient.SqlCommandBuilder
        Dim iRows As Integer = 0
        strErrorMessage = ""
        dsCertificateDetails = dsCertificateDetails.GetChanges
        If Not dsCertificateDetails Is Nothing Then ' verify we have data to work with
            Try
                With cmCertificateDetails
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                adpCertificateDetails = New SqlClient.SqlDataAdapter(cmCertificateDetails)
                cmbCertificateDetails = New SqlClient.SqlCommandBuilder(adpCertificateDetails)
                iRows += adpCertificateDetails.Update(dsCertificateDetails.Tables(0).Select("", "", DataViewRowState.Added))
                If dsCertificateDetails.HasErrors Then
                    tr.Rollback()
                    iRows = 0
                End If
            Catch excSQL As System.Data.SqlClient.SqlException
                mstrErrorMessage = ""
                mstrErrorMessage = GetXMLMessage("SQLEXPRESS", excSQL.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Certificate Details - Database SQL General Error.  Error has been logged.", "Save Certificate Details")
                Else
                    MessageBox.Show("Certificate Details - " & mstrErrorMessage, "Save Certificate Details")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                End If
                ErrorDatabase.LogException(excSQL)
                iRows = 0
                tr.Rollback()
                strErrorMessage = excSQL.Message
            Catch excEx As Exception
                iRows = 0
                tr.Rollback()
                strErrorMessage = excEx.Message
            End Try
        Else ' otherwise we have no rows to insert
            strErrorMessage = "No changes were contained in the DataSet."
        End If
        Return (iRows > 0)
    End Function

    ''' <summary>
    ''' SQLite form with the same flow, the provider message being both shown and returned.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function SaveRecords(ByVal tr As System.Data.SQLite.SQLiteTransaction, ByVal dsCertificateDetails As DataSet, ByRef strJobNumber As String, _
                                ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements Interfaces.ICertificateDetails.SaveRecords
        Dim cmCertificateDetails As New SQLite.SQLiteCommand
        Dim adpCertificateDetails As SQLite.SQLiteDataAdapter
        Dim cmbCertificateDetails As SQLite.SQLiteCommandBuilder
        Dim iRows As Integer = 0
        strErrorMessage = ""
        dsCertificateDetails = dsCertificateDetails.GetChanges
        If Not dsCertificateDetails Is Nothing Then ' verify we have data to work with
            Try
                With cmCertificateDetails
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                adpCertificateDetails = New SQLite.SQLiteDataAdapter(cmCertificateDetails)
                cmbCertificateDetails = New SQLite.SQLiteCommandBuilder(adpCertificateDetails)
                ' As in the other forms, only Added rows go to the generated INSERT; modified or
                ' deleted rows in the change copy are skipped.
                iRows += adpCertificateDetails.Update(dsCertificateDetails.Tables(0).Select("", "", DataViewRowState.Added))
                If dsCertificateDetails.HasErrors Then
                    tr.Rollback()
                    iRows = 0
                End If
            Catch excSQL As SQLite.SQLiteException
                MessageBox.Show("Certificate Details - " & excSQL.Message, "Save Certificate Details")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                End If
                ErrorDatabase.LogException(excSQL)
                iRows = 0
                tr.Rollback()
                strErrorMessage = excSQL.Message
            Catch excEx As Exception
                iRows = 0
                tr.Rollback()
                strErrorMessage = excEx.Message
            End Try
        Else ' otherwise we have no rows to insert
            strErrorMessage = "No changes were contained in the DataSet."
        End If
        Return (iRows > 0)
    End Function

#End Region

#Region " Update "

    ''' <summary>
    ''' Single record update.
    ''' </summary>
    ''' <param name="sCertificateDetails">zenlavo_ted_certificate_details detail.</param>
    ''' <param name="strJobNumber">Original zenlavo_ted_certificate_details.Job_Number.</param>
    ''' <param name="strCRNumber">Original zenlavo_ted_certificate_details.CR_Number.</param>
    ''' <param name="strUserID">Original zenlavo_ted_certificate_details.User_ID.</param>
    ''' <param name="intSequenceNumber">Original zenlavo_ted_certificate_details.Sequence_Number.</param>
    Public Sub Update(ByVal sCertificateDetails As structCertificateDetails, ByRef strJobNumber As String, ByRef strCRNumber As String, _
                      ByRef strUserID As String, ByRef intSequenceNumber As Int32) Implements Interfaces.ICertificateDetails.Update
        ' Updates the non-key columns of one row. The row is found by the key arguments, not by
        ' the struct's key fields, so a changed key in the struct does not move the row: with
        ' originals (J1, C9, U1, 3) and a struct carrying sequence 4, the row stays at sequence 3.
        ' The key arguments are ByRef but only read.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        ' The copy runs the validating setters; the four key properties are set too but are not
        ' used by the UPDATE.
        JobNumber = sCertificateDetails.JobNumber
        CRNumber = sCertificateDetails.CRNumber
        UserID = sCertificateDetails.UserID
        SequenceNumber = sCertificateDetails.SequenceNumber
        CertificateType = sCertificateDetails.CertificateType
        CopiesNumeric = sCertificateDetails.CopiesNumeric
        CompleteIndicator = sCertificateDetails.CompleteIndicator
        TaskID = sCertificateDetails.TaskID
        TimeStamp = sCertificateDetails.TimeStamp
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnCertificateDetails As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim cmCertificateDetails As New MySql.Data.MySqlClient.MySqlCommand
                Try
                    cnCertificateDetails.Open()
                    With cmCertificateDetails
                        .Connection = cnCertificateDetails
                        .CommandTimeout = 120
                        ' Key columns are absent from the SET list, so only Certificate_Type,
                        ' Copies_Numeric, Complete_Indicator, Task_ID and Time_Stamp change.
                        .CommandText = "UPDATE ZENLAVO_TED_CERTIFICATE_DETAILS SET Certificate_Type = ?Certificate_Type, " & _
                                       "Copies_Numeric = ?Copies_Numeric, Complete_Indicator = ?Complete_Indicator, Task_ID = ?Task_ID, " & _
                                       "Time_Stamp = ?Time_Stamp WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND " & _
                                       "User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
                        .Parameters.Add("?Certificate_Type", CertificateType)
                        .Parameters.Add("?Copies_Numeric", CopiesNumeric)
                        If CompleteIndicator Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)
                        ' Time_Stamp is overwritten with the current local time on every update,
                        ' whatever TimeStamp holds.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        ' The WHERE parameters are added after the SET parameters, in placeholder
                        ' order, and come from the original-key arguments.
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                        ' No match means zero affected rows and no error; the count is not
                        ' checked, so Update never inserts a missing row.
                        .ExecuteNonQuery()
                    End With
                    cmCertificateDetails = Nothing
                    cnCertificateDetails.Close()
                Catch excSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                    End If
                    ' Logged only, like the other self-connecting MySQL paths; Update returns
                    ' normally.
                    ErrorDatabase.LogException(excSQL)
                Catch excEx As Exception
                    Throw excEx
                Finally
                    cnCertificateDetails.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnCertificateDetails As New SqlClient.SqlConnection(strConn)
                Dim cmCertificateDetails As New SqlClient.SqlCommand
                Try
                    cnCertificateDetails.Open()
                    With cmCertificateDetails
                        .Connection = cnCertificateDetails
                        .CommandTimeout = 120
                        .CommandText = "UPDATE ZENLAVO_TED_CERTIFICATE_DETAILS SET Certificate_Type = @Certificate_Type, " & _
                                       "Copies_Numeric = @Copies_Numeric, Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, " & _
                                       "Time_Stamp = @Time_Stamp WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND " & _
                                       "User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Certificate_Type", CertificateType)
                        .Parameters.AddWithValue("@Copies_Numeric", CopiesNumeric)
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
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With
                    cmCertificateDetails = Nothing
                    cnCertificateDetails.Close()
                Catch excSQL As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage(strDatabaseType, excSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Certificate Details - Database SQL General Error.  Error has been logged.", "Update Certificate Details")
                    Else
                        MessageBox.Show("Certificate Details - " & mstrErrorMessage, "Update Certificate Details")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                    End If
                    ErrorDatabase.LogException(excSQL)
                Catch excEx As Exception
                    Throw excEx
                Finally
                    cnCertificateDetails.Close()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnCertificateDetails As New SQLite.SQLiteConnection(strConn)
                Dim cmCertificateDetails As New SQLite.SQLiteCommand
                Try
                    cnCertificateDetails.Open()
                    With cmCertificateDetails
                        .Connection = cnCertificateDetails
                        .CommandTimeout = 120
                        .CommandText = "UPDATE ZENLAVO_TED_CERTIFICATE_DETAILS SET Certificate_Type = @Certificate_Type, " &
                                       "Copies_Numeric = @Copies_Numeric, Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, " &
                                       "Time_Stamp = @Time_Stamp WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND " &
                                       "User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Certificate_Type", CertificateType)
                        .Parameters.AddWithValue("@Copies_Numeric", CopiesNumeric)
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
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With
                    cmCertificateDetails = Nothing
                    cnCertificateDetails.Close()
                Catch excSQL As SQLite.SQLiteException
                    ' SQLite errors are shown with the provider text, logged, and not rethrown.
                    MessageBox.Show("Certificate Details - " & excSQL.Message, "Update Certificate Details")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                    End If
                    ErrorDatabase.LogException(excSQL)
                Catch excEx As Exception
                    Throw excEx
                Finally
                    cnCertificateDetails.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Updates one row by its original key under the caller's MySQL transaction; a MySqlException
    ''' is logged and rethrown with no message box.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal sCertificateDetails As structCertificateDetails, ByRef strJobNumber As String, _
                      ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Int32) Implements Interfaces.ICertificateDetails.Update
        Dim cmCertificateDetails As New MySql.Data.MySqlClient.MySqlCommand
        JobNumber = sCertificateDetails.JobNumber
        CRNumber = sCertificateDetails.CRNumber
        UserID = sCertificateDetails.UserID
        SequenceNumber = sCertificateDetails.SequenceNumber
        CertificateType = sCertificateDetails.CertificateType
        CopiesNumeric = sCertificateDetails.CopiesNumeric
        CompleteIndicator = sCertificateDetails.CompleteIndicator
        TaskID = sCertificateDetails.TaskID
        TimeStamp = sCertificateDetails.TimeStamp
        Try
            With cmCertificateDetails
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE ZENLAVO_TED_CERTIFICATE_DETAILS SET Certificate_Type = ?Certificate_Type, " & _
                               "Copies_Numeric = ?Copies_Numeric, Complete_Indicator = ?Complete_Indicator, Task_ID = ?Task_ID, " & _
                               "Time_Stamp = ?Time_Stamp WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND " & _
                               "User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
                .Parameters.Add("?Certificate_Type", CertificateType)
                .Parameters.Add("?Copies_Numeric", CopiesNumeric)
                If CompleteIndicator Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                ' Even under a caller's transaction the stored time is taken at the moment this
                ' update runs.
                .Parameters.Add("?Time_Stamp", Date.Now)
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            cmCertificateDetails = Nothing
        Catch excSQL As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excSQL)
            End If
            ErrorDatabase.LogException(excSQL)
            Throw
        Catch excEx As Exception
            Throw excEx
        End Try
    End Sub

    ''' <summary>
    ''' Updates one record by its original key inside the caller's SQL Server transaction. Errors
    ''' are shown, logged and rethrown.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As System.Data.SqlClient.SqlTransaction, ByVal sCertificateDetails As structCertificateDetails, ByRef strJobNumber As String, _
                      ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Int32) Implements Interfaces.ICertificateDetails.Update
        Dim cmCertificateDetails As New System.Data.SqlClient.SqlCommand
        JobNumber = sCertificateDetails.JobNumber
        CRNumber = sCertificateDetails.CRNumber
        UserID = sCertificateDetails.UserID
        SequenceNumber = sCertificateDetails.SequenceNumber
        CertificateType = sCertificateDetails.CertificateType
        CopiesNumeric = sCertificateDetails.CopiesNumeric
        CompleteIndicator = sCertificateDetails.CompleteIndicator
        TaskID = sCertificateDetails.TaskID
        TimeStamp = sCertificateDetails.TimeStamp
        Try
            With cmCertificateDetails
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE ZENLAVO_TED_CERTIFICATE_DETAILS SET Certificate_Type = @Certificate_Type, " & _
                               "Copies_Numeric = @Copies_Numeric, Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, " & _
                               "Time_Stamp = @Time_Stamp WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND " & _
                               "User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Certificate_Type", CertificateType)
                .Parameters.AddWithValue("@Copies_Numeric", CopiesNumeric)
                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                ' The original-key arguments, not the struct's key, pick the row, exactly as in
                ' the self-connecting form.
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            cmCertificateDetails = Nothing
        Catch excSQL As System.Data.SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = GetXMLMessage("SQLEXPRESS", excSQL.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Certificate Details - Database SQL General Error.  Error has been logged.", "Update Certificate Details")
            Else
                MessageBox.Show("Certificate Details - " & mstrErrorMessage, "Update Certificate Details")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excSQL)
            End If
            ErrorDatabase.LogException(excSQL)
            Throw
        Catch excEx As Exception
            Throw excEx
        End Try
    End Sub

    ''' <summary>
    ''' SQLite transactional update: the provider message is shown and logged, then the exception is
    ''' rethrown so the caller can roll back tr.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As System.Data.SQLite.SQLiteTransaction, ByVal sCertificateDetails As structCertificateDetails, ByRef strJobNumber As String, _
                      ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Int32) Implements Interfaces.ICertificateDetails.Update
        Dim cmCertificateDetails As New SQLite.SQLiteCommand
        JobNumber = sCertificateDetails.JobNumber
        CRNumber = sCertificateDetails.CRNumber
        UserID = sCertificateDetails.UserID
        SequenceNumber = sCertificateDetails.SequenceNumber
        CertificateType = sCertificateDetails.CertificateType
        CopiesNumeric = sCertificateDetails.CopiesNumeric
        CompleteIndicator = sCertificateDetails.CompleteIndicator
        TaskID = sCertificateDetails.TaskID
        TimeStamp = sCertificateDetails.TimeStamp
        Try
            With cmCertificateDetails
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE ZENLAVO_TED_CERTIFICATE_DETAILS SET Certificate_Type = @Certificate_Type, " &
                               "Copies_Numeric = @Copies_Numeric, Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, " &
                               "Time_Stamp = @Time_Stamp WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND " &
                               "User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Certificate_Type", CertificateType)
                .Parameters.AddWithValue("@Copies_Numeric", CopiesNumeric)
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
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            cmCertificateDetails = Nothing
        Catch excSQL As SQLite.SQLiteException
            MessageBox.Show("Certificate Details - " & excSQL.Message, "Update Certificate Details")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excSQL)
            End If
            ErrorDatabase.LogException(excSQL)
            Throw
        Catch excEx As Exception
            Throw excEx
        End Try
    End Sub

#End Region

#Region " UpdateRecords "

    ''' <summary>
    ''' Writes the added and modified rows of the first DataTable in a transaction of its own
    ''' through builder-generated INSERT and UPDATE commands, returning True when at least one row
    ''' was written. The flow matches SaveRecords except for the row states selected.
    ''' </summary>
    Public Function UpdateRecords(ByVal dsCertificateDetails As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, _
                         ByRef strErrorMessage As String) As Boolean Implements Interfaces.ICertificateDetails.UpdateRecords
        Dim iRows As Integer = 0
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cmCertificateDetails As New MySql.Data.MySqlClient.MySqlCommand
                Dim cnCertificateDetails As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim adpCertificateDetails As MySql.Data.MySqlClient.MySqlDataAdapter
                Dim cmbCertificateDetails As MySql.Data.MySqlClient.MySqlCommandBuilder
                Dim tr As MySql.Data.MySqlClient.MySqlTransaction = Nothing
                strErrorMessage = ""
                dsCertificateDetails = dsCertificateDetails.GetChanges
                If Not dsCertificateDetails Is Nothing Then ' verify we have data to work with
                    Try
                        cnCertificateDetails.Open()
                        With cmCertificateDetails
                            .Connection = cnCertificateDetails
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                            .Parameters.Add("?Job_Number", strJobNumber)
                            .Parameters.Add("?CR_Number", strCRNumber)
                            .Parameters.Add("?User_ID", strUserID)
                        End With
                        adpCertificateDetails = New MySql.Data.MySqlClient.MySqlDataAdapter(cmCertificateDetails)
                        cmbCertificateDetails = New MySql.Data.MySqlClient.MySqlCommandBuilder(adpCertificateDetails)
                        tr = cnCertificateDetails.BeginTransaction
                        cmCertificateDetails.Transaction = tr
                        ' Added Or ModifiedCurrent picks new and edited rows; deleted rows in the
                        ' change copy are not sent. With one added and two modified rows, up to
                        ' three commands run and iRows is their total. Generating the UPDATE needs
                        ' key information from the SELECT's schema; if the table provides none,
                        ' the builder raises an InvalidOperationException, which the general catch
                        ' turns into a rollback and False.
                        iRows += adpCertificateDetails.Update(dsCertificateDetails.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))
                        ' A single row error rolls back all inserts and updates from this call.
                        If Not dsCertificateDetails.HasErrors Then
                            tr.Commit()
                        Else
                            tr.Rollback()
                            iRows = 0
                        End If
                    Catch excSQL As MySql.Data.MySqlClient.MySqlException
                        iRows = 0
                        If Not tr Is Nothing Then tr.Rollback()
                        strErrorMessage = excSQL.Message
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                        End If
                        ErrorDatabase.LogException(excSQL)
                    Catch excEx As Exception
                        iRows = 0
                        If Not tr Is Nothing Then tr.Rollback()
                        strErrorMessage = excEx.Message
                    Finally
                        cnCertificateDetails.Close()
                    End Try
                Else ' otherwise we have no rows to update
                    ' No connection is opened when the DataSet has no pending changes.
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cmCertificateDetails As New SqlClient.SqlCommand
                Dim cnCertificateDetails As New SqlClient.SqlConnection(strConn)
                Dim adpCertificateDetails As SqlClient.SqlDataAdapter
                Dim cmbCertificateDetails As SqlClient.SqlCommandBuilder
                Dim tr As System.Data.SqlClient.SqlTransaction = Nothing
                strErrorMessage = ""
                dsCertificateDetails = dsCertificateDetails.GetChanges
                If Not dsCertificateDetails Is Nothing Then ' verify we have data to work with
                    Try
                        cnCertificateDetails.Open()
                        With cmCertificateDetails
                            .Connection = cnCertificateDetails
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End With
                        adpCertificateDetails = New SqlClient.SqlDataAdapter(cmCertificateDetails)
                        cmbCertificateDetails = New SqlClient.SqlCommandBuilder(adpCertificateDetails)
                        tr = cnCertificateDetails.BeginTransaction()
                        cmCertificateDetails.Transaction = tr
                        ' SqlClient runs the generated INSERT and UPDATE only because the SELECT
                        ' command carries tr, set just above.
                        iRows += adpCertificateDetails.Update(dsCertificateDetails.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))
                        If Not dsCertificateDetails.HasErrors Then
                            tr.Commit()
                        Else
                            tr.Rollback()
                            iRows = 0
                        End If
                    Catch excSQL As SqlClient.SqlException
                        mstrErrorMessage = ""
                        mstrErrorMessage = GetXMLMessage(strDatabaseType, excSQL.Number.ToString)
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            MessageBox.Show("Certificate Details - Database SQL General Error.  Error has been logged.", "Update Certificate Details")
                        Else
                            MessageBox.Show("Certificate Details - " & mstrErrorMessage, "Update Certificate Details")
                        End If
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                        End If
                        ErrorDatabase.LogException(excSQL)
                        iRows = 0
                        If Not tr Is Nothing Then tr.Rollback()
                        strErrorMessage = excSQL.Message
                    Catch excEx As Exception
                        iRows = 0
                        If Not tr Is Nothing Then tr.Rollback()
                        strErrorMessage = excEx.Message
                    Finally
                        cnCertificateDetails.Close()
                    End Try
                Else ' otherwise we have no rows to update
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cmCertificateDetails As New SQLite.SQLiteCommand
                Dim cnCertificateDetails As New SQLite.SQLiteConnection(strConn)
                Dim adpCertificateDetails As SQLite.SQLiteDataAdapter
                Dim cmbCertificateDetails As SQLite.SQLiteCommandBuilder
                Dim tr As SQLite.SQLiteTransaction = Nothing
                strErrorMessage = ""
                dsCertificateDetails = dsCertificateDetails.GetChanges
                If Not dsCertificateDetails Is Nothing Then ' verify we have data to work with
                    Try
                        cnCertificateDetails.Open()
                        With cmCertificateDetails
                            .Connection = cnCertificateDetails
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End With
                        adpCertificateDetails = New SQLite.SQLiteDataAdapter(cmCertificateDetails)
                        cmbCertificateDetails = New SQLite.SQLiteCommandBuilder(adpCertificateDetails)
                        tr = cnCertificateDetails.BeginTransaction()
                        cmCertificateDetails.Transaction = tr
                        iRows += adpCertificateDetails.Update(dsCertificateDetails.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))
                        If Not dsCertificateDetails.HasErrors Then
                            tr.Commit()
                        Else
                            tr.Rollback()
                            iRows = 0
                        End If
                    Catch excSQL As SQLite.SQLiteException
                        MessageBox.Show("Certificate Details - " & excSQL.Message, "Update Certificate Details")
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                        End If
                        ErrorDatabase.LogException(excSQL)
                        iRows = 0
                        If Not tr Is Nothing Then tr.Rollback()
                        strErrorMessage = excSQL.Message
                    Catch excEx As Exception
                        iRows = 0
                        If Not tr Is Nothing Then tr.Rollback()
                        strErrorMessage = excEx.Message
                    Finally
                        cnCertificateDetails.Close()
                    End Try
                Else ' otherwise we have no rows to update
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' Returns False whenever a rollback happened or no row was written; strErrorMessage is
        ' non-empty only for exceptions and for the no-changes case.
        Return (iRows > 0)
    End Function

    ''' <summary>
    ''' Caller-transaction form for MySQL: writes added and modified rows under tr, rolls tr back
    ''' itself on a row error or exception, and otherwise leaves commit to the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function UpdateRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal dsCertificateDetails As DataSet, ByRef strJobNumber As String, _
                                  ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements Interfaces.ICertificateDetails.UpdateRecords
        Dim cmCertificateDetails As New MySql.Data.MySqlClient.MySqlCommand
        Dim adpCertificateDetails As MySql.Data.MySqlClient.MySqlDataAdapter
        Dim cmbCertificateDetails As MySql.Data.MySqlClient.MySqlCommandBuilder
        Dim iRows As Integer = 0
        strErrorMessage = ""
        dsCertificateDetails = dsCertificateDetails.GetChanges
        If Not dsCertificateDetails Is Nothing Then ' verify we have data to work with
            Try
                With cmCertificateDetails
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                End With
                adpCertificateDetails = New MySql.Data.MySqlClient.MySqlDataAdapter(cmCertificateDetails)
                cmbCertificateDetails = New MySql.Data.MySqlClient.MySqlCommandBuilder(adpCertificateDetails)
                ' The generated UPDATE runs under tr, so rows changed earlier in the same
                ' transaction are matched against their current, uncommitted values.
                iRows += adpCertificateDetails.Update(dsCertificateDetails.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))
                If dsCertificateDetails.HasErrors Then
                    tr.Rollback()
                    iRows = 0
                End If
            Catch excSQL As MySql.Data.MySqlClient.MySqlException
                iRows = 0
                tr.Rollback()
                strErrorMessage = excSQL.Message
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                End If
                ErrorDatabase.LogException(excSQL)
            Catch excEx As Exception
                iRows = 0
                tr.Rollback()
                strErrorMessage = excEx.Message
            End Try
        Else ' otherwise we have no rows to update
            strErrorMessage = "No changes were contained in the DataSet."
        End If
        Return (iRows > 0)
    End Function

    ''' <summary>
    ''' SQL Server caller-transaction form: on a SqlException it shows the looked-up text, logs,
    ''' rolls back tr and returns the raw message.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function UpdateRecords(ByVal tr As System.Data.SqlClient.SqlTransaction, ByVal dsCertificateDetails As DataSet, ByRef strJobNumber As String, _
                                  ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements Interfaces.ICertificateDetails.UpdateRecords
        Dim cmCertificateDetails As New System.Data.SqlClient.SqlCommand
        Dim adpCertificateDetails As System.Data.SqlClient.SqlDataAdapter
        Dim cmbCertificateDetails As System.Data.SqlClient.SqlCommandBuilder
        Dim iRows As Integer = 0
        strErrorMessage = ""
        dsCertificateDetails = dsCertificateDetails.GetChanges
        If Not dsCertificateDetails Is Nothing Then ' verify we have data to work with
            Try
                With cmCertificateDetails
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                adpCertificateDetails = New SqlClient.SqlDataAdapter(cmCertificateDetails)
                cmbCertificateDetails = New SqlClient.SqlCommandBuilder(adpCertificateDetails)
                iRows += adpCertificateDetails.Update(dsCertificateDetails.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))
                If dsCertificateDetails.HasErrors Then
                    tr.Rollback()
                    iRows = 0
                End If
            Catch excSQL As SqlClient.SqlException
                mstrErrorMessage = ""
                mstrErrorMessage = GetXMLMessage("SQLEXPRESS", excSQL.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Certificate Details - Database SQL General Error.  Error has been logged.", "Update Certificate Details")
                Else
                    MessageBox.Show("Certificate Details - " & mstrErrorMessage, "Update Certificate Details")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                End If
                ErrorDatabase.LogException(excSQL)
                iRows = 0
                tr.Rollback()
                strErrorMessage = excSQL.Message
            Catch excEx As Exception
                iRows = 0
                tr.Rollback()
                strErrorMessage = excEx.Message
            End Try
        Else ' otherwise we have no rows to update
            strErrorMessage = "No changes were contained in the DataSet."
        End If
        Return (iRows > 0)
    End Function

    ''' <summary>
    ''' SQLite caller-transaction form, showing and returning the provider message after rolling
    ''' back tr.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function UpdateRecords(ByVal tr As System.Data.SQLite.SQLiteTransaction, ByVal dsCertificateDetails As DataSet, ByRef strJobNumber As String, _
                                  ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements Interfaces.ICertificateDetails.UpdateRecords
        Dim cmCertificateDetails As New SQLite.SQLiteCommand
        Dim adpCertificateDetails As SQLite.SQLiteDataAdapter
        Dim cmbCertificateDetails As SQLite.SQLiteCommandBuilder
        Dim iRows As Integer = 0
        strErrorMessage = ""
        dsCertificateDetails = dsCertificateDetails.GetChanges
        If Not dsCertificateDetails Is Nothing Then ' verify we have data to work with
            Try
                With cmCertificateDetails
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM ZENLAVO_TED_CERTIFICATE_DETAILS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                adpCertificateDetails = New SQLite.SQLiteDataAdapter(cmCertificateDetails)
                cmbCertificateDetails = New SQLite.SQLiteCommandBuilder(adpCertificateDetails)
                iRows += adpCertificateDetails.Update(dsCertificateDetails.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))
                If dsCertificateDetails.HasErrors Then
                    tr.Rollback()
                    iRows = 0
                End If
            Catch excSQL As SQLite.SQLiteException
                MessageBox.Show("Certificate Details - " & excSQL.Message, "Update Certificate Details")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                End If
                ErrorDatabase.LogException(excSQL)
                iRows = 0
                tr.Rollback()
                strErrorMessage = excSQL.Message
            Catch excEx As Exception
                iRows = 0
                tr.Rollback()
                strErrorMessage = excEx.Message
            End Try
        Else ' otherwise we have no rows to update
            strErrorMessage = "No changes were contained in the DataSet."
        End If
        ' True means at least one row was written and tr is still open for the caller to commit.
        Return (iRows > 0)
    End Function

#End Region

End Class
