' Stores, reads, rewrites and removes amendment rows in TTEC_TED_AMENDMENT together with their
' child records, which it reaches through AmendmentReasonsDC (rows tagged "EXT" and "AME") and
' UpdatePermitSCInformationDC. Each method without a transaction argument reads the configured
' database type and runs one of three branches, for MySQL, SQL Server ("SQLEXPRESS") or SQLite, on
' a connection it opens itself. Each overload taking a provider transaction instead works on the
' caller's connection and leaves the commit to the caller. Save and Update first copy the
' structure through the validating properties, whose setters record problems in mobjBusErr instead
' of throwing.
#Region " Imports "
Imports Business.Rules.Base
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate
Imports CalnoRix.Utilities
Imports Microsoft.VisualBasic.ApplicationServices
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports TradEConnectDC
Imports TradEConnectShared
Imports TradEConnectShared.Errors
Imports QuareVel.Shared.Enums
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
#End Region

#Region " Code "

''' <summary>
''' Inheriting MarshalByRefObject lets an instance be used by reference across application-domain
''' boundaries, and IAmendment is the contract through which callers reach every public member,
''' including Update below when it creates fresh AmendmentDC objects. Instance state is only the
''' property fields and the error collection. The data-access methods build new commands and
''' connections on each call, so nothing else carries over from one call to the next.
''' </summary>
Public Class AmendmentDC
    Inherits MarshalByRefObject
    Implements IAmendment

#Region " Data Members "
    ''' <summary>
    ''' Holds the message looked up for the last SqlException. Each SQL Server catch block clears
    ''' and refills it, and only reads it inside that same block, so its value between calls has no
    ''' meaning.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    ''' <summary>
    ''' Collects one entry per rejected property assignment, keyed by a readable field name such as
    ''' "Job Number" with the exception text as the message. Nothing in this class removes entries,
    ''' so an instance reused for several saves still holds the errors of the earlier ones.
    ''' </summary>
    Private mobjBusErr As New BusinessErrors
    Private mobjVal As Validation
#End Region

