Option Strict Off
Option Explicit On

Imports CalnoRix.Utilities.CalnoRixConstant
Imports CalnoRix.Utilities.CalnoRixError
Imports CalnoRix.Utilities.CalnoRixRegReader
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate
Imports TradEConnectDC.ErrorDatabase
Imports CalnoRix.Utilities.CalnoRixExceptionEvent
Imports MySql.Data.MySqlClient
Imports TradEConnectShared.Errors
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures

''' <summary>
''' Data component for one cargo transport equipment record and its batch operations, on MySQL,
''' SQL Server Express or SQLite as the configuration says. It derives from MarshalByRefObject,
''' so it can be called by reference across an application-domain boundary. Each public
''' operation has a self-contained form, which opens and closes its own connection, and
''' overloads that run on a caller's transaction.
''' </summary>
Public Class CargoTransportEquipmentDC
    Inherits MarshalByRefObject
    Implements ICargoTransportEquipment

#Region "  Class Variable Declarations  "

    ''' <summary>
    ''' Holds the last message looked up for a SQL Server error number. It is overwritten on
    ''' each failure and never cleared on success.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    ''' <summary>
    ''' Receives the messages from the property setters when a value is rejected. Setters report
    ''' through it rather than throwing.
    ''' </summary>
    Private mobjBusErr As New BusinessErrors
    Private mobjVal As Validation

    ''' <summary>
    ''' Backing fields for the record. Together, job number, CR number, user ID and sequence
    ''' number form the key that every single-row statement uses.
    ''' </summary>
    Private mstrJobNumber As String
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mintSequenceNumber As Integer
    Private mstrEquipmentID As String
    Private mstrTypeCode As String
    Private mstrSizeCode As String
    Private mstrSizeTypeCode As String
    ''' <summary>
    ''' Stored as an Integer, so the setter's three-character limit applies to its decimal text,
    ''' not to a unit of weight.
    ''' </summary>
    Private mintEquipmentWeightMeasureNumeric As Integer
    Private mstrTransportEquipmentSealID As String
    Private mbolCompleteIndicator As Boolean
    Private mstrTaskID As String
    ''' <summary>
    ''' Set from the caller's structure but never written. Every insert and update stamps the
    ''' current time instead.
    ''' </summary>
    Private mdteTimeStamp As Date

#End Region

#Region "  Object Property Declarations  "

    Public Property JobNumber() As String Implements ICargoTransportEquipment.JobNumber
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            ' Rejected values never throw out of the setter. The message is added under "Job
            ' Number" and the field keeps its earlier value, so callers must check the
            ' collected errors rather than rely on an exception.
            Try
                ' The key fields reject Nothing and empty strings, unlike the descriptive
                ' fields below, which accept an empty string.
                If Value Is Nothing Then
                    Throw New ArgumentNullException("Job Number")
                End If

                If Value.Length = 0 Then
                    Throw New ZeroLengthException
                End If

                ' Limit of 12 characters: "ABCDEFGHIJKL" is accepted, and a 13-character value
                ' is rejected and not stored.
                If Value.Length > 12 Then
                    Throw New MaximumLengthException(12)
                End If

                mstrJobNumber = Value
            Catch exError As Exception
                mobjBusErr.Add("Job Number", exError.Message)
            End Try
        End Set
    End Property

    Public Property CRNumber() As String Implements ICargoTransportEquipment.CRNumber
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

                ' Limit of 20 characters for the CR number.
                If Value.Length > 20 Then
                    Throw New MaximumLengthException(20)
                End If

                mstrCRNumber = Value
            Catch exError As Exception
                mobjBusErr.Add("CR Number", exError.Message)
            End Try
        End Set
    End Property

    Public Property UserID() As String Implements ICargoTransportEquipment.UserID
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

                ' Limit of 18 characters for the user ID.
                If Value.Length > 18 Then
                    Throw New MaximumLengthException(18)
                End If

                mstrUserID = Value
            Catch exError As Exception
                mobjBusErr.Add("User ID", exError.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The sequence number is the fourth part of the key. Delete, Load and Update need it,
    ''' while the batch methods work on all sequence numbers for a job, CR and user.
    ''' </summary>
    Public Property SequenceNumber() As Integer Implements ICargoTransportEquipment.SequenceNumber
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            Try
                ' An Integer always has a non-empty text form, so for this property only the
                ' length limit above can reject a value.
                If Value.ToString Is Nothing Then
                    Throw New ArgumentNullException("Sequence Number")
                End If

                If Value.ToString.Length = 0 Then
                    Throw New ZeroLengthException
                End If

                ' The limit counts characters in the decimal text, sign included. 99999
                ' passes, 100000 is rejected, -9999 passes with 5 characters, and -10000 is
                ' rejected with 6.
                If Value.ToString.Length > 5 Then
                    Throw New MaximumLengthException(5)
                End If

                mintSequenceNumber = Value
            Catch exError As Exception
                mobjBusErr.Add("Sequence Number", exError.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The descriptive string fields accept an empty string and check only the maximum length.
    ''' </summary>
    Public Property EquipmentID() As String Implements ICargoTransportEquipment.EquipmentID
        Get
            Return mstrEquipmentID
        End Get
        Set(ByVal Value As String)
            Try
                ' A Nothing value makes Value.Length throw NullReferenceException. The catch
                ' reports that message under "Equipment ID" and the field stays as it was. A
                ' 13-character ID is the longest accepted.
                If Value.Length > 13 Then
                    Throw New MaximumLengthException(13)
                End If

                mstrEquipmentID = Value
            Catch exError As Exception
                mobjBusErr.Add("Equipment ID", exError.Message)
            End Try
        End Set
    End Property

    Public Property TypeCode() As String Implements ICargoTransportEquipment.TypeCode
        Get
            Return mstrTypeCode
        End Get
        Set(ByVal Value As String)
            Try
                ' At most 3 characters, for example "45G" passes and "45G1" is rejected.
                ' Nothing is reported the same way as in EquipmentID.
                If Value.Length > 3 Then
                    Throw New MaximumLengthException(3)
                End If

                mstrTypeCode = Value
            Catch exError As Exception
                mobjBusErr.Add("Type Code", exError.Message)
            End Try
        End Set
    End Property

    Public Property SizeCode() As String Implements ICargoTransportEquipment.SizeCode
        Get
            Return mstrSizeCode
        End Get
        Set(ByVal Value As String)
            Try
                ' At most 2 characters. Nothing raises NullReferenceException, which is
                ' reported and leaves the field unchanged.
                If Value.Length > 2 Then
                    Throw New MaximumLengthException(2)
                End If

                mstrSizeCode = Value
            Catch exError As Exception
                mobjBusErr.Add("Size Code", exError.Message)
            End Try
        End Set
    End Property

    Public Property SizeTypeCode() As String Implements ICargoTransportEquipment.SizeTypeCode
        Get
            Return mstrSizeTypeCode
        End Get
        Set(ByVal Value As String)
            Try
                ' At most 5 characters. Nothing is reported rather than stored.
                If Value.Length > 5 Then
                    Throw New MaximumLengthException(5)
                End If

                mstrSizeTypeCode = Value
            Catch exError As Exception
                mobjBusErr.Add("Size Type Code", exError.Message)
            End Try
        End Set
    End Property

    Public Property EquipmentWeightMeasureNumeric() As Integer Implements ICargoTransportEquipment.EquipmentWeightMeasureNumeric
        Get
            Return mintEquipmentWeightMeasureNumeric
        End Get
        Set(ByVal Value As Integer)
            Try
                ' The limit is on the length of the decimal text. Accepted values run from -99
                ' to 999: 999 passes, 1000 is rejected, -99 passes, and -100 is rejected as 4
                ' characters.
                If Value.ToString.Length > 3 Then
                    Throw New MaximumLengthException(3)
                End If

                mintEquipmentWeightMeasureNumeric = Value
            Catch exError As Exception
                mobjBusErr.Add("Equipment Weight Measure Numeric", exError.Message)
            End Try
        End Set
    End Property

    Public Property TransportEquipmentSealID() As String Implements ICargoTransportEquipment.TransportEquipmentSealID
        Get
            Return mstrTransportEquipmentSealID
        End Get
        Set(ByVal Value As String)
            Try
                ' At most 35 characters. A Nothing seal ID is reported as an error rather than
                ' stored.
                If Value.Length > 35 Then
                    Throw New MaximumLengthException(35)
                End If

                mstrTransportEquipmentSealID = Value
            Catch exError As Exception
                mobjBusErr.Add("Transport Equipment Seal ID", exError.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' No validation here. Any Boolean is accepted, and it is stored as 1 or 0.
    ''' </summary>
    Public Property CompleteIndicator() As Boolean Implements ICargoTransportEquipment.CompleteIndicator
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property

    Public Property TaskID() As String Implements ICargoTransportEquipment.TaskID
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            Try
                ' At most 10 characters. Nothing is reported rather than stored.
                If Value.Length > 10 Then
                    Throw New MaximumLengthException(10)
                End If

                mstrTaskID = Value
            Catch exError As Exception
                mobjBusErr.Add("Task ID", exError.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Accepted without checks. The value is not what the database receives, because statements
    ''' write the current time.
    ''' </summary>
    Public Property TimeStamp() As DateTime Implements ICargoTransportEquipment.TimeStamp
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As DateTime)
            mdteTimeStamp = Value
        End Set
    End Property

    ''' <summary>
    ''' The result is whatever Validation.GetBusinessRules builds from this instance, so it
    ''' reflects the current field values, including any left unchanged by rejected assignments.
    ''' </summary>
    Public Function GetBusinessRules() As BusinessErrors Implements ICargoTransportEquipment.GetBusinessRules
        Return Validation.GetBusinessRules(Me)
    End Function

#End Region

#Region "  Object required subroutines and functions for LookUp Functionality  "

    ''' <summary>
    ''' LoadProxy returns a DataSet rather than a structure. On a caught database error or an
    ''' unknown database type, the DataSet comes back with no tables, and callers must check
    ''' Tables.Count before reading Tables(0).
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, _
    ByVal strUserID As String) As DataSet Implements ICargoTransportEquipment.LoadProxy
        Dim strDatabaseTypeName As String = getDatabaseType()
        Dim dstCargoTransportEquipment As New DataSet
        ' The configured type name must match one of these three strings exactly. Select Case
        ' compares case-sensitively under the default Option Compare Binary, so "mysql" falls
        ' through to Case Else.
        Select Case strDatabaseTypeName
            Case "MySQL"
                Dim strMySQLConnectionString As String = getConnString(strDatabaseTypeName, "")
                Dim objMySQLConnection As New MySqlConnection(strMySQLConnectionString)
                Dim cmdMySQL As New MySqlCommand
                Dim daMySQL As New MySqlDataAdapter(cmdMySQL)
                Try
                    objMySQLConnection.Open()
                    With cmdMySQL
                        .Connection = objMySQLConnection
                        ' Every statement on its own connection gets 120 seconds. The
                        ' transaction overloads leave CommandTimeout at the provider default.
                        .CommandTimeout = 120
                        ' LoadProxy reads TTEC_TED_CARGO, not the equipment table, filtered
                        ' only by CR number and user. So the result has the cargo table's
                        ' columns and covers every job for that pair.
                        .CommandText = "SELECT * FROM TTEC_TED_CARGO " & _
                        "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        ' The ?name placeholders are bound by name in MySQL Connector/NET. The
                        ' name added here must match the placeholder in the text exactly, or
                        ' the value is not bound.
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    daMySQL.Fill(dstCargoTransportEquipment)
                    cmdMySQL = Nothing
                    objMySQLConnection.Close()
                Catch exSQLMySQL As MySqlException
                    ' LogNoPrompt is called only when the current Windows user is in the
                    ' built-in Administrators role. LogException runs for every user, so
                    ' non-administrators get that path only.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(exSQLMySQL)
                    End If
                    ' The MySQL error is swallowed after logging. The caller gets whatever the
                    ' DataSet held when the error occurred, which is usually no tables.
                    LogException(exSQLMySQL)
                Catch exError As Exception
                    ' Anything other than a database exception is passed on to the caller
                    ' rather than shown or logged here.
                    Throw exError
                Finally
                    objMySQLConnection.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strSQLExpressConnectionString As String = getConnString(strDatabaseTypeName, "")
                Dim objSQLExpressConnection As New SqlConnection(strSQLExpressConnectionString)
                Dim cmdSQLExpress As New SqlCommand
                Dim daSQLExpress As New SqlDataAdapter(cmdSQLExpress)
                Try
                    objSQLExpressConnection.Open()
                    With cmdSQLExpress
                        .Connection = objSQLExpressConnection
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) lets this read return rows that other connections have
                        ' written but not yet committed. The result can include data that is
                        ' later rolled back.
                        .CommandText = "SELECT * FROM TTEC_TED_CARGO WITH(NOLOCK) " & _
                         "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        ' AddWithValue takes its SQL type from the .NET value, so the strings
                        ' are sent as nvarchar and the sequence number as int.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    daSQLExpress.Fill(dstCargoTransportEquipment)
                    cmdSQLExpress = Nothing
                    objSQLExpressConnection.Close()
                Catch exSQL As SqlException
                    ' mstrErrorMessage is instance state shared by every method on this
                    ' object. It is cleared before each lookup so a message from an earlier
                    ' failure is never shown for this one.
                    mstrErrorMessage = ""
                    ' The SQL Server error number is looked up with the database type name as
                    ' the first key. An empty or blank result falls back to the general text
                    ' below, so the dialog always shows something.
                    mstrErrorMessage = GetXMLMessage(strDatabaseTypeName, exSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' This message box opens from the data layer, on whatever thread
                        ' called the method, and blocks until the user closes it.
                        MessageBox.Show("Cargo Transport Equipment - Database SQL General Error.  Error has been logged.", "Load Cargo Transport Equipment")
                    Else
                        MessageBox.Show("Cargo Transport Equipment - " & mstrErrorMessage, "Load Cargo Transport Equipment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(exSQL)
                    End If
                    LogException(exSQL)
                Catch exError As Exception
                    Throw exError
                Finally
                    objSQLExpressConnection.Close()
                End Try
            Case "SQLite"
                Dim strSQLiteConnectionString As String = getConnString(strDatabaseTypeName, "")
                Dim objSQLiteConnection As New SQLiteConnection(strSQLiteConnectionString)
                Dim cmdSQLite As New SQLiteCommand
                Dim daSQLite As New SQLiteDataAdapter(cmdSQLite)
                Try
                    objSQLiteConnection.Open()
                    With cmdSQLite
                        .Connection = objSQLiteConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_CARGO " & _
                            "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    daSQLite.Fill(dstCargoTransportEquipment)
                    cmdSQLite = Nothing
                    objSQLiteConnection.Close()
                Catch exSQL As SQLiteException
                    ' SQLite errors show the provider's own message text directly, with no
                    ' lookup table.
                    MessageBox.Show("Cargo Transport Equipment - " & exSQL.Message, "Load Cargo Transport Equipment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(exSQL)
                    End If
                    LogException(exSQL)
                Catch exError As Exception
                    Throw exError
                Finally
                    objSQLiteConnection.Close()
                End Try
            ' An unknown database type only shows a message box and returns the empty DataSet.
            ' No exception reaches the caller.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return dstCargoTransportEquipment
    End Function

#End Region

#Region "  Object functions for Data Access  "

#Region "  Delete  "

    ''' <summary>
    ''' Removes the single row with this four-part key. A key that matches nothing deletes
    ''' nothing and raises no error, because the affected-row count is not checked.
    ''' </summary>
    Public Overloads Sub Delete(ByVal strJobNumber As String, _
    ByVal strCRNumber As String, ByVal strUserID As String, _
    ByVal intSequenceNumber As Integer) Implements ICargoTransportEquipment.Delete
        Dim strDatabaseTypeName As String = getDatabaseType()
        Select Case strDatabaseTypeName
            Case "MySQL"
                Dim strMySQLConnectionString As String = getConnString(strDatabaseTypeName, "")
                Dim objMySQLConnection As New MySqlConnection(strMySQLConnectionString)
                Dim cmdMySQL As New MySqlCommand
                Try
                    objMySQLConnection.Open()
                    With cmdMySQL
                        .Connection = objMySQLConnection
                        .CommandTimeout = 120
                        ' The key values are bound as parameters, so quotes or other SQL text
                        ' in them cannot change the statement.
                        .CommandText = "DELETE FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                        "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                        ' The delete is committed as soon as it runs. No transaction is opened
                        ' on this path.
                        .ExecuteNonQuery()
                    End With
                    cmdMySQL = Nothing
                    objMySQLConnection.Close()
                Catch exSQLMySQL As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(exSQLMySQL)
                    End If
                    LogException(exSQLMySQL)
                Catch exError As Exception
                    Throw exError
                Finally
                    objMySQLConnection.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strSQLExpressConnectionString As String = getConnString(strDatabaseTypeName, "")
                Dim objSQLExpressConnection As New SqlConnection(strSQLExpressConnectionString)
                Dim cmdSQLExpress As New SqlCommand
                Try
                    objSQLExpressConnection.Open()
                    With cmdSQLExpress
                        .Connection = objSQLExpressConnection
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                        "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        ' Runs in autocommit mode. There is no way to undo it through this
                        ' class once it returns.
                        .ExecuteNonQuery()
                    End With
                    cmdSQLExpress = Nothing
                    objSQLExpressConnection.Close()
                Catch exSQL As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage(strDatabaseTypeName, exSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' SQL Server failures show a dialog and are logged, but the caller is
                        ' not told. The method returns normally whether or not the row was
                        ' deleted.
                        MessageBox.Show("Cargo Transport Equipment - Database SQL General Error.  Error has been logged.", "Delete Cargo Transport Equipment")
                    Else
                        MessageBox.Show("Cargo Transport Equipment - " & mstrErrorMessage, "Delete Cargo Transport Equipment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(exSQL)
                    End If
                    LogException(exSQL)
                Catch exError As Exception
                    Throw exError
                Finally
                    objSQLExpressConnection.Close()
                End Try
            Case "SQLite"
                Dim strSQLiteConnectionString As String = getConnString(strDatabaseTypeName, "")
                Dim objSQLiteConnection As New SQLiteConnection(strSQLiteConnectionString)
                Dim cmdSQLite As New SQLiteCommand
                Try
                    objSQLiteConnection.Open()
                    With cmdSQLite
                        .Connection = objSQLiteConnection
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                        "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With
                    cmdSQLite = Nothing
                    objSQLiteConnection.Close()
                Catch exSQL As SQLiteException
                    ' SQLite failures are shown and logged but not raised, so the caller
                    ' cannot tell a failed delete from a successful one.
                    MessageBox.Show("Cargo Transport Equipment - " & exSQL.Message, "Delete Cargo Transport Equipment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(exSQL)
                    End If
                    LogException(exSQL)
                Catch exError As Exception
                    Throw exError
                Finally
                    objSQLiteConnection.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Runs on the caller's MySQL transaction and its connection. The caller owns opening,
    ''' committing, rolling back and closing, and nothing here closes the connection.
    ''' </summary>
    <CLSCompliant(False)> Public Overloads Sub Delete(ByVal tr As MySqlTransaction, _
    ByVal strJobNumber As String, ByVal strCRNumber As String, _
    ByVal strUserID As String, ByVal intSequenceNumber As Integer) Implements ICargoTransportEquipment.Delete
        Dim cmdMySQL As New MySqlCommand
        Try
            With cmdMySQL
                ' The connection comes from the transaction, so tr must still be active. After
                ' a commit or rollback its Connection is Nothing and the command cannot run.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            cmdMySQL = Nothing
        Catch exSQL As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                LogNoPrompt(exSQL)
            End If
            LogException(exSQL)
        Catch exError As Exception
            Throw exError
        End Try
    End Sub

    ''' <summary>
    ''' Same rule on SQL Server: the delete is undone if the caller rolls back tr. Errors are
    ''' shown and logged, not passed on, so the caller does not learn it should roll back.
    ''' </summary>
    <CLSCompliant(False)> Public Overloads Sub Delete(ByVal tr As SqlTransaction, _
    ByVal strJobNumber As String, ByVal strCRNumber As String, _
    ByVal strUserID As String, ByVal intSequenceNumber As Integer) Implements ICargoTransportEquipment.Delete
        Dim cmdSQLExpress As New SqlCommand
        Try
            With cmdSQLExpress
                .Connection = tr.Connection
                ' SqlClient requires the command's Transaction to be the connection's pending
                ' transaction. Leaving it out makes ExecuteNonQuery throw.
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            cmdSQLExpress = Nothing
        Catch exSQL As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Cargo Transport Equipment - Database SQL General Error.  Error has been logged.", "Delete Cargo Transport Equipment")
            Else
                MessageBox.Show("Cargo Transport Equipment - " & mstrErrorMessage, "Delete Cargo Transport Equipment")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                LogNoPrompt(exSQL)
            End If
            LogException(exSQL)
        Catch exError As Exception
            Throw exError
        End Try
    End Sub

    ''' <summary>
    ''' SQLite form on the caller's transaction. The row stays deleted only if the caller
    ''' commits.
    ''' </summary>
    <CLSCompliant(False)> Public Overloads Sub Delete(ByVal tr As SQLiteTransaction, _
    ByVal strJobNumber As String, ByVal strCRNumber As String, _
    ByVal strUserID As String, ByVal intSequenceNumber As Integer) Implements ICargoTransportEquipment.Delete
        Dim cmdSQLite As New SQLiteCommand
        Try
            With cmdSQLite
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            cmdSQLite = Nothing
        Catch exSQL As SQLiteException
            MessageBox.Show("Cargo Transport Equipment - " & exSQL.Message, "Delete Cargo Transport Equipment")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                LogNoPrompt(exSQL)
            End If
            LogException(exSQL)
        Catch exError As Exception
            Throw exError
        End Try
    End Sub

#End Region

#Region "  Delete Records  "

    ''' <summary>
    ''' Removes every sequence number for this job, CR and user in one statement. An empty match
    ''' deletes nothing and reports nothing.
    ''' </summary>
    Public Overloads Sub DeleteRecords(ByVal strJobNumber As String, _
    ByVal strCRNumber As String, ByVal strUserID As String) Implements ICargoTransportEquipment.DeleteRecords
        Dim strDatabaseTypeName As String = getDatabaseType()
        Select Case strDatabaseTypeName
            Case "MySQL"
                Dim strMySQLConnectionString As String = getConnString(strDatabaseTypeName, "")
                Dim objMySQLConnection As New MySqlConnection(strMySQLConnectionString)
                Dim cmdMySQL As New MySqlCommand
                Try
                    objMySQLConnection.Open()
                    With cmdMySQL
                        .Connection = objMySQLConnection
                        .CommandTimeout = 120
                        ' Sequence_Number is not in the WHERE clause, so all equipment rows of
                        ' the job go at once.
                        .CommandText = "DELETE FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                            "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    cmdMySQL = Nothing
                    objMySQLConnection.Close()
                Catch exSQLMySQL As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(exSQLMySQL)
                    End If
                    LogException(exSQLMySQL)
                Catch exError As Exception
                    Throw exError
                Finally
                    objMySQLConnection.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strSQLExpressConnectionString As String = getConnString(strDatabaseTypeName, "")
                Dim objSQLExpressConnection As New SqlConnection(strSQLExpressConnectionString)
                Dim cmdSQLExpress As New SqlCommand
                Try
                    objSQLExpressConnection.Open()
                    With cmdSQLExpress
                        .Connection = objSQLExpressConnection
                        .CommandTimeout = 120
                        ' One statement, so on SQL Server the delete is all-or-nothing even
                        ' without an explicit transaction.
                        .CommandText = "DELETE FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                            "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    cmdSQLExpress = Nothing
                    objSQLExpressConnection.Close()
                Catch exSQL As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage(strDatabaseTypeName, exSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Cargo Transport Equipment - Database SQL General Error.  Error has been logged.", "Delete Cargo Transport Equipment")
                    Else
                        MessageBox.Show("Cargo Transport Equipment - " & mstrErrorMessage, "Delete Cargo Transport Equipment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(exSQL)
                    End If
                    LogException(exSQL)
                Catch exError As Exception
                    Throw exError
                Finally
                    objSQLExpressConnection.Close()
                End Try
            Case "SQLite"
                Dim strSQLiteConnectionString As String = getConnString(strDatabaseTypeName, "")
                Dim objSQLiteConnection As New SQLiteConnection(strSQLiteConnectionString)
                Dim cmdSQLite As New SQLiteCommand
                Try
                    objSQLiteConnection.Open()
                    With cmdSQLite
                        .Connection = objSQLiteConnection
                        .CommandTimeout = 120
                        ' A single DELETE, so SQLite removes all matching rows or none.
                        .CommandText = "DELETE FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                            "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    cmdSQLite = Nothing
                    objSQLiteConnection.Close()
                Catch exSQL As SQLiteException
                    MessageBox.Show("Cargo Transport Equipment - " & exSQL.Message, "Delete Cargo Transport Equipment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(exSQL)
                    End If
                    LogException(exSQL)
                Catch exError As Exception
                    Throw exError
                Finally
                    objSQLiteConnection.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Bulk delete on the caller's MySQL transaction. Pairing it with SaveRecords on the same
    ''' tr lets a caller replace a job's rows atomically.
    ''' </summary>
    <CLSCompliant(False)> Public Overloads Sub DeleteRecords(ByVal tr As MySqlTransaction, _
    ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements ICargoTransportEquipment.DeleteRecords
        Dim cmdMySQL As New MySqlCommand
        Try
            With cmdMySQL
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                    "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmdMySQL = Nothing
        Catch exSQL As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                LogNoPrompt(exSQL)
            End If
            LogException(exSQL)
        Catch exError As Exception
            Throw exError
        End Try
    End Sub

    ''' <summary>
    ''' Bulk delete on the caller's SQL Server transaction. Errors are shown and logged but not
    ''' passed on, so the caller must not take a normal return as proof of deletion.
    ''' </summary>
    <CLSCompliant(False)> Public Overloads Sub DeleteRecords(ByVal tr As SqlTransaction, _
    ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements ICargoTransportEquipment.DeleteRecords
        Dim cmdSQLExpress As New SqlCommand
        Try
            With cmdSQLExpress
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                    "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmdSQLExpress = Nothing
        Catch exSQL As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Cargo Transport Equipment - Database SQL General Error.  Error has been logged.", "Delete Cargo Transport Equipment")
            Else
                MessageBox.Show("Cargo Transport Equipment - " & mstrErrorMessage, "Delete Cargo Transport Equipment")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                LogNoPrompt(exSQL)
            End If
            LogException(exSQL)
        Catch exError As Exception
            Throw exError
        End Try
    End Sub

    ''' <summary>
    ''' Bulk delete on the caller's SQLite transaction. It becomes permanent only when the
    ''' caller commits.
    ''' </summary>
    <CLSCompliant(False)> Public Overloads Sub DeleteRecords(ByVal tr As SQLiteTransaction, _
    ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements ICargoTransportEquipment.DeleteRecords
        Dim cmdSQLite As New SQLiteCommand
        Try
            With cmdSQLite
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                    "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmdSQLite = Nothing
        Catch exSQL As SQLiteException
            MessageBox.Show("Cargo Transport Equipment - " & exSQL.Message, "Delete Cargo Transport Equipment")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                LogNoPrompt(exSQL)
            End If
            LogException(exSQL)
        Catch exError As Exception
            Throw exError
        End Try
    End Sub

#End Region

#Region "  Load  "

    ''' <summary>
    ''' Reads one record by its full four-part key into a structure. See the notes after the
    ''' Select for the empty-result and NULL rules.
    ''' </summary>
    Public Overloads Function Load(ByVal strJobNumber As String, _
    ByVal strCRNumber As String, ByVal strUserID As String, _
    ByVal intSequenceNumber As Integer) As structCargoTransportEquipment Implements ICargoTransportEquipment.Load
        Dim strDatabaseTypeName As String = getDatabaseType()
        ' The DataSet is filled inside one branch and read after the Select, so all three
        ' engines share one mapping to the structure.
        Dim dstCargoTransportEquipment As New DataSet
        Dim sCargoTransportEquipment As New structCargoTransportEquipment
        Select Case strDatabaseTypeName
            Case "MySQL"
                Dim strMySQLConnectionString As String = getConnString(strDatabaseTypeName, "")
                Dim objMySQLConnection As New MySqlConnection(strMySQLConnectionString)
                Dim cmdMySQL As New MySqlCommand
                Dim daMySQL As New MySqlDataAdapter(cmdMySQL)
                Try
                    objMySQLConnection.Open()
                    With cmdMySQL
                        .Connection = objMySQLConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                            "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                    End With
                    ' Fill opens no connection of its own here because the connection is
                    ' already open, and it leaves the connection open for the Close below.
                    daMySQL.Fill(dstCargoTransportEquipment)
                    cmdMySQL = Nothing
                    objMySQLConnection.Close()
                Catch exSQLMySQL As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(exSQLMySQL)
                    End If
                    LogException(exSQLMySQL)
                Catch exError As Exception
                    Throw exError
                Finally
                    objMySQLConnection.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strSQLExpressConnectionString As String = getConnString(strDatabaseTypeName, "")
                Dim objSQLExpressConnection As New SqlConnection(strSQLExpressConnectionString)
                Dim cmdSQLExpress As New SqlCommand
                Dim daSQLExpress As New SqlDataAdapter(cmdSQLExpress)
                Try
                    objSQLExpressConnection.Open()
                    With cmdSQLExpress
                        .Connection = objSQLExpressConnection
                        .CommandTimeout = 120
                        ' NOLOCK applies here too. A record being saved by another connection
                        ' may be returned before it is committed, or seen half-updated.
                        .CommandText = "SELECT * FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT WITH(NOLOCK) " & _
                         "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                    End With
                    daSQLExpress.Fill(dstCargoTransportEquipment)
                    cmdSQLExpress = Nothing
                    objSQLExpressConnection.Close()
                Catch exSQL As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage(strDatabaseTypeName, exSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Cargo Transport Equipment - Database SQL General Error.  Error has been logged.", "Load Cargo Transport Equipment")
                    Else
                        MessageBox.Show("Cargo Transport Equipment - " & mstrErrorMessage, "Load Cargo Transport Equipment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(exSQL)
                    End If
                    LogException(exSQL)
                Catch exError As Exception
                    Throw exError
                Finally
                    objSQLExpressConnection.Close()
                End Try
            Case "SQLite"
                Dim strSQLiteConnectionString As String = getConnString(strDatabaseTypeName, "")
                Dim objSQLiteConnection As New SQLiteConnection(strSQLiteConnectionString)
                Dim cmdSQLite As New SQLiteCommand
                Dim daSQLite As New SQLiteDataAdapter(cmdSQLite)
                Try
                    objSQLiteConnection.Open()
                    With cmdSQLite
                        .Connection = objSQLiteConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                            "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                    End With
                    daSQLite.Fill(dstCargoTransportEquipment)
                    cmdSQLite = Nothing
                    objSQLiteConnection.Close()
                Catch exSQL As SQLiteException
                    MessageBox.Show("Cargo Transport Equipment - " & exSQL.Message, "Load Cargo Transport Equipment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(exSQL)
                    End If
                    LogException(exSQL)
                Catch exError As Exception
                    Throw exError
                Finally
                    objSQLiteConnection.Close()
                End Try
            ' The unknown-type path shows a message and leaves the DataSet with no tables.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' When no row matches, the returned structure keeps its default members: Nothing
        ' strings, 0 numbers and False. Callers cannot tell "not found" from a row whose
        ' values are all defaults except by the key members being Nothing.
        If dstCargoTransportEquipment.Tables.Count > 0 AndAlso dstCargoTransportEquipment.Tables(0).Rows.Count > 0 Then
            ' Only the first row is read. The four-part key is expected to match at most one
            ' row, and any extra rows are dropped without notice.
            With dstCargoTransportEquipment.Tables(0).Rows(0)
                ' Convert.ToString turns a NULL column into an empty string, so a loaded
                ' structure never carries Nothing in these members once a row was found.
                sCargoTransportEquipment.JobNumber = Convert.ToString(.Item("Job_Number"))
                sCargoTransportEquipment.CRNumber = Convert.ToString(.Item("CR_Number"))
                sCargoTransportEquipment.UserID = Convert.ToString(.Item("User_ID"))
                ' Convert.ToInt32 throws on DBNull, so Sequence_Number and
                ' Equipment_Weight_Measure_Numeric must never be NULL in the table. The string
                ' columns are safe, because Convert.ToString turns DBNull into an empty
                ' string.
                sCargoTransportEquipment.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                sCargoTransportEquipment.EquipmentID = Convert.ToString(.Item("Equipment_ID"))
                sCargoTransportEquipment.TypeCode = Convert.ToString(.Item("Type_Code"))
                sCargoTransportEquipment.SizeCode = Convert.ToString(.Item("Size_Code"))
                sCargoTransportEquipment.SizeTypeCode = Convert.ToString(.Item("Size_Type_Code"))
                sCargoTransportEquipment.EquipmentWeightMeasureNumeric = Convert.ToInt32(.Item("Equipment_Weight_Measure_Numeric"))
                sCargoTransportEquipment.TransportEquipmentSealID = Convert.ToString(.Item("Transport_Equipment_Seal_ID"))
                ' A NULL Complete_Indicator is treated as not complete. Without this check,
                ' Convert.ToBoolean would receive DBNull and throw.
                If IsDBNull(.Item("Complete_Indicator")) Then
                    sCargoTransportEquipment.CompleteIndicator = False
                Else
                    sCargoTransportEquipment.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                sCargoTransportEquipment.TaskID = Convert.ToString(.Item("Task_ID"))
                ' A NULL Time_Stamp becomes MinDate() instead of throwing from
                ' Convert.ToDateTime. Callers can compare against MinDate() to detect a row
                ' that was never stamped.
                If IsDBNull(.Item("Time_Stamp")) Then
                    sCargoTransportEquipment.TimeStamp = MinDate()
                Else
                    sCargoTransportEquipment.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        dstCargoTransportEquipment = Nothing
        Return sCargoTransportEquipment
    End Function

    ''' <summary>
    ''' Reads on the caller's MySQL transaction, so rows this transaction has written but not
    ''' committed are visible.
    ''' </summary>
    <CLSCompliant(False)> Public Overloads Function Load(ByVal tr As MySqlTransaction, _
    ByVal strJobNumber As String, ByVal strCRNumber As String, _
    ByVal strUserID As String, ByVal intSequenceNumber As Integer) As structCargoTransportEquipment Implements ICargoTransportEquipment.Load
        Dim cmdMySQL As New MySqlCommand
        Dim daMySQL As New MySqlDataAdapter(cmdMySQL)
        Dim dstCargoTransportEquipment As New DataSet
        Dim sCargoTransportEquipment As New structCargoTransportEquipment
        Try
            With cmdMySQL
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                    "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
            End With
            daMySQL.Fill(dstCargoTransportEquipment)
            cmdMySQL = Nothing
        Catch exSQL As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                LogNoPrompt(exSQL)
            End If
            LogException(exSQL)
        Catch exError As Exception
            Throw exError
        End Try
        ' This mapping is the same in all four Load overloads, so a column change has to be
        ' made in each copy.
        If dstCargoTransportEquipment.Tables.Count > 0 AndAlso dstCargoTransportEquipment.Tables(0).Rows.Count > 0 Then
            With dstCargoTransportEquipment.Tables(0).Rows(0)
                sCargoTransportEquipment.JobNumber = Convert.ToString(.Item("Job_Number"))
                sCargoTransportEquipment.CRNumber = Convert.ToString(.Item("CR_Number"))
                sCargoTransportEquipment.UserID = Convert.ToString(.Item("User_ID"))
                sCargoTransportEquipment.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                sCargoTransportEquipment.EquipmentID = Convert.ToString(.Item("Equipment_ID"))
                sCargoTransportEquipment.TypeCode = Convert.ToString(.Item("Type_Code"))
                sCargoTransportEquipment.SizeCode = Convert.ToString(.Item("Size_Code"))
                sCargoTransportEquipment.SizeTypeCode = Convert.ToString(.Item("Size_Type_Code"))
                sCargoTransportEquipment.EquipmentWeightMeasureNumeric = Convert.ToInt32(.Item("Equipment_Weight_Measure_Numeric"))
                sCargoTransportEquipment.TransportEquipmentSealID = Convert.ToString(.Item("Transport_Equipment_Seal_ID"))
                If IsDBNull(.Item("Complete_Indicator")) Then
                    sCargoTransportEquipment.CompleteIndicator = False
                Else
                    sCargoTransportEquipment.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                sCargoTransportEquipment.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    sCargoTransportEquipment.TimeStamp = MinDate()
                Else
                    sCargoTransportEquipment.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        dstCargoTransportEquipment = Nothing
        Return sCargoTransportEquipment
    End Function

    ''' <summary>
    ''' Reads on the caller's SQL Server transaction. Its own uncommitted writes are visible,
    ''' and so, because of NOLOCK, are other sessions' writes.
    ''' </summary>
    <CLSCompliant(False)> Public Overloads Function Load(ByVal tr As SqlTransaction, _
    ByVal strJobNumber As String, ByVal strCRNumber As String, _
    ByVal strUserID As String, ByVal intSequenceNumber As Integer) As structCargoTransportEquipment Implements ICargoTransportEquipment.Load
        Dim cmdSQLExpress As New SqlCommand
        Dim daSQLExpress As New SqlDataAdapter(cmdSQLExpress)
        Dim dstCargoTransportEquipment As New DataSet
        Dim sCargoTransportEquipment As New structCargoTransportEquipment
        Try
            With cmdSQLExpress
                .Connection = tr.Connection
                .Transaction = tr
                ' Even inside the caller's transaction this read uses NOLOCK, so it can also
                ' see other sessions' uncommitted rows, not only this transaction's own
                ' writes.
                .CommandText = "SELECT * FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT WITH(NOLOCK) " & _
                    "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
            End With
            daSQLExpress.Fill(dstCargoTransportEquipment)
            cmdSQLExpress = Nothing
        Catch exSQL As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Cargo Transport Equipment - Database SQL General Error.  Error has been logged.", "Load Cargo Transport Equipment")
            Else
                MessageBox.Show("Cargo Transport Equipment - " & mstrErrorMessage, "Load Cargo Transport Equipment")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                LogNoPrompt(exSQL)
            End If
            LogException(exSQL)
        Catch exError As Exception
            Throw exError
        End Try
        If dstCargoTransportEquipment.Tables.Count > 0 AndAlso dstCargoTransportEquipment.Tables(0).Rows.Count > 0 Then
            With dstCargoTransportEquipment.Tables(0).Rows(0)
                sCargoTransportEquipment.JobNumber = Convert.ToString(.Item("Job_Number"))
                sCargoTransportEquipment.CRNumber = Convert.ToString(.Item("CR_Number"))
                sCargoTransportEquipment.UserID = Convert.ToString(.Item("User_ID"))
                sCargoTransportEquipment.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                sCargoTransportEquipment.EquipmentID = Convert.ToString(.Item("Equipment_ID"))
                sCargoTransportEquipment.TypeCode = Convert.ToString(.Item("Type_Code"))
                sCargoTransportEquipment.SizeCode = Convert.ToString(.Item("Size_Code"))
                sCargoTransportEquipment.SizeTypeCode = Convert.ToString(.Item("Size_Type_Code"))
                sCargoTransportEquipment.EquipmentWeightMeasureNumeric = Convert.ToInt32(.Item("Equipment_Weight_Measure_Numeric"))
                sCargoTransportEquipment.TransportEquipmentSealID = Convert.ToString(.Item("Transport_Equipment_Seal_ID"))
                If IsDBNull(.Item("Complete_Indicator")) Then
                    sCargoTransportEquipment.CompleteIndicator = False
                Else
                    sCargoTransportEquipment.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                sCargoTransportEquipment.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    sCargoTransportEquipment.TimeStamp = MinDate()
                Else
                    sCargoTransportEquipment.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        dstCargoTransportEquipment = Nothing
        Return sCargoTransportEquipment
    End Function

    ''' <summary>
    ''' Reads on the caller's SQLite transaction and sees the changes that transaction has made
    ''' so far.
    ''' </summary>
    <CLSCompliant(False)> Public Overloads Function Load(ByVal tr As SQLiteTransaction, _
    ByVal strJobNumber As String, ByVal strCRNumber As String, _
    ByVal strUserID As String, ByVal intSequenceNumber As Integer) As structCargoTransportEquipment Implements ICargoTransportEquipment.Load
        Dim cmdSQLite As New SQLiteCommand
        Dim daSQLite As New SQLiteDataAdapter(cmdSQLite)
        Dim dstCargoTransportEquipment As New DataSet
        Dim sCargoTransportEquipment As New structCargoTransportEquipment
        Try
            With cmdSQLite
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                    "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
            End With
            daSQLite.Fill(dstCargoTransportEquipment)
            cmdSQLite = Nothing
        Catch exSQL As SQLiteException
            MessageBox.Show("Cargo Transport Equipment - " & exSQL.Message, "Load Cargo Transport Equipment")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                LogNoPrompt(exSQL)
            End If
            LogException(exSQL)
        Catch exError As Exception
            Throw exError
        End Try
        If dstCargoTransportEquipment.Tables.Count > 0 AndAlso dstCargoTransportEquipment.Tables(0).Rows.Count > 0 Then
            With dstCargoTransportEquipment.Tables(0).Rows(0)
                sCargoTransportEquipment.JobNumber = Convert.ToString(.Item("Job_Number"))
                sCargoTransportEquipment.CRNumber = Convert.ToString(.Item("CR_Number"))
                sCargoTransportEquipment.UserID = Convert.ToString(.Item("User_ID"))
                sCargoTransportEquipment.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                sCargoTransportEquipment.EquipmentID = Convert.ToString(.Item("Equipment_ID"))
                sCargoTransportEquipment.TypeCode = Convert.ToString(.Item("Type_Code"))
                sCargoTransportEquipment.SizeCode = Convert.ToString(.Item("Size_Code"))
                sCargoTransportEquipment.SizeTypeCode = Convert.ToString(.Item("Size_Type_Code"))
                sCargoTransportEquipment.EquipmentWeightMeasureNumeric = Convert.ToInt32(.Item("Equipment_Weight_Measure_Numeric"))
                sCargoTransportEquipment.TransportEquipmentSealID = Convert.ToString(.Item("Transport_Equipment_Seal_ID"))
                If IsDBNull(.Item("Complete_Indicator")) Then
                    sCargoTransportEquipment.CompleteIndicator = False
                Else
                    sCargoTransportEquipment.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                sCargoTransportEquipment.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    sCargoTransportEquipment.TimeStamp = MinDate()
                Else
                    sCargoTransportEquipment.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        dstCargoTransportEquipment = Nothing
        Return sCargoTransportEquipment
    End Function

#End Region

#Region "  Load Records  "

    ''' <summary>
    ''' Returns every equipment row for the job, CR and user as a DataSet. An empty match gives
    ''' one table with no rows; a caught error or unknown type gives no tables.
    ''' </summary>
    Public Overloads Function LoadRecords(ByVal strJobNumber As String, _
    ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements ICargoTransportEquipment.LoadRecords
        Dim strDatabaseTypeName As String = getDatabaseType()
        Dim dstCargoTransportEquipment As New DataSet
        Select Case strDatabaseTypeName
            Case "MySQL"
                Dim strMySQLConnectionString As String = getConnString(strDatabaseTypeName, "")
                Dim objMySQLConnection As New MySqlConnection(strMySQLConnectionString)
                Dim cmdMySQL As New MySqlCommand
                Dim daMySQL As New MySqlDataAdapter(cmdMySQL)
                Try
                    objMySQLConnection.Open()
                    With cmdMySQL
                        .Connection = objMySQLConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                            "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    ' The table Fill creates carries the column names and types the batch
                    ' methods later use. Rows edited in it can be passed back to SaveRecords
                    ' or UpdateRecords.
                    daMySQL.Fill(dstCargoTransportEquipment)
                    cmdMySQL = Nothing
                    objMySQLConnection.Close()
                Catch exSQLMySQL As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(exSQLMySQL)
                    End If
                    LogException(exSQLMySQL)
                Catch exError As Exception
                    Throw exError
                Finally
                    objMySQLConnection.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strSQLExpressConnectionString As String = getConnString(strDatabaseTypeName, "")
                Dim objSQLExpressConnection As New SqlConnection(strSQLExpressConnectionString)
                Dim cmdSQLExpress As New SqlCommand
                Dim daSQLExpress As New SqlDataAdapter(cmdSQLExpress)
                Try
                    objSQLExpressConnection.Open()
                    With cmdSQLExpress
                        .Connection = objSQLExpressConnection
                        .CommandTimeout = 120
                        ' The batch read can include uncommitted rows from other connections
                        ' because of NOLOCK.
                        .CommandText = "SELECT * FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT WITH(NOLOCK) " & _
                         "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    daSQLExpress.Fill(dstCargoTransportEquipment)
                    cmdSQLExpress = Nothing
                    objSQLExpressConnection.Close()
                Catch exSQL As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage(strDatabaseTypeName, exSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Cargo Transport Equipment - Database SQL General Error.  Error has been logged.", "Load Cargo Transport Equipment")
                    Else
                        MessageBox.Show("Cargo Transport Equipment - " & mstrErrorMessage, "Load Cargo Transport Equipment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(exSQL)
                    End If
                    LogException(exSQL)
                Catch exError As Exception
                    Throw exError
                Finally
                    objSQLExpressConnection.Close()
                End Try
            Case "SQLite"
                Dim strSQLiteConnectionString As String = getConnString(strDatabaseTypeName, "")
                Dim objSQLiteConnection As New SQLiteConnection(strSQLiteConnectionString)
                Dim cmdSQLite As New SQLiteCommand
                Dim daSQLite As New SQLiteDataAdapter(cmdSQLite)
                Try
                    objSQLiteConnection.Open()
                    With cmdSQLite
                        .Connection = objSQLiteConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                            "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    daSQLite.Fill(dstCargoTransportEquipment)
                    cmdSQLite = Nothing
                    objSQLiteConnection.Close()
                Catch exSQL As SQLiteException
                    MessageBox.Show("Cargo Transport Equipment - " & exSQL.Message, "Load Cargo Transport Equipment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(exSQL)
                    End If
                    LogException(exSQL)
                Catch exError As Exception
                    Throw exError
                Finally
                    objSQLiteConnection.Close()
                End Try
            Case Else
                ' Callers get a DataSet with no tables here, not an empty table.
                MessageBox.Show("Please check configuration.")
        End Select
        Return dstCargoTransportEquipment
    End Function

    ''' <summary>
    ''' Fills from the caller's MySQL transaction. The returned DataSet is not tied to tr and
    ''' can be used after it ends.
    ''' </summary>
    <CLSCompliant(False)> Public Overloads Function LoadRecords(ByVal tr As MySqlTransaction, _
    ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements ICargoTransportEquipment.LoadRecords
        Dim cmdMySQL As New MySqlCommand
        Dim daMySQL As New MySqlDataAdapter(cmdMySQL)
        Dim dstCargoTransportEquipment As New DataSet
        Try
            With cmdMySQL
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                    "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
            End With
            daMySQL.Fill(dstCargoTransportEquipment)
            cmdMySQL = Nothing
        Catch exSQL As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                LogNoPrompt(exSQL)
            End If
            LogException(exSQL)
        Catch exError As Exception
            Throw exError
        End Try
        Return dstCargoTransportEquipment
    End Function

    ''' <summary>
    ''' Fills from the caller's SQL Server transaction, with NOLOCK on the read.
    ''' </summary>
    <CLSCompliant(False)> Public Overloads Function LoadRecords(ByVal tr As SqlTransaction, _
    ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements ICargoTransportEquipment.LoadRecords
        Dim cmdSQLExpress As New SqlCommand
        Dim daSQLExpress As New SqlDataAdapter(cmdSQLExpress)
        Dim dstCargoTransportEquipment As New DataSet
        Try
            With cmdSQLExpress
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT WITH(NOLOCK) " & _
                    "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            daSQLExpress.Fill(dstCargoTransportEquipment)
            cmdSQLExpress = Nothing
        Catch exSQL As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Cargo Transport Equipment - Database SQL General Error.  Error has been logged.", "Load Cargo Transport Equipment")
            Else
                MessageBox.Show("Cargo Transport Equipment - " & mstrErrorMessage, "Load Cargo Transport Equipment")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                LogNoPrompt(exSQL)
            End If
            LogException(exSQL)
        Catch exError As Exception
            Throw exError
        End Try
        Return dstCargoTransportEquipment
    End Function

    ''' <summary>
    ''' Fills from the caller's SQLite transaction. Rows inserted earlier under it are included.
    ''' </summary>
    <CLSCompliant(False)> Public Overloads Function LoadRecords(ByVal tr As SQLiteTransaction, _
    ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements ICargoTransportEquipment.LoadRecords
        Dim cmdSQLite As New SQLiteCommand
        Dim daSQLite As New SQLiteDataAdapter(cmdSQLite)
        Dim dstCargoTransportEquipment As New DataSet
        Try
            With cmdSQLite
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                    "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            daSQLite.Fill(dstCargoTransportEquipment)
            cmdSQLite = Nothing
        Catch exSQL As SQLiteException
            MessageBox.Show("Cargo Transport Equipment - " & exSQL.Message, "Load Cargo Transport Equipment")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                LogNoPrompt(exSQL)
            End If
            LogException(exSQL)
        Catch exError As Exception
            Throw exError
        End Try
        Return dstCargoTransportEquipment
    End Function

#End Region

#Region "  Save  "

    ''' <summary>
    ''' Save always inserts and never updates. Saving a key that already exists depends on the
    ''' table's constraints; on SQL Server and SQLite a constraint error is shown and logged,
    ''' not raised.
    ''' </summary>
    Public Overloads Sub Save(ByVal sCargoTransportEquipment As structCargoTransportEquipment) Implements ICargoTransportEquipment.Save
        ' The database type is read before the fields are assigned, but both happen on every
        ' call. So a change to the configured type takes effect on the next save.
        Dim strDatabaseTypeName As String = getDatabaseType()
        ' Each assignment goes through the property setter. A value that fails its length
        ' check is reported to mobjBusErr and leaves the field as it was before. The insert
        ' below still runs with that earlier value, which after construction is Nothing or 0.
        JobNumber = sCargoTransportEquipment.JobNumber
        CRNumber = sCargoTransportEquipment.CRNumber
        UserID = sCargoTransportEquipment.UserID
        SequenceNumber = sCargoTransportEquipment.SequenceNumber
        EquipmentID = sCargoTransportEquipment.EquipmentID
        TypeCode = sCargoTransportEquipment.TypeCode
        SizeCode = sCargoTransportEquipment.SizeCode
        SizeTypeCode = sCargoTransportEquipment.SizeTypeCode
        EquipmentWeightMeasureNumeric = sCargoTransportEquipment.EquipmentWeightMeasureNumeric
        TransportEquipmentSealID = sCargoTransportEquipment.TransportEquipmentSealID
        CompleteIndicator = sCargoTransportEquipment.CompleteIndicator
        TaskID = sCargoTransportEquipment.TaskID
        ' TimeStamp is copied for completeness only. The insert below stamps the current time
        ' instead.
        TimeStamp = sCargoTransportEquipment.TimeStamp
        Select Case strDatabaseTypeName
            Case "MySQL"
                Dim strMySQLConnectionString As String = getConnString(strDatabaseTypeName, "")
                Dim objMySQLConnection As New MySqlConnection(strMySQLConnectionString)
                Dim cmdMySQL As New MySqlCommand
                Try
                    objMySQLConnection.Open()
                    With cmdMySQL
                        .Connection = objMySQLConnection
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_TED_CARGO_TRANSPORT_EQUIPMENT ( " & _
                        "Job_Number, " & _
                        "CR_Number, " & _
                        "User_ID, " & _
                        "Sequence_Number, " & _
                        "Equipment_ID, " & _
                        "Type_Code, " & _
                        "Size_Code, " & _
                        "Size_Type_Code, " & _
                        "Equipment_Weight_Measure_Numeric, " & _
                        "Transport_Equipment_Seal_ID, " & _
                        "Complete_Indicator, " & _
                        "Task_ID, " & _
                        "Time_Stamp) " & _
                        "VALUES ( " & _
                        "?Job_Number, " & _
                        "?CR_Number, " & _
                        "?User_ID, " & _
                        "?Sequence_Number, " & _
                        "?Equipment_ID, " & _
                        "?Type_Code, " & _
                        "?Size_Code, " & _
                        "?Size_Type_Code, " & _
                        "?Equipment_Weight_Measure_Numeric, " & _
                        "?Transport_Equipment_Seal_ID, " & _
                        "?Complete_Indicator, " & _
                        "?Task_ID, " & _
                        "?Time_Stamp)"
                        ' Values are read back from the properties, not the structure. A
                        ' rejected assignment above means the earlier field value is written
                        ' here.
                        .Parameters.Add("?Job_Number", JobNumber)
                        .Parameters.Add("?CR_Number", CRNumber)
                        .Parameters.Add("?User_ID", UserID)
                        .Parameters.Add("?Sequence_Number", SequenceNumber)
                        .Parameters.Add("?Equipment_ID", EquipmentID)
                        .Parameters.Add("?Type_Code", TypeCode)
                        .Parameters.Add("?Size_Code", SizeCode)
                        .Parameters.Add("?Size_Type_Code", SizeTypeCode)
                        .Parameters.Add("?Equipment_Weight_Measure_Numeric", EquipmentWeightMeasureNumeric)
                        .Parameters.Add("?Transport_Equipment_Seal_ID", TransportEquipmentSealID)
                        ' The flag is written as the integer 1 or 0 rather than a Boolean, so
                        ' the same value works on all three engines. Load reads it back with
                        ' Convert.ToBoolean, which gives True for any non-zero number.
                        If CompleteIndicator = True Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)
                        ' The inserted Time_Stamp is the local time of this call, not the
                        ' TimeStamp field of the structure. Two rows saved in one batch can
                        ' differ by the time between their calls.
                        .Parameters.Add("?Time_Stamp", System.DateTime.Now)
                        ' The row is committed on return. No transaction surrounds the single
                        ' insert.
                        .ExecuteNonQuery()
                    End With
                    cmdMySQL = Nothing
                    objMySQLConnection.Close()
                Catch exSQLMySQL As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(exSQLMySQL)
                    End If
                    LogException(exSQLMySQL)
                Catch exError As Exception
                    Throw exError
                Finally
                    objMySQLConnection.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strSQLExpressConnectionString As String = getConnString(strDatabaseTypeName, "")
                Dim objSQLExpressConnection As New SqlConnection(strSQLExpressConnectionString)
                Dim cmdSQLExpress As New SqlCommand
                Try
                    objSQLExpressConnection.Open()
                    With cmdSQLExpress
                        .Connection = objSQLExpressConnection
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_TED_CARGO_TRANSPORT_EQUIPMENT ( " & _
                        "Job_Number, " & _
                        "CR_Number, " & _
                        "User_ID, " & _
                        "Sequence_Number, " & _
                        "Equipment_ID, " & _
                        "Type_Code, " & _
                        "Size_Code, " & _
                        "Size_Type_Code, " & _
                        "Equipment_Weight_Measure_Numeric, " & _
                        "Transport_Equipment_Seal_ID, " & _
                        "Complete_Indicator, " & _
                        "Task_ID, " & _
                        "Time_Stamp) " & _
                        "VALUES ( " & _
                        "@Job_Number, " & _
                        "@CR_Number, " & _
                        "@User_ID, " & _
                        "@Sequence_Number, " & _
                        "@Equipment_ID, " & _
                        "@Type_Code, " & _
                        "@Size_Code, " & _
                        "@Size_Type_Code, " & _
                        "@Equipment_Weight_Measure_Numeric, " & _
                        "@Transport_Equipment_Seal_ID, " & _
                        "@Complete_Indicator, " & _
                        "@Task_ID, " & _
                        "@Time_Stamp)"
                        ' Same column order and binding as the MySQL branch, with @
                        ' placeholders.
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@Equipment_ID", EquipmentID)
                        .Parameters.AddWithValue("@Type_Code", TypeCode)
                        .Parameters.AddWithValue("@Size_Code", SizeCode)
                        .Parameters.AddWithValue("@Size_Type_Code", SizeTypeCode)
                        .Parameters.AddWithValue("@Equipment_Weight_Measure_Numeric", EquipmentWeightMeasureNumeric)
                        .Parameters.AddWithValue("@Transport_Equipment_Seal_ID", TransportEquipmentSealID)
                        ' Written as 1 or 0 so a bit column on SQL Server receives a numeric
                        ' flag.
                        If CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", System.DateTime.Now)
                        .ExecuteNonQuery()
                    End With
                    cmdSQLExpress = Nothing
                    objSQLExpressConnection.Close()
                Catch exSQL As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage(strDatabaseTypeName, exSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' The dialog title tells the user which operation failed. The text
                        ' comes from the lookup by error number when one exists.
                        MessageBox.Show("Cargo Transport Equipment - Database SQL General Error.  Error has been logged.", "Save Cargo Transport Equipment")
                    Else
                        MessageBox.Show("Cargo Transport Equipment - " & mstrErrorMessage, "Save Cargo Transport Equipment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(exSQL)
                    End If
                    LogException(exSQL)
                Catch exError As Exception
                    Throw exError
                Finally
                    objSQLExpressConnection.Close()
                End Try
            Case "SQLite"
                Dim strSQLiteConnectionString As String = getConnString(strDatabaseTypeName, "")
                Dim objSQLiteConnection As New SQLiteConnection(strSQLiteConnectionString)
                Dim cmdSQLite As New SQLiteCommand
                Try
                    objSQLiteConnection.Open()
                    With cmdSQLite
                        .Connection = objSQLiteConnection
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_TED_CARGO_TRANSPORT_EQUIPMENT ( " & _
                        "Job_Number, " & _
                        "CR_Number, " & _
                        "User_ID, " & _
                        "Sequence_Number, " & _
                        "Equipment_ID, " & _
                        "Type_Code, " & _
                        "Size_Code, " & _
                        "Size_Type_Code, " & _
                        "Equipment_Weight_Measure_Numeric, " & _
                        "Transport_Equipment_Seal_ID, " & _
                        "Complete_Indicator, " & _
                        "Task_ID, " & _
                        "Time_Stamp) " & _
                        "VALUES ( " & _
                        "@Job_Number, " & _
                        "@CR_Number, " & _
                        "@User_ID, " & _
                        "@Sequence_Number, " & _
                        "@Equipment_ID, " & _
                        "@Type_Code, " & _
                        "@Size_Code, " & _
                        "@Size_Type_Code, " & _
                        "@Equipment_Weight_Measure_Numeric, " & _
                        "@Transport_Equipment_Seal_ID, " & _
                        "@Complete_Indicator, " & _
                        "@Task_ID, " & _
                        "@Time_Stamp)"
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@Equipment_ID", EquipmentID)
                        .Parameters.AddWithValue("@Type_Code", TypeCode)
                        .Parameters.AddWithValue("@Size_Code", SizeCode)
                        .Parameters.AddWithValue("@Size_Type_Code", SizeTypeCode)
                        .Parameters.AddWithValue("@Equipment_Weight_Measure_Numeric", EquipmentWeightMeasureNumeric)
                        .Parameters.AddWithValue("@Transport_Equipment_Seal_ID", TransportEquipmentSealID)
                        ' SQLite has no Boolean type, so the flag is stored as 1 or 0.
                        If CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", System.DateTime.Now)
                        .ExecuteNonQuery()
                    End With
                    cmdSQLite = Nothing
                    objSQLiteConnection.Close()
                Catch exSQL As SQLiteException
                    MessageBox.Show("Cargo Transport Equipment - " & exSQL.Message, "Save Cargo Transport Equipment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(exSQL)
                    End If
                    LogException(exSQL)
                Catch exError As Exception
                    Throw exError
                Finally
                    objSQLiteConnection.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Inserts on the caller's MySQL transaction. The row exists for other connections only
    ''' after the caller commits.
    ''' </summary>
    <CLSCompliant(False)> Public Overloads Sub Save(ByVal tr As MySqlTransaction, _
    ByVal sCargoTransportEquipment As structCargoTransportEquipment) Implements ICargoTransportEquipment.Save
        Dim cmdMySQL As New MySqlCommand
        JobNumber = sCargoTransportEquipment.JobNumber
        CRNumber = sCargoTransportEquipment.CRNumber
        UserID = sCargoTransportEquipment.UserID
        SequenceNumber = sCargoTransportEquipment.SequenceNumber
        EquipmentID = sCargoTransportEquipment.EquipmentID
        TypeCode = sCargoTransportEquipment.TypeCode
        SizeCode = sCargoTransportEquipment.SizeCode
        SizeTypeCode = sCargoTransportEquipment.SizeTypeCode
        EquipmentWeightMeasureNumeric = sCargoTransportEquipment.EquipmentWeightMeasureNumeric
        TransportEquipmentSealID = sCargoTransportEquipment.TransportEquipmentSealID
        CompleteIndicator = sCargoTransportEquipment.CompleteIndicator
        TaskID = sCargoTransportEquipment.TaskID
        TimeStamp = sCargoTransportEquipment.TimeStamp
        Try
            With cmdMySQL
                ' The caller's connection must be open and tr still active, or the insert
                ' fails before reaching the database.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_CARGO_TRANSPORT_EQUIPMENT ( " & _
                    "Job_Number, " & _
                    "CR_Number, " & _
                    "User_ID, " & _
                    "Sequence_Number, " & _
                    "Equipment_ID, " & _
                    "Type_Code, " & _
                    "Size_Code, " & _
                    "Size_Type_Code, " & _
                    "Equipment_Weight_Measure_Numeric, " & _
                    "Transport_Equipment_Seal_ID, " & _
                    "Complete_Indicator, " & _
                    "Task_ID, " & _
                    "Time_Stamp) " & _
                    "VALUES ( " & _
                    "?Job_Number, " & _
                    "?CR_Number, " & _
                    "?User_ID, " & _
                    "?Sequence_Number, " & _
                    "?Equipment_ID, " & _
                    "?Type_Code, " & _
                    "?Size_Code, " & _
                    "?Size_Type_Code, " & _
                    "?Equipment_Weight_Measure_Numeric, " & _
                    "?Transport_Equipment_Seal_ID, " & _
                    "?Complete_Indicator, " & _
                    "?Task_ID, " & _
                    "?Time_Stamp)"
                .Parameters.Add("?Job_Number", JobNumber)
                .Parameters.Add("?CR_Number", CRNumber)
                .Parameters.Add("?User_ID", UserID)
                .Parameters.Add("?Sequence_Number", SequenceNumber)
                .Parameters.Add("?Equipment_ID", EquipmentID)
                .Parameters.Add("?Type_Code", TypeCode)
                .Parameters.Add("?Size_Code", SizeCode)
                .Parameters.Add("?Size_Type_Code", SizeTypeCode)
                .Parameters.Add("?Equipment_Weight_Measure_Numeric", EquipmentWeightMeasureNumeric)
                .Parameters.Add("?Transport_Equipment_Seal_ID", TransportEquipmentSealID)
                If CompleteIndicator = True Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                .Parameters.Add("?Time_Stamp", System.DateTime.Now)
                .ExecuteNonQuery()
            End With
            cmdMySQL = Nothing
        Catch exSQL As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                LogNoPrompt(exSQL)
            End If
            LogException(exSQL)
            Throw
        Catch exError As Exception
            Throw exError
        End Try
    End Sub

    ''' <summary>
    ''' Inserts on the caller's SQL Server transaction. A failure is logged and passed on, so
    ''' the caller shows it and rolls its transaction back.
    ''' </summary>
    <CLSCompliant(False)> Public Overloads Sub Save(ByVal tr As SqlTransaction, _
    ByVal sCargoTransportEquipment As structCargoTransportEquipment) Implements ICargoTransportEquipment.Save
        Dim cmdSQLExpress As New SqlCommand
        JobNumber = sCargoTransportEquipment.JobNumber
        CRNumber = sCargoTransportEquipment.CRNumber
        UserID = sCargoTransportEquipment.UserID
        SequenceNumber = sCargoTransportEquipment.SequenceNumber
        EquipmentID = sCargoTransportEquipment.EquipmentID
        TypeCode = sCargoTransportEquipment.TypeCode
        SizeCode = sCargoTransportEquipment.SizeCode
        SizeTypeCode = sCargoTransportEquipment.SizeTypeCode
        EquipmentWeightMeasureNumeric = sCargoTransportEquipment.EquipmentWeightMeasureNumeric
        TransportEquipmentSealID = sCargoTransportEquipment.TransportEquipmentSealID
        CompleteIndicator = sCargoTransportEquipment.CompleteIndicator
        TaskID = sCargoTransportEquipment.TaskID
        TimeStamp = sCargoTransportEquipment.TimeStamp
        Try
            With cmdSQLExpress
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_CARGO_TRANSPORT_EQUIPMENT ( " & _
                    "Job_Number, " & _
                    "CR_Number, " & _
                    "User_ID, " & _
                    "Sequence_Number, " & _
                    "Equipment_ID, " & _
                    "Type_Code, " & _
                    "Size_Code, " & _
                    "Size_Type_Code, " & _
                    "Equipment_Weight_Measure_Numeric, " & _
                    "Transport_Equipment_Seal_ID, " & _
                    "Complete_Indicator, " & _
                    "Task_ID, " & _
                    "Time_Stamp) " & _
                    "VALUES ( " & _
                    "@Job_Number, " & _
                    "@CR_Number, " & _
                    "@User_ID, " & _
                    "@Sequence_Number, " & _
                    "@Equipment_ID, " & _
                    "@Type_Code, " & _
                    "@Size_Code, " & _
                    "@Size_Type_Code, " & _
                    "@Equipment_Weight_Measure_Numeric, " & _
                    "@Transport_Equipment_Seal_ID, " & _
                    "@Complete_Indicator, " & _
                    "@Task_ID, " & _
                    "@Time_Stamp)"
                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@Equipment_ID", EquipmentID)
                .Parameters.AddWithValue("@Type_Code", TypeCode)
                .Parameters.AddWithValue("@Size_Code", SizeCode)
                .Parameters.AddWithValue("@Size_Type_Code", SizeTypeCode)
                .Parameters.AddWithValue("@Equipment_Weight_Measure_Numeric", EquipmentWeightMeasureNumeric)
                .Parameters.AddWithValue("@Transport_Equipment_Seal_ID", TransportEquipmentSealID)
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", System.DateTime.Now)
                .ExecuteNonQuery()
            End With
            cmdSQLExpress = Nothing
        Catch exSQL As SqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                LogNoPrompt(exSQL)
            End If
            LogException(exSQL)
            Throw
        Catch exError As Exception
            Throw exError
        End Try
    End Sub

    ''' <summary>
    ''' Inserts on the caller's SQLite transaction. Errors are logged and passed on, so the
    ''' caller shows them and rolls back instead of committing without the row.
    ''' </summary>
    <CLSCompliant(False)> Public Overloads Sub Save(ByVal tr As SQLiteTransaction, _
    ByVal sCargoTransportEquipment As structCargoTransportEquipment) Implements ICargoTransportEquipment.Save
        Dim cmdSQLite As New SQLiteCommand
        JobNumber = sCargoTransportEquipment.JobNumber
        CRNumber = sCargoTransportEquipment.CRNumber
        UserID = sCargoTransportEquipment.UserID
        SequenceNumber = sCargoTransportEquipment.SequenceNumber
        EquipmentID = sCargoTransportEquipment.EquipmentID
        TypeCode = sCargoTransportEquipment.TypeCode
        SizeCode = sCargoTransportEquipment.SizeCode
        SizeTypeCode = sCargoTransportEquipment.SizeTypeCode
        EquipmentWeightMeasureNumeric = sCargoTransportEquipment.EquipmentWeightMeasureNumeric
        TransportEquipmentSealID = sCargoTransportEquipment.TransportEquipmentSealID
        CompleteIndicator = sCargoTransportEquipment.CompleteIndicator
        TaskID = sCargoTransportEquipment.TaskID
        TimeStamp = sCargoTransportEquipment.TimeStamp
        Try
            With cmdSQLite
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_CARGO_TRANSPORT_EQUIPMENT ( " & _
                    "Job_Number, " & _
                    "CR_Number, " & _
                    "User_ID, " & _
                    "Sequence_Number, " & _
                    "Equipment_ID, " & _
                    "Type_Code, " & _
                    "Size_Code, " & _
                    "Size_Type_Code, " & _
                    "Equipment_Weight_Measure_Numeric, " & _
                    "Transport_Equipment_Seal_ID, " & _
                    "Complete_Indicator, " & _
                    "Task_ID, " & _
                    "Time_Stamp) " & _
                    "VALUES ( " & _
                    "@Job_Number, " & _
                    "@CR_Number, " & _
                    "@User_ID, " & _
                    "@Sequence_Number, " & _
                    "@Equipment_ID, " & _
                    "@Type_Code, " & _
                    "@Size_Code, " & _
                    "@Size_Type_Code, " & _
                    "@Equipment_Weight_Measure_Numeric, " & _
                    "@Transport_Equipment_Seal_ID, " & _
                    "@Complete_Indicator, " & _
                    "@Task_ID, " & _
                    "@Time_Stamp)"
                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@Equipment_ID", EquipmentID)
                .Parameters.AddWithValue("@Type_Code", TypeCode)
                .Parameters.AddWithValue("@Size_Code", SizeCode)
                .Parameters.AddWithValue("@Size_Type_Code", SizeTypeCode)
                .Parameters.AddWithValue("@Equipment_Weight_Measure_Numeric", EquipmentWeightMeasureNumeric)
                .Parameters.AddWithValue("@Transport_Equipment_Seal_ID", TransportEquipmentSealID)
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", System.DateTime.Now)
                .ExecuteNonQuery()
            End With
            cmdSQLite = Nothing
        Catch exSQL As SQLiteException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                LogNoPrompt(exSQL)
            End If
            LogException(exSQL)
            Throw
        Catch exError As Exception
            Throw exError
        End Try
    End Sub

#End Region

#Region "  Save Records  "

    ''' <summary>
    ''' Batch insert of the DataSet's Added rows, all in one transaction. The ByRef key
    ''' arguments are only read, for the builder's SELECT.
    ''' </summary>
    Public Overloads Function SaveRecords(ByVal dsCargoTransportEquipment As DataSet, _
    ByRef strJobNumber As String, ByRef strCRNumber As String, _
    ByRef strUserID As String, ByRef strErrorMessage As String) _
    As Boolean Implements ICargoTransportEquipment.SaveRecords
        Dim strDatabaseTypeName As String = getDatabaseType()
        Dim intNumRows As Integer = 0
        Select Case strDatabaseTypeName
            Case "MySQL"
                Dim strMySQLConnectionString As String = getConnString(strDatabaseTypeName, "")
                Dim cmdMySQL As New MySqlCommand
                Dim objMySQLConnection As New MySqlConnection(strMySQLConnectionString)
                Dim trMySQLTransaction As MySqlTransaction = Nothing
                Dim daMySQL As MySqlDataAdapter
                Dim cbMySQL As MySqlCommandBuilder
                ' The error text is cleared first, so an empty string after the call means no
                ' error was caught.
                strErrorMessage = ""
                ' GetChanges returns a separate copy that holds only the pending rows, or
                ' Nothing when there are none. Rows are updated in that copy, not in the
                ' caller's DataSet. So the caller's rows keep their Added state after a
                ' successful save, and a second call with the same DataSet sends the same rows
                ' again.
                dsCargoTransportEquipment = dsCargoTransportEquipment.GetChanges
                If Not dsCargoTransportEquipment Is Nothing Then
                    Try
                        objMySQLConnection.Open()
                        With cmdMySQL
                            .Connection = objMySQLConnection
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                            "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                            .Parameters.Add("?Job_Number", strJobNumber)
                            .Parameters.Add("?CR_Number", strCRNumber)
                            .Parameters.Add("?User_ID", strUserID)
                        End With
                        daMySQL = New MySqlDataAdapter(cmdMySQL)
                        ' The builder creates the INSERT from the columns this SELECT returns.
                        ' The WHERE values here do not limit which rows Update writes; every
                        ' selected row in the copy is written whatever its key. If a column is
                        ' renamed or dropped in the SELECT, the generated insert changes with
                        ' it.
                        cbMySQL = New MySqlCommandBuilder(daMySQL)
                        ' The transaction starts only after the connection is open and the
                        ' adapter is built, so a failure while opening leaves nothing to roll
                        ' back.
                        trMySQLTransaction = objMySQLConnection.BeginTransaction
                        ' The transaction must be set on the select command before Update
                        ' runs. The builder's generated commands take their connection and
                        ' transaction from it. Without this, SqlClient refuses to run a
                        ' command on a connection that has a pending local transaction.
                        cmdMySQL.Transaction = trMySQLTransaction
                        ' Only rows whose state is Added are sent, so SaveRecords inserts and
                        ' nothing else. Modified or deleted rows in the same DataSet are
                        ' skipped. The command builder turns each Added row into one INSERT
                        ' inside the open transaction, and Update returns how many rows the
                        ' database reported as affected.
                        intNumRows += daMySQL.Update(dsCargoTransportEquipment.Tables(0).Select("", "", DataViewRowState.Added))
                        ' A row error on the copy rolls back the whole batch, not just the
                        ' failing row. intNumRows is then forced to 0, so the method reports
                        ' False even when some inserts had already succeeded.
                        If dsCargoTransportEquipment.HasErrors = False Then
                            trMySQLTransaction.Commit()
                        Else
                            trMySQLTransaction.Rollback()
                            intNumRows = 0
                        End If
                    Catch exSQLMySQL As MySqlException
                        intNumRows = 0
                        trMySQLTransaction.Rollback()
                        strErrorMessage = exSQLMySQL.Message
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            LogNoPrompt(exSQLMySQL)
                        End If
                        LogException(exSQLMySQL)
                    Catch exError As Exception
                        intNumRows = 0
                        trMySQLTransaction.Rollback()
                        strErrorMessage = exError.Message
                    Finally
                        ' The connection is closed in Finally on this path, after both commit
                        ' and rollback.
                        objMySQLConnection.Close()
                    End Try
                Else
                    ' The message is the only sign that there was nothing to do. The method
                    ' returns False without opening a connection.
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case "SQLEXPRESS"
                Dim strSQLConnectionString As String = getConnString(strDatabaseTypeName, "")
                Dim cmdSQLExpress As New SqlCommand
                Dim objSQLExpressConnection As New SqlConnection(strSQLConnectionString)
                Dim trSQLExpressTransaction As SqlTransaction = Nothing
                Dim daSQLExpress As SqlDataAdapter
                Dim cbSQLExpress As SqlCommandBuilder
                strErrorMessage = ""
                dsCargoTransportEquipment = dsCargoTransportEquipment.GetChanges
                If Not dsCargoTransportEquipment Is Nothing Then
                    Try
                        objSQLExpressConnection.Open()
                        With cmdSQLExpress
                            .Connection = objSQLExpressConnection
                            .CommandTimeout = 120
                            ' Unlike the Load queries, this SELECT has no NOLOCK hint, because
                            ' the same command is the base for the builder's INSERT
                            ' statements.
                            .CommandText = "SELECT * FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                            "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End With
                        daSQLExpress = New SqlDataAdapter(cmdSQLExpress)
                        cbSQLExpress = New SqlCommandBuilder(daSQLExpress)
                        trSQLExpressTransaction = objSQLExpressConnection.BeginTransaction
                        cmdSQLExpress.Transaction = trSQLExpressTransaction
                        ' Only Added rows are sent. The transaction is attached to the select
                        ' command so the generated INSERTs join it.
                        intNumRows += daSQLExpress.Update(dsCargoTransportEquipment.Tables(0).Select("", "", DataViewRowState.Added))
                        If dsCargoTransportEquipment.HasErrors = False Then
                            trSQLExpressTransaction.Commit()
                        Else
                            trSQLExpressTransaction.Rollback()
                            intNumRows = 0
                        End If
                    Catch exSQL As SqlException
                        mstrErrorMessage = ""
                        mstrErrorMessage = GetXMLMessage(strDatabaseTypeName, exSQL.Number.ToString)
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            MessageBox.Show("Cargo Transport Equipment - Database SQL General Error.  Error has been logged.", "Save Cargo Transport Equipment")
                        Else
                            MessageBox.Show("Cargo Transport Equipment - " & mstrErrorMessage, "Save Cargo Transport Equipment")
                        End If
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            LogNoPrompt(exSQL)
                        End If
                        LogException(exSQL)
                        ' SQL Server errors are shown to the user and also returned through
                        ' strErrorMessage with the provider's own message.
                        intNumRows = 0
                        trSQLExpressTransaction.Rollback()
                        strErrorMessage = exSQL.Message
                    Catch exError As Exception
                        intNumRows = 0
                        trSQLExpressTransaction.Rollback()
                        strErrorMessage = exError.Message
                    Finally
                        objSQLExpressConnection.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case "SQLite"
                Dim strSQLiteConnectionString As String = getConnString(strDatabaseTypeName, "")
                Dim cmdSQLite As New SQLiteCommand
                Dim objSQLiteConnection As New SQLiteConnection(strSQLiteConnectionString)
                Dim trSQLiteTransaction As SQLiteTransaction = Nothing
                Dim daSQLite As SQLiteDataAdapter
                Dim cbSQLite As SQLiteCommandBuilder
                strErrorMessage = ""
                dsCargoTransportEquipment = dsCargoTransportEquipment.GetChanges
                If Not dsCargoTransportEquipment Is Nothing Then
                    Try
                        objSQLiteConnection.Open()
                        With cmdSQLite
                            .Connection = objSQLiteConnection
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                            "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End With
                        daSQLite = New SQLiteDataAdapter(cmdSQLite)
                        cbSQLite = New SQLiteCommandBuilder(daSQLite)
                        trSQLiteTransaction = objSQLiteConnection.BeginTransaction
                        cmdSQLite.Transaction = trSQLiteTransaction
                        ' SQLite writes every insert in this batch under one transaction,
                        ' which also makes a large batch much faster than one commit per row.
                        intNumRows += daSQLite.Update(dsCargoTransportEquipment.Tables(0).Select("", "", DataViewRowState.Added))
                        If dsCargoTransportEquipment.HasErrors = False Then
                            trSQLiteTransaction.Commit()
                        Else
                            trSQLiteTransaction.Rollback()
                            intNumRows = 0
                        End If
                    Catch exSQL As SQLiteException
                        MessageBox.Show("Cargo Transport Equipment - " & exSQL.Message, "Save Cargo Transport Equipment")
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            LogNoPrompt(exSQL)
                        End If
                        LogException(exSQL)
                        intNumRows = 0
                        trSQLiteTransaction.Rollback()
                        strErrorMessage = exSQL.Message
                    Catch exError As Exception
                        intNumRows = 0
                        trSQLiteTransaction.Rollback()
                        strErrorMessage = exError.Message
                    Finally
                        objSQLiteConnection.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' The result is True only when at least one row was written and committed. An empty
        ' change set, an unknown database type, a row error and a caught exception all give
        ' False. strErrorMessage tells these apart, except for the unknown type, which leaves
        ' it unset.
        Return intNumRows > 0
    End Function

    ''' <summary>
    ''' Batch insert on the caller's MySQL transaction. This method does not commit; it rolls tr
    ''' back itself on a row error or exception.
    ''' </summary>
    <CLSCompliant(False)> Public Overloads Function SaveRecords(ByVal tr As MySqlTransaction, _
    ByVal dsCargoTransportEquipment As DataSet, ByRef strJobNumber As String, _
    ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements ICargoTransportEquipment.SaveRecords
        Dim cmdMySQL As New MySqlCommand
        Dim daMySQL As MySqlDataAdapter
        Dim cbMySQL As MySqlCommandBuilder
        Dim intNumRows As Integer = 0
        strErrorMessage = ""
        dsCargoTransportEquipment = dsCargoTransportEquipment.GetChanges
        If Not dsCargoTransportEquipment Is Nothing Then
            Try
                With cmdMySQL
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                    "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                End With
                daMySQL = New MySqlDataAdapter(cmdMySQL)
                cbMySQL = New MySqlCommandBuilder(daMySQL)
                ' No commit happens here. On success the inserted rows stay pending until the
                ' owner of tr commits, and they are lost if it rolls back.
                intNumRows += daMySQL.Update(dsCargoTransportEquipment.Tables(0).Select("", "", DataViewRowState.Added))
                If dsCargoTransportEquipment.HasErrors = True Then
                    ' This overload rolls back the caller's transaction itself when any row
                    ' carries an error. The caller's transaction is then finished, and a later
                    ' Commit or Rollback on it by the caller fails in ADO.NET. The caller must
                    ' check the return value before using tr again.
                    tr.Rollback()
                    intNumRows = 0
                End If
            Catch exSQLMySQL As MySqlException
                intNumRows = 0
                ' The caller's transaction is rolled back here as well, so any earlier work
                ' the caller did under tr is undone with it.
                tr.Rollback()
                strErrorMessage = exSQLMySQL.Message
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    LogNoPrompt(exSQLMySQL)
                End If
                LogException(exSQLMySQL)
            Catch exError As Exception
                intNumRows = 0
                tr.Rollback()
                strErrorMessage = exError.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If
        Return intNumRows > 0
    End Function

    ''' <summary>
    ''' Batch insert on the caller's SQL Server transaction. A caught error shows a dialog,
    ''' rolls back tr, and returns the message in strErrorMessage.
    ''' </summary>
    <CLSCompliant(False)> Public Overloads Function SaveRecords(ByVal tr As SqlTransaction, _
    ByVal dsCargoTransportEquipment As DataSet, ByRef strJobNumber As String, _
    ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements ICargoTransportEquipment.SaveRecords
        Dim cmdSQLExpress As New SqlCommand
        Dim daSQLExpress As SqlDataAdapter
        Dim cbSQLExpress As SqlCommandBuilder
        Dim intNumRows As Integer = 0
        strErrorMessage = ""
        dsCargoTransportEquipment = dsCargoTransportEquipment.GetChanges
        If Not dsCargoTransportEquipment Is Nothing Then
            Try
                With cmdSQLExpress
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                    "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                daSQLExpress = New SqlDataAdapter(cmdSQLExpress)
                cbSQLExpress = New SqlCommandBuilder(daSQLExpress)
                ' The transaction is already on the select command, so the builder's INSERTs
                ' run inside tr with no further setup.
                intNumRows += daSQLExpress.Update(dsCargoTransportEquipment.Tables(0).Select("", "", DataViewRowState.Added))
                If dsCargoTransportEquipment.HasErrors = True Then
                    tr.Rollback()
                    intNumRows = 0
                End If
            Catch exSQL As SqlException
                mstrErrorMessage = ""
                mstrErrorMessage = GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Cargo Transport Equipment - Database SQL General Error.  Error has been logged.", "Save Cargo Transport Equipment")
                Else
                    MessageBox.Show("Cargo Transport Equipment - " & mstrErrorMessage, "Save Cargo Transport Equipment")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    LogNoPrompt(exSQL)
                End If
                LogException(exSQL)
                intNumRows = 0
                tr.Rollback()
                strErrorMessage = exSQL.Message
            Catch exError As Exception
                intNumRows = 0
                tr.Rollback()
                strErrorMessage = exError.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If
        Return intNumRows > 0
    End Function

    ''' <summary>
    ''' Batch insert on the caller's SQLite transaction, with the same rollback rule as the
    ''' other transaction overloads.
    ''' </summary>
    <CLSCompliant(False)> Public Overloads Function SaveRecords(ByVal tr As SQLiteTransaction, _
    ByVal dsCargoTransportEquipment As DataSet, ByRef strJobNumber As String, _
    ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements ICargoTransportEquipment.SaveRecords
        Dim cmdSQLite As New SQLiteCommand
        Dim daSQLite As SQLiteDataAdapter
        Dim cbSQLite As SQLiteCommandBuilder
        Dim intNumRows As Integer = 0
        strErrorMessage = ""
        dsCargoTransportEquipment = dsCargoTransportEquipment.GetChanges
        If Not dsCargoTransportEquipment Is Nothing Then
            Try
                With cmdSQLite
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                    "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                daSQLite = New SQLiteDataAdapter(cmdSQLite)
                cbSQLite = New SQLiteCommandBuilder(daSQLite)
                intNumRows += daSQLite.Update(dsCargoTransportEquipment.Tables(0).Select("", "", DataViewRowState.Added))
                If dsCargoTransportEquipment.HasErrors = True Then
                    tr.Rollback()
                    intNumRows = 0
                End If
            Catch exSQL As SQLiteException
                MessageBox.Show("Cargo Transport Equipment - " & exSQL.Message, "Save Cargo Transport Equipment")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    LogNoPrompt(exSQL)
                End If
                LogException(exSQL)
                intNumRows = 0
                tr.Rollback()
                strErrorMessage = exSQL.Message
            Catch exError As Exception
                intNumRows = 0
                tr.Rollback()
                strErrorMessage = exError.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If
        Return intNumRows > 0
    End Function

#End Region

#Region "  Update  "

    ''' <summary>
    ''' Rewrites the non-key columns of one existing row. The ByRef key arguments pick the row
    ''' and are only read.
    ''' </summary>
    Public Overloads Sub Update(ByVal sCargoTransportEquipment As structCargoTransportEquipment, _
    ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, _
    ByRef intSequenceNumber As Integer) Implements ICargoTransportEquipment.Update
        Dim strDatabaseTypeName As String = getDatabaseType()
        ' The setters validate every field. A rejected value leaves the field unchanged, and
        ' that earlier value is what the UPDATE writes.
        JobNumber = sCargoTransportEquipment.JobNumber
        CRNumber = sCargoTransportEquipment.CRNumber
        UserID = sCargoTransportEquipment.UserID
        SequenceNumber = sCargoTransportEquipment.SequenceNumber
        EquipmentID = sCargoTransportEquipment.EquipmentID
        TypeCode = sCargoTransportEquipment.TypeCode
        SizeCode = sCargoTransportEquipment.SizeCode
        SizeTypeCode = sCargoTransportEquipment.SizeTypeCode
        EquipmentWeightMeasureNumeric = sCargoTransportEquipment.EquipmentWeightMeasureNumeric
        TransportEquipmentSealID = sCargoTransportEquipment.TransportEquipmentSealID
        CompleteIndicator = sCargoTransportEquipment.CompleteIndicator
        TaskID = sCargoTransportEquipment.TaskID
        TimeStamp = sCargoTransportEquipment.TimeStamp
        Select Case strDatabaseTypeName
            Case "MySQL"
                Dim strMySQLConnectionString As String = getConnString(strDatabaseTypeName, "")
                Dim objMySQLConnection As New MySqlConnection(strMySQLConnectionString)
                Dim cmdMySQL As New MySqlCommand
                Try
                    objMySQLConnection.Open()
                    With cmdMySQL
                        .Connection = objMySQLConnection
                        .CommandTimeout = 120
                        ' The key columns are never changed by Update. The row is located by
                        ' the ByRef key arguments, not by the key fields in the structure. Key
                        ' values in the structure are validated and stored on this object but
                        ' are not written.
                        .CommandText = "UPDATE TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                        "SET " & _
                        "Equipment_ID = ?Equipment_ID, " & _
                        "Type_Code = ?Type_Code, " & _
                        "Size_Code = ?Size_Code, " & _
                        "Size_Type_Code = ?Size_Type_Code, " & _
                        "Equipment_Weight_Measure_Numeric = ?Equipment_Weight_Measure_Numeric, " & _
                        "Transport_Equipment_Seal_ID = ?Transport_Equipment_Seal_ID, " & _
                        "Complete_Indicator = ?Complete_Indicator, " & _
                        "Task_ID = ?Task_ID, " & _
                        "Time_Stamp = ?Time_Stamp " & _
                        "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
                        .Parameters.Add("?Equipment_ID", EquipmentID)
                        .Parameters.Add("?Type_Code", TypeCode)
                        .Parameters.Add("?Size_Code", SizeCode)
                        .Parameters.Add("?Size_Type_Code", SizeTypeCode)
                        .Parameters.Add("?Equipment_Weight_Measure_Numeric", EquipmentWeightMeasureNumeric)
                        .Parameters.Add("?Transport_Equipment_Seal_ID", TransportEquipmentSealID)
                        If CompleteIndicator = True Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)
                        ' Time_Stamp is always the current local clock at the moment of the
                        ' update. The TimeStamp passed in the structure is kept on this object
                        ' but never written.
                        .Parameters.Add("?Time_Stamp", System.DateTime.Now)
                        ' The key parameters are added last to match their position in the
                        ' WHERE clause. MySQL binds by name, so the order is for reading only.
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                        ' The number of affected rows is ignored. A key that matches no row
                        ' completes silently with nothing changed.
                        .ExecuteNonQuery()
                    End With
                    cmdMySQL = Nothing
                    objMySQLConnection.Close()
                Catch exSQLMySQL As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(exSQLMySQL)
                    End If
                    LogException(exSQLMySQL)
                Catch exError As Exception
                    Throw exError
                Finally
                    objMySQLConnection.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strSQLExpressConnectionString As String = getConnString(strDatabaseTypeName, "")
                Dim objSQLExpressConnection As New SqlConnection(strSQLExpressConnectionString)
                Dim cmdSQLExpress As New SqlCommand
                Try
                    objSQLExpressConnection.Open()
                    With cmdSQLExpress
                        .Connection = objSQLExpressConnection
                        .CommandTimeout = 120
                        ' All updated columns are written on every call, so a member left
                        ' empty in the structure overwrites the stored value with an empty
                        ' string.
                        .CommandText = "UPDATE TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                        "SET " & _
                        "Equipment_ID = @Equipment_ID, " & _
                        "Type_Code = @Type_Code, " & _
                        "Size_Code = @Size_Code, " & _
                        "Size_Type_Code = @Size_Type_Code, " & _
                        "Equipment_Weight_Measure_Numeric = @Equipment_Weight_Measure_Numeric, " & _
                        "Transport_Equipment_Seal_ID = @Transport_Equipment_Seal_ID, " & _
                        "Complete_Indicator = @Complete_Indicator, " & _
                        "Task_ID = @Task_ID, " & _
                        "Time_Stamp = @Time_Stamp " & _
                        "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Equipment_ID", EquipmentID)
                        .Parameters.AddWithValue("@Type_Code", TypeCode)
                        .Parameters.AddWithValue("@Size_Code", SizeCode)
                        .Parameters.AddWithValue("@Size_Type_Code", SizeTypeCode)
                        .Parameters.AddWithValue("@Equipment_Weight_Measure_Numeric", EquipmentWeightMeasureNumeric)
                        .Parameters.AddWithValue("@Transport_Equipment_Seal_ID", TransportEquipmentSealID)
                        If CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", System.DateTime.Now)
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        ' ExecuteNonQuery's count is discarded. A missing row is not reported.
                        .ExecuteNonQuery()
                    End With
                    cmdSQLExpress = Nothing
                    objSQLExpressConnection.Close()
                Catch exSQL As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage(strDatabaseTypeName, exSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' Update errors on SQL Server are shown and logged. The caller
                        ' receives no exception and no status.
                        MessageBox.Show("Cargo Transport Equipment - Database SQL General Error.  Error has been logged.", "Update Cargo Transport Equipment")
                    Else
                        MessageBox.Show("Cargo Transport Equipment - " & mstrErrorMessage, "Update Cargo Transport Equipment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(exSQL)
                    End If
                    LogException(exSQL)
                Catch exError As Exception
                    Throw exError
                Finally
                    objSQLExpressConnection.Close()
                End Try
            Case "SQLite"
                Dim strSQLiteConnectionString As String = getConnString(strDatabaseTypeName, "")
                Dim objSQLiteConnection As New SQLiteConnection(strSQLiteConnectionString)
                Dim cmdSQLite As New SQLiteCommand
                Try
                    objSQLiteConnection.Open()
                    With cmdSQLite
                        .Connection = objSQLiteConnection
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                        "SET " & _
                        "Equipment_ID = @Equipment_ID, " & _
                        "Type_Code = @Type_Code, " & _
                        "Size_Code = @Size_Code, " & _
                        "Size_Type_Code = @Size_Type_Code, " & _
                        "Equipment_Weight_Measure_Numeric = @Equipment_Weight_Measure_Numeric, " & _
                        "Transport_Equipment_Seal_ID = @Transport_Equipment_Seal_ID, " & _
                        "Complete_Indicator = @Complete_Indicator, " & _
                        "Task_ID = @Task_ID, " & _
                        "Time_Stamp = @Time_Stamp " & _
                        "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Equipment_ID", EquipmentID)
                        .Parameters.AddWithValue("@Type_Code", TypeCode)
                        .Parameters.AddWithValue("@Size_Code", SizeCode)
                        .Parameters.AddWithValue("@Size_Type_Code", SizeTypeCode)
                        .Parameters.AddWithValue("@Equipment_Weight_Measure_Numeric", EquipmentWeightMeasureNumeric)
                        .Parameters.AddWithValue("@Transport_Equipment_Seal_ID", TransportEquipmentSealID)
                        If CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", System.DateTime.Now)
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        ' Committed at once. SQLite updates zero rows without error when the
                        ' key does not match.
                        .ExecuteNonQuery()
                    End With
                    cmdSQLite = Nothing
                    objSQLiteConnection.Close()
                Catch exSQL As SQLiteException
                    MessageBox.Show("Cargo Transport Equipment - " & exSQL.Message, "Update Cargo Transport Equipment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(exSQL)
                    End If
                    LogException(exSQL)
                Catch exError As Exception
                    Throw exError
                Finally
                    objSQLiteConnection.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Updates on the caller's MySQL transaction. The change is undone if the caller rolls
    ''' back.
    ''' </summary>
    <CLSCompliant(False)> Public Overloads Sub Update(ByVal tr As MySqlTransaction, _
    ByVal sCargoTransportEquipment As structCargoTransportEquipment, ByRef strJobNumber As String, _
    ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer) Implements ICargoTransportEquipment.Update
        Dim cmdMySQL As New MySqlCommand
        JobNumber = sCargoTransportEquipment.JobNumber
        CRNumber = sCargoTransportEquipment.CRNumber
        UserID = sCargoTransportEquipment.UserID
        SequenceNumber = sCargoTransportEquipment.SequenceNumber
        EquipmentID = sCargoTransportEquipment.EquipmentID
        TypeCode = sCargoTransportEquipment.TypeCode
        SizeCode = sCargoTransportEquipment.SizeCode
        SizeTypeCode = sCargoTransportEquipment.SizeTypeCode
        EquipmentWeightMeasureNumeric = sCargoTransportEquipment.EquipmentWeightMeasureNumeric
        TransportEquipmentSealID = sCargoTransportEquipment.TransportEquipmentSealID
        CompleteIndicator = sCargoTransportEquipment.CompleteIndicator
        TaskID = sCargoTransportEquipment.TaskID
        TimeStamp = sCargoTransportEquipment.TimeStamp
        Try
            With cmdMySQL
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                    "SET " & _
                    "Equipment_ID = ?Equipment_ID, " & _
                    "Type_Code = ?Type_Code, " & _
                    "Size_Code = ?Size_Code, " & _
                    "Size_Type_Code = ?Size_Type_Code, " & _
                    "Equipment_Weight_Measure_Numeric = ?Equipment_Weight_Measure_Numeric, " & _
                    "Transport_Equipment_Seal_ID = ?Transport_Equipment_Seal_ID, " & _
                    "Complete_Indicator = ?Complete_Indicator, " & _
                    "Task_ID = ?Task_ID, " & _
                    "Time_Stamp = ?Time_Stamp " & _
                    "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
                .Parameters.Add("?Equipment_ID", EquipmentID)
                .Parameters.Add("?Type_Code", TypeCode)
                .Parameters.Add("?Size_Code", SizeCode)
                .Parameters.Add("?Size_Type_Code", SizeTypeCode)
                .Parameters.Add("?Equipment_Weight_Measure_Numeric", EquipmentWeightMeasureNumeric)
                .Parameters.Add("?Transport_Equipment_Seal_ID", TransportEquipmentSealID)
                If CompleteIndicator = True Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                .Parameters.Add("?Time_Stamp", System.DateTime.Now)
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            cmdMySQL = Nothing
        Catch exSQL As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                LogNoPrompt(exSQL)
            End If
            LogException(exSQL)
        Catch exError As Exception
            Throw exError
        End Try
    End Sub

    ''' <summary>
    ''' Updates on the caller's SQL Server transaction. Errors are shown and logged but tr is
    ''' left for the caller to resolve.
    ''' </summary>
    <CLSCompliant(False)> Public Overloads Sub Update(ByVal tr As SqlTransaction, _
    ByVal sCargoTransportEquipment As structCargoTransportEquipment, ByRef strJobNumber As String, _
    ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer) Implements ICargoTransportEquipment.Update
        Dim cmdSQLExpress As New SqlCommand
        JobNumber = sCargoTransportEquipment.JobNumber
        CRNumber = sCargoTransportEquipment.CRNumber
        UserID = sCargoTransportEquipment.UserID
        SequenceNumber = sCargoTransportEquipment.SequenceNumber
        EquipmentID = sCargoTransportEquipment.EquipmentID
        TypeCode = sCargoTransportEquipment.TypeCode
        SizeCode = sCargoTransportEquipment.SizeCode
        SizeTypeCode = sCargoTransportEquipment.SizeTypeCode
        EquipmentWeightMeasureNumeric = sCargoTransportEquipment.EquipmentWeightMeasureNumeric
        TransportEquipmentSealID = sCargoTransportEquipment.TransportEquipmentSealID
        CompleteIndicator = sCargoTransportEquipment.CompleteIndicator
        TaskID = sCargoTransportEquipment.TaskID
        TimeStamp = sCargoTransportEquipment.TimeStamp
        Try
            With cmdSQLExpress
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                    "SET " & _
                    "Equipment_ID = @Equipment_ID, " & _
                    "Type_Code = @Type_Code, " & _
                    "Size_Code = @Size_Code, " & _
                    "Size_Type_Code = @Size_Type_Code, " & _
                    "Equipment_Weight_Measure_Numeric = @Equipment_Weight_Measure_Numeric, " & _
                    "Transport_Equipment_Seal_ID = @Transport_Equipment_Seal_ID, " & _
                    "Complete_Indicator = @Complete_Indicator, " & _
                    "Task_ID = @Task_ID, " & _
                    "Time_Stamp = @Time_Stamp " & _
                    "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Equipment_ID", EquipmentID)
                .Parameters.AddWithValue("@Type_Code", TypeCode)
                .Parameters.AddWithValue("@Size_Code", SizeCode)
                .Parameters.AddWithValue("@Size_Type_Code", SizeTypeCode)
                .Parameters.AddWithValue("@Equipment_Weight_Measure_Numeric", EquipmentWeightMeasureNumeric)
                .Parameters.AddWithValue("@Transport_Equipment_Seal_ID", TransportEquipmentSealID)
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", System.DateTime.Now)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            cmdSQLExpress = Nothing
        Catch exSQL As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Cargo Transport Equipment - Database SQL General Error.  Error has been logged.", "Update Cargo Transport Equipment")
            Else
                MessageBox.Show("Cargo Transport Equipment - " & mstrErrorMessage, "Cargo Transport Equipment")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                LogNoPrompt(exSQL)
            End If
            LogException(exSQL)
        Catch exError As Exception
            Throw exError
        End Try
    End Sub

    ''' <summary>
    ''' Updates on the caller's SQLite transaction.
    ''' </summary>
    <CLSCompliant(False)> Public Overloads Sub Update(ByVal tr As SQLiteTransaction, _
    ByVal sCargoTransportEquipment As structCargoTransportEquipment, ByRef strJobNumber As String, _
    ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer) Implements ICargoTransportEquipment.Update
        Dim cmdSQLite As New SQLiteCommand
        JobNumber = sCargoTransportEquipment.JobNumber
        CRNumber = sCargoTransportEquipment.CRNumber
        UserID = sCargoTransportEquipment.UserID
        SequenceNumber = sCargoTransportEquipment.SequenceNumber
        EquipmentID = sCargoTransportEquipment.EquipmentID
        TypeCode = sCargoTransportEquipment.TypeCode
        SizeCode = sCargoTransportEquipment.SizeCode
        SizeTypeCode = sCargoTransportEquipment.SizeTypeCode
        EquipmentWeightMeasureNumeric = sCargoTransportEquipment.EquipmentWeightMeasureNumeric
        TransportEquipmentSealID = sCargoTransportEquipment.TransportEquipmentSealID
        CompleteIndicator = sCargoTransportEquipment.CompleteIndicator
        TaskID = sCargoTransportEquipment.TaskID
        TimeStamp = sCargoTransportEquipment.TimeStamp
        Try
            With cmdSQLite
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                    "SET " & _
                    "Equipment_ID = @Equipment_ID, " & _
                    "Type_Code = @Type_Code, " & _
                    "Size_Code = @Size_Code, " & _
                    "Size_Type_Code = @Size_Type_Code, " & _
                    "Equipment_Weight_Measure_Numeric = @Equipment_Weight_Measure_Numeric, " & _
                    "Transport_Equipment_Seal_ID = @Transport_Equipment_Seal_ID, " & _
                    "Complete_Indicator = @Complete_Indicator, " & _
                    "Task_ID = @Task_ID, " & _
                    "Time_Stamp = @Time_Stamp " & _
                    "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Equipment_ID", EquipmentID)
                .Parameters.AddWithValue("@Type_Code", TypeCode)
                .Parameters.AddWithValue("@Size_Code", SizeCode)
                .Parameters.AddWithValue("@Size_Type_Code", SizeTypeCode)
                .Parameters.AddWithValue("@Equipment_Weight_Measure_Numeric", EquipmentWeightMeasureNumeric)
                .Parameters.AddWithValue("@Transport_Equipment_Seal_ID", TransportEquipmentSealID)
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", System.DateTime.Now)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            cmdSQLite = Nothing
        Catch exSQL As SQLiteException
            MessageBox.Show("Cargo Transport Equipment - " & exSQL.Message, "Update Cargo Transport Equipment")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                LogNoPrompt(exSQL)
            End If
            LogException(exSQL)
        Catch exError As Exception
            Throw exError
        End Try
    End Sub

#End Region

#Region "  Update Records  "

    ''' <summary>
    ''' Batch insert-or-update of Added and modified rows in one transaction. Rows deleted in
    ''' the DataSet are not sent.
    ''' </summary>
    Public Overloads Function UpdateRecords(ByVal dsCargoTransportEquipment As DataSet, _
    ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, _
    ByRef strErrorMessage As String) As Boolean Implements ICargoTransportEquipment.UpdateRecords
        Dim strDatabaseTypeName As String = getDatabaseType()
        Dim intNumRows As Integer = 0
        Select Case strDatabaseTypeName
            Case "MySQL"
                Dim strMySQLConnectionString As String = getConnString(strDatabaseTypeName, "")
                Dim cmdMySQL As New MySqlCommand
                Dim objMySQLConnection As New MySqlConnection(strMySQLConnectionString)
                Dim trMySQLTransaction As MySqlTransaction = Nothing
                Dim daMySQL As MySqlDataAdapter
                Dim cbMySQL As MySqlCommandBuilder
                strErrorMessage = ""
                ' As in SaveRecords, only the copy's rows are updated. The caller's DataSet
                ' keeps its pending changes.
                dsCargoTransportEquipment = dsCargoTransportEquipment.GetChanges
                If Not dsCargoTransportEquipment Is Nothing Then
                    Try
                        objMySQLConnection.Open()
                        With cmdMySQL
                            .Connection = objMySQLConnection
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                            "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                            .Parameters.Add("?Job_Number", strJobNumber)
                            .Parameters.Add("?CR_Number", strCRNumber)
                            .Parameters.Add("?User_ID", strUserID)
                        End With
                        daMySQL = New MySqlDataAdapter(cmdMySQL)
                        ' For changed rows the builder needs the SELECT to return the table's
                        ' primary key or a unique column to build its WHERE clause. Without
                        ' one, Update throws for modified rows, while inserts would still
                        ' work.
                        cbMySQL = New MySqlCommandBuilder(daMySQL)
                        trMySQLTransaction = objMySQLConnection.BeginTransaction
                        ' The builder's UPDATE and INSERT commands take this transaction from
                        ' the select command, so every row in the batch commits or rolls back
                        ' together.
                        cmdMySQL.Transaction = trMySQLTransaction
                        ' UpdateRecords sends both new and changed rows, so it works as
                        ' insert-or-update for a batch. Deleted rows are still ignored, and so
                        ' is a row that was changed and then had its changes rejected.
                        intNumRows += daMySQL.Update(dsCargoTransportEquipment.Tables(0).Select("", "", (DataViewRowState.Added Or DataViewRowState.ModifiedCurrent)))
                        ' As in SaveRecords, one row error cancels every insert and update in
                        ' the batch and the method returns False.
                        If dsCargoTransportEquipment.HasErrors = False Then
                            trMySQLTransaction.Commit()
                        Else
                            trMySQLTransaction.Rollback()
                            intNumRows = 0
                        End If
                    Catch exSQLMySQL As MySqlException
                        intNumRows = 0
                        trMySQLTransaction.Rollback()
                        strErrorMessage = exSQLMySQL.Message
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            LogNoPrompt(exSQLMySQL)
                        End If
                        LogException(exSQLMySQL)
                    Catch exError As Exception
                        intNumRows = 0
                        trMySQLTransaction.Rollback()
                        strErrorMessage = exError.Message
                    Finally
                        objMySQLConnection.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case "SQLEXPRESS"
                Dim strSQLConnectionString As String = getConnString(strDatabaseTypeName, "")
                Dim cmdSQLExpress As New SqlCommand
                Dim objSQLExpressConnection As New SqlConnection(strSQLConnectionString)
                Dim trSQLExpressTransaction As SqlTransaction = Nothing
                Dim daSQLExpress As SqlDataAdapter
                Dim cbSQLExpress As SqlCommandBuilder
                strErrorMessage = ""
                dsCargoTransportEquipment = dsCargoTransportEquipment.GetChanges
                If Not dsCargoTransportEquipment Is Nothing Then
                    Try
                        objSQLExpressConnection.Open()
                        With cmdSQLExpress
                            .Connection = objSQLExpressConnection
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                            "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End With
                        daSQLExpress = New SqlDataAdapter(cmdSQLExpress)
                        cbSQLExpress = New SqlCommandBuilder(daSQLExpress)
                        trSQLExpressTransaction = objSQLExpressConnection.BeginTransaction
                        cmdSQLExpress.Transaction = trSQLExpressTransaction
                        ' Modified rows are matched by the builder's WHERE clause on the table
                        ' key. A row changed in the database since it was loaded can affect
                        ' zero rows, which ADO.NET reports as a concurrency exception, and
                        ' that rolls back the batch.
                        intNumRows += daSQLExpress.Update(dsCargoTransportEquipment.Tables(0).Select("", "", (DataViewRowState.Added Or DataViewRowState.ModifiedCurrent)))
                        If dsCargoTransportEquipment.HasErrors = False Then
                            trSQLExpressTransaction.Commit()
                        Else
                            trSQLExpressTransaction.Rollback()
                            intNumRows = 0
                        End If
                    Catch exSQL As SqlException
                        mstrErrorMessage = ""
                        mstrErrorMessage = GetXMLMessage(strDatabaseTypeName, exSQL.Number.ToString)
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            MessageBox.Show("Cargo Transport Equipment - Database SQL General Error.  Error has been logged.", "Update Cargo Transport Equipment")
                        Else
                            MessageBox.Show("Cargo Transport Equipment - " & mstrErrorMessage, "Cargo Transport Equipment")
                        End If
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            LogNoPrompt(exSQL)
                        End If
                        LogException(exSQL)
                        ' After the dialog and logging, the batch is rolled back and the
                        ' provider message is returned to the caller.
                        intNumRows = 0
                        trSQLExpressTransaction.Rollback()
                        strErrorMessage = exSQL.Message
                    Catch exError As Exception
                        intNumRows = 0
                        trSQLExpressTransaction.Rollback()
                        strErrorMessage = exError.Message
                    Finally
                        objSQLExpressConnection.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case "SQLite"
                Dim strSQLiteConnectionString As String = getConnString(strDatabaseTypeName, "")
                Dim cmdSQLite As New SQLiteCommand
                Dim objSQLiteConnection As New SQLiteConnection(strSQLiteConnectionString)
                Dim trSQLiteTransaction As SQLiteTransaction = Nothing
                Dim daSQLite As SQLiteDataAdapter
                Dim cbSQLite As SQLiteCommandBuilder
                strErrorMessage = ""
                dsCargoTransportEquipment = dsCargoTransportEquipment.GetChanges
                If Not dsCargoTransportEquipment Is Nothing Then
                    Try
                        objSQLiteConnection.Open()
                        With cmdSQLite
                            .Connection = objSQLiteConnection
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                            "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End With
                        daSQLite = New SQLiteDataAdapter(cmdSQLite)
                        cbSQLite = New SQLiteCommandBuilder(daSQLite)
                        trSQLiteTransaction = objSQLiteConnection.BeginTransaction
                        cmdSQLite.Transaction = trSQLiteTransaction
                        ' Added and modified rows go to SQLite under one transaction.
                        intNumRows += daSQLite.Update(dsCargoTransportEquipment.Tables(0).Select("", "", (DataViewRowState.Added Or DataViewRowState.ModifiedCurrent)))
                        If dsCargoTransportEquipment.HasErrors = False Then
                            trSQLiteTransaction.Commit()
                        Else
                            trSQLiteTransaction.Rollback()
                            intNumRows = 0
                        End If
                    Catch exSQL As SQLiteException
                        MessageBox.Show("Cargo Transport Equipment - " & exSQL.Message, "Cargo Transport Equipment")
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            LogNoPrompt(exSQL)
                        End If
                        LogException(exSQL)
                        ' The SQLite error is shown, logged and returned in strErrorMessage,
                        ' and no row of the batch is kept.
                        intNumRows = 0
                        trSQLiteTransaction.Rollback()
                        strErrorMessage = exSQL.Message
                    Catch exError As Exception
                        intNumRows = 0
                        trSQLiteTransaction.Rollback()
                        strErrorMessage = exError.Message
                    Finally
                        objSQLiteConnection.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return intNumRows > 0
    End Function

    ''' <summary>
    ''' Batch insert-or-update on the caller's MySQL transaction. The caller commits on success;
    ''' on failure tr has already been rolled back here.
    ''' </summary>
    <CLSCompliant(False)> Public Overloads Function UpdateRecords(ByVal tr As MySqlTransaction, _
    ByVal dsCargoTransportEquipment As DataSet, ByRef strJobNumber As String, _
    ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements ICargoTransportEquipment.UpdateRecords
        Dim cmdMySQL As New MySqlCommand
        Dim daMySQL As MySqlDataAdapter
        Dim cbMySQL As MySqlCommandBuilder
        Dim intNumRows As Integer = 0
        strErrorMessage = ""
        dsCargoTransportEquipment = dsCargoTransportEquipment.GetChanges
        If Not dsCargoTransportEquipment Is Nothing Then
            Try
                With cmdMySQL
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                    "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                End With
                daMySQL = New MySqlDataAdapter(cmdMySQL)
                cbMySQL = New MySqlCommandBuilder(daMySQL)
                intNumRows += daMySQL.Update(dsCargoTransportEquipment.Tables(0).Select("", "", (DataViewRowState.Added Or DataViewRowState.ModifiedCurrent)))
                ' The caller's transaction is rolled back here and is unusable afterwards. The
                ' caller must not commit tr when this returns False.
                If dsCargoTransportEquipment.HasErrors = True Then
                    tr.Rollback()
                    intNumRows = 0
                End If
            Catch exSQLMySQL As MySqlException
                intNumRows = 0
                tr.Rollback()
                strErrorMessage = exSQLMySQL.Message
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    LogNoPrompt(exSQLMySQL)
                End If
                LogException(exSQLMySQL)
            Catch exError As Exception
                intNumRows = 0
                tr.Rollback()
                strErrorMessage = exError.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If
        Return intNumRows > 0
    End Function

    ''' <summary>
    ''' Batch insert-or-update on the caller's SQL Server transaction. A False result means tr
    ''' is already rolled back.
    ''' </summary>
    <CLSCompliant(False)> Public Overloads Function UpdateRecords(ByVal tr As SqlTransaction, _
    ByVal dsCargoTransportEquipment As DataSet, ByRef strJobNumber As String, _
    ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements ICargoTransportEquipment.UpdateRecords
        Dim cmdSQLExpress As New SqlCommand
        Dim daSQLExpress As SqlDataAdapter
        Dim cbSQLExpress As SqlCommandBuilder
        Dim intNumRows As Integer = 0
        strErrorMessage = ""
        dsCargoTransportEquipment = dsCargoTransportEquipment.GetChanges
        If Not dsCargoTransportEquipment Is Nothing Then
            Try
                With cmdSQLExpress
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                    "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                daSQLExpress = New SqlDataAdapter(cmdSQLExpress)
                cbSQLExpress = New SqlCommandBuilder(daSQLExpress)
                ' The generated commands inherit tr from the select command, so no Transaction
                ' assignment is needed after the adapter is built.
                intNumRows += daSQLExpress.Update(dsCargoTransportEquipment.Tables(0).Select("", "", (DataViewRowState.Added Or DataViewRowState.ModifiedCurrent)))
                If dsCargoTransportEquipment.HasErrors = True Then
                    tr.Rollback()
                    intNumRows = 0
                End If
            Catch exSQL As SqlException
                mstrErrorMessage = ""
                mstrErrorMessage = GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Cargo Transport Equipment - Database SQL General Error.  Error has been logged.", "Update Cargo Transport Equipment")
                Else
                    MessageBox.Show("Cargo Transport Equipment - " & mstrErrorMessage, "Update Cargo Transport Equipment")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    LogNoPrompt(exSQL)
                End If
                LogException(exSQL)
                intNumRows = 0
                tr.Rollback()
                strErrorMessage = exSQL.Message
            Catch exError As Exception
                intNumRows = 0
                tr.Rollback()
                strErrorMessage = exError.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If
        Return intNumRows > 0
    End Function

    ''' <summary>
    ''' Batch insert-or-update on the caller's SQLite transaction, with the same ownership rule:
    ''' commit is left to the caller, and rollback happens here on failure.
    ''' </summary>
    <CLSCompliant(False)> Public Overloads Function UpdateRecords(ByVal tr As SQLiteTransaction, _
    ByVal dsCargoTransportEquipment As DataSet, ByRef strJobNumber As String, _
    ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements ICargoTransportEquipment.UpdateRecords
        Dim cmdSQLite As New SQLiteCommand
        Dim daSQLite As SQLiteDataAdapter
        Dim cbSQLite As SQLiteCommandBuilder
        Dim intNumRows As Integer = 0
        strErrorMessage = ""
        dsCargoTransportEquipment = dsCargoTransportEquipment.GetChanges
        If Not dsCargoTransportEquipment Is Nothing Then
            Try
                With cmdSQLite
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT " & _
                    "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                daSQLite = New SQLiteDataAdapter(cmdSQLite)
                cbSQLite = New SQLiteCommandBuilder(daSQLite)
                ' Deleted rows are not included, so a deletion must go through Delete or
                ' DeleteRecords on the same transaction.
                intNumRows += daSQLite.Update(dsCargoTransportEquipment.Tables(0).Select("", "", (DataViewRowState.Added Or DataViewRowState.ModifiedCurrent)))
                If dsCargoTransportEquipment.HasErrors = True Then
                    tr.Rollback()
                    intNumRows = 0
                End If
            Catch exSQL As SQLiteException
                MessageBox.Show("Cargo Transport Equipment - " & exSQL.Message, "Cargo Transport Equipment")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    LogNoPrompt(exSQL)
                End If
                LogException(exSQL)
                intNumRows = 0
                tr.Rollback()
                strErrorMessage = exSQL.Message
            Catch exError As Exception
                intNumRows = 0
                tr.Rollback()
                strErrorMessage = exError.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If
        Return intNumRows > 0
    End Function

#End Region

#End Region

End Class