#Region " Class Properties "

    ''' <summary>
    ''' Backing field for JobNumber. It keeps its previous value, Nothing on a new instance,
    ''' whenever the setter rejects a value.
    ''' </summary>
    Private mstrJobNumber As String
    Public Property JobNumber() As String Implements IAmendment.JobNumber
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            ' Validation failures are thrown and caught right here, so an invalid value never
            ' leaves the setter as an exception. The message is stored in mobjBusErr and the field
            ' is left unchanged. For example, a 13-character job number raises
            ' MaximumLengthException(12), and the old value stays.
            Try
                ' The checks run in the order null, empty, too long. Nothing is therefore reported
                ' as an ArgumentNullException before .Length is ever read.
                If Value Is Nothing Then
                    Throw New ArgumentNullException("Job Number")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException()
                ElseIf Value.Length > 12 Then
                    Throw New MaximumLengthException(12)
                End If
                ' Reached only when all three checks pass, so values of 1 to 12 characters are the
                ' only ones stored.
                mstrJobNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("Job Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Backing field for CRNumber. It follows the same rule as JobNumber, but with a 20-character
    ''' limit.
    ''' </summary>
    Private mstrCRNumber As String
    Public Property CRNumber() As String Implements IAmendment.CRNumber
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            ' Nothing, an empty string and values of 21 or more characters are recorded under "CR
            ' Number" in mobjBusErr, and the previous value is kept.
            Try
                If Value Is Nothing Then
                    Throw New ArgumentNullException("CR Number")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.Length > 20 Then
                    Throw New MaximumLengthException(20)
                End If
                mstrCRNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("CR Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Backing field for UserID. It changes only when the setter accepts 1 to 18 characters.
    ''' </summary>
    Private mstrUserID As String
    Public Property UserID() As String Implements IAmendment.UserID
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            ' Same pattern as the other key setters. A rejected value is recorded under "User ID"
            ' instead of being assigned, so Save can go on with the earlier value.
            Try
                If Value Is Nothing Then
                    Throw New ArgumentNullException("User ID")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.Length > 18 Then
                    Throw New MaximumLengthException(18)
                End If
                mstrUserID = Value
            Catch ex As Exception
                mobjBusErr.Add("User ID", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Backing field for NumberOfAmendedFields. As an Integer it starts at 0 and stays there until
    ''' a value passes the length test.
    ''' </summary>
    Private mintNumberOfAmendedFields As Integer
    Public Property NumberOfAmendedFields() As Integer Implements IAmendment.NumberOfAmendedFields
        Get
            Return mintNumberOfAmendedFields
        End Get
        Set(ByVal Value As Integer)
            Try
                ' The limit applies to the decimal text, not to the number. 9999 becomes "9999" (4
                ' characters) and is accepted, while 10000 becomes 5 characters and is rejected. A
                ' minus sign counts as a character too, so -999 passes and -1000 does not.
                If Value.ToString.Length > 4 Then
                    Throw New MaximumLengthException(4)
                End If
                mintNumberOfAmendedFields = Value
            Catch ex As Exception
                mobjBusErr.Add("Number Of Amended Fields", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Stored as given. Every path that writes it binds it as 1 or 0, and Load turns the stored
    ''' value back into a Boolean.
    ''' </summary>
    Private mbolPermitValidityExtensionIndicator As Boolean
    Public Property PermitValidityExtensionIndicator() As Boolean Implements IAmendment.PermitValidityExtensionIndicator
        Get
            Return mbolPermitValidityExtensionIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolPermitValidityExtensionIndicator = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given. The MySQL paths and the transaction overloads bind it as 1 or 0. The SQL
    ''' Server and SQLite branches of the connection-owning Save pass the Boolean itself.
    ''' </summary>
    Private mbolCompleteIndicator As Boolean
    Public Property CompleteIndicator() As Boolean Implements IAmendment.CompleteIndicator
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property

    Private mstrTaskID As String
    Public Property TaskID() As String Implements IAmendment.TaskID
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            ' Unlike the other string setters, there is no null or empty check: an empty string is
            ' accepted. Nothing makes Value.Length throw a NullReferenceException, which the Catch
            ' turns into a "Task ID" entry in mobjBusErr while the old value stays. Strings of up
            ' to 10 characters are accepted.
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

    ''' <summary>
    ''' Save and Update fill this from the structure, but the SQL they run binds DateTime.Now for
    ''' Time_Stamp. The value held here is therefore not the one that gets stored.
    ''' </summary>
    Private mdteTimeStamp As Date
    Public Property TimeStamp() As Date Implements IAmendment.TimeStamp
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As Date)
            mdteTimeStamp = Value
        End Set
    End Property

    ''' <summary>
    ''' The three array properties keep the reference they are given, so later changes to the
    ''' caller's array show through here. Every Save path except the MySQL branch of the
    ''' connection-owning Save tests these arrays for Nothing before looping. The Update loops that
    ''' iterate them directly do not test.
    ''' </summary>
    Private msExtensionReason() As structAmendmentReasons
    Public Property ExtensionReasons() As structAmendmentReasons() Implements IAmendment.ExtensionReasons
        Get
            Return msExtensionReason
        End Get
        Set(ByVal Value As structAmendmentReasons())
            msExtensionReason = Value
        End Set
    End Property

    ''' <summary>
    ''' Amendment reasons share their structure type with extension reasons. The two are told apart
    ''' only by the "AME" or "EXT" code that Load passes to AmendmentReasonsDC.LoadRecords.
    ''' </summary>
    Private msAmendmentReason() As structAmendmentReasons
    Public Property AmendmentReasons() As structAmendmentReasons() Implements IAmendment.AmendmentReasons
        Get
            Return msAmendmentReason
        End Get
        Set(ByVal Value As structAmendmentReasons())
            msAmendmentReason = Value
        End Set
    End Property

    ''' <summary>
    ''' Update-summary-code rows, handled by UpdatePermitSCInformationDC. They are saved, replaced
    ''' and deleted alongside the amendment under the same three-part key.
    ''' </summary>
    Private msSCUpdateInformation() As structUpdatePermitSCInformation
    Public Property SCUpdateInformations() As structUpdatePermitSCInformation() Implements IAmendment.SCUpdateInformations
        Get
            Return msSCUpdateInformation
        End Get
        Set(ByVal Value As structUpdatePermitSCInformation())
            msSCUpdateInformation = Value
        End Set
    End Property

#End Region

#Region " Business Logic "
    ''' <summary>
    ''' Delegates to the shared Validation.GetBusinessRules with this instance. The rules are
    ''' therefore evaluated against whatever the property fields currently hold, such as the values
    ''' copied in by the last Save or Update.
    ''' </summary>
    Public Function GetBusinessRules() As BusinessErrors Implements IAmendment.GetBusinessRules
        Return Validation.GetBusinessRules(Me)
    End Function
#End Region

#Region " Data Access "
    ''' <summary>
    ''' Returns the raw rows for one CR number and user across all job numbers, rather than a
    ''' structure, and reads no child records. The DataSet holds one table when the query ran. It
    ''' holds no table at all when the database type is unrecognised or a database exception was
    ''' handled below, so callers must check Tables.Count before indexing.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As System.Data.DataSet Implements IAmendment.LoadProxy

        ' The configured type decides which of the three provider branches runs. Any other value
        ' only shows a configuration message.
        Dim _Database As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Dim _DataSet = New DataSet()

        ' MySQL placeholders use the ?name form, which the MySQL provider binds by name. The
        ' 120-second timeout applies to this one command only.
        If (_Database = "MySQL") Then
            Dim _ConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(_Database, "")
            Dim _MySQLConnection = New MySqlConnection(_ConnString)
            Dim _command = New MySqlCommand()
            ' The adapter wraps the command before its text and parameters are set, and Fill uses
            ' whatever the command holds when it runs. Because the connection is already open at
            ' that point, Fill leaves it open, and the explicit Close afterwards is what releases
            ' it.
            Dim _dAdapter = New MySqlDataAdapter(_command)
            Try
                _MySQLConnection.Open()
                With _command
                    .Connection = _MySQLConnection
                    .CommandTimeout = 120
                    .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                End With
                'fill dt with result from dAdapter
                _dAdapter.Fill(_DataSet)
                _command = Nothing
                _MySQLConnection.Close()
            Catch SQLex As MySqlException
                If My.User.IsInRole(BuiltInRole.Administrator) Then
                    Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                End If
                Call TradEConnectDC.ErrorDatabase.LogException(SQLex)
            Catch ex As Exception
                ' Every other exception is rethrown with Throw ex, which restarts its stack trace
                ' at this line. The Finally block still closes the connection first.
                Throw ex
            Finally
                ' Runs on both the normal path, where the connection is already closed, and the
                ' error paths. Closing an ADO.NET connection that is already closed does nothing,
                ' so the double Close is harmless.
                _MySQLConnection.Close()
            End Try
        ElseIf (_Database = "SQLEXPRESS") Then
            ' This SQL Server query carries WITH(NOLOCK), so it reads without taking shared locks
            ' and can return rows that another transaction has not yet committed. The MySQL and
            ' SQLite queries have no such hint.
            Dim _ConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(_Database, "")
            Dim _sqlConn = New SqlConnection(_ConnString)
            Dim _command = New SqlCommand()
            Dim _dAdapter = New SqlDataAdapter(_command)
            Try
                _sqlConn.Open()
                With _command
                    .Connection = _sqlConn
                    .CommandTimeout = 120
                    .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                    ' AddWithValue infers each parameter's SQL type from the .NET value. A Nothing
                    ' argument is treated as not supplied, and SQL Server rejects the command with
                    ' a SqlException that the block below handles.
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                'fill dt with result from dAdapter
                _dAdapter.Fill(_DataSet)
                _command = Nothing
                _sqlConn.Close()
            Catch SQLex As SqlException
                mstrErrorMessage = ""
                ' The error number is mapped to a message through CalnoRixError.GetXMLMessage.
                ' A blank result falls back to the general message.
                mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage(_Database, SQLex.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    System.Windows.Forms.MessageBox.Show("Amendment - Database SQL General Error.  Error has been logged.", "Load Amendment")
                Else
                    System.Windows.Forms.MessageBox.Show("Amendment - " + mstrErrorMessage, "Load Amendment")
                End If
                ' The extra LogNoPrompt call depends on whether the Windows user running the
                ' process is in the local Administrators role. ErrorDatabase.LogException runs for
                ' every user.
                If My.User.IsInRole(BuiltInRole.Administrator) Then
                    Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                End If
                Call TradEConnectDC.ErrorDatabase.LogException(SQLex)
            Catch ex As Exception
                Throw ex
            Finally
                _sqlConn.Close()
            End Try
        ElseIf (_Database = "SQLite") Then
            Dim _ConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(_Database, "")
            Dim _sqlConn = New SQLiteConnection(_ConnString)
            Dim _command = New SQLiteCommand()
            Dim _dAdapter = New SQLiteDataAdapter(_command)
            Try
                _sqlConn.Open()
                With _command
                    .Connection = _sqlConn
                    .CommandTimeout = 120
                    .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                'fill dt with result from dAdapter
                _dAdapter.Fill(_DataSet)
                _command = Nothing
                _sqlConn.Close()
            Catch SQLex As SQLiteException
                System.Windows.Forms.MessageBox.Show("Amendment - " + SQLex.Message, "Load Amendment")
                If My.User.IsInRole(BuiltInRole.Administrator) Then
                    Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                End If
                Call TradEConnectDC.ErrorDatabase.LogException(SQLex)
            Catch ex As Exception
                Throw ex
            Finally
                _sqlConn.Close()
            End Try
        Else
            ' With no recognised database type, nothing is queried and the empty DataSet created
            ' above is returned, again without any table.
            System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End If
        ' The DataSet is returned on every path, including after a handled database exception. An
        ' empty result and a failed query therefore look alike to the caller, apart from the table
        ' count.
        Return _DataSet
    End Function


    ''' <summary>
    ''' Removes the amendment row for the full key, then asks the two child data classes to remove
    ''' their rows for the same key. The child deletes receive neither this connection nor a
    ''' transaction. The parent delete is already final when they run, and a failure in them does
    ''' not bring the parent row back. A DELETE that matches nothing is not an error.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IAmendment.Delete

        Dim _Database As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        If (_Database = "MySQL") Then
            Dim _ConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(_Database, "")
            Dim _MySQLConnection = New MySqlConnection(_ConnString)
            Dim _command = New MySqlCommand()
            Try
                _MySQLConnection.Open()
                With _command
                    .Connection = _MySQLConnection
                    .CommandTimeout = 120
                    ' All three key columns must match, so a row with the same CR number under
                    ' another job number or user is left alone.
                    .CommandText = "DELETE FROM TTEC_TED_AMENDMENT WHERE (Job_Number =  ?Job_Number" & _
                                                                   " AND CR_Number = ?CR_Number" & _
                                                                   " AND User_ID = ?User_ID)"
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    .ExecuteNonQuery()
                End With

                'delete in other tables
                Dim _daoAmenmentReasons As IAmendmentReasons = New AmendmentReasonsDC()
                Call _daoAmenmentReasons.DeleteRecords(strJobNumber, strCRNumber, strUserID)
                _daoAmenmentReasons = Nothing

                ' The SC update rows are removed last. The same job, CR and user values are
                ' passed, so both child classes act on exactly the key the parent delete used.
                Dim _daoUpdatePermitSCInformation As IUpdatePermitSCInformation = New UpdatePermitSCInformationDC()
                Call _daoUpdatePermitSCInformation.DeleteRecords(strJobNumber, strCRNumber, strUserID)
                _daoUpdatePermitSCInformation = Nothing

                _command = Nothing
                _MySQLConnection.Close()
            Catch SQLex As MySqlException
                If My.User.IsInRole(BuiltInRole.Administrator) Then
                    Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                End If
                Call TradEConnectDC.ErrorDatabase.LogException(SQLex)
            Catch ex As Exception
                Throw ex
            Finally
                _MySQLConnection.Close()
            End Try
        ElseIf (_Database = "SQLEXPRESS") Then
            Dim _ConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(_Database, "")
            ' The SQL Server branch follows the same order: the parent row first on its own
            ' connection, then the child classes without a transaction.
            Dim _sqlConn = New SqlConnection(_ConnString)
            Dim _command = New SqlCommand()
            Try
                _sqlConn.Open()
                With _command
                    .Connection = _sqlConn
                    .CommandTimeout = 120
                    .CommandText = "DELETE FROM TTEC_TED_AMENDMENT WHERE (Job_Number =  @Job_Number" & _
                                                                   " AND CR_Number = @CR_Number" & _
                                                                   " AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .ExecuteNonQuery()
                End With

                'delete in other tables
                Dim _daoAmenmentReasons As IAmendmentReasons = New AmendmentReasonsDC()
                Call _daoAmenmentReasons.DeleteRecords(strJobNumber, strCRNumber, strUserID)
                _daoAmenmentReasons = Nothing

                Dim _daoUpdatePermitSCInformation As IUpdatePermitSCInformation = New UpdatePermitSCInformationDC()
                Call _daoUpdatePermitSCInformation.DeleteRecords(strJobNumber, strCRNumber, strUserID)
                _daoUpdatePermitSCInformation = Nothing

                _command = Nothing
                _sqlConn.Close()
            Catch SQLex As SqlException
                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage(_Database, SQLex.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    System.Windows.Forms.MessageBox.Show("Amendment - Database SQL General Error.  Error has been logged.", "Delete Amendment")
                Else
                    System.Windows.Forms.MessageBox.Show("Amendment - " + mstrErrorMessage, "Delete Amendment")
                End If
                If My.User.IsInRole(BuiltInRole.Administrator) Then
                    Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                End If
                Call TradEConnectDC.ErrorDatabase.LogException(SQLex)
            Catch ex As Exception
                Throw ex
            Finally
                _sqlConn.Close()
            End Try
        ElseIf (_Database = "SQLite") Then
            Dim _ConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(_Database, "")
            ' The SQLite branch repeats the same three deletes. Its placeholders use @name, which
            ' the SQLite provider accepts just as SqlClient does.
            Dim _sqlConn = New SQLiteConnection(_ConnString)
            Dim _command = New SQLiteCommand()
            Try
                _sqlConn.Open()
                With _command
                    .Connection = _sqlConn
                    .CommandTimeout = 120
                    .CommandText = "DELETE FROM TTEC_TED_AMENDMENT WHERE (Job_Number =  @Job_Number" & _
                                                                   " AND CR_Number = @CR_Number" & _
                                                                   " AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .ExecuteNonQuery()
                End With

                'delete in other tables
                Dim _daoAmenmentReasons As IAmendmentReasons = New AmendmentReasonsDC()
                Call _daoAmenmentReasons.DeleteRecords(strJobNumber, strCRNumber, strUserID)
                _daoAmenmentReasons = Nothing

                Dim _daoUpdatePermitSCInformation As IUpdatePermitSCInformation = New UpdatePermitSCInformationDC()
                Call _daoUpdatePermitSCInformation.DeleteRecords(strJobNumber, strCRNumber, strUserID)
                _daoUpdatePermitSCInformation = Nothing

                _command = Nothing
                _sqlConn.Close()
            Catch SQLex As SQLiteException
                ' Shows the raw SQLite message before logging. The exception goes no further, so
                ' the method returns as if it had succeeded.
                System.Windows.Forms.MessageBox.Show("Amendment - " + SQLex.Message, "Delete Amendment")
                If My.User.IsInRole(BuiltInRole.Administrator) Then
                    Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                End If
                Call TradEConnectDC.ErrorDatabase.LogException(SQLex)
            Catch ex As Exception
                Throw ex
            Finally
                _sqlConn.Close()
            End Try
        Else
            System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End If

        Return
    End Sub

    ''' <summary>
    ''' Runs the same three deletes as the connection-owning Delete, but inside the caller's
    ''' transaction. The command borrows tr.Connection and tr, and both child classes receive tr as
    ''' well. Nothing is committed, rolled back or closed here, so the caller decides whether all
    ''' three deletes stick. No CommandTimeout is set, so the provider default applies instead of
    ''' 120 seconds.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IAmendment.Delete

        Dim _command = New MySqlCommand()
        Try
            With _command
                ' The connection comes from the transaction, so tr must be open and still active.
                ' A Nothing tr fails here with a NullReferenceException, which the general Catch
                ' rethrows.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_AMENDMENT WHERE (Job_Number =  ?Job_Number" & _
                                                               " AND CR_Number = ?CR_Number" & _
                                                               " AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .ExecuteNonQuery()
            End With

            'delete in other tables
            Dim _daoAmenmentReasons As IAmendmentReasons = New AmendmentReasonsDC()
            Call _daoAmenmentReasons.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
            _daoAmenmentReasons = Nothing

            Dim _daoUpdatePermitSCInformation As IUpdatePermitSCInformation = New UpdatePermitSCInformationDC()
            Call _daoUpdatePermitSCInformation.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
            _daoUpdatePermitSCInformation = Nothing

            _command = Nothing
        Catch SQLex As MySqlException
            If My.User.IsInRole(BuiltInRole.Administrator) Then
                Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(SQLex)
        Catch ex As Exception
            Throw ex
        End Try

        Return

    End Sub

    ''' <summary>
    ''' SQL Server form of the transactional delete, in the same order: the parent row, then the
    ''' reasons, then the SC update information, all on tr. The connection-owning Update calls this
    ''' overload on its SQL Server path.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IAmendment.Delete

        Dim _command = New SqlCommand()
        Try
            With _command
                ' SqlClient refuses to run a command on a connection with a pending local
                ' transaction unless the command's Transaction is that transaction. Both
                ' assignments are therefore needed.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_AMENDMENT WHERE (Job_Number =  @Job_Number" & _
                                                               " AND CR_Number = @CR_Number" & _
                                                               " AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With

            'delete in other tables
            Dim _daoAmenmentReasons As IAmendmentReasons = New AmendmentReasonsDC()
            Call _daoAmenmentReasons.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
            _daoAmenmentReasons = Nothing

            Dim _daoUpdatePermitSCInformation As IUpdatePermitSCInformation = New UpdatePermitSCInformationDC()
            Call _daoUpdatePermitSCInformation.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
            _daoUpdatePermitSCInformation = Nothing

            _command = Nothing
        Catch SQLex As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLex.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                System.Windows.Forms.MessageBox.Show("Amendment - Database SQL General Error.  Error has been logged.", "Delete Amendment")
            Else
                System.Windows.Forms.MessageBox.Show("Amendment - " + mstrErrorMessage, "Delete Amendment")
            End If
            If My.User.IsInRole(BuiltInRole.Administrator) Then
                Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(SQLex)
        Catch ex As Exception
            Throw ex
        End Try

        Return

    End Sub

    ''' <summary>
    ''' SQLite form of the transactional delete. Its control flow and ownership rules are the same
    ''' as the other two overloads: no commit, no close, tr left to the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IAmendment.Delete

        Dim _command = New SQLiteCommand()
        Try
            With _command
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_AMENDMENT WHERE (Job_Number =  @Job_Number" & _
                                                               " AND CR_Number = @CR_Number" & _
                                                               " AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With

            'delete in other tables
            Dim _daoAmenmentReasons As IAmendmentReasons = New AmendmentReasonsDC()
            Call _daoAmenmentReasons.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
            _daoAmenmentReasons = Nothing

            Dim _daoUpdatePermitSCInformation As IUpdatePermitSCInformation = New UpdatePermitSCInformationDC()
            Call _daoUpdatePermitSCInformation.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
            _daoUpdatePermitSCInformation = Nothing

            _command = Nothing
        Catch SQLex As SQLiteException
            System.Windows.Forms.MessageBox.Show("Amendment - " + SQLex.Message, "Delete Amendment")
            If My.User.IsInRole(BuiltInRole.Administrator) Then
                Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(SQLex)
        Catch ex As Exception
            Throw ex
        End Try

        Return

    End Sub

    ''' <summary>
    ''' Builds a structAmendment for one key from the parent row plus its extension reasons,
    ''' amendment reasons and SC update rows. The parent result is walked row by row, and each row
    ''' overwrites the structure, so the last matching row wins. With no row, the structure keeps
    ''' its default values and its three arrays are never sized. The child queries use the key
    ''' arguments, not the values read from the row.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structAmendment Implements IAmendment.Load

        Dim _Database As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Dim _DataSet = New DataSet()
        ' Starts with every field at its default. It is returned unchanged when no row is found or
        ' the query failed.
        Dim _structAmendment = New structAmendment()

        If (_Database = "MySQL") Then
            Dim _ConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(_Database, "")
            Dim _MySQLConnection = New MySqlConnection(_ConnString)
            Dim _command = New MySqlCommand()
            Dim _dAdapter = New MySqlDataAdapter(_command)
            Try
                _MySQLConnection.Open()
                With _command
                    .Connection = _MySQLConnection
                    .CommandTimeout = 120
                    .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT WHERE (Job_Number = ?Job_Number" & _
                                                                   " AND CR_Number = ?CR_Number" & _
                                                                   " AND User_ID = ?User_ID)"
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                End With
                'fill dt with result from dAdapter
                _dAdapter.Fill(_DataSet)
                _command = Nothing
                _MySQLConnection.Close()
            Catch SQLex As MySqlException
                If My.User.IsInRole(BuiltInRole.Administrator) Then
                    Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                End If
                Call TradEConnectDC.ErrorDatabase.LogException(SQLex)
            Catch ex As Exception
                Throw ex
            Finally
                _MySQLConnection.Close()
            End Try
        ElseIf (_Database = "SQLEXPRESS") Then
            ' The SQL Server branch reads with WITH(NOLOCK), like LoadProxy, so an amendment
            ' written by a transaction that has not committed yet can already be returned here.
            Dim _ConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(_Database, "")
            Dim _sqlConn = New SqlConnection(_ConnString)
            Dim _command = New SqlCommand()
            Dim _dAdapter = New SqlDataAdapter(_command)
            Try
                _sqlConn.Open()
                With _command
                    .Connection = _sqlConn
                    .CommandTimeout = 120
                    .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT WITH(NOLOCK)" & _
                                   " WHERE (Job_Number = @Job_Number" & _
                                   " AND CR_Number = @CR_Number" & _
                                   " AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                'fill dt with result from dAdapter
                _dAdapter.Fill(_DataSet)
                _command = Nothing
                _sqlConn.Close()
            Catch SQLex As SqlException
                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage(_Database, SQLex.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    System.Windows.Forms.MessageBox.Show("Amendment - Database SQL General Error.  Error has been logged.", "Load Amendment")
                Else
                    System.Windows.Forms.MessageBox.Show("Amendment - " + mstrErrorMessage, "Load Amendment")
                End If
                If My.User.IsInRole(BuiltInRole.Administrator) Then
                    Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                End If
                Call TradEConnectDC.ErrorDatabase.LogException(SQLex)
            Catch ex As Exception
                Throw ex
            Finally
                _sqlConn.Close()
            End Try
        ElseIf (_Database = "SQLite") Then
            Dim _ConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(_Database, "")
            ' The SQLite branch runs the same three-column SELECT. Any SQLite error is shown with
            ' its raw message and then swallowed.
            Dim _sqlConn = New SQLiteConnection(_ConnString)
            Dim _command = New SQLiteCommand()
            Dim _dAdapter = New SQLiteDataAdapter(_command)
            Try
                _sqlConn.Open()
                With _command
                    .Connection = _sqlConn
                    .CommandTimeout = 120
                    .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT WHERE (Job_Number = @Job_Number" & _
                                                                   " AND CR_Number = @CR_Number" & _
                                                                   " AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                'fill dt with result from dAdapter
                _dAdapter.Fill(_DataSet)
                _command = Nothing
                _sqlConn.Close()
            Catch SQLex As SQLiteException
                System.Windows.Forms.MessageBox.Show("Amendment - " + SQLex.Message, "Load Amendment")
                If My.User.IsInRole(BuiltInRole.Administrator) Then
                    Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                End If
                Call TradEConnectDC.ErrorDatabase.LogException(SQLex)
            Catch ex As Exception
                Throw ex
            Finally
                _sqlConn.Close()
            End Try
        Else
            ' With an unrecognised type no query runs, so the DataSet has no table until an
            ' empty one is added before the loop below.
            System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End If
        ' Guards the Tables(0) index below. Besides the unrecognised-type case, a handled database
        ' exception also leaves the DataSet without a table. Adding one empty table makes the loop
        ' simply not run.
        If _DataSet.Tables.Count = 0 Then _DataSet.Tables.Add()
        For Each _DataRow As DataRow In _DataSet.Tables(0).Rows
            ' Convert.ToString turns a DBNull column into an empty string, so null text columns
            ' come back as "" rather than Nothing.
            _structAmendment.JobNumber = Convert.ToString(_DataRow.Item("Job_Number"))
            _structAmendment.CRNumber = Convert.ToString(_DataRow.Item("CR_Number"))
            _structAmendment.UserID = Convert.ToString(_DataRow.Item("User_ID"))
            ' Convert.ToInt32 has no DBNull case. A null Number_Of_Amended_Fields throws an
            ' InvalidCastException here, outside every Try, and the exception reaches the caller.
            _structAmendment.NumberOfAmendedFields = Convert.ToInt32(_DataRow.Item("Number_Of_Amended_Fields"))
            ' Nullable flags default to False. A non-null value goes through Convert.ToBoolean, so
            ' a stored 1, or any non-zero number, gives True and 0 gives False.
            If IsDBNull(_DataRow.Item("Permit_Validity_Extension_Indicator")) Then
                _structAmendment.PermitValidityExtensionIndicator = False
            Else
                _structAmendment.PermitValidityExtensionIndicator = Convert.ToBoolean(_DataRow.Item("Permit_Validity_Extension_Indicator"))
            End If
            If IsDBNull(_DataRow.Item("Complete_Indicator")) Then
                _structAmendment.CompleteIndicator = False
            Else
                _structAmendment.CompleteIndicator = Convert.ToBoolean(_DataRow.Item("Complete_Indicator"))
            End If
            _structAmendment.TaskID = Convert.ToString(_DataRow.Item("Task_ID"))
            If IsDBNull(_DataRow.Item("Time_Stamp")) Then
                ' A null Time_Stamp becomes CalnoRixConstant.MinDate() rather than an
                ' exception.
                _structAmendment.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
            Else
                _structAmendment.TimeStamp = Convert.ToDateTime(_DataRow.Item("Time_Stamp"))
            End If
            ' Each child list is fetched once per parent row through a new data object, and the
            ' call passes no connection or transaction. The result is assumed to hold at least one
            ' table, since Tables(0) is read without a check.
            Dim _DataSet3 As DataSet = Nothing
            Dim _daoAmendmentReasons As IAmendmentReasons = New AmendmentReasonsDC()
            _DataSet3 = _daoAmendmentReasons.LoadRecords(strJobNumber, strCRNumber, strUserID, "EXT")
            _daoAmendmentReasons = Nothing
            ' ReDim to the count minus one gives an array of exactly count elements. For example,
            ' 3 rows give indices 0 to 2, and 0 rows give ReDim (-1), a valid empty array of
            ' length 0 rather than Nothing.
            ReDim _structAmendment.ExtensionReason(_DataSet3.Tables(0).Rows.Count - 1)
            ' With an empty array the loop below would not run anyway, so this test changes
            ' nothing about the result.
            If Not _structAmendment.ExtensionReason.Length = 0 Then
                ' _iCntr tracks the array slot because For Each over rows gives no index. It
                ' advances once per row, so slot n holds the n-th row in the order LoadRecords
                ' returned them.
                Dim _iCntr As Integer = 0
                For Each _DataRow3 As DataRow In _DataSet3.Tables(0).Rows
                    _structAmendment.ExtensionReason(_iCntr).JobNumber = Convert.ToString(_DataRow3.Item("Job_Number"))
                    _structAmendment.ExtensionReason(_iCntr).CRNumber = Convert.ToString(_DataRow3.Item("CR_Number"))
                    _structAmendment.ExtensionReason(_iCntr).UserID = Convert.ToString(_DataRow3.Item("User_ID"))
                    ' Sequence_Number goes through Convert.ToInt32 and so must not be null. The
                    ' flag and time columns below, by contrast, are tested with IsDBNull first.
                    _structAmendment.ExtensionReason(_iCntr).SequenceNumber = Convert.ToInt32(_DataRow3.Item("Sequence_Number"))
                    _structAmendment.ExtensionReason(_iCntr).Qualifier = Convert.ToString(_DataRow3.Item("Qualifier"))
                    _structAmendment.ExtensionReason(_iCntr).Reason = Convert.ToString(_DataRow3.Item("Reason"))
                    If IsDBNull(_DataRow3.Item("New_Segment")) Then
                        _structAmendment.ExtensionReason(_iCntr).NewSegment = False
                    Else
                        _structAmendment.ExtensionReason(_iCntr).NewSegment = Convert.ToBoolean(_DataRow3.Item("New_Segment"))
                    End If
                    _structAmendment.ExtensionReason(_iCntr).ApprovalCode = Convert.ToString(_DataRow3.Item("Approval_Code"))
                    If IsDBNull(_DataRow3.Item("Complete_Indicator")) Then
                        _structAmendment.ExtensionReason(_iCntr).CompleteIndicator = False
                    Else
                        _structAmendment.ExtensionReason(_iCntr).CompleteIndicator = Convert.ToBoolean(_DataRow3.Item("Complete_Indicator"))
                    End If
                    _structAmendment.ExtensionReason(_iCntr).TaskID = Convert.ToString(_DataRow3.Item("Task_ID"))
                    If IsDBNull(_DataRow3.Item("Time_Stamp")) Then
                        ' Same null handling as the parent time stamp: a null child time becomes
                        ' CalnoRixConstant.MinDate().
                        _structAmendment.ExtensionReason(_iCntr).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                    Else
                        _structAmendment.ExtensionReason(_iCntr).TimeStamp = Convert.ToDateTime(_DataRow3.Item("Time_Stamp"))
                    End If
                    _iCntr = _iCntr + 1
                Next
            End If
            _DataSet3 = Nothing

            Dim _DataSet1 As DataSet = Nothing
            Dim _daoAmendmentReasons1 As IAmendmentReasons = New AmendmentReasonsDC()
            ' The same reason table is read again with the code "AME". The shape and field mapping
            ' are identical to the extension reasons, so both lists can be saved by the same
            ' AmendmentReasonsDC.Save.
            _DataSet1 = _daoAmendmentReasons1.LoadRecords(strJobNumber, strCRNumber, strUserID, "AME")
            _daoAmendmentReasons1 = Nothing
            ReDim _structAmendment.AmendmentReason(_DataSet1.Tables(0).Rows.Count - 1)
            If Not _structAmendment.AmendmentReason.Length = 0 Then
                Dim _iCntr As Integer = 0
                For Each _DataRow1 As DataRow In _DataSet1.Tables(0).Rows
                    _structAmendment.AmendmentReason(_iCntr).JobNumber = Convert.ToString(_DataRow1.Item("Job_Number"))
                    _structAmendment.AmendmentReason(_iCntr).CRNumber = Convert.ToString(_DataRow1.Item("CR_Number"))
                    _structAmendment.AmendmentReason(_iCntr).UserID = Convert.ToString(_DataRow1.Item("User_ID"))
                    _structAmendment.AmendmentReason(_iCntr).SequenceNumber = Convert.ToInt32(_DataRow1.Item("Sequence_Number"))
                    _structAmendment.AmendmentReason(_iCntr).Qualifier = Convert.ToString(_DataRow1.Item("Qualifier"))
                    _structAmendment.AmendmentReason(_iCntr).Reason = Convert.ToString(_DataRow1.Item("Reason"))
                    If IsDBNull(_DataRow1.Item("New_Segment")) Then
                        _structAmendment.AmendmentReason(_iCntr).NewSegment = False
                    Else
                        _structAmendment.AmendmentReason(_iCntr).NewSegment = Convert.ToBoolean(_DataRow1.Item("New_Segment"))
                    End If
                    _structAmendment.AmendmentReason(_iCntr).ApprovalCode = Convert.ToString(_DataRow1.Item("Approval_Code"))
                    If IsDBNull(_DataRow1.Item("Complete_Indicator")) Then
                        _structAmendment.AmendmentReason(_iCntr).CompleteIndicator = False
                    Else
                        _structAmendment.AmendmentReason(_iCntr).CompleteIndicator = Convert.ToBoolean(_DataRow1.Item("Complete_Indicator"))
                    End If
                    _structAmendment.AmendmentReason(_iCntr).TaskID = Convert.ToString(_DataRow1.Item("Task_ID"))
                    If IsDBNull(_DataRow1.Item("Time_Stamp")) Then
                        _structAmendment.AmendmentReason(_iCntr).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                    Else
                        _structAmendment.AmendmentReason(_iCntr).TimeStamp = Convert.ToDateTime(_DataRow1.Item("Time_Stamp"))
                    End If
                    _iCntr = _iCntr + 1
                Next
            End If
            _DataSet1 = Nothing

            Dim _DataSet2 As DataSet = Nothing
            Dim _daoUpdatePermitSCInformation As IUpdatePermitSCInformation = New UpdatePermitSCInformationDC()
            ' SC update rows have no code filter. The five update summary codes are copied as text
            ' and come back empty when null.
            _DataSet2 = _daoUpdatePermitSCInformation.LoadRecords(strJobNumber, strCRNumber, strUserID)
            _daoUpdatePermitSCInformation = Nothing
            ReDim _structAmendment.SCUpdateInformation(_DataSet2.Tables(0).Rows.Count - 1)
            If Not _structAmendment.SCUpdateInformation.Length = 0 Then
                Dim _iCntr As Integer = 0
                For Each _DataRow2 As DataRow In _DataSet2.Tables(0).Rows
                    _structAmendment.SCUpdateInformation(_iCntr).JobNumber = Convert.ToString(_DataRow2.Item("Job_Number"))
                    _structAmendment.SCUpdateInformation(_iCntr).CRNumber = Convert.ToString(_DataRow2.Item("CR_Number"))
                    _structAmendment.SCUpdateInformation(_iCntr).UserID = Convert.ToString(_DataRow2.Item("User_ID"))
                    _structAmendment.SCUpdateInformation(_iCntr).SequenceNumber = Convert.ToInt32(_DataRow2.Item("Sequence_Number"))
                    _structAmendment.SCUpdateInformation(_iCntr).UpdateSummaryCode1 = Convert.ToString(_DataRow2.Item("Update_Summary_Code_1"))
                    _structAmendment.SCUpdateInformation(_iCntr).UpdateSummaryCode2 = Convert.ToString(_DataRow2.Item("Update_Summary_Code_2"))
                    _structAmendment.SCUpdateInformation(_iCntr).UpdateSummaryCode3 = Convert.ToString(_DataRow2.Item("Update_Summary_Code_3"))
                    _structAmendment.SCUpdateInformation(_iCntr).UpdateSummaryCode4 = Convert.ToString(_DataRow2.Item("Update_Summary_Code_4"))
                    _structAmendment.SCUpdateInformation(_iCntr).UpdateSummaryCode5 = Convert.ToString(_DataRow2.Item("Update_Summary_Code_5"))
                    _structAmendment.SCUpdateInformation(_iCntr).UpdateType = Convert.ToString(_DataRow2.Item("Update_Type"))
                    If IsDBNull(_DataRow2.Item("Complete_Indicator")) Then
                        _structAmendment.SCUpdateInformation(_iCntr).CompleteIndicator = False
                    Else
                        _structAmendment.SCUpdateInformation(_iCntr).CompleteIndicator = Convert.ToBoolean(_DataRow2.Item("Complete_Indicator"))
                    End If
                    _structAmendment.SCUpdateInformation(_iCntr).TaskID = Convert.ToString(_DataRow2.Item("Task_ID"))
                    If IsDBNull(_DataRow2.Item("Time_Stamp")) Then
                        _structAmendment.SCUpdateInformation(_iCntr).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                    Else
                        _structAmendment.SCUpdateInformation(_iCntr).TimeStamp = Convert.ToDateTime(_DataRow2.Item("Time_Stamp"))
                    End If
                    _iCntr = _iCntr + 1
                Next
            End If
            _DataSet2 = Nothing
        Next
        ' Dropping the DataSet reference is the only cleanup done here. The connection was already
        ' closed inside the branch above.
        _DataSet = Nothing
        Return _structAmendment
    End Function

    ''' <summary>
    ''' Transactional variant of Load. The parent row is read through tr's connection and
    ''' transaction, so it sees the transaction's own uncommitted changes. Only the first row is
    ''' used. If no row comes back, including after a handled MySQL error, the default structure is
    ''' returned with its arrays unset. The three child reads are called without tr.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structAmendment Implements IAmendment.Load

        Dim _command = New MySqlCommand()
        Dim _dAdapter = New MySqlDataAdapter(_command)
        Dim _DataSet = New DataSet()
        Dim _structAmendment = New structAmendment()

        Try
            With _command
                ' No CommandTimeout is set in the transactional overloads, so the provider default
                ' governs how long this SELECT may run.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT WHERE (Job_Number = ?Job_Number" & _
                                                     " AND CR_Number = ?CR_Number" & _
                                                     " AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
            End With
            'fill dt with result from dAdapter
            _dAdapter.Fill(_DataSet)
            _command = Nothing
        Catch SQLex As MySqlException
            If My.User.IsInRole(BuiltInRole.Administrator) Then
                Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(SQLex)
        Catch ex As Exception
            Throw ex
        End Try

        ' Both counts are checked because a handled exception leaves no table and a missing key
        ' leaves an empty one. Either way, none of the mapping below runs.
        If _DataSet.Tables.Count > 0 AndAlso _DataSet.Tables(0).Rows.Count > 0 Then
            ' Only row 0 is mapped. Unlike the connection-owning Load, any further matching rows
            ' are ignored rather than overwriting the first.
            Dim _DataRow As DataRow = _DataSet.Tables(0).Rows(0)
            _structAmendment.JobNumber = Convert.ToString(_DataRow.Item("Job_Number"))
            _structAmendment.CRNumber = Convert.ToString(_DataRow.Item("CR_Number"))
            _structAmendment.UserID = Convert.ToString(_DataRow.Item("User_ID"))
            ' As in the other Load, a null Number_Of_Amended_Fields throws here. This code is
            ' outside the Try, so the exception goes straight to the caller.
            _structAmendment.NumberOfAmendedFields = Convert.ToInt32(_DataRow.Item("Number_Of_Amended_Fields"))
            If IsDBNull(_DataRow.Item("Permit_Validity_Extension_Indicator")) Then
                _structAmendment.PermitValidityExtensionIndicator = False
            Else
                _structAmendment.PermitValidityExtensionIndicator = Convert.ToBoolean(_DataRow.Item("Permit_Validity_Extension_Indicator"))
            End If
            If IsDBNull(_DataRow.Item("Complete_Indicator")) Then
                _structAmendment.CompleteIndicator = False
            Else
                _structAmendment.CompleteIndicator = Convert.ToBoolean(_DataRow.Item("Complete_Indicator"))
            End If
            _structAmendment.TaskID = Convert.ToString(_DataRow.Item("Task_ID"))
            ' A null time stamp maps to CalnoRixConstant.MinDate() instead of throwing.
            If IsDBNull(_DataRow.Item("Time_Stamp")) Then
                _structAmendment.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
            Else
                _structAmendment.TimeStamp = Convert.ToDateTime(_DataRow.Item("Time_Stamp"))
            End If

            'Extension_Reason
            Dim _DataSet3 As DataSet = Nothing
            Dim _daoExtensionReasons As IAmendmentReasons = New AmendmentReasonsDC()
            ' LoadRecords receives only the key and the code, not tr. The child rows are therefore
            ' read outside this transaction and do not see its uncommitted inserts.
            _DataSet3 = _daoExtensionReasons.LoadRecords(strJobNumber, strCRNumber, strUserID, "EXT")
            _daoExtensionReasons = Nothing
            ' Sizes the array to the row count, as in the other Load. A zero-row table gives an
            ' empty array and the loop is skipped.
            ReDim _structAmendment.ExtensionReason(_DataSet3.Tables(0).Rows.Count - 1)
            Dim _iCntr As Integer = 0
            For Each _DataRow3 As DataRow In _DataSet3.Tables(0).Rows
                _structAmendment.ExtensionReason(_iCntr).JobNumber = Convert.ToString(_DataRow3.Item("Job_Number"))
                _structAmendment.ExtensionReason(_iCntr).CRNumber = Convert.ToString(_DataRow3.Item("CR_Number"))
                _structAmendment.ExtensionReason(_iCntr).UserID = Convert.ToString(_DataRow3.Item("User_ID"))
                _structAmendment.ExtensionReason(_iCntr).SequenceNumber = Convert.ToInt32(_DataRow3.Item("Sequence_Number"))
                _structAmendment.ExtensionReason(_iCntr).Qualifier = Convert.ToString(_DataRow3.Item("Qualifier"))
                _structAmendment.ExtensionReason(_iCntr).Reason = Convert.ToString(_DataRow3.Item("Reason"))
                If IsDBNull(_DataRow3.Item("New_Segment")) Then
                    _structAmendment.ExtensionReason(_iCntr).NewSegment = False
                Else
                    _structAmendment.ExtensionReason(_iCntr).NewSegment = Convert.ToBoolean(_DataRow3.Item("New_Segment"))
                End If
                _structAmendment.ExtensionReason(_iCntr).ApprovalCode = Convert.ToString(_DataRow3.Item("Approval_Code"))
                If IsDBNull(_DataRow3.Item("Complete_Indicator")) Then
                    _structAmendment.ExtensionReason(_iCntr).CompleteIndicator = False
                Else
                    _structAmendment.ExtensionReason(_iCntr).CompleteIndicator = Convert.ToBoolean(_DataRow3.Item("Complete_Indicator"))
                End If
                _structAmendment.ExtensionReason(_iCntr).TaskID = Convert.ToString(_DataRow3.Item("Task_ID"))
                If IsDBNull(_DataRow3.Item("Time_Stamp")) Then
                    _structAmendment.ExtensionReason(_iCntr).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    _structAmendment.ExtensionReason(_iCntr).TimeStamp = Convert.ToDateTime(_DataRow3.Item("Time_Stamp"))
                End If
                _iCntr = _iCntr + 1
            Next
            _DataSet3 = Nothing

            Dim _DataSet1 As DataSet = Nothing
            Dim _daoAmenmentReasons As IAmendmentReasons = New AmendmentReasonsDC()
            _DataSet1 = _daoAmenmentReasons.LoadRecords(strJobNumber, strCRNumber, strUserID, "AME")
            _daoAmenmentReasons = Nothing
            ReDim _structAmendment.AmendmentReason(_DataSet1.Tables(0).Rows.Count - 1)
            ' The counter is reset for each list because all three loops in this overload share
            ' it.
            _iCntr = 0
            For Each _DataRow1 As DataRow In _DataSet1.Tables(0).Rows
                _structAmendment.AmendmentReason(_iCntr).JobNumber = Convert.ToString(_DataRow1.Item("Job_Number"))
                _structAmendment.AmendmentReason(_iCntr).CRNumber = Convert.ToString(_DataRow1.Item("CR_Number"))
                _structAmendment.AmendmentReason(_iCntr).UserID = Convert.ToString(_DataRow1.Item("User_ID"))
                _structAmendment.AmendmentReason(_iCntr).SequenceNumber = Convert.ToInt32(_DataRow1.Item("Sequence_Number"))
                _structAmendment.AmendmentReason(_iCntr).Qualifier = Convert.ToString(_DataRow1.Item("Qualifier"))
                _structAmendment.AmendmentReason(_iCntr).Reason = Convert.ToString(_DataRow1.Item("Reason"))
                If IsDBNull(_DataRow1.Item("New_Segment")) Then
                    _structAmendment.AmendmentReason(_iCntr).NewSegment = False
                Else
                    _structAmendment.AmendmentReason(_iCntr).NewSegment = Convert.ToBoolean(_DataRow1.Item("New_Segment"))
                End If
                _structAmendment.AmendmentReason(_iCntr).ApprovalCode = Convert.ToString(_DataRow1.Item("Approval_Code"))
                If IsDBNull(_DataRow1.Item("Complete_Indicator")) Then
                    _structAmendment.AmendmentReason(_iCntr).CompleteIndicator = False
                Else
                    _structAmendment.AmendmentReason(_iCntr).CompleteIndicator = Convert.ToBoolean(_DataRow1.Item("Complete_Indicator"))
                End If
                _structAmendment.AmendmentReason(_iCntr).TaskID = Convert.ToString(_DataRow1.Item("Task_ID"))
                If IsDBNull(_DataRow1.Item("Time_Stamp")) Then
                    _structAmendment.AmendmentReason(_iCntr).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    _structAmendment.AmendmentReason(_iCntr).TimeStamp = Convert.ToDateTime(_DataRow1.Item("Time_Stamp"))
                End If
                _iCntr = _iCntr + 1
            Next
            _DataSet1 = Nothing

            Dim _DataSet2 As DataSet = Nothing
            Dim _daoUpdatePermitSCInformation As IUpdatePermitSCInformation = New UpdatePermitSCInformationDC()
            _DataSet2 = _daoUpdatePermitSCInformation.LoadRecords(strJobNumber, strCRNumber, strUserID)
            _daoUpdatePermitSCInformation = Nothing
            ' Sized the same way, so an amendment with no SC update rows comes back with an empty
            ' array rather than Nothing.
            ReDim _structAmendment.SCUpdateInformation(_DataSet2.Tables(0).Rows.Count - 1)
            _iCntr = 0
            For Each _DataRow2 As DataRow In _DataSet2.Tables(0).Rows
                _structAmendment.SCUpdateInformation(_iCntr).JobNumber = Convert.ToString(_DataRow2.Item("Job_Number"))
                _structAmendment.SCUpdateInformation(_iCntr).CRNumber = Convert.ToString(_DataRow2.Item("CR_Number"))
                _structAmendment.SCUpdateInformation(_iCntr).UserID = Convert.ToString(_DataRow2.Item("User_ID"))
                _structAmendment.SCUpdateInformation(_iCntr).SequenceNumber = Convert.ToInt32(_DataRow2.Item("Sequence_Number"))
                _structAmendment.SCUpdateInformation(_iCntr).UpdateSummaryCode1 = Convert.ToString(_DataRow2.Item("Update_Summary_Code_1"))
                _structAmendment.SCUpdateInformation(_iCntr).UpdateSummaryCode2 = Convert.ToString(_DataRow2.Item("Update_Summary_Code_2"))
                _structAmendment.SCUpdateInformation(_iCntr).UpdateSummaryCode3 = Convert.ToString(_DataRow2.Item("Update_Summary_Code_3"))
                _structAmendment.SCUpdateInformation(_iCntr).UpdateSummaryCode4 = Convert.ToString(_DataRow2.Item("Update_Summary_Code_4"))
                _structAmendment.SCUpdateInformation(_iCntr).UpdateSummaryCode5 = Convert.ToString(_DataRow2.Item("Update_Summary_Code_5"))
                _structAmendment.SCUpdateInformation(_iCntr).UpdateType = Convert.ToString(_DataRow2.Item("Update_Type"))
                If IsDBNull(_DataRow2.Item("Complete_Indicator")) Then
                    _structAmendment.SCUpdateInformation(_iCntr).CompleteIndicator = False
                Else
                    _structAmendment.SCUpdateInformation(_iCntr).CompleteIndicator = Convert.ToBoolean(_DataRow2.Item("Complete_Indicator"))
                End If
                _structAmendment.SCUpdateInformation(_iCntr).TaskID = Convert.ToString(_DataRow2.Item("Task_ID"))
                If IsDBNull(_DataRow2.Item("Time_Stamp")) Then
                    _structAmendment.SCUpdateInformation(_iCntr).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    _structAmendment.SCUpdateInformation(_iCntr).TimeStamp = Convert.ToDateTime(_DataRow2.Item("Time_Stamp"))
                End If
                _iCntr = _iCntr + 1
            Next
            _DataSet2 = Nothing
            _DataRow = Nothing
        End If
        _DataSet = Nothing
        Return _structAmendment

    End Function

    ''' <summary>
    ''' SQL Server variant of the transactional Load. The WITH(NOLOCK) hint is kept even inside tr,
    ''' so rows written by other uncommitted transactions can also be read. Everything after the
    ''' query matches the MySQL overload.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structAmendment Implements IAmendment.Load

        Dim _command = New SqlCommand()
        Dim _dAdapter = New SqlDataAdapter(_command)
        Dim _DataSet = New DataSet()
        Dim _structAmendment = New structAmendment()

        Try
            With _command
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT WITH(NOLOCK)" & _
                               " WHERE (Job_Number = @Job_Number" & _
                               " AND CR_Number = @CR_Number" & _
                               " AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            'fill dt with result from dAdapter
            _dAdapter.Fill(_DataSet)
            _command = Nothing
        Catch SQLex As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLex.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                System.Windows.Forms.MessageBox.Show("Amendment - Database SQL General Error.  Error has been logged.", "Load Amendment")
            Else
                System.Windows.Forms.MessageBox.Show("Amendment - " + mstrErrorMessage, "Load Amendment")
            End If
            If My.User.IsInRole(BuiltInRole.Administrator) Then
                Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(SQLex)
        Catch ex As Exception
            Throw ex
        End Try

        ' Mapping starts only when a table with at least one row exists, which also covers the
        ' case where the SqlException above was handled.
        If _DataSet.Tables.Count > 0 AndAlso _DataSet.Tables(0).Rows.Count > 0 Then
            Dim _DataRow As DataRow = _DataSet.Tables(0).Rows(0)
            _structAmendment.JobNumber = Convert.ToString(_DataRow.Item("Job_Number"))
            _structAmendment.CRNumber = Convert.ToString(_DataRow.Item("CR_Number"))
            _structAmendment.UserID = Convert.ToString(_DataRow.Item("User_ID"))
            _structAmendment.NumberOfAmendedFields = Convert.ToInt32(_DataRow.Item("Number_Of_Amended_Fields"))
            If IsDBNull(_DataRow.Item("Permit_Validity_Extension_Indicator")) Then
                _structAmendment.PermitValidityExtensionIndicator = False
            Else
                _structAmendment.PermitValidityExtensionIndicator = Convert.ToBoolean(_DataRow.Item("Permit_Validity_Extension_Indicator"))
            End If
            If IsDBNull(_DataRow.Item("Complete_Indicator")) Then
                _structAmendment.CompleteIndicator = False
            Else
                _structAmendment.CompleteIndicator = Convert.ToBoolean(_DataRow.Item("Complete_Indicator"))
            End If
            _structAmendment.TaskID = Convert.ToString(_DataRow.Item("Task_ID"))
            ' A null time stamp maps to CalnoRixConstant.MinDate().
            If IsDBNull(_DataRow.Item("Time_Stamp")) Then
                _structAmendment.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
            Else
                _structAmendment.TimeStamp = Convert.ToDateTime(_DataRow.Item("Time_Stamp"))
            End If

            'Extension_Reason
            Dim _DataSet3 As DataSet = Nothing
            Dim _daoExtensionReasons As IAmendmentReasons = New AmendmentReasonsDC()
            ' Extension reasons are fetched by code "EXT" without tr. SQL Server may block this
            ' read behind locks held by tr if that transaction has changed the same rows.
            _DataSet3 = _daoExtensionReasons.LoadRecords(strJobNumber, strCRNumber, strUserID, "EXT")
            _daoExtensionReasons = Nothing
            ReDim _structAmendment.ExtensionReason(_DataSet3.Tables(0).Rows.Count - 1)
            Dim _iCntr As Integer = 0
            For Each _DataRow3 As DataRow In _DataSet3.Tables(0).Rows
                _structAmendment.ExtensionReason(_iCntr).JobNumber = Convert.ToString(_DataRow3.Item("Job_Number"))
                _structAmendment.ExtensionReason(_iCntr).CRNumber = Convert.ToString(_DataRow3.Item("CR_Number"))
                _structAmendment.ExtensionReason(_iCntr).UserID = Convert.ToString(_DataRow3.Item("User_ID"))
                _structAmendment.ExtensionReason(_iCntr).SequenceNumber = Convert.ToInt32(_DataRow3.Item("Sequence_Number"))
                _structAmendment.ExtensionReason(_iCntr).Qualifier = Convert.ToString(_DataRow3.Item("Qualifier"))
                _structAmendment.ExtensionReason(_iCntr).Reason = Convert.ToString(_DataRow3.Item("Reason"))
                If IsDBNull(_DataRow3.Item("New_Segment")) Then
                    _structAmendment.ExtensionReason(_iCntr).NewSegment = False
                Else
                    _structAmendment.ExtensionReason(_iCntr).NewSegment = Convert.ToBoolean(_DataRow3.Item("New_Segment"))
                End If
                _structAmendment.ExtensionReason(_iCntr).ApprovalCode = Convert.ToString(_DataRow3.Item("Approval_Code"))
                If IsDBNull(_DataRow3.Item("Complete_Indicator")) Then
                    _structAmendment.ExtensionReason(_iCntr).CompleteIndicator = False
                Else
                    _structAmendment.ExtensionReason(_iCntr).CompleteIndicator = Convert.ToBoolean(_DataRow3.Item("Complete_Indicator"))
                End If
                _structAmendment.ExtensionReason(_iCntr).TaskID = Convert.ToString(_DataRow3.Item("Task_ID"))
                If IsDBNull(_DataRow3.Item("Time_Stamp")) Then
                    _structAmendment.ExtensionReason(_iCntr).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    _structAmendment.ExtensionReason(_iCntr).TimeStamp = Convert.ToDateTime(_DataRow3.Item("Time_Stamp"))
                End If
                _iCntr = _iCntr + 1
            Next
            _DataSet3 = Nothing

            Dim _DataSet1 As DataSet = Nothing
            Dim _daoAmenmentReasons As IAmendmentReasons = New AmendmentReasonsDC()
            _DataSet1 = _daoAmenmentReasons.LoadRecords(strJobNumber, strCRNumber, strUserID, "AME")
            _daoAmenmentReasons = Nothing
            ReDim _structAmendment.AmendmentReason(_DataSet1.Tables(0).Rows.Count - 1)
            _iCntr = 0
            For Each _DataRow1 As DataRow In _DataSet1.Tables(0).Rows
                _structAmendment.AmendmentReason(_iCntr).JobNumber = Convert.ToString(_DataRow1.Item("Job_Number"))
                _structAmendment.AmendmentReason(_iCntr).CRNumber = Convert.ToString(_DataRow1.Item("CR_Number"))
                _structAmendment.AmendmentReason(_iCntr).UserID = Convert.ToString(_DataRow1.Item("User_ID"))
                _structAmendment.AmendmentReason(_iCntr).SequenceNumber = Convert.ToInt32(_DataRow1.Item("Sequence_Number"))
                _structAmendment.AmendmentReason(_iCntr).Qualifier = Convert.ToString(_DataRow1.Item("Qualifier"))
                _structAmendment.AmendmentReason(_iCntr).Reason = Convert.ToString(_DataRow1.Item("Reason"))
                If IsDBNull(_DataRow1.Item("New_Segment")) Then
                    _structAmendment.AmendmentReason(_iCntr).NewSegment = False
                Else
                    _structAmendment.AmendmentReason(_iCntr).NewSegment = Convert.ToBoolean(_DataRow1.Item("New_Segment"))
                End If
                _structAmendment.AmendmentReason(_iCntr).ApprovalCode = Convert.ToString(_DataRow1.Item("Approval_Code"))
                If IsDBNull(_DataRow1.Item("Complete_Indicator")) Then
                    _structAmendment.AmendmentReason(_iCntr).CompleteIndicator = False
                Else
                    _structAmendment.AmendmentReason(_iCntr).CompleteIndicator = Convert.ToBoolean(_DataRow1.Item("Complete_Indicator"))
                End If
                _structAmendment.AmendmentReason(_iCntr).TaskID = Convert.ToString(_DataRow1.Item("Task_ID"))
                If IsDBNull(_DataRow1.Item("Time_Stamp")) Then
                    _structAmendment.AmendmentReason(_iCntr).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    _structAmendment.AmendmentReason(_iCntr).TimeStamp = Convert.ToDateTime(_DataRow1.Item("Time_Stamp"))
                End If
                _iCntr = _iCntr + 1
            Next
            _DataSet1 = Nothing

            Dim _DataSet2 As DataSet = Nothing
            Dim _daoUpdatePermitSCInformation As IUpdatePermitSCInformation = New UpdatePermitSCInformationDC()
            _DataSet2 = _daoUpdatePermitSCInformation.LoadRecords(strJobNumber, strCRNumber, strUserID)
            _daoUpdatePermitSCInformation = Nothing
            ReDim _structAmendment.SCUpdateInformation(_DataSet2.Tables(0).Rows.Count - 1)
            _iCntr = 0
            For Each _DataRow2 As DataRow In _DataSet2.Tables(0).Rows
                _structAmendment.SCUpdateInformation(_iCntr).JobNumber = Convert.ToString(_DataRow2.Item("Job_Number"))
                _structAmendment.SCUpdateInformation(_iCntr).CRNumber = Convert.ToString(_DataRow2.Item("CR_Number"))
                _structAmendment.SCUpdateInformation(_iCntr).UserID = Convert.ToString(_DataRow2.Item("User_ID"))
                _structAmendment.SCUpdateInformation(_iCntr).SequenceNumber = Convert.ToInt32(_DataRow2.Item("Sequence_Number"))
                _structAmendment.SCUpdateInformation(_iCntr).UpdateSummaryCode1 = Convert.ToString(_DataRow2.Item("Update_Summary_Code_1"))
                _structAmendment.SCUpdateInformation(_iCntr).UpdateSummaryCode2 = Convert.ToString(_DataRow2.Item("Update_Summary_Code_2"))
                _structAmendment.SCUpdateInformation(_iCntr).UpdateSummaryCode3 = Convert.ToString(_DataRow2.Item("Update_Summary_Code_3"))
                _structAmendment.SCUpdateInformation(_iCntr).UpdateSummaryCode4 = Convert.ToString(_DataRow2.Item("Update_Summary_Code_4"))
                _structAmendment.SCUpdateInformation(_iCntr).UpdateSummaryCode5 = Convert.ToString(_DataRow2.Item("Update_Summary_Code_5"))
                _structAmendment.SCUpdateInformation(_iCntr).UpdateType = Convert.ToString(_DataRow2.Item("Update_Type"))
                If IsDBNull(_DataRow2.Item("Complete_Indicator")) Then
                    _structAmendment.SCUpdateInformation(_iCntr).CompleteIndicator = False
                Else
                    _structAmendment.SCUpdateInformation(_iCntr).CompleteIndicator = Convert.ToBoolean(_DataRow2.Item("Complete_Indicator"))
                End If
                _structAmendment.SCUpdateInformation(_iCntr).TaskID = Convert.ToString(_DataRow2.Item("Task_ID"))
                If IsDBNull(_DataRow2.Item("Time_Stamp")) Then
                    _structAmendment.SCUpdateInformation(_iCntr).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    _structAmendment.SCUpdateInformation(_iCntr).TimeStamp = Convert.ToDateTime(_DataRow2.Item("Time_Stamp"))
                End If
                _iCntr = _iCntr + 1
            Next
            _DataSet2 = Nothing
            _DataRow = Nothing
        End If
        _DataSet = Nothing
        Return _structAmendment

    End Function

    ''' <summary>
    ''' SQLite variant of the transactional Load. Its structure is identical to the MySQL one: first
    ''' row only, child lists read without tr, and a default structure when nothing is found.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structAmendment Implements IAmendment.Load

        Dim _command = New SQLiteCommand()
        Dim _dAdapter = New SQLiteDataAdapter(_command)
        Dim _DataSet = New DataSet()
        Dim _structAmendment = New structAmendment()

        Try
            With _command
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_AMENDMENT WHERE (Job_Number = @Job_Number" & _
                                                     " AND CR_Number = @CR_Number" & _
                                                     " AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            'fill dt with result from dAdapter
            _dAdapter.Fill(_DataSet)
            _command = Nothing
        Catch SQLex As SQLiteException
            System.Windows.Forms.MessageBox.Show("Amendment - " + SQLex.Message, "Load Amendment")
            If My.User.IsInRole(BuiltInRole.Administrator) Then
                Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(SQLex)
        Catch ex As Exception
            Throw ex
        End Try

        ' Guarded the same way as the other transactional Loads, so a failed or empty query skips
        ' all mapping.
        If _DataSet.Tables.Count > 0 AndAlso _DataSet.Tables(0).Rows.Count > 0 Then
            Dim _DataRow As DataRow = _DataSet.Tables(0).Rows(0)
            _structAmendment.JobNumber = Convert.ToString(_DataRow.Item("Job_Number"))
            _structAmendment.CRNumber = Convert.ToString(_DataRow.Item("CR_Number"))
            _structAmendment.UserID = Convert.ToString(_DataRow.Item("User_ID"))
            _structAmendment.NumberOfAmendedFields = Convert.ToInt32(_DataRow.Item("Number_Of_Amended_Fields"))
            If IsDBNull(_DataRow.Item("Permit_Validity_Extension_Indicator")) Then
                _structAmendment.PermitValidityExtensionIndicator = False
            Else
                _structAmendment.PermitValidityExtensionIndicator = Convert.ToBoolean(_DataRow.Item("Permit_Validity_Extension_Indicator"))
            End If
            If IsDBNull(_DataRow.Item("Complete_Indicator")) Then
                _structAmendment.CompleteIndicator = False
            Else
                _structAmendment.CompleteIndicator = Convert.ToBoolean(_DataRow.Item("Complete_Indicator"))
            End If
            _structAmendment.TaskID = Convert.ToString(_DataRow.Item("Task_ID"))
            ' A DBNull Time_Stamp becomes CalnoRixConstant.MinDate().
            If IsDBNull(_DataRow.Item("Time_Stamp")) Then
                _structAmendment.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
            Else
                _structAmendment.TimeStamp = Convert.ToDateTime(_DataRow.Item("Time_Stamp"))
            End If

            'Extension_Reason
            Dim _DataSet3 As DataSet = Nothing
            Dim _daoExtensionReasons As IAmendmentReasons = New AmendmentReasonsDC()
            ' The child reads here also run outside tr. With SQLite this matters, because a second
            ' connection may wait on, or be refused by, the write lock tr holds.
            _DataSet3 = _daoExtensionReasons.LoadRecords(strJobNumber, strCRNumber, strUserID, "EXT")
            _daoExtensionReasons = Nothing
            ReDim _structAmendment.ExtensionReason(_DataSet3.Tables(0).Rows.Count - 1)
            Dim _iCntr As Integer = 0
            For Each _DataRow3 As DataRow In _DataSet3.Tables(0).Rows
                _structAmendment.ExtensionReason(_iCntr).JobNumber = Convert.ToString(_DataRow3.Item("Job_Number"))
                _structAmendment.ExtensionReason(_iCntr).CRNumber = Convert.ToString(_DataRow3.Item("CR_Number"))
                _structAmendment.ExtensionReason(_iCntr).UserID = Convert.ToString(_DataRow3.Item("User_ID"))
                _structAmendment.ExtensionReason(_iCntr).SequenceNumber = Convert.ToInt32(_DataRow3.Item("Sequence_Number"))
                _structAmendment.ExtensionReason(_iCntr).Qualifier = Convert.ToString(_DataRow3.Item("Qualifier"))
                _structAmendment.ExtensionReason(_iCntr).Reason = Convert.ToString(_DataRow3.Item("Reason"))
                If IsDBNull(_DataRow3.Item("New_Segment")) Then
                    _structAmendment.ExtensionReason(_iCntr).NewSegment = False
                Else
                    _structAmendment.ExtensionReason(_iCntr).NewSegment = Convert.ToBoolean(_DataRow3.Item("New_Segment"))
                End If
                _structAmendment.ExtensionReason(_iCntr).ApprovalCode = Convert.ToString(_DataRow3.Item("Approval_Code"))
                If IsDBNull(_DataRow3.Item("Complete_Indicator")) Then
                    _structAmendment.ExtensionReason(_iCntr).CompleteIndicator = False
                Else
                    _structAmendment.ExtensionReason(_iCntr).CompleteIndicator = Convert.ToBoolean(_DataRow3.Item("Complete_Indicator"))
                End If
                _structAmendment.ExtensionReason(_iCntr).TaskID = Convert.ToString(_DataRow3.Item("Task_ID"))
                If IsDBNull(_DataRow3.Item("Time_Stamp")) Then
                    _structAmendment.ExtensionReason(_iCntr).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    _structAmendment.ExtensionReason(_iCntr).TimeStamp = Convert.ToDateTime(_DataRow3.Item("Time_Stamp"))
                End If
                _iCntr = _iCntr + 1
            Next
            _DataSet3 = Nothing

            Dim _DataSet1 As DataSet = Nothing
            Dim _daoAmenmentReasons As IAmendmentReasons = New AmendmentReasonsDC()
            _DataSet1 = _daoAmenmentReasons.LoadRecords(strJobNumber, strCRNumber, strUserID, "AME")
            _daoAmenmentReasons = Nothing
            ReDim _structAmendment.AmendmentReason(_DataSet1.Tables(0).Rows.Count - 1)
            _iCntr = 0
            For Each _DataRow1 As DataRow In _DataSet1.Tables(0).Rows
                _structAmendment.AmendmentReason(_iCntr).JobNumber = Convert.ToString(_DataRow1.Item("Job_Number"))
                _structAmendment.AmendmentReason(_iCntr).CRNumber = Convert.ToString(_DataRow1.Item("CR_Number"))
                _structAmendment.AmendmentReason(_iCntr).UserID = Convert.ToString(_DataRow1.Item("User_ID"))
                _structAmendment.AmendmentReason(_iCntr).SequenceNumber = Convert.ToInt32(_DataRow1.Item("Sequence_Number"))
                _structAmendment.AmendmentReason(_iCntr).Qualifier = Convert.ToString(_DataRow1.Item("Qualifier"))
                _structAmendment.AmendmentReason(_iCntr).Reason = Convert.ToString(_DataRow1.Item("Reason"))
                If IsDBNull(_DataRow1.Item("New_Segment")) Then
                    _structAmendment.AmendmentReason(_iCntr).NewSegment = False
                Else
                    _structAmendment.AmendmentReason(_iCntr).NewSegment = Convert.ToBoolean(_DataRow1.Item("New_Segment"))
                End If
                _structAmendment.AmendmentReason(_iCntr).ApprovalCode = Convert.ToString(_DataRow1.Item("Approval_Code"))
                If IsDBNull(_DataRow1.Item("Complete_Indicator")) Then
                    _structAmendment.AmendmentReason(_iCntr).CompleteIndicator = False
                Else
                    _structAmendment.AmendmentReason(_iCntr).CompleteIndicator = Convert.ToBoolean(_DataRow1.Item("Complete_Indicator"))
                End If
                _structAmendment.AmendmentReason(_iCntr).TaskID = Convert.ToString(_DataRow1.Item("Task_ID"))
                If IsDBNull(_DataRow1.Item("Time_Stamp")) Then
                    _structAmendment.AmendmentReason(_iCntr).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    _structAmendment.AmendmentReason(_iCntr).TimeStamp = Convert.ToDateTime(_DataRow1.Item("Time_Stamp"))
                End If
                _iCntr = _iCntr + 1
            Next
            _DataSet1 = Nothing

            Dim _DataSet2 As DataSet = Nothing
            Dim _daoUpdatePermitSCInformation As IUpdatePermitSCInformation = New UpdatePermitSCInformationDC()
            _DataSet2 = _daoUpdatePermitSCInformation.LoadRecords(strJobNumber, strCRNumber, strUserID)
            _daoUpdatePermitSCInformation = Nothing
            ReDim _structAmendment.SCUpdateInformation(_DataSet2.Tables(0).Rows.Count - 1)
            _iCntr = 0
            For Each _DataRow2 As DataRow In _DataSet2.Tables(0).Rows
                _structAmendment.SCUpdateInformation(_iCntr).JobNumber = Convert.ToString(_DataRow2.Item("Job_Number"))
                _structAmendment.SCUpdateInformation(_iCntr).CRNumber = Convert.ToString(_DataRow2.Item("CR_Number"))
                _structAmendment.SCUpdateInformation(_iCntr).UserID = Convert.ToString(_DataRow2.Item("User_ID"))
                _structAmendment.SCUpdateInformation(_iCntr).SequenceNumber = Convert.ToInt32(_DataRow2.Item("Sequence_Number"))
                _structAmendment.SCUpdateInformation(_iCntr).UpdateSummaryCode1 = Convert.ToString(_DataRow2.Item("Update_Summary_Code_1"))
                _structAmendment.SCUpdateInformation(_iCntr).UpdateSummaryCode2 = Convert.ToString(_DataRow2.Item("Update_Summary_Code_2"))
                _structAmendment.SCUpdateInformation(_iCntr).UpdateSummaryCode3 = Convert.ToString(_DataRow2.Item("Update_Summary_Code_3"))
                _structAmendment.SCUpdateInformation(_iCntr).UpdateSummaryCode4 = Convert.ToString(_DataRow2.Item("Update_Summary_Code_4"))
                _structAmendment.SCUpdateInformation(_iCntr).UpdateSummaryCode5 = Convert.ToString(_DataRow2.Item("Update_Summary_Code_5"))
                _structAmendment.SCUpdateInformation(_iCntr).UpdateType = Convert.ToString(_DataRow2.Item("Update_Type"))
                If IsDBNull(_DataRow2.Item("Complete_Indicator")) Then
                    _structAmendment.SCUpdateInformation(_iCntr).CompleteIndicator = False
                Else
                    _structAmendment.SCUpdateInformation(_iCntr).CompleteIndicator = Convert.ToBoolean(_DataRow2.Item("Complete_Indicator"))
                End If
                _structAmendment.SCUpdateInformation(_iCntr).TaskID = Convert.ToString(_DataRow2.Item("Task_ID"))
                If IsDBNull(_DataRow2.Item("Time_Stamp")) Then
                    _structAmendment.SCUpdateInformation(_iCntr).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    _structAmendment.SCUpdateInformation(_iCntr).TimeStamp = Convert.ToDateTime(_DataRow2.Item("Time_Stamp"))
                End If
                _iCntr = _iCntr + 1
            Next
            _DataSet2 = Nothing
            _DataRow = Nothing
        End If
        _DataSet = Nothing
        Return _structAmendment

    End Function

    ''' <summary>
    ''' Inserts a new amendment and all its child records in one transaction that this method opens,
    ''' commits and closes. The structure is first pushed through the validating properties, and the
    ''' SQL binds the values read back from those properties. A rejected value, such as a
    ''' 13-character job number, therefore leaves the previously held value, or Nothing on a fresh
    ''' instance, to be inserted. Validation errors do not stop the insert.
    ''' </summary>
    Public Sub Save(ByVal sAmendment As structAmendment) Implements IAmendment.Save

        Dim _Database As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        ' These assignments run the setters, which catch their own validation exceptions. The
        ' method therefore always continues on to the database branch, whatever mobjBusErr now
        ' holds.
        JobNumber = sAmendment.JobNumber
        CRNumber = sAmendment.CRNumber
        UserID = sAmendment.UserID
        NumberOfAmendedFields = sAmendment.NumberOfAmendedFields
        PermitValidityExtensionIndicator = sAmendment.PermitValidityExtensionIndicator
        CompleteIndicator = sAmendment.CompleteIndicator
        TaskID = sAmendment.TaskID
        TimeStamp = sAmendment.TimeStamp

        ' The child arrays are taken by reference, so the loops below walk exactly the arrays
        ' inside sAmendment.
        ExtensionReasons = sAmendment.ExtensionReason
        AmendmentReasons = sAmendment.AmendmentReason
        SCUpdateInformations = sAmendment.SCUpdateInformation

        If (_Database = "MySQL") Then
            Dim _ConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(_Database, "")
            Dim _MySQLConnection = New MySqlConnection(_ConnString)

            Dim _marTransaction As MySqlTransaction = Nothing
            Dim _command = New MySqlCommand()
            Dim _iCntr As Integer
            Try
                _MySQLConnection.Open()
                ' Everything after this point runs on the one transaction. The command takes both
                ' its Connection and its Transaction from it, and every child save below receives
                ' it too.
                _marTransaction = _MySQLConnection.BeginTransaction

                'Insert AMENDMENT
                With _command
                    .Connection = _marTransaction.Connection
                    .Transaction = _marTransaction
                    .CommandTimeout = 120
                    .CommandText = "INSERT INTO TTEC_TED_AMENDMENT ( Job_Number, CR_Number," & _
                                                                    " User_ID, Number_Of_Amended_Fields," & _
                                                                    " Permit_Validity_Extension_Indicator, Complete_Indicator," & _
                                                                    " Task_ID, Time_Stamp)" & _
                                                    " VALUES ( ?Job_Number, ?CR_Number," & _
                                                                " ?User_ID, ?Number_Of_Amended_Fields," & _
                                                                " ?Permit_Validity_Extension_Indicator, ?Complete_Indicator," & _
                                                                " ?Task_ID, ?Time_Stamp)"
                    .Parameters.Add("?Job_Number", JobNumber)
                    .Parameters.Add("?CR_Number", CRNumber)
                    .Parameters.Add("?User_ID", UserID)
                    .Parameters.Add("?Number_Of_Amended_Fields", NumberOfAmendedFields)
                    ' The flags are sent as 1 or 0. Load turns them back into True or False
                    ' through Convert.ToBoolean.
                    If PermitValidityExtensionIndicator Then
                        .Parameters.Add("?Permit_Validity_Extension_Indicator", 1)
                    Else
                        .Parameters.Add("?Permit_Validity_Extension_Indicator", 0)
                    End If
                    If CompleteIndicator Then
                        .Parameters.Add("?Complete_Indicator", 1)
                    Else
                        .Parameters.Add("?Complete_Indicator", 0)
                    End If
                    .Parameters.Add("?Task_ID", TaskID)
                    ' The row's time stamp is the moment of this insert, taken from the local
                    ' clock. The TimeStamp copied from the structure is not written.
                    .Parameters.Add("?Time_Stamp", DateTime.Now)

                    .ExecuteNonQuery()
                End With

                ' In this branch the arrays are used without a Nothing test. A structure whose
                ' arrays were never sized, such as one returned by Load for a missing key, makes
                ' .Length throw a NullReferenceException. The last Catch rethrows it before Commit
                ' is reached.
                For _iCntr = 0 To ExtensionReasons.Length - 1
                    Dim _daoAmendmentReasons As IAmendmentReasons = New AmendmentReasonsDC()
                    ' Each child save receives the open transaction, so its rows commit or vanish
                    ' together with the parent insert. A fresh data object is created for each
                    ' element.
                    Call _daoAmendmentReasons.Save(_marTransaction, ExtensionReasons(_iCntr))
                    _daoAmendmentReasons = Nothing
                Next
                For _iCntr = 0 To AmendmentReasons.Length - 1
                    Dim _daoAmendmentReasons As IAmendmentReasons = New AmendmentReasonsDC()
                    Call _daoAmendmentReasons.Save(_marTransaction, AmendmentReasons(_iCntr))
                    _daoAmendmentReasons = Nothing
                Next
                For _iCntr = 0 To SCUpdateInformations.Length - 1
                    Dim _daoUpdatePermitSCInformation As IUpdatePermitSCInformation = New UpdatePermitSCInformationDC()
                    Call _daoUpdatePermitSCInformation.Save(_marTransaction, SCUpdateInformations(_iCntr))
                    _daoUpdatePermitSCInformation = Nothing
                Next
                ' Reached only if the parent insert and every child save returned normally. The
                ' Catch blocks contain no Commit or Rollback, so after a failure the transaction
                ' is still uncommitted when Finally closes the connection.
                _marTransaction.Commit()
                _command = Nothing

                _MySQLConnection.Close()
            Catch SQLex As MySqlException
                If My.User.IsInRole(BuiltInRole.Administrator) Then
                    Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                End If
                Call TradEConnectDC.ErrorDatabase.LogException(SQLex)
            Catch ex As Exception
                Throw ex
            Finally
                _MySQLConnection.Close()
            End Try
        ElseIf (_Database = "SQLEXPRESS") Then
            Dim _ConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(_Database, "")
            Dim _sqlConn = New SqlConnection(_ConnString)
            Dim _sqlTran As SqlTransaction = Nothing
            Dim _command = New SqlCommand()
            Dim _iCntr As Integer
            Try
                _sqlConn.Open()
                ' SqlClient refuses to run a command on a connection with a pending local
                ' transaction unless the command's Transaction is set. This is why the command is
                ' wired to _sqlTran below.
                _sqlTran = _sqlConn.BeginTransaction

                'Insert AMENDMENT
                With _command
                    .Connection = _sqlTran.Connection
                    .Transaction = _sqlTran
                    .CommandTimeout = 120
                    .CommandText = "INSERT INTO TTEC_TED_AMENDMENT ( Job_Number, CR_Number," & _
                                                                    " User_ID, Number_Of_Amended_Fields," & _
                                                                    " Permit_Validity_Extension_Indicator, Complete_Indicator," & _
                                                                    " Task_ID, Time_Stamp)" & _
                                                    " VALUES ( @Job_Number, @CR_Number," & _
                                                                " @User_ID, @Number_Of_Amended_Fields," & _
                                                                " @Permit_Validity_Extension_Indicator, @Complete_Indicator," & _
                                                                " @Task_ID, @Time_Stamp)"
                    .Parameters.AddWithValue("@Job_Number", JobNumber)
                    .Parameters.AddWithValue("@CR_Number", CRNumber)
                    .Parameters.AddWithValue("@User_ID", UserID)
                    .Parameters.AddWithValue("@Number_Of_Amended_Fields", NumberOfAmendedFields)
                    If PermitValidityExtensionIndicator Then
                        .Parameters.AddWithValue("@Permit_Validity_Extension_Indicator", 1)
                    Else
                        .Parameters.AddWithValue("@Permit_Validity_Extension_Indicator", 0)
                    End If
                    ' Unlike the permit flag just above, this flag is bound as a Boolean, which
                    ' SqlClient sends as a bit value.
                    .Parameters.AddWithValue("@Complete_Indicator", CompleteIndicator)
                    .Parameters.AddWithValue("@Task_ID", TaskID)
                    .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                    .ExecuteNonQuery()
                End With

                ' Unlike the MySQL branch, a Nothing array is skipped here. So is any element
                ' whose JobNumber is Nothing, which means elements left at their default are not
                ' saved. An element whose JobNumber is "" is still saved.
                If Not ExtensionReasons Is Nothing Then
                    For _iCntr = 0 To ExtensionReasons.Length - 1
                        Dim _daoAmendmentReasons As IAmendmentReasons = New AmendmentReasonsDC()
                        If Not ExtensionReasons(_iCntr).JobNumber Is Nothing Then
                            Call _daoAmendmentReasons.Save(_sqlTran, ExtensionReasons(_iCntr))
                        End If
                        _daoAmendmentReasons = Nothing
                    Next
                End If
                If Not AmendmentReasons Is Nothing Then
                    For _iCntr = 0 To AmendmentReasons.Length - 1
                        Dim _daoAmendmentReasons As IAmendmentReasons = New AmendmentReasonsDC()
                        If Not AmendmentReasons(_iCntr).JobNumber Is Nothing Then
                            Call _daoAmendmentReasons.Save(_sqlTran, AmendmentReasons(_iCntr))
                        End If
                        _daoAmendmentReasons = Nothing
                    Next
                End If
                ' SC update elements follow the same rule: the whole array may be Nothing, and
                ' default elements with a Nothing JobNumber are passed over.
                If Not SCUpdateInformations Is Nothing Then
                    For _iCntr = 0 To SCUpdateInformations.Length - 1
                        Dim _daoUpdatePermitSCInformation As IUpdatePermitSCInformation = New UpdatePermitSCInformationDC()
                        If Not SCUpdateInformations(_iCntr).JobNumber Is Nothing Then
                            Call _daoUpdatePermitSCInformation.Save(_sqlTran, SCUpdateInformations(_iCntr))
                        End If
                        _daoUpdatePermitSCInformation = Nothing
                    Next
                End If
                ' Commit runs only after all child saves. Setting _sqlTran to Nothing afterwards
                ' only drops the local reference.
                _sqlTran.Commit()
                _sqlTran = Nothing

                _iCntr = Nothing
                _command = Nothing

                _sqlConn.Close()
            Catch SQLex As SqlException
                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage(_Database, SQLex.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    System.Windows.Forms.MessageBox.Show("Amendment - Database SQL General Error.  Error has been logged.", "Save Amendment")
                Else
                    System.Windows.Forms.MessageBox.Show("Amendment - " + mstrErrorMessage, "Save Amendment")
                End If
                If My.User.IsInRole(BuiltInRole.Administrator) Then
                    Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                End If
                Call TradEConnectDC.ErrorDatabase.LogException(SQLex)
            Catch ex As Exception
                Throw ex
            Finally
                _sqlConn.Close()
            End Try
        ElseIf (_Database = "SQLite") Then
            Dim _ConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(_Database, "")
            Dim _SQLiteConnection = New SQLiteConnection(_ConnString)

            Dim _sqlTransaction As SQLiteTransaction = Nothing
            Dim _command = New SQLiteCommand()
            Dim _iCntr As Integer
            Try
                _SQLiteConnection.Open()
                ' SQLite allows one writer at a time, and the transaction opened here holds the
                ' write lock until Commit or until the connection closes.
                _sqlTransaction = _SQLiteConnection.BeginTransaction

                'Insert AMENDMENT
                With _command
                    .Connection = _sqlTransaction.Connection
                    .Transaction = _sqlTransaction
                    .CommandTimeout = 120
                    .CommandText = "INSERT INTO TTEC_TED_AMENDMENT ( Job_Number, CR_Number," & _
                                                                    " User_ID, Number_Of_Amended_Fields," & _
                                                                    " Permit_Validity_Extension_Indicator, Complete_Indicator," & _
                                                                    " Task_ID, Time_Stamp)" & _
                                                    " VALUES ( @Job_Number, @CR_Number," & _
                                                                " @User_ID, @Number_Of_Amended_Fields," & _
                                                                " @Permit_Validity_Extension_Indicator, @Complete_Indicator," & _
                                                                " @Task_ID, @Time_Stamp)"
                    .Parameters.AddWithValue("@Job_Number", JobNumber)
                    .Parameters.AddWithValue("@CR_Number", CRNumber)
                    .Parameters.AddWithValue("@User_ID", UserID)
                    .Parameters.AddWithValue("@Number_Of_Amended_Fields", NumberOfAmendedFields)
                    If PermitValidityExtensionIndicator Then
                        .Parameters.AddWithValue("@Permit_Validity_Extension_Indicator", 1)
                    Else
                        .Parameters.AddWithValue("@Permit_Validity_Extension_Indicator", 0)
                    End If
                    .Parameters.AddWithValue("@Complete_Indicator", CompleteIndicator)
                    .Parameters.AddWithValue("@Task_ID", TaskID)
                    .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                    .ExecuteNonQuery()
                End With

                If Not ExtensionReasons Is Nothing Then
                    For _iCntr = 0 To ExtensionReasons.Length - 1
                        Dim _daoAmendmentReasons As IAmendmentReasons = New AmendmentReasonsDC()
                        If Not ExtensionReasons(_iCntr).JobNumber Is Nothing Then
                            Call _daoAmendmentReasons.Save(_sqlTransaction, ExtensionReasons(_iCntr))
                        End If
                        _daoAmendmentReasons = Nothing
                    Next
                End If
                If Not AmendmentReasons Is Nothing Then
                    For _iCntr = 0 To AmendmentReasons.Length - 1
                        Dim _daoAmendmentReasons As IAmendmentReasons = New AmendmentReasonsDC()
                        If Not AmendmentReasons(_iCntr).JobNumber Is Nothing Then
                            Call _daoAmendmentReasons.Save(_sqlTransaction, AmendmentReasons(_iCntr))
                        End If
                        _daoAmendmentReasons = Nothing
                    Next
                End If
                If Not SCUpdateInformations Is Nothing Then
                    For _iCntr = 0 To SCUpdateInformations.Length - 1
                        Dim _daoUpdatePermitSCInformation As IUpdatePermitSCInformation = New UpdatePermitSCInformationDC()
                        If Not SCUpdateInformations(_iCntr).JobNumber Is Nothing Then
                            Call _daoUpdatePermitSCInformation.Save(_sqlTransaction, SCUpdateInformations(_iCntr))
                        End If
                        _daoUpdatePermitSCInformation = Nothing
                    Next
                End If
                _sqlTransaction.Commit()
                _sqlTransaction = Nothing

                _iCntr = Nothing
                _command = Nothing

                _SQLiteConnection.Close()
            Catch SQLex As SQLiteException
                System.Windows.Forms.MessageBox.Show("Amendment - " + SQLex.Message, "Save Amendment")
                If My.User.IsInRole(BuiltInRole.Administrator) Then
                    Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                End If
                Call TradEConnectDC.ErrorDatabase.LogException(SQLex)
            Catch ex As Exception
                Throw ex
            Finally
                _SQLiteConnection.Close()
            End Try
        Else
            System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End If

        Return

    End Sub

    ''' <summary>
    ''' Inserts the amendment and its children inside the caller's transaction, with no commit,
    ''' rollback or close, so the caller must commit for anything to persist. A MySqlException is
    ''' logged and swallowed and leaves tr as it was. Any other exception is rethrown. No
    ''' CommandTimeout is set, so the provider default applies.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Save(ByVal tr As MySqlTransaction, ByVal sAmendment As structAmendment) Implements IAmendment.Save

        Dim _command = New MySqlCommand()
        Dim _iCntr As Integer

        ' The structure passes through this instance's setters first, so rejected values are
        ' recorded in this object's mobjBusErr and the previous values are what get inserted.
        JobNumber = sAmendment.JobNumber
        CRNumber = sAmendment.CRNumber
        UserID = sAmendment.UserID
        NumberOfAmendedFields = sAmendment.NumberOfAmendedFields
        PermitValidityExtensionIndicator = sAmendment.PermitValidityExtensionIndicator
        CompleteIndicator = sAmendment.CompleteIndicator
        TaskID = sAmendment.TaskID
        TimeStamp = sAmendment.TimeStamp

        ExtensionReasons = sAmendment.ExtensionReason
        AmendmentReasons = sAmendment.AmendmentReason
        SCUpdateInformations = sAmendment.SCUpdateInformation

        Try
            'Insert AMENDMENT
            With _command
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_AMENDMENT ( Job_Number, CR_Number," & _
                                                                " User_ID, Number_Of_Amended_Fields," & _
                                                                " Permit_Validity_Extension_Indicator, Complete_Indicator," & _
                                                                " Task_ID, Time_Stamp)" & _
                                                " VALUES ( ?Job_Number, ?CR_Number," & _
                                                            " ?User_ID, ?Number_Of_Amended_Fields," & _
                                                            " ?Permit_Validity_Extension_Indicator, ?Complete_Indicator," & _
                                                            " ?Task_ID, ?Time_Stamp)"
                .Parameters.Add("?Job_Number", JobNumber)
                .Parameters.Add("?CR_Number", CRNumber)
                .Parameters.Add("?User_ID", UserID)
                .Parameters.Add("?Number_Of_Amended_Fields", NumberOfAmendedFields)
                If PermitValidityExtensionIndicator Then
                    .Parameters.Add("?Permit_Validity_Extension_Indicator", 1)
                Else
                    .Parameters.Add("?Permit_Validity_Extension_Indicator", 0)
                End If
                If CompleteIndicator Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                ' As in every insert and update here, Time_Stamp is the current local time, not
                ' the structure's TimeStamp.
                .Parameters.Add("?Time_Stamp", DateTime.Now)

                .ExecuteNonQuery()
            End With

            ' Every element is saved, including default ones whose key fields are Nothing. Only a
            ' Nothing array is skipped.
            If Not ExtensionReasons Is Nothing Then
                For _iCntr = 0 To ExtensionReasons.Length - 1
                    Dim _daoAmendmentReasons As IAmendmentReasons = New AmendmentReasonsDC()
                    Call _daoAmendmentReasons.Save(tr, ExtensionReasons(_iCntr))
                    _daoAmendmentReasons = Nothing
                Next
            End If
            If Not AmendmentReasons Is Nothing Then
                For _iCntr = 0 To AmendmentReasons.Length - 1
                    Dim _daoAmendmentReasons As IAmendmentReasons = New AmendmentReasonsDC()
                    Call _daoAmendmentReasons.Save(tr, AmendmentReasons(_iCntr))
                    _daoAmendmentReasons = Nothing
                Next
            End If
            If Not SCUpdateInformations Is Nothing Then
                For _iCntr = 0 To SCUpdateInformations.Length - 1
                    Dim _daoUpdatePermitSCInformation As IUpdatePermitSCInformation = New UpdatePermitSCInformationDC()
                    Call _daoUpdatePermitSCInformation.Save(tr, SCUpdateInformations(_iCntr))
                    _daoUpdatePermitSCInformation = Nothing
                Next
            End If
            _command = Nothing
        Catch SQLex As MySqlException
            If My.User.IsInRole(BuiltInRole.Administrator) Then
                Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(SQLex)
        Catch ex As Exception
            Throw ex
        End Try

        Return

    End Sub

    ''' <summary>
    ''' SQL Server form of the transactional insert. The SQL Server branch of the connection-owning
    ''' Update also calls it, after deleting the old rows. Here both flags are bound as 1 or 0.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Save(ByVal tr As SqlTransaction, ByVal sAmendment As structAmendment) Implements IAmendment.Save

        Dim _command = New SqlCommand()
        Dim _iCntr As Integer

        JobNumber = sAmendment.JobNumber
        CRNumber = sAmendment.CRNumber
        UserID = sAmendment.UserID
        NumberOfAmendedFields = sAmendment.NumberOfAmendedFields
        PermitValidityExtensionIndicator = sAmendment.PermitValidityExtensionIndicator
        CompleteIndicator = sAmendment.CompleteIndicator
        TaskID = sAmendment.TaskID
        TimeStamp = sAmendment.TimeStamp

        ExtensionReasons = sAmendment.ExtensionReason
        AmendmentReasons = sAmendment.AmendmentReason
        SCUpdateInformations = sAmendment.SCUpdateInformation

        Try
            'Insert AMENDMENT
            With _command
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_AMENDMENT ( Job_Number, CR_Number," & _
                                                                " User_ID, Number_Of_Amended_Fields," & _
                                                                " Permit_Validity_Extension_Indicator, Complete_Indicator," & _
                                                                " Task_ID, Time_Stamp)" & _
                                                " VALUES ( @Job_Number, @CR_Number," & _
                                                            " @User_ID, @Number_Of_Amended_Fields," & _
                                                            " @Permit_Validity_Extension_Indicator, @Complete_Indicator," & _
                                                            " @Task_ID, @Time_Stamp)"
                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Number_Of_Amended_Fields", NumberOfAmendedFields)
                If PermitValidityExtensionIndicator Then
                    .Parameters.AddWithValue("@Permit_Validity_Extension_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Permit_Validity_Extension_Indicator", 0)
                End If
                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                .ExecuteNonQuery()
            End With

            ' Extension reasons are saved without any element filter, so a default element reaches
            ' AmendmentReasonsDC.Save with Nothing keys.
            If Not ExtensionReasons Is Nothing Then
                For _iCntr = 0 To ExtensionReasons.Length - 1
                    Dim _daoAmendmentReasons As IAmendmentReasons = New AmendmentReasonsDC()
                    Call _daoAmendmentReasons.Save(tr, ExtensionReasons(_iCntr))
                    _daoAmendmentReasons = Nothing
                Next
            End If
            ' Amendment reasons are saved only when JobNumber, CRNumber and UserID all have at
            ' least one character. Len returns 0 for Nothing as well as for "", so default and
            ' blank elements are both skipped. And evaluates all three tests, which is harmless
            ' since Len does not throw on Nothing.
            If Not AmendmentReasons Is Nothing Then
                For _iCntr = 0 To AmendmentReasons.Length - 1
                    If Not (Len(AmendmentReasons(_iCntr).JobNumber) = 0) And _
                       Not (Len(AmendmentReasons(_iCntr).CRNumber) = 0) And _
                       Not (Len(AmendmentReasons(_iCntr).UserID) = 0) Then
                        Dim _daoAmendmentReasons As IAmendmentReasons = New AmendmentReasonsDC()
                        Call _daoAmendmentReasons.Save(tr, AmendmentReasons(_iCntr))
                        _daoAmendmentReasons = Nothing
                    End If
                Next
            End If
            ' SC update elements, like extension reasons, are passed on unfiltered once the array
            ' itself is known to be set.
            If Not SCUpdateInformations Is Nothing Then
                For _iCntr = 0 To SCUpdateInformations.Length - 1
                    Dim _daoUpdatePermitSCInformation As IUpdatePermitSCInformation = New UpdatePermitSCInformationDC()
                    Call _daoUpdatePermitSCInformation.Save(tr, SCUpdateInformations(_iCntr))
                    _daoUpdatePermitSCInformation = Nothing
                Next
            End If
            _command = Nothing
        Catch SQLex As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLex.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                System.Windows.Forms.MessageBox.Show("Amendment - Database SQL General Error.  Error has been logged.", "Save Amendment")
            Else
                System.Windows.Forms.MessageBox.Show("Amendment - " + mstrErrorMessage, "Save Amendment")
            End If
            If My.User.IsInRole(BuiltInRole.Administrator) Then
                Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(SQLex)
        Catch ex As Exception
            Throw ex
        End Try

        Return

    End Sub

    ''' <summary>
    ''' SQLite form of the transactional insert. It applies the same key filter to amendment reasons
    ''' as the SQL Server overload and binds both flags as 1 or 0.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Save(ByVal tr As SQLiteTransaction, ByVal sAmendment As structAmendment) Implements IAmendment.Save

        Dim _command = New SQLiteCommand()
        Dim _iCntr As Integer

        JobNumber = sAmendment.JobNumber
        CRNumber = sAmendment.CRNumber
        UserID = sAmendment.UserID
        NumberOfAmendedFields = sAmendment.NumberOfAmendedFields
        PermitValidityExtensionIndicator = sAmendment.PermitValidityExtensionIndicator
        CompleteIndicator = sAmendment.CompleteIndicator
        TaskID = sAmendment.TaskID
        TimeStamp = sAmendment.TimeStamp

        ExtensionReasons = sAmendment.ExtensionReason
        AmendmentReasons = sAmendment.AmendmentReason
        SCUpdateInformations = sAmendment.SCUpdateInformation

        Try
            'Insert AMENDMENT
            With _command
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_AMENDMENT ( Job_Number, CR_Number," & _
                                                                " User_ID, Number_Of_Amended_Fields," & _
                                                                " Permit_Validity_Extension_Indicator, Complete_Indicator," & _
                                                                " Task_ID, Time_Stamp)" & _
                                                " VALUES ( @Job_Number, @CR_Number," & _
                                                            " @User_ID, @Number_Of_Amended_Fields," & _
                                                            " @Permit_Validity_Extension_Indicator, @Complete_Indicator," & _
                                                            " @Task_ID, @Time_Stamp)"
                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Number_Of_Amended_Fields", NumberOfAmendedFields)
                If PermitValidityExtensionIndicator Then
                    .Parameters.AddWithValue("@Permit_Validity_Extension_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Permit_Validity_Extension_Indicator", 0)
                End If
                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                .ExecuteNonQuery()
            End With

            If Not ExtensionReasons Is Nothing Then
                For _iCntr = 0 To ExtensionReasons.Length - 1
                    Dim _daoAmendmentReasons As IAmendmentReasons = New AmendmentReasonsDC()
                    Call _daoAmendmentReasons.Save(tr, ExtensionReasons(_iCntr))
                    _daoAmendmentReasons = Nothing
                Next
            End If
            If Not AmendmentReasons Is Nothing Then
                For _iCntr = 0 To AmendmentReasons.Length - 1
                    If Not (Len(AmendmentReasons(_iCntr).JobNumber) = 0) And _
                       Not (Len(AmendmentReasons(_iCntr).CRNumber) = 0) And _
                       Not (Len(AmendmentReasons(_iCntr).UserID) = 0) Then
                        Dim _daoAmendmentReasons As IAmendmentReasons = New AmendmentReasonsDC()
                        Call _daoAmendmentReasons.Save(tr, AmendmentReasons(_iCntr))
                        _daoAmendmentReasons = Nothing
                    End If
                Next
            End If
            If Not SCUpdateInformations Is Nothing Then
                For _iCntr = 0 To SCUpdateInformations.Length - 1
                    Dim _daoUpdatePermitSCInformation As IUpdatePermitSCInformation = New UpdatePermitSCInformationDC()
                    Call _daoUpdatePermitSCInformation.Save(tr, SCUpdateInformations(_iCntr))
                    _daoUpdatePermitSCInformation = Nothing
                Next
            End If
            _command = Nothing
        Catch SQLex As SQLiteException
            System.Windows.Forms.MessageBox.Show("Amendment - " + SQLex.Message, "Save Amendment")
            If My.User.IsInRole(BuiltInRole.Administrator) Then
                Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(SQLex)
        Catch ex As Exception
            Throw ex
        End Try

        Return

    End Sub

    ''' <summary>
    ''' Replaces the stored amendment named by the ByRef key arguments with the contents of
    ''' sAmendment. No branch assigns those arguments, so the ByRef has no effect on the caller. The
    ''' MySQL branch updates the parent row in place and rewrites the children. The SQL Server and
    ''' SQLite branches delete the parent and children and insert everything again through Save, so
    ''' there the new keys come from sAmendment.
    ''' </summary>
    Public Sub Update(ByVal sAmendment As structAmendment, _
                      ByRef strJobNumber As String, _
                      ByRef strCRNumber As String, _
                      ByRef strUserID As String) Implements IAmendment.Update

        Dim _Database As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        ' The copy through the setters records validation errors here. The SQL Server and SQLite
        ' branches, however, insert from sAmendment through a separate AmendmentDC, so these
        ' copies only feed the MySQL branch.
        JobNumber = sAmendment.JobNumber
        CRNumber = sAmendment.CRNumber
        UserID = sAmendment.UserID
        NumberOfAmendedFields = sAmendment.NumberOfAmendedFields
        PermitValidityExtensionIndicator = sAmendment.PermitValidityExtensionIndicator
        CompleteIndicator = sAmendment.CompleteIndicator
        TaskID = sAmendment.TaskID
        TimeStamp = sAmendment.TimeStamp

        ExtensionReasons = sAmendment.ExtensionReason
        AmendmentReasons = sAmendment.AmendmentReason
        SCUpdateInformations = sAmendment.SCUpdateInformation

        If (_Database = "MySQL") Then
            Dim _ConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(_Database, "")
            Dim _MySQLConnection = New MySqlConnection(_ConnString)

            Dim _marTransaction As MySqlTransaction = Nothing
            Dim _command = New MySqlCommand()
            Dim _iCntr As Integer
            Try
                _MySQLConnection.Open()
                _marTransaction = _MySQLConnection.BeginTransaction

                With _command
                    ' The UPDATE sets only non-key columns. The parent row keeps the job number,
                    ' CR number and user ID given by the arguments, even if sAmendment carries
                    ' other values.
                    .Connection = _MySQLConnection
                    .CommandTimeout = 120
                    .CommandText = "UPDATE TTEC_TED_AMENDMENT" & _
                                " SET Number_Of_Amended_Fields = ?Number_Of_Amended_Fields," & _
                                    " Permit_Validity_Extension_Indicator = ?Permit_Validity_Extension_Indicator," & _
                                    " Complete_Indicator = ?Complete_Indicator," & _
                                    " Task_ID = ?Task_ID," & _
                                    " Time_Stamp = ?Time_Stamp" & _
                                    " WHERE (Job_Number = ?Job_Number" & _
                                        " AND CR_Number = ?CR_Number" & _
                                        " AND User_ID = ?User_ID)"
                    .Parameters.Add("?Number_Of_Amended_Fields", NumberOfAmendedFields)
                    If PermitValidityExtensionIndicator Then
                        .Parameters.Add("?Permit_Validity_Extension_Indicator", 1)
                    Else
                        .Parameters.Add("?Permit_Validity_Extension_Indicator", 0)
                    End If
                    If CompleteIndicator Then
                        .Parameters.Add("?Complete_Indicator", 1)
                    Else
                        .Parameters.Add("?Complete_Indicator", 0)
                    End If
                    .Parameters.Add("?Task_ID", TaskID)
                    ' Time_Stamp again takes the current time, not the structure's TimeStamp.
                    .Parameters.Add("?Time_Stamp", DateTime.Now)
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    .ExecuteNonQuery()
                End With

                'delete then add for updating
                Dim _daoAmendmentReasons As IAmendmentReasons = New AmendmentReasonsDC()
                Call _daoAmendmentReasons.DeleteRecords(_marTransaction, strJobNumber, strCRNumber, strUserID)
                _daoAmendmentReasons = Nothing

                Dim _daoExtensionReasons As IAmendmentReasons = New AmendmentReasonsDC()
                Call _daoExtensionReasons.DeleteRecords(_marTransaction, strJobNumber, strCRNumber, strUserID)
                _daoExtensionReasons = Nothing

                Dim _daoUpdatePermitSCInformation As IUpdatePermitSCInformation = New UpdatePermitSCInformationDC()
                Call _daoUpdatePermitSCInformation.DeleteRecords(_marTransaction, strJobNumber, strCRNumber, strUserID)
                _daoUpdatePermitSCInformation = Nothing

                ' These loops read .Length without a Nothing test, so all three arrays in
                ' sAmendment must be set, even if empty.
                For _iCntr = 0 To ExtensionReasons.Length - 1
                    Dim _daoExtensionReasons1 As IAmendmentReasons = New AmendmentReasonsDC()
                    Call _daoExtensionReasons1.Save(_marTransaction, ExtensionReasons(_iCntr))
                    _daoExtensionReasons1 = Nothing
                Next
                For _iCntr = 0 To AmendmentReasons.Length - 1
                    Dim _daoAmendmentReasons1 As IAmendmentReasons = New AmendmentReasonsDC()
                    Call _daoAmendmentReasons1.Save(_marTransaction, AmendmentReasons(_iCntr))
                    _daoAmendmentReasons1 = Nothing
                Next
                For _iCntr = 0 To SCUpdateInformations.Length - 1
                    Dim _daoUpdatePermitSCInformation1 As IUpdatePermitSCInformation = New UpdatePermitSCInformationDC()
                    Call _daoUpdatePermitSCInformation1.Save(_marTransaction, SCUpdateInformations(_iCntr))
                    _daoUpdatePermitSCInformation1 = Nothing
                Next
                ' Commit follows the child inserts. The MySQL Catch below neither rolls back nor
                ' rethrows a MySqlException, unlike the other two branches of this method.
                _marTransaction.Commit()
                _command = Nothing

                _MySQLConnection.Close()
            Catch SQLex As MySqlException
                If My.User.IsInRole(BuiltInRole.Administrator) Then
                    Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                End If
                Call TradEConnectDC.ErrorDatabase.LogException(SQLex)
            Catch ex As Exception
                Throw ex
            Finally
                _MySQLConnection.Close()
            End Try
        ElseIf (_Database = "SQLEXPRESS") Then
            Dim _ConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(_Database, "")
            Dim _sqlConn = New SqlConnection(_ConnString)
            Dim _sqlTran As SqlTransaction = Nothing
            Dim _command = New SqlCommand()
            Try
                _sqlConn.Open()
                _sqlTran = _sqlConn.BeginTransaction

                ' The old parent and its children are removed through the transactional Delete
                ' overload of a new AmendmentDC, so every statement runs on _sqlTran and nothing
                ' is final until the commit below.
                Dim _daoAmendment As IAmendment = New AmendmentDC
                Call _daoAmendment.Delete(_sqlTran, strJobNumber, strCRNumber, strUserID)
                _daoAmendment = Nothing

                Dim _daoAmendmentReasons As IAmendmentReasons = New AmendmentReasonsDC()
                Call _daoAmendmentReasons.DeleteRecords(_sqlTran, strJobNumber, strCRNumber, strUserID)
                _daoAmendmentReasons = Nothing

                Dim _daoExtensionReasons As IAmendmentReasons = New AmendmentReasonsDC()
                Call _daoExtensionReasons.DeleteRecords(_sqlTran, strJobNumber, strCRNumber, strUserID)
                _daoExtensionReasons = Nothing

                Dim _daoUpdatePermitSCInformation As IUpdatePermitSCInformation = New UpdatePermitSCInformationDC()
                Call _daoUpdatePermitSCInformation.DeleteRecords(_sqlTran, strJobNumber, strCRNumber, strUserID)
                _daoUpdatePermitSCInformation = Nothing

                ' Re-inserting through a second AmendmentDC means its setters, not this
                ' instance's, validate the values. Errors from this step land in that object's
                ' mobjBusErr and are discarded with it.
                Dim _daoAmendment1 As IAmendment = New AmendmentDC
                Call _daoAmendment1.Save(_sqlTran, sAmendment)
                _daoAmendment1 = Nothing

                ' Commit makes the delete and the re-insert visible together. If any step above
                ' throws something other than a SqlException handled inside the nested calls, the
                ' Catch blocks roll everything back instead.
                _sqlTran.Commit()
                _sqlTran = Nothing

                _command = Nothing
                _sqlConn.Close()
            Catch SQLex As SqlException
                ' A SqlException raised inside the nested Delete or Save is handled there and
                ' never arrives here, so only errors from this method's own calls reach this
                ' block. Unlike the other data methods, this block rolls back and rethrows, so the
                ' caller does see the failure.
                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage(_Database, SQLex.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    System.Windows.Forms.MessageBox.Show("Amendment - Database SQL General Error.  Error has been logged.", "Update Amendment")
                Else
                    System.Windows.Forms.MessageBox.Show("Amendment - " + mstrErrorMessage, "Update Amendment")
                End If
                If My.User.IsInRole(BuiltInRole.Administrator) Then
                    Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                End If
                Call TradEConnectDC.ErrorDatabase.LogException(SQLex)

                _sqlTran.Rollback()
                _command = Nothing
                _sqlConn.Close()
                Throw SQLex
            Catch ex As Exception
                ' Any other exception also rolls back the whole replacement, closes the connection
                ' and is rethrown.
                _sqlTran.Rollback()
                _command = Nothing
                _sqlConn.Close()

                Throw ex
            End Try
        ElseIf (_Database = "SQLite") Then
            ' Same delete-then-save sequence as the SQL Server branch, using the SQLite
            ' transaction overloads of Delete and Save.
            Dim _ConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(_Database, "")
            Dim _SQLiteConnection = New SQLiteConnection(_ConnString)

            Dim _sqlTransaction As SQLiteTransaction = Nothing
            Dim _command = New SQLiteCommand()
            Try
                _SQLiteConnection.Open()
                _sqlTransaction = _SQLiteConnection.BeginTransaction

                Dim _daoAmendment As IAmendment = New AmendmentDC
                Call _daoAmendment.Delete(_sqlTransaction, strJobNumber, strCRNumber, strUserID)
                _daoAmendment = Nothing

                Dim _daoAmendmentReasons As IAmendmentReasons = New AmendmentReasonsDC()
                Call _daoAmendmentReasons.DeleteRecords(_sqlTransaction, strJobNumber, strCRNumber, strUserID)
                _daoAmendmentReasons = Nothing

                Dim _daoExtensionReasons As IAmendmentReasons = New AmendmentReasonsDC()
                Call _daoExtensionReasons.DeleteRecords(_sqlTransaction, strJobNumber, strCRNumber, strUserID)
                _daoExtensionReasons = Nothing

                Dim _daoUpdatePermitSCInformation As IUpdatePermitSCInformation = New UpdatePermitSCInformationDC()
                Call _daoUpdatePermitSCInformation.DeleteRecords(_sqlTransaction, strJobNumber, strCRNumber, strUserID)
                _daoUpdatePermitSCInformation = Nothing

                Dim _daoAmendment1 As IAmendment = New AmendmentDC
                Call _daoAmendment1.Save(_sqlTransaction, sAmendment)
                _daoAmendment1 = Nothing

                _sqlTransaction.Commit()
                _sqlTransaction = Nothing

                _command = Nothing
                _SQLiteConnection.Close()
            Catch SQLex As SQLiteException
                System.Windows.Forms.MessageBox.Show("Amendment - " + SQLex.Message, "Update Amendment")
                If My.User.IsInRole(BuiltInRole.Administrator) Then
                    Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                End If
                Call TradEConnectDC.ErrorDatabase.LogException(SQLex)

                ' After showing and logging, this rolls back and rethrows, as the SQL Server
                ' branch does, so neither the delete nor the insert survives.
                _sqlTransaction.Rollback()
                _command = Nothing
                _SQLiteConnection.Close()
                Throw SQLex
            Catch ex As Exception
                _sqlTransaction.Rollback()
                _command = Nothing
                _SQLiteConnection.Close()
                Throw ex
            End Try
        Else
            System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End If

        Return

    End Sub

    ''' <summary>
    ''' Performs the same in-place update and child replacement as the MySQL branch of the
    ''' connection-owning Update, but on the caller's transaction. On success nothing is committed.
    ''' On any failure this method itself calls tr.Rollback() before rethrowing, so the caller's
    ''' transaction is finished and cannot be used again.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As MySqlTransaction, ByVal sAmendment As structAmendment, _
                      ByRef strJobNumber As String, _
                      ByRef strCRNumber As String, _
                      ByRef strUserID As String) Implements IAmendment.Update
        Dim _command = New MySqlCommand()

        Dim _iCntr As Integer

        JobNumber = sAmendment.JobNumber
        CRNumber = sAmendment.CRNumber
        UserID = sAmendment.UserID
        NumberOfAmendedFields = sAmendment.NumberOfAmendedFields
        PermitValidityExtensionIndicator = sAmendment.PermitValidityExtensionIndicator
        CompleteIndicator = sAmendment.CompleteIndicator
        TaskID = sAmendment.TaskID
        TimeStamp = sAmendment.TimeStamp

        ExtensionReasons = sAmendment.ExtensionReason
        AmendmentReasons = sAmendment.AmendmentReason
        SCUpdateInformations = sAmendment.SCUpdateInformation

        Try
            With _command
                .Connection = tr.Connection
                .Transaction = tr
                ' The WHERE clause uses the key arguments, and the SET list leaves the key columns
                ' alone, so a changed key in sAmendment affects only the child rows inserted
                ' below.
                .CommandText = "UPDATE TTEC_TED_AMENDMENT" & _
                            " SET Number_Of_Amended_Fields = ?Number_Of_Amended_Fields," & _
                                " Permit_Validity_Extension_Indicator = ?Permit_Validity_Extension_Indicator," & _
                                " Complete_Indicator = ?Complete_Indicator," & _
                                " Task_ID = ?Task_ID," & _
                                " Time_Stamp = ?Time_Stamp" & _
                                " WHERE (Job_Number = ?Job_Number" & _
                                    " AND CR_Number = ?CR_Number" & _
                                    " AND User_ID = ?User_ID)"
                .Parameters.Add("?Number_Of_Amended_Fields", NumberOfAmendedFields)
                If PermitValidityExtensionIndicator Then
                    .Parameters.Add("?Permit_Validity_Extension_Indicator", 1)
                Else
                    .Parameters.Add("?Permit_Validity_Extension_Indicator", 0)
                End If
                If CompleteIndicator Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                .Parameters.Add("?Time_Stamp", DateTime.Now)
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .ExecuteNonQuery()
            End With

            'delete then add for updating
            Dim _daoAmendmentReasons As IAmendmentReasons = New AmendmentReasonsDC()
            Call _daoAmendmentReasons.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
            _daoAmendmentReasons = Nothing

            Dim _daoExtensionReasons As IAmendmentReasons = New AmendmentReasonsDC()
            Call _daoExtensionReasons.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
            _daoExtensionReasons = Nothing

            Dim _daoUpdatePermitSCInformation As IUpdatePermitSCInformation = New UpdatePermitSCInformationDC()
            Call _daoUpdatePermitSCInformation.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
            _daoUpdatePermitSCInformation = Nothing

            ' There is no Nothing test on the arrays here. An unset array throws a
            ' NullReferenceException, which the general Catch answers with tr.Rollback() and a
            ' rethrow.
            For _iCntr = 0 To ExtensionReasons.Length - 1
                Dim _daoExtensionReasons1 As IAmendmentReasons = New AmendmentReasonsDC()
                Call _daoExtensionReasons1.Save(tr, ExtensionReasons(_iCntr))
                _daoExtensionReasons1 = Nothing
            Next
            For _iCntr = 0 To AmendmentReasons.Length - 1
                Dim _daoAmendmentReasons1 As IAmendmentReasons = New AmendmentReasonsDC()
                Call _daoAmendmentReasons1.Save(tr, AmendmentReasons(_iCntr))
                _daoAmendmentReasons1 = Nothing
            Next
            For _iCntr = 0 To SCUpdateInformations.Length - 1
                Dim _daoUpdatePermitSCInformation1 As IUpdatePermitSCInformation = New UpdatePermitSCInformationDC()
                Call _daoUpdatePermitSCInformation1.Save(tr, SCUpdateInformations(_iCntr))
                _daoUpdatePermitSCInformation1 = Nothing
            Next
            _command = Nothing
        Catch SQLex As MySqlException
            If My.User.IsInRole(BuiltInRole.Administrator) Then
                Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(SQLex)
            ' After logging, the caller's transaction is rolled back here before the exception is
            ' rethrown.
            tr.Rollback()
            _command = Nothing
            Throw SQLex
        Catch ex As Exception
            tr.Rollback()
            _command = Nothing
            Throw ex
        End Try
        Return

    End Sub

    ''' <summary>
    ''' SQL Server version of the transactional Update. It updates in place on tr, unlike the SQL
    ''' Server branch of the connection-owning Update, which deletes and re-inserts.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As SqlTransaction, ByVal sAmendment As structAmendment, _
                      ByRef strJobNumber As String, _
                      ByRef strCRNumber As String, _
                      ByRef strUserID As String) Implements IAmendment.Update
        Dim _command = New SqlCommand()

        Dim _iCntr As Integer

        JobNumber = sAmendment.JobNumber
        CRNumber = sAmendment.CRNumber
        UserID = sAmendment.UserID
        NumberOfAmendedFields = sAmendment.NumberOfAmendedFields
        PermitValidityExtensionIndicator = sAmendment.PermitValidityExtensionIndicator
        CompleteIndicator = sAmendment.CompleteIndicator
        TaskID = sAmendment.TaskID
        TimeStamp = sAmendment.TimeStamp

        ExtensionReasons = sAmendment.ExtensionReason
        AmendmentReasons = sAmendment.AmendmentReason
        SCUpdateInformations = sAmendment.SCUpdateInformation

        Try
            With _command
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_AMENDMENT" & _
                            " SET Number_Of_Amended_Fields = @Number_Of_Amended_Fields," & _
                                " Permit_Validity_Extension_Indicator = @Permit_Validity_Extension_Indicator," & _
                                " Complete_Indicator = @Complete_Indicator," & _
                                " Task_ID = @Task_ID," & _
                                " Time_Stamp = @Time_Stamp" & _
                                " WHERE (Job_Number = @Job_Number" & _
                                    " AND CR_Number = @CR_Number" & _
                                    " AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Number_Of_Amended_Fields", NumberOfAmendedFields)
                If PermitValidityExtensionIndicator Then
                    .Parameters.AddWithValue("@Permit_Validity_Extension_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Permit_Validity_Extension_Indicator", 0)
                End If
                ' Both flags become 1 or 0 here, whereas the SQL Server branch of the
                ' connection-owning Save binds CompleteIndicator as a Boolean.
                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With

            'delete then add for updating
            Dim _daoAmendmentReasons As IAmendmentReasons = New AmendmentReasonsDC()
            Call _daoAmendmentReasons.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
            _daoAmendmentReasons = Nothing

            Dim _daoExtensionReasons As IAmendmentReasons = New AmendmentReasonsDC()
            Call _daoExtensionReasons.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
            _daoExtensionReasons = Nothing

            Dim _daoUpdatePermitSCInformation As IUpdatePermitSCInformation = New UpdatePermitSCInformationDC()
            Call _daoUpdatePermitSCInformation.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
            _daoUpdatePermitSCInformation = Nothing

            For _iCntr = 0 To ExtensionReasons.Length - 1
                Dim _daoExtensionReasons1 As IAmendmentReasons = New AmendmentReasonsDC()
                Call _daoExtensionReasons1.Save(tr, ExtensionReasons(_iCntr))
                _daoExtensionReasons1 = Nothing
            Next
            ' Amendment reasons are saved here without the key filter that the SqlTransaction Save
            ' applies, so blank or default elements are passed on as well.
            For _iCntr = 0 To AmendmentReasons.Length - 1
                Dim _daoAmendmentReasons1 As IAmendmentReasons = New AmendmentReasonsDC()
                Call _daoAmendmentReasons1.Save(tr, AmendmentReasons(_iCntr))
                _daoAmendmentReasons1 = Nothing
            Next
            For _iCntr = 0 To SCUpdateInformations.Length - 1
                Dim _daoUpdatePermitSCInformation1 As IUpdatePermitSCInformation = New UpdatePermitSCInformationDC()
                Call _daoUpdatePermitSCInformation1.Save(tr, SCUpdateInformations(_iCntr))
                _daoUpdatePermitSCInformation1 = Nothing
            Next
            _command = Nothing
        Catch SQLex As SqlException
            ' Shows the looked-up message, logs, rolls back the caller's transaction and rethrows,
            ' so the caller must not commit it afterwards.
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLex.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                System.Windows.Forms.MessageBox.Show("Amendment - Database SQL General Error.  Error has been logged.", "Update Amendment")
            Else
                System.Windows.Forms.MessageBox.Show("Amendment - " + mstrErrorMessage, "Update Amendment")
            End If
            If My.User.IsInRole(BuiltInRole.Administrator) Then
                Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(SQLex)
            tr.Rollback()
            _command = Nothing
            Throw SQLex
        Catch ex As Exception
            tr.Rollback()
            _command = Nothing
            Throw ex
        End Try
        Return

    End Sub

    ''' <summary>
    ''' SQLite version of the transactional Update. It has the same in-place update, child
    ''' replacement and rollback-then-rethrow behaviour as the other two overloads.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As SQLiteTransaction, ByVal sAmendment As structAmendment, _
                      ByRef strJobNumber As String, _
                      ByRef strCRNumber As String, _
                      ByRef strUserID As String) Implements IAmendment.Update
        Dim _command = New SQLiteCommand()

        Dim _iCntr As Integer

        JobNumber = sAmendment.JobNumber
        CRNumber = sAmendment.CRNumber
        UserID = sAmendment.UserID
        NumberOfAmendedFields = sAmendment.NumberOfAmendedFields
        PermitValidityExtensionIndicator = sAmendment.PermitValidityExtensionIndicator
        CompleteIndicator = sAmendment.CompleteIndicator
        TaskID = sAmendment.TaskID
        TimeStamp = sAmendment.TimeStamp

        ExtensionReasons = sAmendment.ExtensionReason
        AmendmentReasons = sAmendment.AmendmentReason
        SCUpdateInformations = sAmendment.SCUpdateInformation

        Try
            With _command
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_AMENDMENT" & _
                            " SET Number_Of_Amended_Fields = @Number_Of_Amended_Fields," & _
                                " Permit_Validity_Extension_Indicator = @Permit_Validity_Extension_Indicator," & _
                                " Complete_Indicator = @Complete_Indicator," & _
                                " Task_ID = @Task_ID," & _
                                " Time_Stamp = @Time_Stamp" & _
                                " WHERE (Job_Number = @Job_Number" & _
                                    " AND CR_Number = @CR_Number" & _
                                    " AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Number_Of_Amended_Fields", NumberOfAmendedFields)
                If PermitValidityExtensionIndicator Then
                    .Parameters.AddWithValue("@Permit_Validity_Extension_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Permit_Validity_Extension_Indicator", 0)
                End If
                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With

            'delete then add for updating
            Dim _daoAmendmentReasons As IAmendmentReasons = New AmendmentReasonsDC()
            Call _daoAmendmentReasons.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
            _daoAmendmentReasons = Nothing

            Dim _daoExtensionReasons As IAmendmentReasons = New AmendmentReasonsDC()
            Call _daoExtensionReasons.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
            _daoExtensionReasons = Nothing

            Dim _daoUpdatePermitSCInformation As IUpdatePermitSCInformation = New UpdatePermitSCInformationDC()
            Call _daoUpdatePermitSCInformation.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
            _daoUpdatePermitSCInformation = Nothing

            ' The arrays come straight from sAmendment and must all be set, as in the other
            ' transactional Update overloads.
            For _iCntr = 0 To ExtensionReasons.Length - 1
                Dim _daoExtensionReasons1 As IAmendmentReasons = New AmendmentReasonsDC()
                Call _daoExtensionReasons1.Save(tr, ExtensionReasons(_iCntr))
                _daoExtensionReasons1 = Nothing
            Next
            For _iCntr = 0 To AmendmentReasons.Length - 1
                Dim _daoAmendmentReasons1 As IAmendmentReasons = New AmendmentReasonsDC()
                Call _daoAmendmentReasons1.Save(tr, AmendmentReasons(_iCntr))
                _daoAmendmentReasons1 = Nothing
            Next
            For _iCntr = 0 To SCUpdateInformations.Length - 1
                Dim _daoUpdatePermitSCInformation1 As IUpdatePermitSCInformation = New UpdatePermitSCInformationDC()
                Call _daoUpdatePermitSCInformation1.Save(tr, SCUpdateInformations(_iCntr))
                _daoUpdatePermitSCInformation1 = Nothing
            Next
            _command = Nothing
        Catch SQLex As SQLiteException
            ' SQLite errors show the provider message, then the caller's transaction is rolled
            ' back and the exception rethrown.
            System.Windows.Forms.MessageBox.Show("Amendment - " + SQLex.Message, "Update Amendment")
            If My.User.IsInRole(BuiltInRole.Administrator) Then
                Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(SQLex)
            tr.Rollback()
            _command = Nothing
            Throw SQLex
        Catch ex As Exception
            ' Any non-SQLite exception, such as a NullReferenceException from an unset array, also
            ' ends the caller's transaction before it is rethrown.
            tr.Rollback()
            _command = Nothing
            Throw ex
        End Try
        Return

    End Sub
#End Region

End Class

#End Region
