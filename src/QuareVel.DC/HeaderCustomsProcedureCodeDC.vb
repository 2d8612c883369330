' Reads and writes header customs procedure code rows and keeps each row's child processing codes
' in step through HeaderCustomsProcessingCodeDC. Save and Update first copy the caller's structure
' into the validating properties, then bind those property values as SQL parameters. The Load
' methods work the other way: they build a structHeaderCustomsProcedureCode from the first
' matching DataRow and then attach its child codes. Methods that open their own connection run the
' header statement and the child call inside one transaction, and they roll back and rethrow on
' failure. Methods that take a transaction share it with the child calls, leave committing to the
' caller, and log a caught database exception instead of rethrowing it.
#Region " Option Statements "

Option Explicit On
Option Strict On

#End Region

#Region " Imports "

Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.SQLite

Imports QuareVel.Shared.Constants
Imports QuareVel.Shared.Enumerations
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures

Imports CalnoRix.Utilities
Imports TradEConnectShared
Imports TradEConnectShared.Errors
Imports TradEConnectDC

Imports Business.Rules.Base
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate

#End Region

''' <summary>
''' Data access for ttec_ted_header_customs_procedure_code rows and, through
''' HeaderCustomsProcessingCodeDC, their child processing codes. Each public call reads the
''' database type from CalnoRixRegReader and branches: "SQLEXPRESS" uses SqlClient, "SQLite"
''' uses System.Data.SQLite, and any other value only shows a configuration message. Overloads
''' that take a transaction use its connection and never commit. The others open their own
''' connection and, for writes, their own transaction. Deriving from MarshalByRefObject lets an
''' instance be used by reference across application domain boundaries.
''' </summary>
Public Class HeaderCustomsProcedureCodeDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IHeaderCustomsProcedureCode

#Region " Member Variables "

    ''' <summary>
    ''' Scratch text for SQL Server errors. Each SqlException handler clears it, fills it from
    ''' CalnoRixError.GetXMLMessage using the error number, and reads it straight away to choose the
    ''' message box text. Nothing else reads it, so the value it holds between calls has no meaning
    ''' and should not be relied on by new code.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    ''' <summary>
    ''' Collects validation failures from the property setters. Every setter that checks its value
    ''' catches its own exception and adds the message here under a readable field label. An
    ''' assignment therefore never throws to the caller: a rejected value is simply not stored, and
    ''' the field keeps what it held before. Entries are only added in this class, never removed.
    ''' </summary>
    Private mobjBusErr As New BusinessErrors
    Private mobjVal As Validation

#End Region

#Region " Properties "

    ''' <summary>
    ''' Backing store for one header row. Save, Update and their transaction overloads copy a
    ''' structHeaderCustomsProcedureCode into these fields through the property setters. They then
    ''' bind the property values as SQL parameters, so the database only ever receives a value that
    ''' has passed its setter's checks.
    ''' </summary>
    Private mstrJobNumber As String
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mintSequenceNumber As Integer
    Private mstrAdditionalProcedureCode As String
    Private mstrCustomsProcedureCode As String
    Private mstrCustomsProcedureShortCode As String
    Private mstrDescription As String
    ''' <summary>
    ''' Holds the same array object as the CustomsProcessingCodes field of the structure last passed
    ''' to Save or Update. Arrays are reference types, so any edit made through this field lands in
    ''' the caller's array as well. The renumbering done by the transaction Save overloads is one
    ''' such edit.
    ''' </summary>
    Private msHeaderCustomsProcessingCode() As structHeaderCustomsProcessingCode
    Private mbolCompleteIndicator As Boolean
    Private mstrTaskID As String
    Private mdteTimeStamp As Date

    ''' <summary>
    ''' Rejects Nothing, the empty string and anything over 12 characters. For example, a
    ''' 13-character job number raises MaximumLengthException(12) inside the setter. The catch
    ''' records that message under "Job Number", and mstrJobNumber keeps whatever it held before,
    ''' which is Nothing on a fresh instance.
    ''' </summary>
    Public Property JobNumber() As String Implements IHeaderCustomsProcedureCode.JobNumber
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            ' Every check throws into the catch below, so the tests run in order and the first
            ' failure is the only one recorded. Nothing is reported as an ArgumentNullException,
            ' "" as a ZeroLengthException, and only a non-empty value reaches the length limit.
            Try
                If Value Is Nothing Then
                    Throw New ArgumentNullException("Job Number")
                End If

                If Value.Length = 0 Then
                    Throw New ZeroLengthException
                End If

                If Value.Length > 12 Then
                    Throw New MaximumLengthException(12)
                End If

                mstrJobNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("Job Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as JobNumber with a 20-character limit. A 21-character CR number is recorded in
    ''' mobjBusErr and not stored, while exactly 20 characters are accepted. The CR number is one of
    ''' the key columns in every WHERE clause in this class.
    ''' </summary>
    Public Property CRNumber() As String Implements IHeaderCustomsProcedureCode.CRNumber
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

    ''' <summary>
    ''' Same three checks with an 18-character limit. The user ID is a key in every statement here,
    ''' together with the job number and CR number, plus the sequence number for the single-row
    ''' calls.
    ''' </summary>
    Public Property UserID() As String Implements IHeaderCustomsProcedureCode.UserID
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

    ''' <summary>
    ''' Limits the sequence number by the length of its decimal text, not by its size. 99999 becomes
    ''' "99999" (5 characters) and is stored, while 100000 becomes 6 characters and is rejected. The
    ''' minus sign counts too, so -9999 passes and -10000 does not. Zero passes.
    ''' </summary>
    Public Property SequenceNumber() As Integer Implements IHeaderCustomsProcedureCode.SequenceNumber
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            Try

                If Value.ToString.Length > 5 Then
                    Throw New MaximumLengthException(5)
                End If

                mintSequenceNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("Sequence Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Has no Nothing check. Assigning Nothing makes Value.Length throw a NullReferenceException,
    ''' and the catch records it under "Additional Procedure Code" like any other rejection. An
    ''' empty string is accepted. Values longer than 7 characters are refused.
    ''' </summary>
    Public Property AdditionalProcedureCode() As String Implements IHeaderCustomsProcedureCode.AdditionalProcedureCode
        Get
            Return mstrAdditionalProcedureCode
        End Get
        Set(ByVal Value As String)
            Try

                If Value.Length > 7 Then
                    Throw New MaximumLengthException(4)
                End If

                mstrAdditionalProcedureCode = Value
            Catch ex As Exception
                mobjBusErr.Add("Additional Procedure Code", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Accepts the empty string and up to 7 characters; 8 or more is recorded in mobjBusErr and not
    ''' stored. As with the other setters that skip the Nothing test, a Nothing value surfaces as a
    ''' caught NullReferenceException and is recorded rather than stored.
    ''' </summary>
    Public Property CustomsProcedureCode() As String Implements IHeaderCustomsProcedureCode.CustomsProcedureCode
        Get
            Return mstrCustomsProcedureCode
        End Get
        Set(ByVal Value As String)
            Try

                If Value.Length > 7 Then
                    Throw New MaximumLengthException(7)
                End If

                mstrCustomsProcedureCode = Value
            Catch ex As Exception
                mobjBusErr.Add("Customs Procedure Code", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Up to 10 characters; longer text is recorded as a rejection. This value is written by Save
    ''' and Update and read back by Load, but it never appears in a WHERE clause.
    ''' </summary>
    Public Property CustomsProcedureShortCode() As String Implements IHeaderCustomsProcedureCode.CustomsProcedureShortCode
        Get
            Return mstrCustomsProcedureShortCode
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 10 Then
                    Throw New MaximumLengthException(10)
                End If

                mstrCustomsProcedureShortCode = Value
            Catch ex As Exception
                mobjBusErr.Add("Customs Procedure Short Code", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Up to 512 characters. Nothing is truncated: the text is either stored whole or refused
    ''' whole. A refused description leaves the previous Description in place for the statement that
    ''' follows.
    ''' </summary>
    Public Property Description() As String Implements IHeaderCustomsProcedureCode.Description
        Get
            Return mstrDescription
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 512 Then
                    Throw New MaximumLengthException(512)
                End If

                mstrDescription = Value
            Catch ex As Exception
                mobjBusErr.Add("Description", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Not validated, so Nothing or an empty array is stored as given. Save, the transaction Save
    ''' overloads and the transaction Update overloads all read .Length on this array. Nothing
    ''' therefore raises a NullReferenceException at that point, while an empty array simply means
    ''' no child rows are written.
    ''' </summary>
    Public Property HeaderCustomsProcessingCodes() As structHeaderCustomsProcessingCode() Implements IHeaderCustomsProcedureCode.CustomsProcessingCodes
        Get
            Return msHeaderCustomsProcessingCode
        End Get
        Set(ByVal Value As structHeaderCustomsProcessingCode())
            msHeaderCustomsProcessingCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Kept here as a Boolean. Every insert and update sends it as the integer 1 or 0, and every
    ''' Load turns a NULL Complete_Indicator into False.
    ''' </summary>
    Public Property CompleteIndicator() As Boolean Implements IHeaderCustomsProcedureCode.CompleteIndicator
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property

    ''' <summary>
    ''' Up to 10 characters. Like the other setters without a Nothing test, a Nothing value is
    ''' caught, recorded under "Task ID" and not stored.
    ''' </summary>
    Public Property TaskID() As String Implements IHeaderCustomsProcedureCode.TaskID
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

    ''' <summary>
    ''' Not validated and not written: inserts and updates store Date.Now instead. Load fills it
    ''' from Time_Stamp and uses CalnoRixConstant.MinDate() for NULL.
    ''' </summary>
    Public Property TimeStamp() As Date Implements IHeaderCustomsProcedureCode.TimeStamp
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As Date)
            mdteTimeStamp = Value
        End Set
    End Property

#End Region

#Region " Methods "

#Region " Business Rules "

    ''' <summary>
    ''' Hands this whole instance to Validation.GetBusinessRules and returns the BusinessErrors that
    ''' call builds. mobjBusErr is neither passed in nor returned here.
    ''' </summary>
    Public Function GetBusinessRules() As BusinessErrors Implements IBaseInterface.GetBusinessRules

        Return Validation.GetBusinessRules(Me)

    End Function

#End Region

#Region " Fill "

#Region " Fill Data Set By ID (Parameterised) "

    ''' <summary>
    ''' Loads the entire record set containing all ttec_ted_header_customs_procedure_code objects into the DataSet for the selected CR number and user ID.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IHeaderCustomsProcedureCode.LoadProxy

        ' The database type is read again on every call, so each call follows whatever setting is
        ' current. Only the exact strings "SQLEXPRESS" and "SQLite" lead to a query. Any other
        ' value falls through to the configuration message, and the method then returns an empty
        ' DataSet.
        Dim strDatabase As String = CalnoRixRegReader.getDatabaseType()

        ' set up the DataSet
        Dim dsHeaderCustomsProcedureCode As DataSet = New DataSet

        Select Case strDatabase

            Case "SQLEXPRESS"

                ' The connection string is requested for the database type just read, so each
                ' branch connects with the string configured for its own provider.
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabase)
                Dim cnnDatabase As SqlConnection = New SqlConnection(strConnString)

                ' set up a command
                Dim cmd As SqlCommand = New SqlCommand
                ' The adapter keeps a reference to cmd rather than a copy of its settings. The
                ' connection, text and parameters assigned in the With block below are therefore
                ' the ones Fill uses.
                Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)

                Try

                    ' The connection is opened explicitly, and Finally closes it again on every
                    ' path out of the Try, including the ones through a catch.
                    cnnDatabase.Open()

                    With cmd
                        .Connection = cnnDatabase
                        .CommandTimeout = 120

                        ' Filters on CR number and user ID only, so one call can return rows for
                        ' several jobs and sequence numbers. For example, CR "C1" and user "U1"
                        ' with rows for job J1 sequences 1 and 2 and job J2 sequence 1 give a
                        ' table of three rows. WITH(NOLOCK) lets SQL Server read without shared
                        ' locks, so the result can include rows that another transaction has not
                        ' yet committed.
                        .CommandText = "SELECT * FROM ttec_ted_header_customs_procedure_code WITH(NOLOCK) " & _
                                       "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"

                        ' add the parameters
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)

                    End With

                    ' fill the data set
                    da.Fill(dsHeaderCustomsProcedureCode)

                    ' clean up
                    cmd = Nothing

                    ' Closing here and again in Finally is harmless, because Close on a connection
                    ' that is already closed does nothing.
                    cnnDatabase.Close()

                Catch SqlExcp As SqlException

                    ' A SqlException is not rethrown. After the message and logging, the method
                    ' falls through and returns the DataSet, which may then hold no table at all.
                    ' Callers must check Tables.Count before touching Tables(0).
                    mstrErrorMessage = ""

                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlExcp.Number.ToString)

                    ' A lookup that returns nothing usable, including whitespace only, gives a
                    ' trimmed length of 0. In that case the general text is shown instead of the
                    ' looked-up one.
                    If Len(mstrErrorMessage.Trim) = 0 Then

                        MessageBox.Show("Header Customs Procedure Code - " & _
                                          "Database SQL General Error.  Error has been logged.", "Load Header Customs Procedure Code")

                    Else

                        MessageBox.Show(("Header Customs Procedure Code - " & mstrErrorMessage), "Load Header Customs Procedure Code")

                    End If

                    ' The prompt-less CalnoRix log is written only when the current user is in the
                    ' built-in Administrators role. ErrorDatabase.LogException below runs for
                    ' every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcp)

                    End If

                    ErrorDatabase.LogException(SqlExcp)

                Catch Excp As Exception

                    ' Any exception other than SqlException leaves the method. Finally still
                    ' closes the connection on the way out.
                    Throw Excp

                Finally
                    cnnDatabase.Close()
                End Try

            ' Same query without the NOLOCK hint, which SQLite does not accept. SQLite errors show
            ' the provider's own message directly; no text is looked up by error number.
            Case "SQLite"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabase)
                Dim cnnDatabase As SQLiteConnection = New SQLiteConnection(strConnString)

                ' set up a command
                Dim cmd As SQLiteCommand = New SQLiteCommand()
                Dim da As SQLiteDataAdapter = New SQLiteDataAdapter(cmd)

                Try

                    cnnDatabase.Open()

                    With cmd
                        .Connection = cnnDatabase
                        .CommandTimeout = 120

                        .CommandText = "SELECT * FROM ttec_ted_header_customs_procedure_code " & _
                                       "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"

                        ' add the parameters
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)

                    End With

                    ' fill the data set
                    da.Fill(dsHeaderCustomsProcedureCode)

                    ' clean up
                    cmd = Nothing

                    cnnDatabase.Close()

                Catch SqlLiteExcp As SQLiteException

                    ' Unlike the SQL Server handler, this one shows the raw SQLiteException
                    ' message and also returns the DataSet without rethrowing.
                    MessageBox.Show(("Header Customs Procedure Code - " & SqlLiteExcp.Message), "Load Customs Procedure Code")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                        CalnoRixExceptionEvent.LogNoPrompt(SqlLiteExcp)

                    End If

                    ErrorDatabase.LogException(SqlLiteExcp)

                Catch Excp As Exception

                    Throw Excp

                Finally
                    cnnDatabase.Close()
                End Try

            ' An unrecognised database type runs no query. The caller gets an empty DataSet with
            ' no tables once the message has been dismissed.
            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

        ' return the DataSet
        Return dsHeaderCustomsProcedureCode

    End Function

#End Region

#End Region

#Region " Delete "

#Region " Delete Connection String"

    ''' <summary>
    ''' Removes one header row, chosen by all four keys, together with that row's child processing
    ''' codes. Both deletes share one transaction that this method opens and commits, so either both
    ''' take effect or neither does. On any exception the work is rolled back, and the exception is
    ''' shown, logged and rethrown to the caller.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, _
                      ByVal strCRNumber As String, _
                      ByVal strUserID As String, _
                      ByVal intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IHeaderCustomsProcedureCode.Delete

        Dim strDatabase As String = CalnoRixRegReader.getDatabaseType()

        Select Case strDatabase

            Case "SQLEXPRESS"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabase)
                Dim cnnDatabase As SqlConnection = New SqlConnection(strConnString)

                ' tr stays Nothing until the connection is open and BeginTransaction has returned.
                Dim tr As SqlTransaction = Nothing

                ' set up a command
                Dim cmd As SqlCommand = New SqlCommand

                Try

                    cnnDatabase.Open()
                    ' The transaction is begun before either command runs. That lets the header
                    ' delete here and the child delete in HeaderCustomsProcessingCodeDC commit or
                    ' roll back as one unit.
                    tr = cnnDatabase.BeginTransaction()

                    ' add the parameters
                    With cmd
                        .Connection = cnnDatabase
                        .CommandTimeout = 120

                        ' Matching no row is not an error. ExecuteNonQuery then reports 0 affected
                        ' rows, the child delete still runs, and the transaction commits.
                        .CommandText = "DELETE FROM ttec_ted_header_customs_procedure_code " & _
                                        "WHERE (Job_Number =  @Job_Number " & _
                                          "AND CR_Number = @CR_Number " & _
                                          "AND User_ID = @User_ID " & _
                                          "AND Sequence_Number = @Sequence_Number)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                        .ExecuteNonQuery()

                    End With

                    ' The child component receives tr rather than a connection string, so its
                    ' delete runs on this connection inside the same uncommitted transaction. The
                    ' same four key values, including the sequence number, are passed on to it.
                    Dim objHeaderCustomsProcessingCodeDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC

                    objHeaderCustomsProcessingCodeDC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)

                    objHeaderCustomsProcessingCodeDC = Nothing

                    ' Commit runs only after both deletes have returned. An exception in either
                    ' one skips this line and reaches a handler that rolls back.
                    tr.Commit()
                    tr = Nothing

                    ' clean up
                    cmd = Nothing
                    cnnDatabase.Close()

                Catch SqlExcp As SqlException

                    ' Unlike the overloads that take a transaction, this handler rolls back,
                    ' closes the connection and rethrows. The caller therefore learns of the
                    ' failure as well as the user seeing the message.
                    mstrErrorMessage = ""

                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlExcp.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then

                        MessageBox.Show("Customs Procedure Code - " & _
                                          "Database SQL General Error.  Error has been logged.", "Delete Customs Procedure Code")

                    Else

                        MessageBox.Show("Customs Procedure Code - " & mstrErrorMessage, "Delete Customs Procedure Code")

                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcp)

                    End If

                    ErrorDatabase.LogException(SqlExcp)

                    ' The rollback undoes the header delete and any child deletes already done on
                    ' tr.
                    tr.Rollback()
                    tr = Nothing

                    ' clean up
                    cnnDatabase.Close()

                    Throw SqlExcp

                Catch Excp As Exception

                    ' Non-SQL exceptions get the same rollback and close, without a message box or
                    ' logging, and are rethrown.
                    tr.Rollback()
                    tr = Nothing

                    ' clean up
                    cnnDatabase.Close()

                    Throw Excp

                End Try

            ' Mirrors the SQL Server branch with SQLite types: one transaction over the header
            ' delete and the child delete, and a single commit.
            Case "SQLite"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabase)
                Dim cnnDatabase As SQLiteConnection = New SQLiteConnection(strConnString)

                Dim tr As SQLiteTransaction = Nothing

                ' set up a command
                Dim cmd As SQLiteCommand = New SQLiteCommand()

                Try

                    cnnDatabase.Open()
                    tr = cnnDatabase.BeginTransaction()

                    ' add the parameters
                    With cmd
                        .Connection = cnnDatabase
                        .CommandTimeout = 120

                        .CommandText = "DELETE FROM ttec_ted_header_customs_procedure_code " & _
                                        "WHERE (Job_Number =  @Job_Number " & _
                                          "AND CR_Number = @CR_Number " & _
                                          "AND User_ID = @User_ID " & _
                                          "AND Sequence_Number = @Sequence_Number)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                        .ExecuteNonQuery()

                    End With

                    ' delete the header customs processing codes
                    Dim objHeaderCustomsProcessingCodeDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC
                    objHeaderCustomsProcessingCodeDC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                    objHeaderCustomsProcessingCodeDC = Nothing

                    tr.Commit()
                    tr = Nothing

                    ' clean up
                    cmd = Nothing
                    cnnDatabase.Close()

                Catch SqlLiteExcp As SQLiteException

                    ' The SQLite handler shows the provider's message as it is, then logs, rolls
                    ' back, closes and rethrows, just like the SQL Server handler.
                    MessageBox.Show(("Customs Procedure Code - " & SqlLiteExcp.Message), "Delete Customs Procedure Code")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                        CalnoRixExceptionEvent.LogNoPrompt(SqlLiteExcp)

                    End If

                    ErrorDatabase.LogException(SqlLiteExcp)

                    tr.Rollback()
                    tr = Nothing

                    ' cleanup
                    cnnDatabase.Close()

                    Throw SqlLiteExcp

                Catch Excp As Exception

                    tr.Rollback()
                    tr = Nothing

                    ' cleanup
                    cnnDatabase.Close()

                    Throw Excp

                End Try

            ' With an unrecognised database type nothing is deleted and no exception is raised;
            ' only the message appears.
            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

#End Region

#Region " Delete Overload (SqlServer)"

    ''' <summary>
    ''' Deletes one header row inside a transaction the caller owns. The command uses tr's
    ''' connection, and this method neither commits nor rolls back. A SqlException from the header
    ''' delete is shown and logged, not rethrown, and execution carries on to the child delete.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As SqlTransaction, _
                      ByVal strJobNumber As String, _
                      ByVal strCRNumber As String, _
                      ByVal strUserID As String, _
                      ByVal intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IHeaderCustomsProcedureCode.Delete

        Dim cmd As SqlCommand = New SqlCommand

        Try

            With cmd

                ' SqlClient refuses to run a command on a connection that has an open local
                ' transaction unless the command's Transaction is that transaction. Both
                ' assignments are needed.
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "DELETE FROM ttec_ted_header_customs_procedure_code " & _
                                "WHERE (Job_Number =  @Job_Number " & _
                                  "AND CR_Number = @CR_Number " & _
                                  "AND User_ID = @User_ID " & _
                                  "AND Sequence_Number = @Sequence_Number)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                ' The command timeout is left at the provider default here. The overloads that
                ' open their own connection set 120 seconds instead.
                .ExecuteNonQuery()

            End With

        Catch SqlExcp As SqlException

            mstrErrorMessage = ""

            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlExcp.Number.ToString)

            If Len(mstrErrorMessage.Trim) = 0 Then

                MessageBox.Show("Customs Procedure Code - " & _
                                  "Database SQL General Error.  Error has been logged.", "Delete Customs Procedure Code")

            Else

                MessageBox.Show("Customs Procedure Code - " & mstrErrorMessage, "Delete Customs Procedure Code")

            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                CalnoRixExceptionEvent.LogNoPrompt(SqlExcp)

            End If

            ' The error is logged for every user; the Administrators check only adds the
            ' prompt-less CalnoRix log.
            ErrorDatabase.LogException(SqlExcp)

        Catch Excp As Exception

            Throw Excp

        End Try

        ' The child delete runs after the Try block, on the same transaction, once the header
        ' statement has been attempted. Its outcome is committed or rolled back together with the
        ' header delete by whoever owns tr.
        Dim objHeaderCustomsProcessingCodeDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC
        objHeaderCustomsProcessingCodeDC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
        objHeaderCustomsProcessingCodeDC = Nothing

        cmd = Nothing

    End Sub

#End Region

#Region " Delete Overload (SQLite)"

    ''' <summary>
    ''' SQLite counterpart of the previous overload. It has the same statement and order and a
    ''' caller-owned transaction, with no commit or rollback here. A SQLiteException is shown with
    ''' its own message and logged rather than rethrown.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As SQLiteTransaction, _
                      ByVal strJobNumber As String, _
                      ByVal strCRNumber As String, _
                      ByVal strUserID As String, _
                      ByVal intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IHeaderCustomsProcedureCode.Delete

        Dim cmd As SQLiteCommand = New SQLiteCommand()

        Try

            With cmd

                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "DELETE FROM ttec_ted_header_customs_procedure_code " & _
                                "WHERE (Job_Number =  @Job_Number " & _
                                  "AND CR_Number = @CR_Number " & _
                                  "AND User_ID = @User_ID " & _
                                  "AND Sequence_Number = @Sequence_Number)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                ' The affected-row count is not used, so deleting a row that does not exist passes
                ' without notice.
                .ExecuteNonQuery()

            End With

        Catch SqlLiteExcp As SQLiteException

            MessageBox.Show(("Customs Procedure Code - " & SqlLiteExcp.Message), "Delete Header Customs Procedure Code")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                CalnoRixExceptionEvent.LogNoPrompt(SqlLiteExcp)

            End If

            ErrorDatabase.LogException(SqlLiteExcp)

        Catch Excp As Exception

            Throw Excp

        End Try

        Dim objHeaderCustomsProcessingCodeDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC
        ' Runs on tr after the header statement, so the caller's commit or rollback covers both
        ' deletes.
        objHeaderCustomsProcessingCodeDC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
        objHeaderCustomsProcessingCodeDC = Nothing

        cmd = Nothing

    End Sub

#End Region

#Region " Delete Connection Transaction (SqlServer)"

    ''' <summary>
    ''' Deletes every header row for the job, CR number and user, whatever their sequence numbers,
    ''' inside the caller's transaction. For example, job J1, CR C1 and user U1 with sequences 1, 2
    ''' and 3 lose all three rows. The child call uses the overload without a sequence number.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As SqlTransaction, _
                      ByVal strJobNumber As String, _
                      ByVal strCRNumber As String, _
                      ByVal strUserID As String) Implements IHeaderCustomsProcedureCode.Delete

        Dim cmd As SqlCommand = New SqlCommand

        Try

            With cmd

                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "DELETE FROM ttec_ted_header_customs_procedure_code " & _
                                "WHERE (Job_Number =  @Job_Number " & _
                                  "AND CR_Number = @CR_Number " & _
                                  "AND User_ID = @User_ID)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)

                ' One statement removes all matching sequences at once; the number removed is not
                ' checked.
                .ExecuteNonQuery()

            End With

        Catch SqlExcp As SqlException

            mstrErrorMessage = ""

            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlExcp.Number.ToString)

            If Len(mstrErrorMessage.Trim) = 0 Then

                MessageBox.Show("Customs Procedure Code - " & _
                                  "Database SQL General Error.  Error has been logged.", "Delete Customs Procedure Code ")

            Else

                MessageBox.Show("Customs Procedure Code - " & mstrErrorMessage, "Delete Customs Procedure Code")

            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                CalnoRixExceptionEvent.LogNoPrompt(SqlExcp)

            End If

            ErrorDatabase.LogException(SqlExcp)

        Catch Excp As Exception

            Throw Excp

        End Try

        Dim objHeaderCustomsProcessingCodeDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC
        ' Called after the Try, so it runs even when the header delete above raised a SqlException
        ' that was caught and reported.
        objHeaderCustomsProcessingCodeDC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
        objHeaderCustomsProcessingCodeDC = Nothing

        cmd = Nothing

    End Sub

#End Region

#Region " Delete Connection Transaction (SQLite)"

    ''' <summary>
    ''' SQLite version of the all-sequences delete in a caller's transaction. Statement, order and
    ''' error handling match its SQL Server twin.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As SQLiteTransaction, _
                      ByVal strJobNumber As String, _
                      ByVal strCRNumber As String, _
                      ByVal strUserID As String) Implements IHeaderCustomsProcedureCode.Delete

        Dim cmd As SQLiteCommand = New SQLiteCommand()

        Try

            With cmd

                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "DELETE FROM ttec_ted_header_customs_procedure_code " & _
                                "WHERE (Job_Number =  @Job_Number " & _
                                  "AND CR_Number = @CR_Number " & _
                                  "AND User_ID = @User_ID)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)

                .ExecuteNonQuery()

            End With

        Catch SqlLiteExcp As SQLiteException

            MessageBox.Show(("Customs Procedure Code - " & SqlLiteExcp.Message), "Delete Customs Procedure Code")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                CalnoRixExceptionEvent.LogNoPrompt(SqlLiteExcp)

            End If

            ErrorDatabase.LogException(SqlLiteExcp)

        Catch Excp As Exception

            Throw Excp

        End Try

        Dim objHeaderCustomsProcessingCodeDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC
        objHeaderCustomsProcessingCodeDC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
        objHeaderCustomsProcessingCodeDC = Nothing

        cmd = Nothing

    End Sub

#End Region

#End Region

#Region " DeleteRecords "

#Region " DeleteRecords (No Sequence Number) "

#Region " DeleteRecords Connection String "

    ''' <summary>
    ''' Same scope as the four-argument Delete overloads, for callers without a transaction. It
    ''' removes every header row for the job, CR number and user, then their child codes, inside a
    ''' transaction of its own, and commits once. Any exception rolls back both deletes and is
    ''' rethrown.
    ''' </summary>
    Public Sub DeleteRecords(ByVal strJobNumber As String, _
                             ByVal strCRNumber As String, _
                             ByVal strUserID As String) Implements IHeaderCustomsProcedureCode.DeleteRecords

        Dim strDatabase As String = CalnoRixRegReader.getDatabaseType()

        Select Case strDatabase

            Case "SQLEXPRESS"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabase)
                Dim cnnDatabase As SqlConnection = New SqlConnection(strConnString)

                Dim tr As SqlTransaction = Nothing

                ' set up a command
                Dim cmd As SqlCommand = New SqlCommand

                Try

                    cnnDatabase.Open()
                    ' Beginning the transaction right after Open keeps the header and child
                    ' deletes in one unit of work.
                    tr = cnnDatabase.BeginTransaction()

                    ' add the parameters
                    With cmd
                        .Connection = cnnDatabase
                        .CommandTimeout = 120

                        .CommandText = "DELETE FROM ttec_ted_header_customs_procedure_code " & _
                                        "WHERE (Job_Number =  @Job_Number " & _
                                          "AND CR_Number = @CR_Number " & _
                                          "AND User_ID = @User_ID)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)

                        .ExecuteNonQuery()

                    End With

                    Dim objHeaderCustomsProcessingCodeDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC

                    ' Child rows are removed on the same transaction through the child overload
                    ' that takes no sequence number, before the single commit.
                    objHeaderCustomsProcessingCodeDC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)

                    objHeaderCustomsProcessingCodeDC = Nothing

                    tr.Commit()
                    tr = Nothing

                    ' clean up
                    cmd = Nothing
                    cnnDatabase.Close()

                Catch SqlExcp As SqlException

                    mstrErrorMessage = ""

                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlExcp.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then

                        MessageBox.Show("Header Customs Procedure Code - " & _
                                          "Database SQL General Error.  Error has been logged.", "Delete Header Customs Procedure Code")

                    Else

                        MessageBox.Show("Header Customs Procedure Code - " & mstrErrorMessage, "Delete Header Customs Procedure Code")

                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcp)

                    End If

                    ErrorDatabase.LogException(SqlExcp)

                    ' Rolling back here also discards any child deletes already done on tr before
                    ' the failure.
                    tr.Rollback()
                    tr = Nothing

                    ' clean up
                    cnnDatabase.Close()

                    Throw SqlExcp

                Catch Excp As Exception

                    tr.Rollback()
                    tr = Nothing

                    ' clean up
                    cnnDatabase.Close()

                    Throw Excp

                End Try

            ' SQLite branch with the same two deletes, one transaction, one commit and the same
            ' rollback-and-rethrow handling.
            Case "SQLite"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabase)
                Dim cnnDatabase As SQLiteConnection = New SQLiteConnection(strConnString)

                Dim tr As SQLiteTransaction = Nothing

                ' set up a command
                Dim cmd As SQLiteCommand = New SQLiteCommand()

                Try

                    cnnDatabase.Open()
                    tr = cnnDatabase.BeginTransaction()

                    ' add the parameters
                    With cmd
                        .Connection = cnnDatabase
                        .CommandTimeout = 120

                        .CommandText = "DELETE FROM ttec_ted_header_customs_procedure_code " & _
                                        "WHERE (Job_Number =  @Job_Number " & _
                                          "AND CR_Number = @CR_Number " & _
                                          "AND User_ID = @User_ID)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)

                        .ExecuteNonQuery()

                    End With

                    ' delete the header customs processing codes
                    Dim objHeaderCustomsProcessingCodeDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC
                    objHeaderCustomsProcessingCodeDC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
                    objHeaderCustomsProcessingCodeDC = Nothing

                    tr.Commit()
                    tr = Nothing

                    ' clean up
                    cmd = Nothing
                    cnnDatabase.Close()

                Catch SqlLiteExcp As SQLiteException

                    MessageBox.Show(("Header Customs Procedure Code - " & SqlLiteExcp.Message), "Delete Header Customs Procedure Code")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                        CalnoRixExceptionEvent.LogNoPrompt(SqlLiteExcp)

                    End If

                    ErrorDatabase.LogException(SqlLiteExcp)

                    tr.Rollback()
                    tr = Nothing

                    ' cleanup
                    cnnDatabase.Close()

                    Throw SqlLiteExcp

                Catch Excp As Exception

                    tr.Rollback()
                    tr = Nothing

                    ' cleanup
                    cnnDatabase.Close()

                    Throw Excp

                End Try

            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

#End Region

#Region " DeleteRecords Connection Transaction (SqlServer)"

    ''' <summary>
    ''' Same effect as Delete taking a SqlTransaction, job, CR number and user. It deletes all
    ''' sequences in the caller's transaction, reports and logs a SqlException without rethrowing,
    ''' and then calls the child delete on the same transaction.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(ByVal tr As SqlTransaction, _
                             ByVal strJobNumber As String, _
                             ByVal strCRNumber As String, _
                             ByVal strUserID As String) Implements IHeaderCustomsProcedureCode.DeleteRecords

        Dim cmd As SqlCommand = New SqlCommand

        Try

            With cmd

                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "DELETE FROM ttec_ted_header_customs_procedure_code " & _
                                "WHERE (Job_Number =  @Job_Number " & _
                                  "AND CR_Number = @CR_Number " & _
                                  "AND User_ID = @User_ID)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)

                ' No timeout is set, so the provider default applies while the statement runs
                ' inside the caller's transaction.
                .ExecuteNonQuery()

            End With

        Catch SqlExcp As SqlException

            mstrErrorMessage = ""

            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlExcp.Number.ToString)

            If Len(mstrErrorMessage.Trim) = 0 Then

                MessageBox.Show("Header Customs Procedure Code - " & _
                                  "Database SQL General Error.  Error has been logged.", "Delete Header Customs Procedure Code")

            Else

                MessageBox.Show("Header Customs Procedure Code - " & mstrErrorMessage, "Delete Header Customs Procedure Code")

            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                CalnoRixExceptionEvent.LogNoPrompt(SqlExcp)

            End If

            ErrorDatabase.LogException(SqlExcp)

        Catch Excp As Exception

            Throw Excp

        End Try

        Dim objHeaderCustomsProcessingCodeDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC
        objHeaderCustomsProcessingCodeDC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
        objHeaderCustomsProcessingCodeDC = Nothing

        cmd = Nothing

    End Sub

#End Region

#Region " DeleteRecords Connection Transaction (SQLite)"

    ''' <summary>
    ''' SQLite twin of the previous method. The caller owns tr and decides whether the deletes are
    ''' committed.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(ByVal tr As SQLiteTransaction, _
                             ByVal strJobNumber As String, _
                             ByVal strCRNumber As String, _
                             ByVal strUserID As String) Implements IHeaderCustomsProcedureCode.DeleteRecords

        ' set up a command
        Dim cmd As SQLiteCommand = New SQLiteCommand()

        Try

            With cmd

                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "DELETE FROM ttec_ted_header_customs_procedure_code " & _
                                "WHERE (Job_Number =  @Job_Number " & _
                                  "AND CR_Number = @CR_Number " & _
                                  "AND User_ID = @User_ID)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)

                .ExecuteNonQuery()

            End With

        Catch SqlLiteExcp As SQLiteException

            MessageBox.Show(("Header Customs Procedure Code - " & SqlLiteExcp.Message), "Delete Header Customs Procedure Code")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                CalnoRixExceptionEvent.LogNoPrompt(SqlLiteExcp)

            End If

            ErrorDatabase.LogException(SqlLiteExcp)

        Catch Excp As Exception

            Throw Excp

        End Try

        Dim objHeaderCustomsProcessingCodeDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC
        objHeaderCustomsProcessingCodeDC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
        objHeaderCustomsProcessingCodeDC = Nothing

        cmd = Nothing

    End Sub

#End Region

#End Region

#Region " DeleteRecords (Sequence Number) "

    ''' <summary>
    ''' Performs the same single-row delete as Delete with four keys and no transaction: header row
    ''' first, then the child codes for that sequence number. Both happen under one commit, with
    ''' rollback and rethrow on failure. Either entry point gives the same result.
    ''' </summary>
    Public Sub DeleteRecords(ByVal strJobNumber As String, _
                             ByVal strCRNumber As String, _
                             ByVal strUserID As String, _
                             ByVal intSequenceNumber As Integer) Implements IHeaderCustomsProcedureCode.DeleteRecords

        Dim strDatabase As String = CalnoRixRegReader.getDatabaseType()

        Select Case strDatabase

            Case "SQLEXPRESS"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabase)
                Dim cnnDatabase As SqlConnection = New SqlConnection(strConnString)

                Dim tr As SqlTransaction = Nothing

                ' set up a command
                Dim cmd As SqlCommand = New SqlCommand

                Try

                    cnnDatabase.Open()
                    ' The transaction starts before the header delete so the child delete later in
                    ' this Try shares it.
                    tr = cnnDatabase.BeginTransaction()

                    ' add the parameters
                    With cmd
                        .Connection = cnnDatabase
                        .CommandTimeout = 120

                        .CommandText = "DELETE FROM ttec_ted_header_customs_procedure_code " & _
                                        "WHERE (Job_Number =  @Job_Number " & _
                                          "AND CR_Number = @CR_Number " & _
                                          "AND User_ID = @User_ID " & _
                                          "AND Sequence_Number = @Sequence_Number)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                        .ExecuteNonQuery()

                    End With

                    Dim objHeaderCustomsProcessingCodeDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC

                    ' The sequence number is passed on, so only that sequence's child codes are
                    ' targeted, not the whole job.
                    objHeaderCustomsProcessingCodeDC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)

                    objHeaderCustomsProcessingCodeDC = Nothing

                    tr.Commit()
                    tr = Nothing

                    ' clean up
                    cmd = Nothing
                    cnnDatabase.Close()

                Catch SqlExcp As SqlException

                    mstrErrorMessage = ""

                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlExcp.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then

                        MessageBox.Show("Header Customs Procedure Code - " & _
                                          "Database SQL General Error.  Error has been logged.", "Delete Header Customs Procedure Code")

                    Else

                        MessageBox.Show("Header Customs Procedure Code - " & mstrErrorMessage, "Delete Header Customs Procedure Code")

                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcp)

                    End If

                    ErrorDatabase.LogException(SqlExcp)

                    ' Rollback comes after the message and logging and before the close and
                    ' rethrow, so the database is restored before the caller sees the exception.
                    tr.Rollback()
                    tr = Nothing

                    ' clean up
                    cnnDatabase.Close()

                    Throw SqlExcp

                Catch Excp As Exception

                    tr.Rollback()
                    tr = Nothing

                    ' clean up
                    cnnDatabase.Close()

                    Throw Excp

                End Try

            Case "SQLite"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabase)
                Dim cnnDatabase As SQLiteConnection = New SQLiteConnection(strConnString)

                Dim tr As SQLiteTransaction = Nothing

                ' set up a command
                Dim cmd As SQLiteCommand = New SQLiteCommand()

                Try

                    cnnDatabase.Open()
                    ' SQLite opens its transaction at the same point, so the header and child
                    ' deletes are again one unit.
                    tr = cnnDatabase.BeginTransaction()

                    ' add the parameters
                    With cmd
                        .Connection = cnnDatabase
                        .CommandTimeout = 120

                        .CommandText = "DELETE FROM ttec_ted_header_customs_procedure_code " & _
                                        "WHERE (Job_Number =  @Job_Number " & _
                                          "AND CR_Number = @CR_Number " & _
                                          "AND User_ID = @User_ID " & _
                                          "AND Sequence_Number = @Sequence_Number)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                        .ExecuteNonQuery()

                    End With

                    ' delete the header customs processing codes
                    Dim objHeaderCustomsProcessingCodeDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC
                    ' Child delete for the one sequence number, on the SQLite transaction, before
                    ' the commit.
                    objHeaderCustomsProcessingCodeDC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                    objHeaderCustomsProcessingCodeDC = Nothing

                    tr.Commit()
                    tr = Nothing

                    ' clean up
                    cmd = Nothing
                    cnnDatabase.Close()

                Catch SqlLiteExcp As SQLiteException

                    MessageBox.Show(("Header Customs Procedure Code - " & SqlLiteExcp.Message), "Delete Header Customs Procedure Code")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                        CalnoRixExceptionEvent.LogNoPrompt(SqlLiteExcp)

                    End If

                    ErrorDatabase.LogException(SqlLiteExcp)

                    tr.Rollback()
                    tr = Nothing

                    ' cleanup
                    cnnDatabase.Close()

                    Throw SqlLiteExcp

                Catch Excp As Exception

                    tr.Rollback()
                    tr = Nothing

                    ' cleanup
                    cnnDatabase.Close()

                    Throw Excp

                End Try

            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

#Region " DeleteRecords Connection Transaction (SqlServer)"

    ''' <summary>
    ''' Single-row delete in the caller's transaction, doing the same work as the matching Delete
    ''' overload. Errors from the header statement are shown and logged only. The child delete with
    ''' the sequence number then follows on tr.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(ByVal tr As SqlTransaction, _
                             ByVal strJobNumber As String, _
                             ByVal strCRNumber As String, _
                             ByVal strUserID As String, _
                             ByVal intSequenceNumber As Integer) Implements IHeaderCustomsProcedureCode.DeleteRecords

        Dim cmd As SqlCommand = New SqlCommand

        Try

            With cmd

                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "DELETE FROM ttec_ted_header_customs_procedure_code " & _
                                "WHERE (Job_Number =  @Job_Number " & _
                                  "AND CR_Number = @CR_Number " & _
                                  "AND User_ID = @User_ID " & _
                                  "AND Sequence_Number = @Sequence_Number)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                .ExecuteNonQuery()

            End With

        Catch SqlExcp As SqlException

            mstrErrorMessage = ""

            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlExcp.Number.ToString)

            If Len(mstrErrorMessage.Trim) = 0 Then

                MessageBox.Show("Header Customs Procedure Code - " & _
                                  "Database SQL General Error.  Error has been logged.", "Delete Header Customs Procedure Code")

            Else

                MessageBox.Show("Header Customs Procedure Code - " & mstrErrorMessage, "Delete Header Customs Procedure Code")

            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                CalnoRixExceptionEvent.LogNoPrompt(SqlExcp)

            End If

            ErrorDatabase.LogException(SqlExcp)

        Catch Excp As Exception

            Throw Excp

        End Try

        Dim objHeaderCustomsProcessingCodeDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC
        ' Placed after the Try, so the child delete is attempted whatever happened to the header
        ' statement.
        objHeaderCustomsProcessingCodeDC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
        objHeaderCustomsProcessingCodeDC = Nothing

        cmd = Nothing

    End Sub

#End Region

#Region " DeleteRecords Connection Transaction (SQLite)"

    ''' <summary>
    ''' SQLite version of the single-row delete in a caller's transaction: no commit, and errors are
    ''' shown and logged, not rethrown.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(ByVal tr As SQLiteTransaction, _
                             ByVal strJobNumber As String, _
                             ByVal strCRNumber As String, _
                             ByVal strUserID As String, _
                             ByVal intSequenceNumber As Integer) Implements IHeaderCustomsProcedureCode.DeleteRecords

        Dim cmd As SQLiteCommand = New SQLiteCommand()

        Try

            With cmd

                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "DELETE FROM ttec_ted_header_customs_procedure_code " & _
                                "WHERE (Job_Number =  @Job_Number " & _
                                  "AND CR_Number = @CR_Number " & _
                                  "AND User_ID = @User_ID " & _
                                  "AND Sequence_Number = @Sequence_Number)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                .ExecuteNonQuery()

            End With

        Catch SqlLiteExcp As SQLiteException

            MessageBox.Show(("Header Customs Procedure Code - " & SqlLiteExcp.Message), "Delete Header Customs Procedure Code")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                CalnoRixExceptionEvent.LogNoPrompt(SqlLiteExcp)

            End If

            ErrorDatabase.LogException(SqlLiteExcp)

        Catch Excp As Exception

            Throw Excp

        End Try

        Dim objHeaderCustomsProcessingCodeDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC
        ' The child delete shares tr, so it commits or rolls back with whatever else the caller
        ' has done in that transaction.
        objHeaderCustomsProcessingCodeDC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
        objHeaderCustomsProcessingCodeDC = Nothing

        cmd = Nothing

    End Sub

#End Region

#End Region

#End Region

#Region " Load "

#Region " Load Connection String "

    ''' <summary>
    ''' Returns one header row as a structure with its child processing codes attached. If no row
    ''' matches, or the read fails with a database exception that is shown and logged here, the
    ''' structure is returned exactly as New created it, because every assignment below is skipped.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, _
                         ByVal strCRNumber As String, _
                         ByVal strUserID As String, _
                         ByVal intSequenceNumber As Integer) As structHeaderCustomsProcedureCode Implements IHeaderCustomsProcedureCode.Load

        Dim strDatabase As String = CalnoRixRegReader.getDatabaseType()

        ' set up the DataSet
        Dim dsHeaderCustomsProcedureCode As DataSet = New DataSet
        Dim sHeaderCustomsProcedureCode As structHeaderCustomsProcedureCode = New structHeaderCustomsProcedureCode

        Select Case strDatabase

            Case "SQLEXPRESS"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabase)
                Dim cnnDatabase As SqlConnection = New SqlConnection(strConnString)

                ' set up a command
                Dim cmd As SqlCommand = New SqlCommand
                Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)

                Try

                    cnnDatabase.Open()

                    With cmd
                        .Connection = cnnDatabase
                        .CommandTimeout = 120

                        ' All four keys are matched, narrowing the read to a single sequence
                        ' number. NOLOCK again allows rows from uncommitted transactions to be
                        ' read.
                        .CommandText = "SELECT * FROM ttec_ted_header_customs_procedure_code WITH(NOLOCK) " & _
                                        "WHERE (Job_Number = @Job_Number " & _
                                          "AND CR_Number = @CR_Number " & _
                                          "AND User_ID = @User_ID " & _
                                          "AND Sequence_Number = @Sequence_Number)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                    End With

                    ' The DataSet is filled on this method's own connection. The child rows are
                    ' fetched later by a separate call.
                    da.Fill(dsHeaderCustomsProcedureCode)

                    cmd = Nothing
                    cnnDatabase.Close()

                Catch SqlExcp As SqlException

                    ' The SqlException is swallowed after reporting, which can leave the DataSet
                    ' with no table. The Tables.Count check further down turns that case into an
                    ' empty result instead of an exception.
                    mstrErrorMessage = ""

                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlExcp.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then

                        MessageBox.Show("Header Customs Procedure Code - " & _
                                          "Database SQL General Error.  Error has been logged.", "Load Header Customs Procedure Code")

                    Else

                        MessageBox.Show(("Header Customs Procedure Code - " & mstrErrorMessage), "Load Header Customs Procedure Code")

                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcp)

                    End If

                    ErrorDatabase.LogException(SqlExcp)

                Catch Excp As Exception

                    ' Any other exception propagates after Finally has closed the connection; no
                    ' structure is returned in that case.
                    Throw Excp

                Finally
                    cnnDatabase.Close()
                End Try

            ' The SQLite branch fills the same DataSet, so the mapping code after End Select
            ' serves both providers.
            Case "SQLite"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabase)
                Dim cnnDatabase As SQLiteConnection = New SQLiteConnection(strConnString)

                ' set up a command
                Dim cmd As SQLiteCommand = New SQLiteCommand()
                Dim da As SQLiteDataAdapter = New SQLiteDataAdapter(cmd)

                Try

                    cnnDatabase.Open()

                    With cmd
                        .Connection = cnnDatabase
                        .CommandTimeout = 120

                        .CommandText = "SELECT * FROM ttec_ted_header_customs_procedure_code " & _
                                        "WHERE (Job_Number = @Job_Number " & _
                                          "AND CR_Number = @CR_Number " & _
                                          "AND User_ID = @User_ID " & _
                                          "AND Sequence_Number = @Sequence_Number)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                    End With

                    da.Fill(dsHeaderCustomsProcedureCode)

                    cmd = Nothing
                    cnnDatabase.Close()

                Catch SqlLiteExcp As SQLiteException

                    ' SQLite failures are also reported and swallowed here, leaving the
                    ' Tables.Count guard to return an unfilled structure.
                    MessageBox.Show(("Header Customs Procedure Code - " & SqlLiteExcp.Message), "Load Header Customs Procedure Code")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                        CalnoRixExceptionEvent.LogNoPrompt(SqlLiteExcp)

                    End If

                    ErrorDatabase.LogException(SqlLiteExcp)

                Catch Excp As Exception

                    Throw Excp

                Finally
                    cnnDatabase.Close()
                End Try

            ' With an unrecognised database type nothing is read, and the structure comes back as
            ' created.
            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

        ' Both checks are needed. After a caught database error or an unknown database type the
        ' DataSet may have no table at all, and after a normal read with no match it has a table
        ' with zero rows. Either way the structure is returned unchanged.
        If dsHeaderCustomsProcedureCode.Tables.Count > 0 AndAlso dsHeaderCustomsProcedureCode.Tables(0).Rows.Count > 0 Then

            ' Only the first row is read; any further rows the query returns are ignored.
            Dim objDataRow As DataRow = dsHeaderCustomsProcedureCode.Tables(0).Rows(0)

            ' Convert.ToString turns a NULL column (DBNull) into an empty string, so NULL text
            ' columns come back as "". Convert.ToInt32 has no such rule: it throws
            ' InvalidCastException for a NULL Sequence_Number.
            sHeaderCustomsProcedureCode.JobNumber = Convert.ToString(objDataRow.Item("Job_Number"))
            sHeaderCustomsProcedureCode.CRNumber = Convert.ToString(objDataRow.Item("CR_Number"))
            sHeaderCustomsProcedureCode.UserID = Convert.ToString(objDataRow.Item("User_ID"))
            sHeaderCustomsProcedureCode.SequenceNumber = Convert.ToInt32(objDataRow.Item("Sequence_Number"))
            sHeaderCustomsProcedureCode.CustomsProcedureCode = Convert.ToString(objDataRow.Item("CustomsProcedureCode"))
            sHeaderCustomsProcedureCode.AdditionalProcedureCode = Convert.ToString(objDataRow.Item("AdditionalProcedureCode"))
            sHeaderCustomsProcedureCode.CustomsProcedureShortCode = Convert.ToString(objDataRow.Item("CustomsProcedureShortCode"))
            sHeaderCustomsProcedureCode.Description = Convert.ToString(objDataRow.Item("Description"))

            ' load the header customs processing code data
            Dim dsHeaderCustomsProcessingCode As DataSet = Nothing

            ' The child rows are read through a separate HeaderCustomsProcessingCodeDC call, using
            ' the four keys passed to this method, not the values read from the row.
            Dim objHeaderCustomsProcessingCodeDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC

            dsHeaderCustomsProcessingCode = objHeaderCustomsProcessingCodeDC.LoadRecords( _
                                                        strJobNumber, _
                                                        strCRNumber, _
                                                        strUserID, _
                                                        intSequenceNumber)

            objHeaderCustomsProcessingCodeDC = Nothing

            ' Sizes the array to the number of child rows. ReDim takes the upper bound, so 3 child
            ' rows give ReDim (2) with indexes 0 to 2, while 0 rows give ReDim (-1): an empty
            ' array of length 0, not Nothing.
            ReDim sHeaderCustomsProcedureCode.CustomsProcessingCodes(dsHeaderCustomsProcessingCode.Tables(0).Rows.Count - 1)

            'If we found related records, load them as well
            Dim objSubDataRow As DataRow
            ' intCounter starts at 0 by default and rises by one per row. Slot n therefore holds
            ' the nth child row in the order the child query returned them.
            Dim intCounter As Integer

            For Each objSubDataRow In dsHeaderCustomsProcessingCode.Tables(0).Rows

                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).JobNumber = _
                                Convert.ToString(objSubDataRow.Item("Job_Number"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).CRNumber = _
                                Convert.ToString(objSubDataRow.Item("CR_Number"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).UserID = _
                                Convert.ToString(objSubDataRow.Item("User_ID"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).SequenceNumber = _
                                Convert.ToInt32(objSubDataRow.Item("Sequence_Number"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).CustomsProcedureCode = _
                                Convert.ToString(objSubDataRow.Item("CustomsProcedureCode"))
                ' AdditionalSequenceNumber goes through Convert.ToInt32, so a NULL there throws,
                ' unlike the text columns mapped above it.
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).AdditionalSequenceNumber = _
                                Convert.ToInt32(objSubDataRow.Item("Additional_Sequence_Number"))

                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).ProcessingCodeOne = _
                                Convert.ToString(objSubDataRow.Item("Processing_Code_One"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).ProcessingCodeTwo = _
                                Convert.ToString(objSubDataRow.Item("Processing_Code_Two"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).ProcessingCodeThree = _
                                Convert.ToString(objSubDataRow.Item("Processing_Code_Three"))

                ' A NULL Complete_Indicator becomes False. Otherwise Convert.ToBoolean takes the
                ' stored value: a Boolean passes through, an integer 0 gives False and any other
                ' integer gives True. That covers the 1 and 0 written by Save.
                If IsDBNull(objSubDataRow.Item("Complete_Indicator")) Then

                    sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).CompleteIndicator = False

                Else
                    sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).CompleteIndicator = Convert.ToBoolean(objSubDataRow.Item("Complete_Indicator"))
                End If

                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).TaskID = _
                                Convert.ToString(objSubDataRow.Item("Task_ID"))

                ' Date cannot hold NULL, so a NULL Time_Stamp becomes
                ' CalnoRixConstant.MinDate().
                If IsDBNull(objSubDataRow.Item("Time_Stamp")) Then

                    sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).TimeStamp = CalnoRixConstant.MinDate()

                Else

                    sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).TimeStamp = _
                                    Convert.ToDateTime(objSubDataRow.Item("Time_Stamp"))

                End If

                intCounter += 1
            Next

            dsHeaderCustomsProcessingCode = Nothing

            ' The header's own Complete_Indicator is read after the children, with the same
            ' NULL-to-False rule.
            If IsDBNull(objDataRow.Item("Complete_Indicator")) Then

                sHeaderCustomsProcedureCode.CompleteIndicator = False

            Else

                sHeaderCustomsProcedureCode.CompleteIndicator = Convert.ToBoolean(objDataRow.Item("Complete_Indicator"))

            End If

            ' Task_ID follows the Convert.ToString rule, so a NULL becomes an empty string, never
            ' Nothing.
            sHeaderCustomsProcedureCode.TaskID = Convert.ToString(objDataRow.Item("Task_ID"))

            ' Callers can compare TimeStamp with CalnoRixConstant.MinDate() to spot a header
            ' row with no Time_Stamp.
            If IsDBNull(objDataRow.Item("Time_Stamp")) Then

                sHeaderCustomsProcedureCode.TimeStamp = CalnoRixConstant.MinDate()

            Else
                sHeaderCustomsProcedureCode.TimeStamp = Convert.ToDateTime(objDataRow.Item("Time_Stamp"))

            End If

            objDataRow = Nothing

        End If

        ' The DataSet reference is dropped before returning; the structure already holds
        ' everything read from it.
        dsHeaderCustomsProcedureCode = Nothing

        Return sHeaderCustomsProcedureCode

    End Function

#End Region

#Region " Load Connection Transaction (SqlServer)"

    ''' <summary>
    ''' Reads one header row inside the caller's transaction, using that transaction's connection.
    ''' Nothing is committed or rolled back here. A SqlException is shown and logged rather than
    ''' rethrown.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As SqlTransaction, _
                         ByVal strJobNumber As String, _
                         ByVal strCRNumber As String, _
                         ByVal strUserID As String, _
                         ByVal intSequenceNumber As Integer) As structHeaderCustomsProcedureCode Implements IHeaderCustomsProcedureCode.Load

        ' set up a command
        Dim cmd As SqlCommand = New SqlCommand
        ' The adapter is tied to cmd before cmd is configured; it uses the settings the command
        ' has when Fill runs.
        Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)

        ' set up the DataSet
        Dim dsHeaderCustomsProcedureCode As DataSet = New DataSet
        Dim sHeaderCustomsProcedureCode As structHeaderCustomsProcedureCode = New structHeaderCustomsProcedureCode

        Try

            With cmd
                ' SqlClient needs the command's Transaction set while tr is open on this
                ' connection, so both properties are assigned.
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "SELECT * FROM ttec_ted_header_customs_procedure_code WITH(NOLOCK) " & _
                                "WHERE (Job_Number = @Job_Number " & _
                                  "AND CR_Number = @CR_Number " & _
                                  "AND User_ID = @User_ID " & _
                                  "AND Sequence_Number = @Sequence_Number)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

            End With

            ' fill the data set
            da.Fill(dsHeaderCustomsProcedureCode)

            ' clean up
            cmd = Nothing

        Catch SqlExcp As SqlException

            mstrErrorMessage = ""

            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlExcp.Number.ToString)

            If Len(mstrErrorMessage.Trim) = 0 Then

                MessageBox.Show("Header Customs Procedure Code - " & _
                                  "Database SQL General Error.  Error has been logged.", "Load Header Customs Procedure Code")

            Else

                MessageBox.Show("Header Customs Procedure Code - " & mstrErrorMessage, "Load Header Customs Procedure Code")

            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                CalnoRixExceptionEvent.LogNoPrompt(SqlExcp)

            End If

            ErrorDatabase.LogException(SqlExcp)

        Catch Excp As Exception

            ' Exceptions other than SqlException leave the method at this point, before any
            ' mapping.
            Throw Excp

        End Try

        ' When a row matches, the structure is filled column by column in the same way as in the
        ' connection-string Load. Otherwise it is returned as created.
        If dsHeaderCustomsProcedureCode.Tables(0).Rows.Count > 0 Then

            Dim objDataRow As DataRow = dsHeaderCustomsProcedureCode.Tables(0).Rows(0)

            sHeaderCustomsProcedureCode.JobNumber = Convert.ToString(objDataRow.Item("Job_Number"))
            sHeaderCustomsProcedureCode.CRNumber = Convert.ToString(objDataRow.Item("CR_Number"))
            sHeaderCustomsProcedureCode.UserID = Convert.ToString(objDataRow.Item("User_ID"))
            sHeaderCustomsProcedureCode.SequenceNumber = Convert.ToInt32(objDataRow.Item("Sequence_Number"))
            sHeaderCustomsProcedureCode.AdditionalProcedureCode = Convert.ToString(objDataRow.Item("AdditionalProcedureCode"))
            sHeaderCustomsProcedureCode.CustomsProcedureCode = Convert.ToString(objDataRow.Item("CustomsProcedureCode"))
            sHeaderCustomsProcedureCode.CustomsProcedureShortCode = Convert.ToString(objDataRow.Item("CustomsProcedureShortCode"))
            sHeaderCustomsProcedureCode.Description = Convert.ToString(objDataRow.Item("Description"))

            ' load the header customs processing code data
            Dim dsHeaderCustomsProcessingCode As DataSet = Nothing

            Dim objHeaderCustomsProcessingCodeDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC

            ' The child rows are fetched through the child overload that takes no transaction,
            ' using the four keys passed to this method.
            dsHeaderCustomsProcessingCode = objHeaderCustomsProcessingCodeDC.LoadRecords( _
                                                        strJobNumber, _
                                                        strCRNumber, _
                                                        strUserID, _
                                                        intSequenceNumber)

            objHeaderCustomsProcessingCodeDC = Nothing

            ' Same sizing rule as before: the upper bound is the child row count minus one, so
            ' zero child rows leave an empty array.
            ReDim sHeaderCustomsProcedureCode.CustomsProcessingCodes(dsHeaderCustomsProcessingCode.Tables(0).Rows.Count - 1)

            'If we found related records, load them as well
            Dim objSubDataRow As DataRow
            Dim intCounter As Integer

            For Each objSubDataRow In dsHeaderCustomsProcessingCode.Tables(0).Rows

                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).JobNumber = _
                                Convert.ToString(objSubDataRow.Item("Job_Number"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).CRNumber = _
                                Convert.ToString(objSubDataRow.Item("CR_Number"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).UserID = _
                                Convert.ToString(objSubDataRow.Item("User_ID"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).SequenceNumber = _
                                Convert.ToInt32(objSubDataRow.Item("Sequence_Number"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).CustomsProcedureCode = _
                                Convert.ToString(objSubDataRow.Item("CustomsProcedureCode"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).AdditionalSequenceNumber = _
                                Convert.ToInt32(objSubDataRow.Item("Additional_Sequence_Number"))

                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).ProcessingCodeOne = _
                                Convert.ToString(objSubDataRow.Item("Processing_Code_One"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).ProcessingCodeTwo = _
                                Convert.ToString(objSubDataRow.Item("Processing_Code_Two"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).ProcessingCodeThree = _
                                Convert.ToString(objSubDataRow.Item("Processing_Code_Three"))

                If IsDBNull(objSubDataRow.Item("Complete_Indicator")) Then

                    sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).CompleteIndicator = False

                Else
                    sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).CompleteIndicator = Convert.ToBoolean(objSubDataRow.Item("Complete_Indicator"))
                End If

                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).TaskID = _
                                Convert.ToString(objSubDataRow.Item("Task_ID"))

                If IsDBNull(objSubDataRow.Item("Time_Stamp")) Then

                    sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).TimeStamp = CalnoRixConstant.MinDate()

                Else

                    sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).TimeStamp = _
                                    Convert.ToDateTime(objSubDataRow.Item("Time_Stamp"))

                End If

                intCounter += 1
            Next

            dsHeaderCustomsProcessingCode = Nothing

            ' The header's Complete_Indicator is mapped last among the flags, again with NULL read
            ' as False.
            If IsDBNull(objDataRow.Item("Complete_Indicator")) Then

                sHeaderCustomsProcedureCode.CompleteIndicator = False

            Else

                sHeaderCustomsProcedureCode.CompleteIndicator = Convert.ToBoolean(objDataRow.Item("Complete_Indicator"))

            End If

            sHeaderCustomsProcedureCode.TaskID = Convert.ToString(objDataRow.Item("Task_ID"))

            If IsDBNull(objDataRow.Item("Time_Stamp")) Then

                sHeaderCustomsProcedureCode.TimeStamp = CalnoRixConstant.MinDate()

            Else
                sHeaderCustomsProcedureCode.TimeStamp = Convert.ToDateTime(objDataRow.Item("Time_Stamp"))

            End If

            objDataRow = Nothing

        End If

        dsHeaderCustomsProcedureCode = Nothing

        Return sHeaderCustomsProcedureCode

    End Function

#End Region

#Region " Load Connection Transaction (SQLite)"

    ''' <summary>
    ''' SQLite version of the keyed Load in a caller's transaction. It fills and returns the
    ''' structure the same way.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As SQLiteTransaction, _
                         ByVal strJobNumber As String, _
                         ByVal strCRNumber As String, _
                         ByVal strUserID As String, _
                         ByVal intSequenceNumber As Integer) As structHeaderCustomsProcedureCode Implements IHeaderCustomsProcedureCode.Load

        ' set up a command
        Dim cmd As SQLiteCommand = New SQLiteCommand
        ' SQLiteDataAdapter is built around the command just as the SQL Server adapter is, so the
        ' settings in the With block apply to Fill.
        Dim da As SQLiteDataAdapter = New SQLiteDataAdapter(cmd)

        ' set up the DataSet
        Dim dsHeaderCustomsProcedureCode As DataSet = New DataSet
        Dim sHeaderCustomsProcedureCode As structHeaderCustomsProcedureCode = New structHeaderCustomsProcedureCode

        Try

            With cmd

                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "SELECT * FROM ttec_ted_header_customs_procedure_code " & _
                                "WHERE (Job_Number = @Job_Number " & _
                                  "AND CR_Number = @CR_Number " & _
                                  "AND User_ID = @User_ID " & _
                                  "AND Sequence_Number = @Sequence_Number " & _
                                  "AND Sequence_Number = @Sequence_Number)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

            End With

            ' fill the data set
            da.Fill(dsHeaderCustomsProcedureCode)

            ' clean up
            cmd = Nothing

        Catch SqlLiteExcp As SQLiteException

            ' The SQLite message is shown as it is and logged; the method continues to the row
            ' check.
            MessageBox.Show(("Header Customs Procedure Code - " & SqlLiteExcp.Message), "Load Header Customs Procedure Code")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                CalnoRixExceptionEvent.LogNoPrompt(SqlLiteExcp)

            End If

            ErrorDatabase.LogException(SqlLiteExcp)

        Catch Excp As Exception

            Throw Excp

        End Try

        If dsHeaderCustomsProcedureCode.Tables(0).Rows.Count > 0 Then

            Dim objDataRow As DataRow = dsHeaderCustomsProcedureCode.Tables(0).Rows(0)

            sHeaderCustomsProcedureCode.JobNumber = Convert.ToString(objDataRow.Item("Job_Number"))
            sHeaderCustomsProcedureCode.CRNumber = Convert.ToString(objDataRow.Item("CR_Number"))
            sHeaderCustomsProcedureCode.UserID = Convert.ToString(objDataRow.Item("User_ID"))
            sHeaderCustomsProcedureCode.SequenceNumber = Convert.ToInt32(objDataRow.Item("Sequence_Number"))
            sHeaderCustomsProcedureCode.AdditionalProcedureCode = Convert.ToString(objDataRow.Item("AdditionalProcedureCode"))
            sHeaderCustomsProcedureCode.CustomsProcedureCode = Convert.ToString(objDataRow.Item("CustomsProcedureCode"))
            sHeaderCustomsProcedureCode.CustomsProcedureShortCode = Convert.ToString(objDataRow.Item("CustomsProcedureShortCode"))
            sHeaderCustomsProcedureCode.Description = Convert.ToString(objDataRow.Item("Description"))

            ' load the header customs processing code data
            Dim dsHeaderCustomsProcessingCode As DataSet = Nothing

            Dim objHeaderCustomsProcessingCodeDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC

            dsHeaderCustomsProcessingCode = objHeaderCustomsProcessingCodeDC.LoadRecords( _
                                                        strJobNumber, _
                                                        strCRNumber, _
                                                        strUserID, _
                                                        intSequenceNumber)

            objHeaderCustomsProcessingCodeDC = Nothing

            ' Zero child rows give an empty array of length 0 here as well.
            ReDim sHeaderCustomsProcedureCode.CustomsProcessingCodes(dsHeaderCustomsProcessingCode.Tables(0).Rows.Count - 1)

            'If we found related records, load them as well
            Dim objSubDataRow As DataRow
            Dim intCounter As Integer

            For Each objSubDataRow In dsHeaderCustomsProcessingCode.Tables(0).Rows

                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).JobNumber = _
                                Convert.ToString(objSubDataRow.Item("Job_Number"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).CRNumber = _
                                Convert.ToString(objSubDataRow.Item("CR_Number"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).UserID = _
                                Convert.ToString(objSubDataRow.Item("User_ID"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).SequenceNumber = _
                                Convert.ToInt32(objSubDataRow.Item("Sequence_Number"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).CustomsProcedureCode = _
                                Convert.ToString(objSubDataRow.Item("CustomsProcedureCode"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).AdditionalSequenceNumber = _
                                Convert.ToInt32(objSubDataRow.Item("Additional_Sequence_Number"))

                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).ProcessingCodeOne = _
                                Convert.ToString(objSubDataRow.Item("Processing_Code_One"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).ProcessingCodeTwo = _
                                Convert.ToString(objSubDataRow.Item("Processing_Code_Two"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).ProcessingCodeThree = _
                                Convert.ToString(objSubDataRow.Item("Processing_Code_Three"))

                If IsDBNull(objSubDataRow.Item("Complete_Indicator")) Then

                    sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).CompleteIndicator = False

                Else
                    sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).CompleteIndicator = Convert.ToBoolean(objSubDataRow.Item("Complete_Indicator"))
                End If

                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).TaskID = _
                                Convert.ToString(objSubDataRow.Item("Task_ID"))

                If IsDBNull(objSubDataRow.Item("Time_Stamp")) Then

                    sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).TimeStamp = CalnoRixConstant.MinDate()

                Else

                    sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).TimeStamp = _
                                    Convert.ToDateTime(objSubDataRow.Item("Time_Stamp"))

                End If

                intCounter += 1
            Next

            dsHeaderCustomsProcessingCode = Nothing

            If IsDBNull(objDataRow.Item("Complete_Indicator")) Then

                sHeaderCustomsProcedureCode.CompleteIndicator = False

            Else

                sHeaderCustomsProcedureCode.CompleteIndicator = Convert.ToBoolean(objDataRow.Item("Complete_Indicator"))

            End If

            sHeaderCustomsProcedureCode.TaskID = Convert.ToString(objDataRow.Item("Task_ID"))

            If IsDBNull(objDataRow.Item("Time_Stamp")) Then

                sHeaderCustomsProcedureCode.TimeStamp = CalnoRixConstant.MinDate()

            Else
                sHeaderCustomsProcedureCode.TimeStamp = Convert.ToDateTime(objDataRow.Item("Time_Stamp"))

            End If

            objDataRow = Nothing

        End If

        dsHeaderCustomsProcedureCode = Nothing

        Return sHeaderCustomsProcedureCode

    End Function

#End Region

#Region " Load Connection Transaction No Sequence Number (SqlServer)"

    ''' <summary>
    ''' Loads the header for a job, CR number and user without knowing the sequence number. The
    ''' first row returned is used, and that row's own Sequence_Number and CustomsProcedureCode then
    ''' decide which child rows are read.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As SqlTransaction, _
                         ByVal strJobNumber As String, _
                         ByVal strCRNumber As String, _
                         ByVal strUserID As String) As structHeaderCustomsProcedureCode Implements IHeaderCustomsProcedureCode.Load

        ' set up a command
        Dim cmd As SqlCommand = New SqlCommand
        ' As in the other transaction reads, the adapter picks up cmd's transaction and connection
        ' when Fill runs.
        Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)

        ' set up the DataSet
        Dim dsHeaderCustomsProcedureCode As DataSet = New DataSet
        Dim sHeaderCustomsProcedureCode As structHeaderCustomsProcedureCode = New structHeaderCustomsProcedureCode

        Try

            With cmd
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "SELECT * FROM ttec_ted_header_customs_procedure_code WITH(NOLOCK) " & _
                                "WHERE (Job_Number = @Job_Number " & _
                                  "AND CR_Number = @CR_Number " & _
                                  "AND User_ID = @User_ID)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)

            End With

            ' fill the data set
            da.Fill(dsHeaderCustomsProcedureCode)

            ' clean up
            cmd = Nothing

        Catch SqlExcp As SqlException

            ' The message here uses the "Customs Procedure Code" prefix but is otherwise the same
            ' lookup, fallback and logging as the other SQL Server handlers.
            mstrErrorMessage = ""

            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlExcp.Number.ToString)

            If Len(mstrErrorMessage.Trim) = 0 Then

                MessageBox.Show("Customs Procedure Code - " & _
                                  "Database SQL General Error.  Error has been logged.", "Load Header Customs Procedure Code")

            Else

                MessageBox.Show(("Customs Procedure Code - " & mstrErrorMessage), "Load Header Customs Procedure Code")

            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                CalnoRixExceptionEvent.LogNoPrompt(SqlExcp)

            End If

            ErrorDatabase.LogException(SqlExcp)

        Catch Excp As Exception

            Throw Excp

        End Try

        If dsHeaderCustomsProcedureCode.Tables(0).Rows.Count > 0 Then

            Dim objDataRow As DataRow = dsHeaderCustomsProcedureCode.Tables(0).Rows(0)

            sHeaderCustomsProcedureCode.JobNumber = Convert.ToString(objDataRow.Item("Job_Number"))
            sHeaderCustomsProcedureCode.CRNumber = Convert.ToString(objDataRow.Item("CR_Number"))
            sHeaderCustomsProcedureCode.UserID = Convert.ToString(objDataRow.Item("User_ID"))
            ' Sequence_Number and CustomsProcedureCode must be copied into the structure before
            ' the child load below, because that call reads them from the structure rather than
            ' from parameters.
            sHeaderCustomsProcedureCode.SequenceNumber = Convert.ToInt32(objDataRow.Item("Sequence_Number"))
            sHeaderCustomsProcedureCode.AdditionalProcedureCode = Convert.ToString(objDataRow.Item("AdditionalProcedureCode"))
            sHeaderCustomsProcedureCode.CustomsProcedureCode = Convert.ToString(objDataRow.Item("CustomsProcedureCode"))
            sHeaderCustomsProcedureCode.CustomsProcedureShortCode = Convert.ToString(objDataRow.Item("CustomsProcedureShortCode"))
            sHeaderCustomsProcedureCode.Description = Convert.ToString(objDataRow.Item("Description"))

            ' load the header customs processing code data
            Dim dsHeaderCustomsProcessingCode As DataSet = Nothing

            Dim objHeaderCustomsProcessingCodeDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC

            ' The sequence number and procedure code come from the header row just read. For
            ' example, if the first row has sequence 2 and code C, the child read asks for job, CR
            ' number, user, 2 and C.
            dsHeaderCustomsProcessingCode = objHeaderCustomsProcessingCodeDC.LoadRecords( _
                                                        strJobNumber, _
                                                        strCRNumber, _
                                                        strUserID, _
                                                        sHeaderCustomsProcedureCode.SequenceNumber, _
                                                        sHeaderCustomsProcedureCode.CustomsProcedureCode)

            objHeaderCustomsProcessingCodeDC = Nothing

            ' The child array is sized from the row count of that read, so a header with no
            ' matching children gets an empty array.
            ReDim sHeaderCustomsProcedureCode.CustomsProcessingCodes(dsHeaderCustomsProcessingCode.Tables(0).Rows.Count - 1)

            'If we found related records, load them as well
            Dim objSubDataRow As DataRow
            ' Explicitly reset to 0 so the first child row lands in slot 0.
            Dim intCounter As Integer = 0

            For Each objSubDataRow In dsHeaderCustomsProcessingCode.Tables(0).Rows

                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).JobNumber = _
                                Convert.ToString(objSubDataRow.Item("Job_Number"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).CRNumber = _
                                Convert.ToString(objSubDataRow.Item("CR_Number"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).UserID = _
                                Convert.ToString(objSubDataRow.Item("User_ID"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).SequenceNumber = _
                                Convert.ToInt32(objSubDataRow.Item("Sequence_Number"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).CustomsProcedureCode = _
                                Convert.ToString(objSubDataRow.Item("CustomsProcedureCode"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).AdditionalSequenceNumber = _
                                Convert.ToInt32(objSubDataRow.Item("Additional_Sequence_Number"))

                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).ProcessingCodeOne = _
                                Convert.ToString(objSubDataRow.Item("Processing_Code_One"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).ProcessingCodeTwo = _
                                Convert.ToString(objSubDataRow.Item("Processing_Code_Two"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).ProcessingCodeThree = _
                                Convert.ToString(objSubDataRow.Item("Processing_Code_Three"))

                If IsDBNull(objSubDataRow.Item("Complete_Indicator")) Then

                    sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).CompleteIndicator = False

                Else
                    sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).CompleteIndicator = Convert.ToBoolean(objSubDataRow.Item("Complete_Indicator"))
                End If

                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).TaskID = _
                                Convert.ToString(objSubDataRow.Item("Task_ID"))

                If IsDBNull(objSubDataRow.Item("Time_Stamp")) Then

                    sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).TimeStamp = CalnoRixConstant.MinDate()

                Else

                    sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).TimeStamp = _
                                    Convert.ToDateTime(objSubDataRow.Item("Time_Stamp"))

                End If

                intCounter += 1
            Next

            dsHeaderCustomsProcessingCode = Nothing

            If IsDBNull(objDataRow.Item("Complete_Indicator")) Then

                sHeaderCustomsProcedureCode.CompleteIndicator = False

            Else

                sHeaderCustomsProcedureCode.CompleteIndicator = Convert.ToBoolean(objDataRow.Item("Complete_Indicator"))

            End If

            sHeaderCustomsProcedureCode.TaskID = Convert.ToString(objDataRow.Item("Task_ID"))

            If IsDBNull(objDataRow.Item("Time_Stamp")) Then

                sHeaderCustomsProcedureCode.TimeStamp = CalnoRixConstant.MinDate()

            Else
                sHeaderCustomsProcedureCode.TimeStamp = Convert.ToDateTime(objDataRow.Item("Time_Stamp"))

            End If

            objDataRow = Nothing

        End If

        dsHeaderCustomsProcedureCode = Nothing

        Return sHeaderCustomsProcedureCode

    End Function

#End Region

#Region " Load Connection Transaction No Sequence Number (SQLite)"

    ''' <summary>
    ''' SQLite version of the Load without a sequence number. The first row found decides which
    ''' child rows are read.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As SQLiteTransaction, _
                         ByVal strJobNumber As String, _
                         ByVal strCRNumber As String, _
                         ByVal strUserID As String) As structHeaderCustomsProcedureCode Implements IHeaderCustomsProcedureCode.Load

        ' set up a command
        Dim cmd As SQLiteCommand = New SQLiteCommand
        Dim da As SQLiteDataAdapter = New SQLiteDataAdapter(cmd)

        ' set up the DataSet
        Dim dsHeaderCustomsProcedureCode As DataSet = New DataSet
        Dim sHeaderCustomsProcedureCode As structHeaderCustomsProcedureCode = New structHeaderCustomsProcedureCode

        Try

            With cmd

                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "SELECT * FROM ttec_ted_header_customs_procedure_code " & _
                                "WHERE (Job_Number = @Job_Number " & _
                                  "AND CR_Number = @CR_Number " & _
                                  "AND User_ID = @User_ID)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)

            End With

            ' fill the data set
            da.Fill(dsHeaderCustomsProcedureCode)

            ' clean up
            cmd = Nothing

        Catch SqlLiteExcp As SQLiteException

            ' Reported and logged, not rethrown; the row check below then decides what is
            ' returned.
            MessageBox.Show(("Customs Procedure Code - " & SqlLiteExcp.Message), "Load Header Customs Procedure Code")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                CalnoRixExceptionEvent.LogNoPrompt(SqlLiteExcp)

            End If

            ErrorDatabase.LogException(SqlLiteExcp)

        Catch Excp As Exception

            Throw Excp

        End Try

        If dsHeaderCustomsProcedureCode.Tables(0).Rows.Count > 0 Then

            Dim objDataRow As DataRow = dsHeaderCustomsProcedureCode.Tables(0).Rows(0)

            sHeaderCustomsProcedureCode.JobNumber = Convert.ToString(objDataRow.Item("Job_Number"))
            sHeaderCustomsProcedureCode.CRNumber = Convert.ToString(objDataRow.Item("CR_Number"))
            sHeaderCustomsProcedureCode.UserID = Convert.ToString(objDataRow.Item("User_ID"))
            sHeaderCustomsProcedureCode.SequenceNumber = Convert.ToInt32(objDataRow.Item("Sequence_Number"))
            sHeaderCustomsProcedureCode.AdditionalProcedureCode = Convert.ToString(objDataRow.Item("AdditionalProcedureCode"))
            sHeaderCustomsProcedureCode.CustomsProcedureCode = Convert.ToString(objDataRow.Item("CustomsProcedureCode"))
            sHeaderCustomsProcedureCode.CustomsProcedureShortCode = Convert.ToString(objDataRow.Item("CustomsProcedureShortCode"))
            sHeaderCustomsProcedureCode.Description = Convert.ToString(objDataRow.Item("Description"))

            ' load the header customs processing code data
            Dim dsHeaderCustomsProcessingCode As DataSet = Nothing

            Dim objHeaderCustomsProcessingCodeDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC

            ' Uses the header row's sequence number and procedure code, so the field assignments
            ' above must stay before this call.
            dsHeaderCustomsProcessingCode = objHeaderCustomsProcessingCodeDC.LoadRecords( _
                                                        strJobNumber, _
                                                        strCRNumber, _
                                                        strUserID, _
                                                        sHeaderCustomsProcedureCode.SequenceNumber, _
                                                        sHeaderCustomsProcedureCode.CustomsProcedureCode)

            objHeaderCustomsProcessingCodeDC = Nothing

            ' Upper bound is the child row count minus one; zero children leave an empty array.
            ReDim sHeaderCustomsProcedureCode.CustomsProcessingCodes(dsHeaderCustomsProcessingCode.Tables(0).Rows.Count - 1)

            'If we found related records, load them as well
            Dim objSubDataRow As DataRow
            Dim intCounter As Integer = 0

            For Each objSubDataRow In dsHeaderCustomsProcessingCode.Tables(0).Rows

                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).JobNumber = _
                                Convert.ToString(objSubDataRow.Item("Job_Number"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).CRNumber = _
                                Convert.ToString(objSubDataRow.Item("CR_Number"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).UserID = _
                                Convert.ToString(objSubDataRow.Item("User_ID"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).SequenceNumber = _
                                Convert.ToInt32(objSubDataRow.Item("Sequence_Number"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).CustomsProcedureCode = _
                                Convert.ToString(objSubDataRow.Item("CustomsProcedureCode"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).AdditionalSequenceNumber = _
                                Convert.ToInt32(objSubDataRow.Item("Additional_Sequence_Number"))

                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).ProcessingCodeOne = _
                                Convert.ToString(objSubDataRow.Item("Processing_Code_One"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).ProcessingCodeTwo = _
                                Convert.ToString(objSubDataRow.Item("Processing_Code_Two"))
                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).ProcessingCodeThree = _
                                Convert.ToString(objSubDataRow.Item("Processing_Code_Three"))

                If IsDBNull(objSubDataRow.Item("Complete_Indicator")) Then

                    sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).CompleteIndicator = False

                Else
                    sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).CompleteIndicator = Convert.ToBoolean(objSubDataRow.Item("Complete_Indicator"))
                End If

                sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).TaskID = _
                                Convert.ToString(objSubDataRow.Item("Task_ID"))

                If IsDBNull(objSubDataRow.Item("Time_Stamp")) Then

                    sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).TimeStamp = CalnoRixConstant.MinDate()

                Else

                    sHeaderCustomsProcedureCode.CustomsProcessingCodes(intCounter).TimeStamp = _
                                    Convert.ToDateTime(objSubDataRow.Item("Time_Stamp"))

                End If

                intCounter += 1
            Next

            dsHeaderCustomsProcessingCode = Nothing

            If IsDBNull(objDataRow.Item("Complete_Indicator")) Then

                sHeaderCustomsProcedureCode.CompleteIndicator = False

            Else

                sHeaderCustomsProcedureCode.CompleteIndicator = Convert.ToBoolean(objDataRow.Item("Complete_Indicator"))

            End If

            sHeaderCustomsProcedureCode.TaskID = Convert.ToString(objDataRow.Item("Task_ID"))

            If IsDBNull(objDataRow.Item("Time_Stamp")) Then

                sHeaderCustomsProcedureCode.TimeStamp = CalnoRixConstant.MinDate()

            Else
                sHeaderCustomsProcedureCode.TimeStamp = Convert.ToDateTime(objDataRow.Item("Time_Stamp"))

            End If

            objDataRow = Nothing

        End If

        dsHeaderCustomsProcedureCode = Nothing

        Return sHeaderCustomsProcedureCode

    End Function

#End Region

#End Region

#Region " Load Records "

#Region " Load Records Overload (Procedure Number Only) "

#Region " LoadRecords Connection String "

    ''' <summary>
    ''' Returns every header row for the job, CR number and user as a DataSet, one row per sequence
    ''' number, without attaching child codes. SQL and SQLite errors are shown and logged, not
    ''' rethrown, and may leave the DataSet without a table.
    ''' </summary>
    Public Function LoadRecords(ByVal strJobNumber As String, _
                                ByVal strCRNumber As String, _
                                ByVal strUserID As String) As DataSet Implements IHeaderCustomsProcedureCode.LoadRecords

        ' set up the DataSet
        Dim strDatabase As String = CalnoRixRegReader.getDatabaseType()
        ' The DataSet is created before the Select Case, so even the configuration-message path
        ' returns an object rather than Nothing.
        Dim dsHeaderCustomsProcedureCode As DataSet = New DataSet

        Select Case strDatabase

            Case "SQLEXPRESS"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabase)
                Dim cnnDatabase As SqlConnection = New SqlConnection(strConnString)

                ' set up a command
                Dim cmd As SqlCommand = New SqlCommand
                Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)

                Try

                    cnnDatabase.Open()

                    With cmd
                        .Connection = cnnDatabase
                        .CommandTimeout = 120

                        .CommandText = "SELECT * FROM ttec_ted_header_customs_procedure_code WITH(NOLOCK) " & _
                                        "WHERE (Job_Number = @Job_Number " & _
                                          "AND CR_Number = @CR_Number " & _
                                          "AND User_ID = @User_ID)"

                        ' add the parameters
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)

                    End With

                    ' fill the data set
                    da.Fill(dsHeaderCustomsProcedureCode)

                    cmd = Nothing
                    cnnDatabase.Close()

                Catch SqlExcp As SqlException

                    ' Same lookup and fallback as the other SQL Server handlers; afterwards the
                    ' method returns whatever the DataSet holds.
                    mstrErrorMessage = ""

                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlExcp.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then

                        MessageBox.Show("Header Customs Procedure Code - " & _
                                          "Database SQL General Error.  Error has been logged.", "Load Header Customs Procedure Code")

                    Else

                        MessageBox.Show(("Header Customs Procedure Code - " & mstrErrorMessage), "Load Header Customs Procedure Code")

                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcp)

                    End If

                    ErrorDatabase.LogException(SqlExcp)

                Catch Excp As Exception

                    Throw Excp

                Finally
                    cnnDatabase.Close()
                End Try

            Case "SQLite"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabase)
                Dim cnnDatabase As SQLiteConnection = New SQLiteConnection(strConnString)

                ' set up a command
                Dim cmd As SQLiteCommand = New SQLiteCommand()
                Dim da As SQLiteDataAdapter = New SQLiteDataAdapter(cmd)

                Try

                    cnnDatabase.Open()

                    With cmd
                        .Connection = cnnDatabase
                        .CommandTimeout = 120

                        .CommandText = "SELECT * FROM ttec_ted_header_customs_procedure_code " & _
                                        "WHERE (Job_Number = @Job_Number " & _
                                          "AND CR_Number = @CR_Number " & _
                                          "AND User_ID = @User_ID)"

                        ' add the parameters
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)

                    End With

                    ' fill the data set
                    da.Fill(dsHeaderCustomsProcedureCode)

                    cmd = Nothing
                    cnnDatabase.Close()

                Catch SqlLiteExcp As SQLiteException

                    ' SQLite errors show their own message and are logged, then the DataSet is
                    ' returned.
                    MessageBox.Show(("Header Customs Procedure Code - " & SqlLiteExcp.Message), "Load Header Customs Procedure Code")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                        CalnoRixExceptionEvent.LogNoPrompt(SqlLiteExcp)

                    End If

                    ErrorDatabase.LogException(SqlLiteExcp)

                Catch Excp As Exception

                    Throw Excp

                Finally
                    cnnDatabase.Close()
                End Try

            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

        Return dsHeaderCustomsProcedureCode

    End Function

#End Region

#Region " LoadRecords Transaction (SqlServer)"

    ''' <summary>
    ''' DataSet version of the all-sequences read on the caller's transaction. A SqlException here
    ''' is logged only, with no message box, and the DataSet is returned as it stands.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As SqlTransaction, _
                                ByVal strJobNumber As String, _
                                ByVal strCRNumber As String, _
                                ByVal strUserID As String) As DataSet Implements IHeaderCustomsProcedureCode.LoadRecords

        ' set up a command
        Dim cmd As SqlCommand = New SqlCommand
        Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)

        ' set up the DataSet
        Dim dsHeaderCustomsProcedureCode As DataSet = New DataSet

        Try

            With cmd
                ' The read runs on the caller's connection and transaction, so it sees that
                ' transaction's own uncommitted changes.
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "SELECT * FROM ttec_ted_header_customs_procedure_code WITH(NOLOCK) " & _
                                "WHERE (Job_Number = @Job_Number " & _
                                  "AND CR_Number = @CR_Number " & _
                                  "AND User_ID = @User_ID)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)

            End With

            ' fill the data set
            da.Fill(dsHeaderCustomsProcedureCode)

            ' clean up
            cmd = Nothing

        Catch SqlExcp As SqlException

            ' Only logging happens here; the user sees nothing, so callers should check the
            ' returned DataSet for a table.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                CalnoRixExceptionEvent.LogNoPrompt(SqlExcp)

            End If

            ErrorDatabase.LogException(SqlExcp)

        Catch Excp As Exception

            Throw Excp

        End Try

        Return dsHeaderCustomsProcedureCode

    End Function

#End Region

#Region " LoadRecords Transaction (SQLite)"

    ''' <summary>
    ''' SQLite twin of the previous read. A SQLiteException is likewise only logged.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As SQLiteTransaction, _
                                ByVal strJobNumber As String, _
                                ByVal strCRNumber As String, _
                                ByVal strUserID As String) As DataSet Implements IHeaderCustomsProcedureCode.LoadRecords

        ' set up a command
        Dim cmd As SQLiteCommand = New SQLiteCommand()
        Dim da As SQLiteDataAdapter = New SQLiteDataAdapter(cmd)

        ' set up the DataSet
        Dim dsHeaderCustomsProcedureCode As DataSet = New DataSet

        Try

            With cmd

                .Connection = tr.Connection
                ' Uses the caller's SQLite connection and transaction, so rows written earlier in
                ' that transaction are visible.
                .Transaction = tr

                .CommandText = "SELECT * FROM ttec_ted_header_customs_procedure_code " & _
                                "WHERE (Job_Number = @Job_Number " & _
                                  "AND CR_Number = @CR_Number " & _
                                  "AND User_ID = @User_ID)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)

            End With

            ' fill the data set
            da.Fill(dsHeaderCustomsProcedureCode)

            ' clean up
            cmd = Nothing

        Catch SqlLiteExcp As SQLiteException

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                CalnoRixExceptionEvent.LogNoPrompt(SqlLiteExcp)

            End If

            ErrorDatabase.LogException(SqlLiteExcp)

        Catch Excp As Exception

            Throw Excp

        End Try

        Return dsHeaderCustomsProcedureCode

    End Function

#End Region

#End Region

#Region " LoadRecords Overload (Procedure Number And Sequence Number) "

#Region " LoadRecords Connection String "

    ''' <summary>
    ''' Returns the header rows for one job, CR number, user and sequence number as a DataSet. In
    ''' both branches a database error is logged without any message box. The returned DataSet may
    ''' then have no table.
    ''' </summary>
    Public Function LoadRecords(ByVal strJobNumber As String, _
                                ByVal strCRNumber As String, _
                                ByVal strUserID As String, _
                                ByVal intSequenceNumber As Integer) As DataSet Implements IHeaderCustomsProcedureCode.LoadRecords

        ' set up the DataSet
        Dim strDatabase As String = CalnoRixRegReader.getDatabaseType()
        ' Created up front so every path, including an unrecognised database type, returns a
        ' DataSet.
        Dim dsHeaderCustomsProcedureCode As DataSet = New DataSet

        Select Case strDatabase

            Case "SQLEXPRESS"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabase)
                Dim cnnDatabase As SqlConnection = New SqlConnection(strConnString)

                ' set up a command
                Dim cmd As SqlCommand = New SqlCommand
                Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)

                Try

                    cnnDatabase.Open()

                    With cmd
                        .Connection = cnnDatabase
                        .CommandTimeout = 120

                        .CommandText = "SELECT * FROM ttec_ted_header_customs_procedure_code WITH(NOLOCK) " & _
                                        "WHERE (Job_Number = @Job_Number " & _
                                          "AND CR_Number = @CR_Number " & _
                                          "AND User_ID = @User_ID " & _
                                          "AND Sequence_Number = @Sequence_Number)"

                        ' add the parameters
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                    End With

                    ' fill the data set
                    da.Fill(dsHeaderCustomsProcedureCode)

                    cmd = Nothing
                    cnnDatabase.Close()

                Catch SqlExcp As SqlException

                    ' No message box here: the user is not told of the failure, and only the logs
                    ' record it.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcp)

                    End If

                    ErrorDatabase.LogException(SqlExcp)

                Catch Excp As Exception

                    Throw Excp

                Finally
                    cnnDatabase.Close()
                End Try

            Case "SQLite"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabase)
                Dim cnnDatabase As SQLiteConnection = New SQLiteConnection(strConnString)

                ' set up a command
                Dim cmd As SQLiteCommand = New SQLiteCommand()
                Dim da As SQLiteDataAdapter = New SQLiteDataAdapter(cmd)

                Try

                    cnnDatabase.Open()

                    With cmd
                        .Connection = cnnDatabase
                        .CommandTimeout = 120

                        .CommandText = "SELECT * FROM ttec_ted_header_customs_procedure_code " & _
                                        "WHERE (Job_Number = @Job_Number " & _
                                          "AND CR_Number = @CR_Number " & _
                                          "AND User_ID = @User_ID " & _
                                          "AND Sequence_Number = @Sequence_Number)"

                        ' add the parameters
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                    End With

                    ' fill the data set
                    da.Fill(dsHeaderCustomsProcedureCode)

                    cmd = Nothing
                    cnnDatabase.Close()

                Catch SqlLiteExcp As SQLiteException

                    ' The SQLite branch follows the same silent-logging rule.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                        CalnoRixExceptionEvent.LogNoPrompt(SqlLiteExcp)

                    End If

                    ErrorDatabase.LogException(SqlLiteExcp)

                Catch Excp As Exception

                    Throw Excp

                Finally
                    cnnDatabase.Close()
                End Try

            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

        Return dsHeaderCustomsProcedureCode

    End Function

#End Region

#Region " LoadRecords Transaction (SqlServer)"

    ''' <summary>
    ''' One-sequence DataSet read on the caller's transaction. This overload does show a message box
    ''' for a SqlException, using the looked-up text or the general one, before logging.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As SqlTransaction, _
                                ByVal strJobNumber As String, _
                                ByVal strCRNumber As String, _
                                ByVal strUserID As String, _
                                ByVal intSequenceNumber As Integer) As DataSet Implements IHeaderCustomsProcedureCode.LoadRecords

        ' set up a command
        Dim cmd As SqlCommand = New SqlCommand
        Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)

        ' set up the DataSet
        Dim dsHeaderCustomsProcedureCode As DataSet = New DataSet

        Try

            With cmd

                ' The caller's connection and transaction are reused; nothing is opened or closed
                ' here.
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "SELECT * FROM ttec_ted_header_customs_procedure_code WITH(NOLOCK) " & _
                                "WHERE (Job_Number = @Job_Number " & _
                                  "AND CR_Number = @CR_Number " & _
                                  "AND User_ID = @User_ID " & _
                                  "AND Sequence_Number = @Sequence_Number)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

            End With

            ' fill the data set
            da.Fill(dsHeaderCustomsProcedureCode)

            ' clean up
            cmd = Nothing

        Catch SqlExcp As SqlException

            ' After the message and logging the method still returns the DataSet, which may have
            ' no table.
            mstrErrorMessage = ""

            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlExcp.Number.ToString)

            If Len(mstrErrorMessage.Trim) = 0 Then

                MessageBox.Show("Header Customs Procedure Code - " & _
                                  "Database SQL General Error.  Error has been logged.", "Laod Header Customs Procedure Code")

            Else

                MessageBox.Show("Header Customs Procedure Code - " & mstrErrorMessage, "Load Header Customs Procedure Code")

            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                CalnoRixExceptionEvent.LogNoPrompt(SqlExcp)

            End If

            ErrorDatabase.LogException(SqlExcp)

        Catch Excp As Exception

            Throw Excp

        End Try

        Return dsHeaderCustomsProcedureCode

    End Function

#End Region

#Region " LoadRecords Transaction (SQLite)"

    ''' <summary>
    ''' SQLite version. A SQLiteException is shown with its own message and logged, and the DataSet
    ''' is returned.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As SQLiteTransaction, _
                                ByVal strJobNumber As String, _
                                ByVal strCRNumber As String, _
                                ByVal strUserID As String, _
                                ByVal intSequenceNumber As Integer) As DataSet Implements IHeaderCustomsProcedureCode.LoadRecords

        ' set up a command
        Dim cmd As SQLiteCommand = New SQLiteCommand()
        Dim da As SQLiteDataAdapter = New SQLiteDataAdapter(cmd)

        ' set up the DataSet
        Dim dsHeaderCustomsProcedureCode As DataSet = New DataSet

        Try

            With cmd

                ' Runs inside the caller's SQLite transaction, so it reads that transaction's
                ' uncommitted rows.
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "SELECT * FROM ttec_ted_header_customs_procedure_code " & _
                                "WHERE (Job_Number = @Job_Number " & _
                                  "AND CR_Number = @CR_Number " & _
                                  "AND User_ID = @User_ID " & _
                                  "AND Sequence_Number = @Sequence_Number)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

            End With

            ' fill the data set
            da.Fill(dsHeaderCustomsProcedureCode)

            ' clean up
            cmd = Nothing

        Catch SqlLiteExcp As SQLiteException

            MessageBox.Show(("Header Customs Procedure Code - " & SqlLiteExcp.Message), "Load Header Customs Procedure Code")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                CalnoRixExceptionEvent.LogNoPrompt(SqlLiteExcp)

            End If

            ErrorDatabase.LogException(SqlLiteExcp)

        Catch Excp As Exception

            Throw Excp

        End Try

        Return dsHeaderCustomsProcedureCode

    End Function

#End Region

#End Region

#End Region

#Region " Save "

    ''' <summary>
    ''' Inserts one new header row from the structure and then saves each of its child processing
    ''' codes, all in a transaction this method opens. The header insert and every child save commit
    ''' together. Any exception rolls all of them back and is rethrown after being reported.
    ''' </summary>
    Public Sub Save(ByVal sHeaderCustomsProcedureCode As structHeaderCustomsProcedureCode) Implements IHeaderCustomsProcedureCode.Save

        Dim strDatabase As String = CalnoRixRegReader.getDatabaseType()

        ' The structure is copied through the property setters so each value is checked. The
        ' INSERT below binds the property values, not the structure's fields.
        With sHeaderCustomsProcedureCode

            MyClass.JobNumber = .JobNumber
            MyClass.CRNumber = .CRNumber
            MyClass.UserID = .UserID
            MyClass.SequenceNumber = .SequenceNumber
            MyClass.AdditionalProcedureCode = .AdditionalProcedureCode
            MyClass.CustomsProcedureCode = .CustomsProcedureCode
            MyClass.CustomsProcedureShortCode = .CustomsProcedureShortCode
            MyClass.Description = .Description
            MyClass.HeaderCustomsProcessingCodes = .CustomsProcessingCodes
            MyClass.CompleteIndicator = .CompleteIndicator
            MyClass.TaskID = .TaskID
            MyClass.TimeStamp = .TimeStamp

        End With

        Select Case strDatabase

            Case "SQLEXPRESS"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabase)
                Dim cnnDatabase As SqlConnection = New SqlConnection(strConnString)

                Dim tr As SqlTransaction = Nothing

                ' set up a command
                Dim cmd As SqlCommand = New SqlCommand

                Try

                    cnnDatabase.Open()
                    ' The transaction begins before the insert, so a failure in any later child
                    ' save can still undo the header row.
                    tr = cnnDatabase.BeginTransaction()

                    With cmd
                        .Connection = cnnDatabase
                        .CommandTimeout = 120

                        .CommandText = "INSERT INTO ttec_ted_header_customs_procedure_code ( " & _
                                        "Job_Number, " & _
                                        "CR_Number, " & _
                                        "User_ID, " & _
                                        "Sequence_Number, " & _
                                        "AdditionalProcedureCode," & _
                                        "CustomsProcedureCode," & _
                                        "CustomsProcedureShortCode," & _
                                        "Description, " & _
                                        "Complete_Indicator, " & _
                                        "Task_ID, " & _
                                        "Time_Stamp) " & _
                                      "VALUES ( " & _
                                        "@Job_Number, " & _
                                        "@CR_Number, " & _
                                        "@User_ID, " & _
                                        "@Sequence_Number, " & _
                                        "@AdditionalProcedureCode," & _
                                        "@CustomsProcedureCode, " & _
                                        "@CustomsProcedureShortCode, " & _
                                        "@Description, " & _
                                        "@Complete_Indicator, " & _
                                        "@Task_ID, " & _
                                        "@Time_Stamp)"

                        ' Parameters are matched to the placeholders by name. The order of these
                        ' calls does not have to follow the column list.
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@AdditionalProcedureCode", AdditionalProcedureCode)
                        .Parameters.AddWithValue("@CustomsProcedureCode", CustomsProcedureCode)
                        .Parameters.AddWithValue("@CustomsProcedureShortCode", CustomsProcedureShortCode)
                        .Parameters.AddWithValue("@Description", Description)

                        'insert the parameter for boolean value true/false
                        If CompleteIndicator Then

                            ' The Boolean is sent as the integer 1 or 0, so both providers receive
                            ' a plain integer. Load maps it back with Convert.ToBoolean.
                            .Parameters.AddWithValue("@Complete_Indicator", 1)

                        Else

                            .Parameters.AddWithValue("@Complete_Indicator", 0)

                        End If

                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)

                        ' A failed insert, for example one rejected by a constraint on the key
                        ' columns, throws here, before any child save is attempted.
                        .ExecuteNonQuery()

                    End With

                    Dim strSeqNo As Integer

                    ' Each child is saved on the same transaction through a fresh
                    ' HeaderCustomsProcessingCodeDC. An empty array gives For 0 To -1, which runs
                    ' no iterations. A Nothing array makes .Length throw, which lands in the
                    ' general handler and rolls back the header insert too.
                    For strSeqNo = 0 To HeaderCustomsProcessingCodes.Length - 1
                        Dim objHeaderCustomsProcessingCodeDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC
                        objHeaderCustomsProcessingCodeDC.Save(tr, HeaderCustomsProcessingCodes(strSeqNo))
                        objHeaderCustomsProcessingCodeDC = Nothing
                    Next

                    ' One commit covers the header row and all its children.
                    tr.Commit()
                    tr = Nothing
                    strSeqNo = 0

                    ' clean up
                    cmd = Nothing
                    cnnDatabase.Close()

                Catch SqlExcp As SqlException

                    ' The SQL Server error text is looked up by number. The general message is
                    ' shown when the lookup yields nothing.
                    mstrErrorMessage = ""

                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlExcp.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then

                        MessageBox.Show("Header Customs Procedure Code - " & _
                                          "Database SQL General Error.  Error has been logged.", "Save Header Customs Procedure Code")

                    Else

                        MessageBox.Show("Header Customs Procedure Code - " & mstrErrorMessage, "Save Header Customs Procedure Code")

                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcp)

                    End If

                    ErrorDatabase.LogException(SqlExcp)

                    ' Rollback undoes the header insert and any child rows already saved, before
                    ' the exception is rethrown.
                    tr.Rollback()
                    tr = Nothing

                    ' clean up
                    cnnDatabase.Close()

                    ' Rethrowing lets the caller stop its own work; the user has already seen the
                    ' message.
                    Throw SqlExcp

                Catch Excp As Exception

                    tr.Rollback()
                    tr = Nothing

                    ' clean up
                    cnnDatabase.Close()

                    Throw Excp

                End Try

            ' SQLite branch: same insert, same child loop on the same transaction, and the same
            ' commit and rollback rules.
            Case "SQLite"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabase)
                Dim cnnDatabase As SQLiteConnection = New SQLiteConnection(strConnString)

                Dim tr As SQLiteTransaction = Nothing

                ' set up a command
                Dim cmd As SQLiteCommand = New SQLiteCommand()

                Try

                    cnnDatabase.Open()
                    ' Begun before the insert, as in the SQL Server branch, so the header and
                    ' children form one unit.
                    tr = cnnDatabase.BeginTransaction()

                    With cmd
                        .Connection = cnnDatabase
                        .CommandTimeout = 120

                        .CommandText = "INSERT INTO ttec_ted_header_customs_procedure_code ( " & _
                                        "Job_Number, " & _
                                        "CR_Number, " & _
                                        "User_ID, " & _
                                        "Sequence_Number, " & _
                                        "AdditionalProcedureCode," & _
                                        "CustomsProcedureCode," & _
                                        "CustomsProcedureShortCode," & _
                                        "Description, " & _
                                        "Complete_Indicator, " & _
                                        "Task_ID, " & _
                                        "Time_Stamp) " & _
                                      "VALUES ( " & _
                                        "@Job_Number, " & _
                                        "@CR_Number, " & _
                                        "@User_ID, " & _
                                        "@Sequence_Number, " & _
                                        "@AdditionalProcedureCode," & _
                                        "@CustomsProcedureCode, " & _
                                        "@CustomsProcedureShortCode, " & _
                                        "@Description, " & _
                                        "@Complete_Indicator, " & _
                                        "@Task_ID, " & _
                                        "@Time_Stamp)"

                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@AdditionalProcedureCode", AdditionalProcedureCode)
                        .Parameters.AddWithValue("@CustomsProcedureCode", CustomsProcedureCode)
                        .Parameters.AddWithValue("@CustomsProcedureShortCode", CustomsProcedureShortCode)
                        .Parameters.AddWithValue("@Description", Description)

                        'insert the parameter for boolean value true/false
                        If CompleteIndicator Then

                            .Parameters.AddWithValue("@Complete_Indicator", 1)

                        Else

                            .Parameters.AddWithValue("@Complete_Indicator", 0)

                        End If

                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)

                        .ExecuteNonQuery()

                    End With

                    Dim intSeqNo As Integer

                    ' Each child save shares the SQLite transaction. An empty array saves nothing,
                    ' and a Nothing array throws into the rollback path.
                    For intSeqNo = 0 To HeaderCustomsProcessingCodes.Length - 1
                        Dim objHeaderCustomsProcessingCodeDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC
                        objHeaderCustomsProcessingCodeDC.Save(tr, HeaderCustomsProcessingCodes(intSeqNo))
                        objHeaderCustomsProcessingCodeDC = Nothing
                    Next

                    ' Single commit for the header and every child row.
                    tr.Commit()
                    tr = Nothing
                    intSeqNo = 0

                    ' clean up
                    cmd = Nothing
                    cnnDatabase.Close()

                Catch SqlLiteExcp As SQLiteException

                    MessageBox.Show(("Header Customs Procedure Code - " & SqlLiteExcp.Message), "Save Header Customs Procedure Code")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                        CalnoRixExceptionEvent.LogNoPrompt(SqlLiteExcp)

                    End If

                    ErrorDatabase.LogException(SqlLiteExcp)

                    ' Rolls back the header insert and any child rows saved before the failure,
                    ' then the exception is rethrown.
                    tr.Rollback()
                    tr = Nothing

                    ' cleanup
                    cnnDatabase.Close()

                    Throw SqlLiteExcp

                Catch Excp As Exception

                    tr.Rollback()
                    tr = Nothing

                    ' cleanup
                    cnnDatabase.Close()

                    Throw Excp

                End Try

            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

#Region " Transaction (SqlServer)"

    ''' <summary>
    ''' Inserts the header row and its child codes inside the caller's transaction without
    ''' committing. Unlike the connection-string Save, child entries are filtered and may be
    ''' renumbered before saving. A SqlException is reported and logged rather than rethrown.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Save(ByVal tr As SqlTransaction, ByVal sHeaderCustomsProcedureCode As structHeaderCustomsProcedureCode) Implements IHeaderCustomsProcedureCode.Save

        Dim cmd As SqlCommand = New SqlCommand

        With sHeaderCustomsProcedureCode

            ' Copied through the setters just as in the connection-string Save, so rejected values
            ' are recorded in mobjBusErr and not stored.
            JobNumber = .JobNumber
            CRNumber = .CRNumber
            UserID = .UserID
            SequenceNumber = .SequenceNumber
            AdditionalProcedureCode = .AdditionalProcedureCode
            CustomsProcedureCode = .CustomsProcedureCode
            CustomsProcedureShortCode = .CustomsProcedureShortCode
            Description = .Description
            HeaderCustomsProcessingCodes = .CustomsProcessingCodes
            CompleteIndicator = .CompleteIndicator
            TaskID = .TaskID
            TimeStamp = .TimeStamp

        End With

        Try

            With cmd
                ' Reuses the caller's connection and transaction; no timeout is set, so the
                ' provider default applies.
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "INSERT INTO ttec_ted_header_customs_procedure_code ( " & _
                                "Job_Number, " & _
                                "CR_Number, " & _
                                "User_ID, " & _
                                "Sequence_Number, " & _
                                "AdditionalProcedureCode," & _
                                "CustomsProcedureCode," & _
                                "CustomsProcedureShortCode," & _
                                "Description, " & _
                                "Complete_Indicator, " & _
                                "Task_ID, " & _
                                "Time_Stamp) " & _
                              "VALUES ( " & _
                                "@Job_Number, " & _
                                "@CR_Number, " & _
                                "@User_ID, " & _
                                "@Sequence_Number, " & _
                                "@AdditionalProcedureCode," & _
                                "@CustomsProcedureCode, " & _
                                "@CustomsProcedureShortCode, " & _
                                "@Description, " & _
                                "@Complete_Indicator, " & _
                                "@Task_ID, " & _
                                "@Time_Stamp)"

                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@AdditionalProcedureCode", AdditionalProcedureCode)
                .Parameters.AddWithValue("@CustomsProcedureCode", CustomsProcedureCode)
                .Parameters.AddWithValue("@CustomsProcedureShortCode", CustomsProcedureShortCode)
                .Parameters.AddWithValue("@Description", Description)

                'insert the parameter for boolean value true/false
                If CompleteIndicator Then

                    .Parameters.AddWithValue("@Complete_Indicator", 1)

                Else

                    .Parameters.AddWithValue("@Complete_Indicator", 0)

                End If

                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)

                ' The header row is inserted before any child, so child saves run after it on the
                ' same transaction.
                .ExecuteNonQuery()

            End With

            Dim strSeqNo As Integer

            For strSeqNo = 0 To HeaderCustomsProcessingCodes.Length - 1
                Dim objHeaderCustomsProcessingCodeDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC

                ' A child entry is saved only when its JobNumber, CRNumber and UserID are all set
                ' and non-empty; any entry missing one of them is skipped without notice. And
                ' evaluates every operand, but Len returns 0 for Nothing, so the second test
                ' cannot fail on a missing value either.
                If Not HeaderCustomsProcessingCodes(strSeqNo).JobNumber Is Nothing _
                        And Not HeaderCustomsProcessingCodes(strSeqNo).CRNumber Is Nothing _
                        And Not HeaderCustomsProcessingCodes(strSeqNo).UserID Is Nothing Then

                    If Not Len(HeaderCustomsProcessingCodes(strSeqNo).JobNumber) = 0 _
                            And Not Len(HeaderCustomsProcessingCodes(strSeqNo).CRNumber) = 0 _
                            And Not Len(HeaderCustomsProcessingCodes(strSeqNo).UserID) = 0 Then


                        ' A child SequenceNumber of Nothing, which for an Integer means 0, counts
                        ' as unset. It becomes the entry's position plus one, and
                        ' AdditionalSequenceNumber takes the header's SequenceNumber. For example,
                        ' header sequence 4 with three unset children gives sequences 1, 2 and 3,
                        ' each with AdditionalSequenceNumber 4. Positions include skipped entries,
                        ' so skipping the second of three yields 1 and 3.
                        If HeaderCustomsProcessingCodes(strSeqNo).SequenceNumber = Nothing Then

                            HeaderCustomsProcessingCodes(strSeqNo).SequenceNumber = strSeqNo + 1
                            HeaderCustomsProcessingCodes(strSeqNo).AdditionalSequenceNumber = SequenceNumber

                        End If

                        ' The possibly renumbered entry is saved on tr. Because the array is
                        ' shared, the caller's structure also sees the new numbers.
                        objHeaderCustomsProcessingCodeDC.Save(tr, HeaderCustomsProcessingCodes(strSeqNo))
                        objHeaderCustomsProcessingCodeDC = Nothing

                    End If
                End If
            Next

            strSeqNo = 0
            cmd = Nothing

        Catch SqlExcp As SqlException

            ' Reported and logged only; the caller's transaction is left open for the caller to
            ' commit or roll back.
            mstrErrorMessage = ""

            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlExcp.Number.ToString)

            If Len(mstrErrorMessage.Trim) = 0 Then

                MessageBox.Show("Header Customs Procedure Code - " & _
                                  "Database SQL General Error.  Error has been logged.", "Save Header Customs Procedure Code")

            Else

                MessageBox.Show("Header Customs Procedure Code - " & mstrErrorMessage, "Save Header Customs Procedure Code")

            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                CalnoRixExceptionEvent.LogNoPrompt(SqlExcp)

            End If

            ErrorDatabase.LogException(SqlExcp)

        Catch Excp As Exception

            ' Other exceptions propagate, leaving the caller to roll back tr.
            Throw Excp

        End Try

    End Sub

#End Region

#Region " Transaction (SQLite)"

    ''' <summary>
    ''' SQLite version of the transaction Save, with the same filtering and renumbering of child
    ''' entries.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Save(ByVal tr As SQLiteTransaction, ByVal sHeaderCustomsProcedureCode As structHeaderCustomsProcedureCode) Implements IHeaderCustomsProcedureCode.Save

        Dim cmd As SQLiteCommand = New SQLiteCommand()

        With sHeaderCustomsProcedureCode

            JobNumber = .JobNumber
            CRNumber = .CRNumber
            UserID = .UserID
            SequenceNumber = .SequenceNumber
            AdditionalProcedureCode = .AdditionalProcedureCode
            CustomsProcedureCode = .CustomsProcedureCode
            CustomsProcedureShortCode = .CustomsProcedureShortCode
            Description = .Description
            HeaderCustomsProcessingCodes = .CustomsProcessingCodes
            CompleteIndicator = .CompleteIndicator
            TaskID = .TaskID
            TimeStamp = .TimeStamp

        End With

        Try

            With cmd

                ' Runs on the caller's SQLite connection and transaction; nothing is committed
                ' here.
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "INSERT INTO ttec_ted_header_customs_procedure_code ( " & _
                                "Job_Number, " & _
                                "CR_Number, " & _
                                "User_ID, " & _
                                "Sequence_Number, " & _
                                "AdditionalProcedureCode," & _
                                "CustomsProcedureCode," & _
                                "CustomsProcedureShortCode," & _
                                "Description, " & _
                                "Complete_Indicator, " & _
                                "Task_ID, " & _
                                "Time_Stamp) " & _
                              "VALUES ( " & _
                                "@Job_Number, " & _
                                "@CR_Number, " & _
                                "@User_ID, " & _
                                "@Sequence_Number, " & _
                                "@AdditionalProcedureCode," & _
                                "@CustomsProcedureCode, " & _
                                "@CustomsProcedureShortCode, " & _
                                "@Description, " & _
                                "@Complete_Indicator, " & _
                                "@Task_ID, " & _
                                "@Time_Stamp)"

                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@AdditionalProcedureCode", AdditionalProcedureCode)
                .Parameters.AddWithValue("@CustomsProcedureCode", CustomsProcedureCode)
                .Parameters.AddWithValue("@CustomsProcedureShortCode", CustomsProcedureShortCode)
                .Parameters.AddWithValue("@Description", Description)

                'insert the parameter for boolean value true/false
                If CompleteIndicator Then

                    .Parameters.AddWithValue("@Complete_Indicator", 1)

                Else

                    .Parameters.AddWithValue("@Complete_Indicator", 0)

                End If

                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)

                .ExecuteNonQuery()

            End With

            Dim intSeqNo As Integer

            ' Same filter as the SQL Server overload: entries lacking a job number, CR number or
            ' user ID are skipped.
            For intSeqNo = 0 To HeaderCustomsProcessingCodes.Length - 1
                Dim objHeaderCustomsProcessingCodeDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC

                If Not HeaderCustomsProcessingCodes(intSeqNo).JobNumber Is Nothing _
                        And Not HeaderCustomsProcessingCodes(intSeqNo).CRNumber Is Nothing _
                        And Not HeaderCustomsProcessingCodes(intSeqNo).UserID Is Nothing Then

                    If Not Len(HeaderCustomsProcessingCodes(intSeqNo).JobNumber) = 0 _
                            And Not Len(HeaderCustomsProcessingCodes(intSeqNo).CRNumber) = 0 _
                            And Not Len(HeaderCustomsProcessingCodes(intSeqNo).UserID) = 0 Then


                        ' An unset (0) child sequence becomes the position plus one, and the
                        ' header's sequence is copied into AdditionalSequenceNumber.
                        If HeaderCustomsProcessingCodes(intSeqNo).SequenceNumber = Nothing Then

                            HeaderCustomsProcessingCodes(intSeqNo).SequenceNumber = intSeqNo + 1
                            HeaderCustomsProcessingCodes(intSeqNo).AdditionalSequenceNumber = SequenceNumber

                        End If

                        objHeaderCustomsProcessingCodeDC.Save(tr, HeaderCustomsProcessingCodes(intSeqNo))
                        objHeaderCustomsProcessingCodeDC = Nothing

                    End If
                End If
            Next

            intSeqNo = 0
            cmd = Nothing

        Catch SqlLiteExcp As SQLiteException

            ' The SQLite message is shown and logged, and the exception is not rethrown.
            MessageBox.Show(("Header Customs Procedure Code - " & SqlLiteExcp.Message), "Save Header Customs Procedure Code")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                CalnoRixExceptionEvent.LogNoPrompt(SqlLiteExcp)

            End If

            ErrorDatabase.LogException(SqlLiteExcp)

        Catch Excp As Exception

            Throw Excp

        End Try

    End Sub

#End Region

#End Region

#Region " Save Records "

#Region " Save Records (Parameterised)"

    ''' <summary>
    ''' Saves the new records contained in the DataSet object to the database.
    ''' </summary>
    ''' <param name="dsHeaderCustomsProcedureCode">The object containing the record set.</param>
    Public Function SaveRecords(ByVal dsHeaderCustomsProcedureCode As DataSet, _
                                ByRef strJobNumber As String, _
                                ByRef strCRNumber As String, _
                                ByRef strUserID As String, _
                                ByRef intSequenceNumber As Integer, _
                                ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.IHeaderCustomsProcedureCode.SaveRecords

        ' Inserts the rows added to a DataSet and reports success as a Boolean, with any error
        ' text returned through strErrorMessage. Only rows in the Added state are sent, so
        ' modified or deleted rows in the same DataSet are ignored; UpdateRecords also sends
        ' modified rows. The result is True only when at least one row was inserted and committed.
        Dim strDatabase As String = CalnoRixRegReader.getDatabaseType()
        ' Accumulates the number of rows da.Update reports; every failure path resets it to 0
        ' before the final comparison.
        Dim intNumChanges As Integer = 0

        Select Case strDatabase

            Case "SQLEXPRESS"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabase)

                ' set up a command
                Dim cmd As SqlCommand = New SqlCommand

                ' set up the connection
                Dim cnnDatabase As SqlConnection = New SqlConnection(strConnString)

                Dim tr As SqlTransaction = Nothing


                ' set the error message
                strErrorMessage = ""

                ' get the changes from the client DataSet for processing
                dsHeaderCustomsProcedureCode = dsHeaderCustomsProcedureCode.GetChanges()

                ' determine whether we need to process anything
                If Not dsHeaderCustomsProcedureCode Is Nothing Then

                    ' By this point GetChanges has replaced the parameter with a copy holding only
                    ' the changed rows. The caller's own DataSet is not written to, so its row
                    ' states stay as they were.
                    Try

                        cnnDatabase.Open()

                        With cmd

                            ' add the parameters
                            .Connection = cnnDatabase
                            .CommandTimeout = 120

                            ' connection to the database table
                            .CommandText = "SELECT * FROM ttec_ted_header_customs_procedure_code " & _
                                            "WHERE (Job_Number = @Job_Number " & _
                                              "AND CR_Number = @CR_Number " & _
                                              "AND User_ID = @User_ID " & _
                                              "AND Sequence_Number = @Sequence_Number)"

                            ' These WHERE values only shape the SELECT that the command builder
                            ' reads table and column information from. The rows to insert come
                            ' from the DataSet, not from this query.
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                        End With

                        Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)
                        ' The command builder generates the INSERT from the SELECT's single table.
                        ' It only needs to exist, because da.Update reaches it through the
                        ' adapter; that is why cb is never referenced again.
                        Dim cb As SqlCommandBuilder = New SqlCommandBuilder(da)

                        ' The transaction is started after the adapter is built but before the
                        ' update, and placed on cmd. SqlClient requires that transaction on every
                        ' command run over a connection where it is open.
                        tr = cnnDatabase.BeginTransaction()
                        cmd.Transaction = tr

                        ' Select with an empty filter and sort and DataViewRowState.Added picks
                        ' only the newly added rows. For example, 2 added rows and 1 modified row
                        ' send 2 inserts, and intNumChanges becomes 2.
                        intNumChanges = intNumChanges + da.Update(dsHeaderCustomsProcedureCode.Tables(0).Select("", "", DataViewRowState.Added))

                        ' If any row carries an error after the update, the whole batch is rolled
                        ' back and the count reset. The method then returns False even if some
                        ' inserts had succeeded.
                        If dsHeaderCustomsProcedureCode.HasErrors Then

                            tr.Rollback()
                            intNumChanges = 0

                        Else

                            ' Commit happens only when no row in the copy has an error.
                            tr.Commit()

                        End If

                    Catch SqlExcp As SqlException

                        ' Same lookup, fallback and logging as elsewhere, but afterwards the error
                        ' is returned through strErrorMessage instead of being rethrown.
                        mstrErrorMessage = ""

                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlExcp.Number.ToString)

                        If Len(mstrErrorMessage.Trim) = 0 Then

                            MessageBox.Show("Header Customs Procedure Code - " & _
                                              "Database SQL General Error.  Error has been logged.", "Save Header Customs Procedure Code")

                        Else

                            MessageBox.Show("Header Customs Procedure Code - " & mstrErrorMessage, "Save Header Customs Procedure Code")

                        End If

                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                            CalnoRixExceptionEvent.LogNoPrompt(SqlExcp)

                        End If

                        ErrorDatabase.LogException(SqlExcp)

                        ' tr is still Nothing if the failure came before BeginTransaction, for
                        ' example while opening the connection, hence the check. The exception
                        ' message goes back to the caller through strErrorMessage.
                        intNumChanges = 0
                        If tr IsNot Nothing Then tr.Rollback()
                        strErrorMessage = SqlExcp.Message

                    Catch Excp As Exception

                        ' Any other exception is also converted into a False result and a message;
                        ' nothing is rethrown from SaveRecords.
                        intNumChanges = 0
                        If tr IsNot Nothing Then tr.Rollback()
                        strErrorMessage = Excp.Message

                    Finally

                        ' Close the connection.
                        cnnDatabase.Close()

                    End Try

                Else

                    ' GetChanges returned Nothing because nothing was added, modified or deleted.
                    ' The method returns False with this text and opens no connection.
                    strErrorMessage = "No changes were contained in the DataSet."

                End If

            Case "SQLite"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabase)

                ' set up a command
                Dim cmd As SQLiteCommand = New SQLiteCommand()

                ' set up the connection
                Dim cnnDatabase As SQLiteConnection = New SQLiteConnection(strConnString)

                Dim tr As SQLiteTransaction = Nothing


                ' set the error message
                strErrorMessage = ""

                ' get the changes from the client DataSet for processing
                dsHeaderCustomsProcedureCode = dsHeaderCustomsProcedureCode.GetChanges()

                ' determine whether we need to process anything
                If Not dsHeaderCustomsProcedureCode Is Nothing Then

                    ' The SQLite branch repeats the same sequence: open, build the adapter and
                    ' builder, begin the transaction, update the added rows, then commit or roll
                    ' back.
                    Try

                        cnnDatabase.Open()

                        With cmd

                            ' add the parameters
                            .Connection = cnnDatabase
                            .CommandTimeout = 120

                            ' connection to the database table
                            .CommandText = "SELECT * FROM ttec_ted_header_customs_procedure_code " & _
                                            "WHERE (Job_Number = @Job_Number " & _
                                              "AND CR_Number = @CR_Number " & _
                                              "AND User_ID = @User_ID " & _
                                              "AND Sequence_Number = @Sequence_Number)"

                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                        End With

                        Dim da As SQLiteDataAdapter = New SQLiteDataAdapter(cmd)
                        ' The SQLite command builder plays the same role, generating the INSERT
                        ' from the SELECT's table.
                        Dim cb As SQLiteCommandBuilder = New SQLiteCommandBuilder(da)

                        tr = cnnDatabase.BeginTransaction()
                        cmd.Transaction = tr

                        ' Only Added rows are sent, exactly as in the SQL Server branch.
                        intNumChanges = intNumChanges + da.Update(dsHeaderCustomsProcedureCode.Tables(0).Select("", "", DataViewRowState.Added))

                        If dsHeaderCustomsProcedureCode.HasErrors Then

                            ' Row errors roll back every insert in this batch and force a False
                            ' result.
                            tr.Rollback()
                            intNumChanges = 0

                        Else

                            tr.Commit()

                        End If

                    Catch SqlLiteExcp As SQLiteException

                        MessageBox.Show(("Header Customs Procedure Code - " & SqlLiteExcp.Message), "Save Header Customs Procedure Code")

                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                            CalnoRixExceptionEvent.LogNoPrompt(SqlLiteExcp)

                        End If

                        ErrorDatabase.LogException(SqlLiteExcp)

                        ' Count reset, rollback only if the transaction was started, and the
                        ' SQLite message returned to the caller.
                        intNumChanges = 0
                        If tr IsNot Nothing Then tr.Rollback()
                        strErrorMessage = SqlLiteExcp.Message

                    Catch Excp As Exception

                        intNumChanges = 0
                        If tr IsNot Nothing Then tr.Rollback()
                        strErrorMessage = Excp.Message

                    Finally

                        ' Close the connection.
                        cnnDatabase.Close()

                    End Try

                Else

                    strErrorMessage = "No changes were contained in the DataSet."

                End If

            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

        ' True only when at least one row was sent and the work was not rolled back.
        Return intNumChanges > 0

    End Function

#End Region

#Region " Save Records Transaction (SqlServer)"

    ''' <summary>
    ''' Inserts the added rows of a DataSet inside the caller's transaction. This method never
    ''' commits. On a row error or any exception, however, it rolls back tr itself, so after a False
    ''' return the caller's transaction is already finished and any earlier work in it is undone.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function SaveRecords(ByVal tr As SqlTransaction, _
                                ByVal dsHeaderCustomsProcedureCode As DataSet, _
                                ByRef strJobNumber As String, _
                                ByRef strCRNumber As String, _
                                ByRef strUserID As String, _
                                ByRef intSequenceNumber As Integer, _
                                ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.IHeaderCustomsProcedureCode.SaveRecords

        ' set up a command
        Dim cmd As SqlCommand = New SqlCommand
        Dim intNumChanges As Integer = 0

        ' set the error message
        strErrorMessage = ""

        ' Works on a copy holding only the changed rows, or on Nothing when the DataSet has no
        ' changes.
        dsHeaderCustomsProcedureCode = dsHeaderCustomsProcedureCode.GetChanges()

        If Not dsHeaderCustomsProcedureCode Is Nothing Then

            Try

                ' add the parameters
                With cmd

                    ' The builder's commands run over the caller's connection; the transaction
                    ' must be on cmd for SqlClient to accept them.
                    .Connection = tr.Connection
                    .Transaction = tr

                    ' connection to the database table
                    .CommandText = "SELECT * FROM ttec_ted_header_customs_procedure_code " & _
                                    "WHERE (Job_Number = @Job_Number " & _
                                      "AND CR_Number = @CR_Number " & _
                                      "AND User_ID = @User_ID " & _
                                      "AND Sequence_Number = @Sequence_Number)"

                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                End With

                ' The adapter and builder are created after cmd is configured, so the builder
                ' reads its table information through the caller's transaction.
                Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)
                Dim cb As SqlCommandBuilder = New SqlCommandBuilder(da)

                ' insert all new records to the database
                intNumChanges = intNumChanges + da.Update(dsHeaderCustomsProcedureCode.Tables(0).Select("", "", DataViewRowState.Added))

                ' check the DataSet for errors and roll back all work if necessary
                If dsHeaderCustomsProcedureCode.HasErrors Then

                    ' This rollback ends the caller's transaction, not just the work done in this
                    ' method.
                    tr.Rollback()
                    intNumChanges = 0

                End If

            Catch SqlExcp As SqlException

                ' Reported and logged; then the caller's transaction is rolled back and the
                ' message is returned.
                mstrErrorMessage = ""

                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlExcp.Number.ToString)

                If Len(mstrErrorMessage.Trim) = 0 Then

                    MessageBox.Show("Header Customs Procedure Code - " & _
                                      "Database SQL General Error.  Error has been logged.", "Save Header Customs Procedure Code")

                Else

                    MessageBox.Show("Header Customs Procedure Code - " & mstrErrorMessage, "Save Header Customs Procedure Code")

                End If

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                    CalnoRixExceptionEvent.LogNoPrompt(SqlExcp)

                End If

                ErrorDatabase.LogException(SqlExcp)

                intNumChanges = 0
                tr.Rollback()
                strErrorMessage = SqlExcp.Message

            Catch Excp As Exception

                ' Non-SQL exceptions also roll back tr and come back as a message, never as a
                ' thrown exception.
                intNumChanges = 0
                tr.Rollback()
                strErrorMessage = Excp.Message

            End Try

        Else

            strErrorMessage = "No changes were contained in the DataSet."

        End If

        Return intNumChanges > 0

    End Function

#End Region

#Region " Save Records Transaction (SQLite)"

    ''' <summary>
    ''' SQLite version of the transaction SaveRecords, including the rollback of the caller's
    ''' transaction on errors.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function SaveRecords(ByVal tr As SQLiteTransaction, _
                                ByVal dsHeaderCustomsProcedureCode As DataSet, _
                                ByRef strJobNumber As String, _
                                ByRef strCRNumber As String, _
                                ByRef strUserID As String, _
                                ByRef intSequenceNumber As Integer, _
                                ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.IHeaderCustomsProcedureCode.SaveRecords

        ' set up a command
        Dim cmd As SQLiteCommand = New SQLiteCommand()
        Dim intNumChanges As Integer = 0

        ' set the error message
        strErrorMessage = ""

        dsHeaderCustomsProcedureCode = dsHeaderCustomsProcedureCode.GetChanges()

        If Not dsHeaderCustomsProcedureCode Is Nothing Then

            Try

                ' add the parameters
                With cmd

                    ' Reuses the caller's SQLite connection and transaction for the builder's
                    ' commands.
                    .Connection = tr.Connection
                    .Transaction = tr

                    ' connection to the database table
                    .CommandText = "SELECT * FROM ttec_ted_header_customs_procedure_code " & _
                                    "WHERE (Job_Number = @Job_Number " & _
                                      "AND CR_Number = @CR_Number " & _
                                      "AND User_ID = @User_ID " & _
                                      "AND Sequence_Number = @Sequence_Number)"

                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                End With

                ' The SQLite builder generates the INSERT for the added rows.
                Dim da As SQLiteDataAdapter = New SQLiteDataAdapter(cmd)
                Dim cb As SQLiteCommandBuilder = New SQLiteCommandBuilder(da)

                ' insert all new records to the database
                intNumChanges = intNumChanges + da.Update(dsHeaderCustomsProcedureCode.Tables(0).Select("", "", DataViewRowState.Added))

                ' check the DataSet for errors and roll back all work if necessary
                If dsHeaderCustomsProcedureCode.HasErrors Then

                    ' Rolls back the caller's SQLite transaction when any row has an error.
                    tr.Rollback()
                    intNumChanges = 0

                End If

            Catch SqlLiteExcp As SQLiteException

                MessageBox.Show(("Header Customs Procedure Code - " & SqlLiteExcp.Message), "Save Header Customs Procedure Code")

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                    CalnoRixExceptionEvent.LogNoPrompt(SqlLiteExcp)

                End If

                ErrorDatabase.LogException(SqlLiteExcp)

                ' The count is reset and the caller's transaction rolled back; the SQLite message
                ' is returned.
                intNumChanges = 0
                tr.Rollback()
                strErrorMessage = SqlLiteExcp.Message

            Catch Excp As Exception

                intNumChanges = 0
                tr.Rollback()
                strErrorMessage = Excp.Message

            End Try

        Else

            strErrorMessage = "No changes were contained in the DataSet."

        End If

        Return intNumChanges > 0

    End Function

#End Region

#End Region

#Region " Update "

#Region " Update Overload (Connection String)"

    ''' <summary>
    ''' Overwrites the non-key columns of one header row with values from the structure. The row is
    ''' chosen by the four key parameters, not by the key fields inside the structure: those are
    ''' copied into the properties but not bound to the statement. Work runs in a transaction this
    ''' method opens; failures roll back and are rethrown.
    ''' </summary>
    Public Sub Update(ByVal sHeaderCustomsProcedureCode As structHeaderCustomsProcedureCode, _
                      ByRef strJobNumber As String, _
                      ByRef strCRNumber As String, _
                      ByRef strUserID As String, _
                      ByRef intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IHeaderCustomsProcedureCode.Update

        ' Read before the struct copy so the branch below knows which provider to use.
        Dim strDatabase As String = CalnoRixRegReader.getDatabaseType()

        With sHeaderCustomsProcedureCode

            JobNumber = .JobNumber
            CRNumber = .CRNumber
            UserID = .UserID
            SequenceNumber = .SequenceNumber
            AdditionalProcedureCode = .AdditionalProcedureCode
            CustomsProcedureCode = .CustomsProcedureCode
            CustomsProcedureShortCode = .CustomsProcedureShortCode
            Description = .Description
            HeaderCustomsProcessingCodes = .CustomsProcessingCodes
            CompleteIndicator = .CompleteIndicator
            TaskID = .TaskID
            TimeStamp = .TimeStamp

        End With

        Select Case strDatabase

            Case "SQLEXPRESS"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabase)
                Dim cnnDatabase As SqlConnection = New SqlConnection(strConnString)

                Dim tr As SqlTransaction = Nothing

                ' set up a command
                Dim cmd As SqlCommand = New SqlCommand

                Try

                    cnnDatabase.Open()
                    ' The transaction covers the UPDATE and the child delete that follows it.
                    tr = cnnDatabase.BeginTransaction()

                    ' add the parameters
                    With cmd
                        .Connection = cnnDatabase
                        .CommandTimeout = 120

                        ' The key columns appear only in the WHERE clause, so an update can never
                        ' move a row to different keys.
                        .CommandText = "UPDATE ttec_ted_header_customs_procedure_code " & _
                                        "SET AdditionalProcedureCode = @AdditionalProcedureCode ," & _
                                        "CustomsProcedureCode = @CustomsProcedureCode, " & _
                                        "CustomsProcedureShortCode = @CustomsProcedureShortCode, " & _
                                        "Description = @Description, " & _
                                        "Complete_Indicator = @Complete_Indicator, " & _
                                        "Task_ID = @Task_ID, " & _
                                        "Time_Stamp = @Time_Stamp " & _
                                        "WHERE (Job_Number = @Job_Number " & _
                                          "AND CR_Number = @CR_Number " & _
                                          "AND User_ID = @User_ID " & _
                                          "AND Sequence_Number = @Sequence_Number)"

                        .Parameters.AddWithValue("@AdditionalProcedureCode", AdditionalProcedureCode)
                        .Parameters.AddWithValue("@CustomsProcedureCode", CustomsProcedureCode)
                        .Parameters.AddWithValue("@CustomsProcedureShortCode", CustomsProcedureShortCode)
                        .Parameters.AddWithValue("@Description", Description)

                        'insert the parameter for boolean value true/false
                        If CompleteIndicator Then

                            .Parameters.AddWithValue("@Complete_Indicator", 1)

                        Else

                            .Parameters.AddWithValue("@Complete_Indicator", 0)

                        End If

                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        ' The WHERE values come from the ByRef key parameters. They are only read
                        ' here, so the caller's variables come back unchanged.
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                        .ExecuteNonQuery()

                    End With

                    ' Inside the same transaction, the child processing codes for the job, CR
                    ' number and user are removed through the child overload that takes no
                    ' sequence number, before the single commit.
                    Dim objHeaderCustomsProcessingCodeDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC

                    objHeaderCustomsProcessingCodeDC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)

                    objHeaderCustomsProcessingCodeDC = Nothing

                    ' One commit for the header update and the child delete.
                    tr.Commit()
                    tr = Nothing

                    ' clean up
                    cmd = Nothing
                    cnnDatabase.Close()

                Catch SqlExcp As SqlException

                    mstrErrorMessage = ""

                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlExcp.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then

                        MessageBox.Show("Header Customs Procedure Code - " & _
                                          "Database SQL General Error.  Error has been logged.", "Update Header Customs Procedure Code")

                    Else

                        MessageBox.Show("Header Customs Procedure Code - " & mstrErrorMessage, "Update Header Customs Procedure Code")

                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcp)

                    End If

                    ErrorDatabase.LogException(SqlExcp)

                    ' Rolls back the header update and the child delete together, then closes and
                    ' rethrows.
                    tr.Rollback()

                    ' clean up
                    cmd = Nothing
                    cnnDatabase.Close()

                    Throw SqlExcp

                Catch Excp As Exception

                    tr.Rollback()

                    ' clean up
                    cmd = Nothing
                    cnnDatabase.Close()

                    Throw Excp

                End Try

            ' SQLite branch with the same update, child delete, commit and error rules.
            Case "SQLite"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabase)
                Dim cnnDatabase As SQLiteConnection = New SQLiteConnection(strConnString)

                Dim tr As SQLiteTransaction = Nothing

                ' set up a command
                Dim cmd As SQLiteCommand = New SQLiteCommand()

                Try

                    cnnDatabase.Open()
                    tr = cnnDatabase.BeginTransaction()

                    ' add the parameters
                    With cmd
                        .Connection = cnnDatabase
                        .CommandTimeout = 120

                        .CommandText = "UPDATE ttec_ted_header_customs_procedure_code " & _
                                        "SET AdditionalProcedureCode = @AdditionalProcedureCode ," & _
                                        "CustomsProcedureCode = @CustomsProcedureCode, " & _
                                        "CustomsProcedureShortCode = @CustomsProcedureShortCode, " & _
                                        "Description = @Description, " & _
                                        "Complete_Indicator = @Complete_Indicator, " & _
                                        "Task_ID = @Task_ID, " & _
                                        "Time_Stamp = @Time_Stamp " & _
                                        "WHERE (Job_Number = @Job_Number " & _
                                          "AND CR_Number = @CR_Number " & _
                                          "AND User_ID = @User_ID " & _
                                          "AND Sequence_Number = @Sequence_Number)"

                        .Parameters.AddWithValue("@AdditionalProcedureCode", AdditionalProcedureCode)
                        .Parameters.AddWithValue("@CustomsProcedureCode", CustomsProcedureCode)
                        .Parameters.AddWithValue("@CustomsProcedureShortCode", CustomsProcedureShortCode)
                        .Parameters.AddWithValue("@Description", Description)

                        'insert the parameter for boolean value true/false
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

                    ' delete the header customs processing codes
                    Dim objHeaderCustomsProcessingCodeDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC

                    ' Same child delete as the SQL Server branch, inside the SQLite transaction.
                    objHeaderCustomsProcessingCodeDC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)

                    objHeaderCustomsProcessingCodeDC = Nothing

                    tr.Commit()
                    tr = Nothing

                    ' clean up
                    cmd = Nothing
                    cnnDatabase.Close()

                Catch SqlLiteExcp As SQLiteException

                    MessageBox.Show(("Header Customs Procedure Code - " & SqlLiteExcp.Message), "Update Header Customs Procedure Code")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                        CalnoRixExceptionEvent.LogNoPrompt(SqlLiteExcp)

                    End If

                    ErrorDatabase.LogException(SqlLiteExcp)

                    ' The SQLite rollback restores both the header row and its child codes before
                    ' the rethrow.
                    tr.Rollback()

                    ' cleanup
                    cmd = Nothing
                    cnnDatabase.Close()

                    Throw SqlLiteExcp

                Catch Excp As Exception

                    tr.Rollback()

                    ' cleanup
                    cmd = Nothing
                    cnnDatabase.Close()

                    Throw Excp

                End Try

            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

#End Region

#Region " Update Overload (Sql Server)"

    ''' <summary>
    ''' Updates one header row inside the caller's transaction, then replaces its child codes. The
    ''' child rows for the job, CR number and user are deleted, and every entry of the structure's
    ''' array is saved again on tr. Nothing is committed here, and a SqlException from the UPDATE is
    ''' reported and logged rather than rethrown.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As SqlTransaction, _
                      ByVal sHeaderCustomsProcedureCode As structHeaderCustomsProcedureCode, _
                      ByRef strJobNumber As String, _
                      ByRef strCRNumber As String, _
                      ByRef strUserID As String, _
                      ByRef intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IHeaderCustomsProcedureCode.Update

        ' set up a command
        Dim cmd As SqlCommand = New SqlCommand

        ' The struct values pass through the setters; the key fields copied here are not used in
        ' the WHERE clause.
        With sHeaderCustomsProcedureCode

            JobNumber = .JobNumber
            CRNumber = .CRNumber
            UserID = .UserID
            SequenceNumber = .SequenceNumber
            AdditionalProcedureCode = .AdditionalProcedureCode
            CustomsProcedureCode = .CustomsProcedureCode
            CustomsProcedureShortCode = .CustomsProcedureShortCode
            Description = .Description
            HeaderCustomsProcessingCodes = .CustomsProcessingCodes
            CompleteIndicator = .CompleteIndicator
            TaskID = .TaskID
            TimeStamp = .TimeStamp

        End With

        Try

            ' add the parameters
            With cmd

                ' Runs on the caller's connection and transaction; no timeout is set.
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "UPDATE ttec_ted_header_customs_procedure_code " & _
                                "SET AdditionalProcedureCode = @AdditionalProcedureCode ," & _
                                "CustomsProcedureCode = @CustomsProcedureCode, " & _
                                "CustomsProcedureShortCode = @CustomsProcedureShortCode, " & _
                                "Description = @Description, " & _
                                "Complete_Indicator = @Complete_Indicator, " & _
                                "Task_ID = @Task_ID, " & _
                                "Time_Stamp = @Time_Stamp " & _
                                "WHERE (Job_Number = @Job_Number " & _
                                  "AND CR_Number = @CR_Number " & _
                                  "AND User_ID = @User_ID " & _
                                  "AND Sequence_Number = @Sequence_Number)"

                .Parameters.AddWithValue("@AdditionalProcedureCode", AdditionalProcedureCode)
                .Parameters.AddWithValue("@CustomsProcedureCode", CustomsProcedureCode)
                .Parameters.AddWithValue("@CustomsProcedureShortCode", CustomsProcedureShortCode)
                .Parameters.AddWithValue("@Description", Description)

                'insert the parameter for boolean value true/false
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

                ' The affected-row count is ignored, so keys that match no row still lead to the
                ' child replace below.
                .ExecuteNonQuery()
            End With

        Catch SqlExcp As SqlException

            mstrErrorMessage = ""

            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlExcp.Number.ToString)

            If Len(mstrErrorMessage.Trim) = 0 Then

                MessageBox.Show("Header Customs Procedure Code - " & _
                                  "Database SQL General Error.  Error has been logged.", "Update Header Customs Procedure Code")

            Else

                MessageBox.Show("Header Customs Procedure Code - " & mstrErrorMessage, "Update Header Customs Procedure Code")

            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                CalnoRixExceptionEvent.LogNoPrompt(SqlExcp)

            End If

            ErrorDatabase.LogException(SqlExcp)

        Catch Excp As Exception

            Throw Excp

        End Try

        ' The replace happens after the Try block, so it runs once the UPDATE has been attempted.
        ' For example, an array of two entries leads to one child delete and then two child saves,
        ' all on tr.
        Dim objHeaderCustomsProcessingCodeDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC
        objHeaderCustomsProcessingCodeDC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
        objHeaderCustomsProcessingCodeDC = Nothing

        Dim strSeqNo As Integer

        ' Every entry is saved as it is: unlike Save with a transaction, there is no check for
        ' empty keys and no renumbering. A Nothing array throws a NullReferenceException here,
        ' after the child delete has already run on tr.
        For strSeqNo = 0 To HeaderCustomsProcessingCodes.Length - 1
            objHeaderCustomsProcessingCodeDC = New HeaderCustomsProcessingCodeDC
            objHeaderCustomsProcessingCodeDC.Save(tr, HeaderCustomsProcessingCodes(strSeqNo))
            objHeaderCustomsProcessingCodeDC = Nothing
        Next

        cmd = Nothing

    End Sub

#End Region

#Region " Update Overload (SQLite)"

    ''' <summary>
    ''' SQLite version: the same UPDATE, followed by the same delete and re-save of child codes on
    ''' the caller's transaction.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As SQLiteTransaction, _
                      ByVal sHeaderCustomsProcedureCode As structHeaderCustomsProcedureCode, _
                      ByRef strJobNumber As String, _
                      ByRef strCRNumber As String, _
                      ByRef strUserID As String, _
                      ByRef intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IHeaderCustomsProcedureCode.Update

        ' set up a command
        Dim cmd As SQLiteCommand = New SQLiteCommand()

        With sHeaderCustomsProcedureCode

            JobNumber = .JobNumber
            CRNumber = .CRNumber
            UserID = .UserID
            SequenceNumber = .SequenceNumber
            AdditionalProcedureCode = .AdditionalProcedureCode
            CustomsProcedureCode = .CustomsProcedureCode
            CustomsProcedureShortCode = .CustomsProcedureShortCode
            Description = .Description
            HeaderCustomsProcessingCodes = .CustomsProcessingCodes
            CompleteIndicator = .CompleteIndicator
            TaskID = .TaskID
            TimeStamp = .TimeStamp

        End With

        Try

            ' add the parameters
            With cmd

                ' Uses the caller's SQLite connection and transaction; committing is left to the
                ' caller.
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "UPDATE ttec_ted_header_customs_procedure_code " & _
                                "SET AdditionalProcedureCode = @AdditionalProcedureCode ," & _
                                "CustomsProcedureCode = @CustomsProcedureCode, " & _
                                "CustomsProcedureShortCode = @CustomsProcedureShortCode, " & _
                                "Description = @Description, " & _
                                "Complete_Indicator = @Complete_Indicator, " & _
                                "Task_ID = @Task_ID, " & _
                                "Time_Stamp = @Time_Stamp " & _
                                "WHERE (Job_Number = @Job_Number " & _
                                  "AND CR_Number = @CR_Number " & _
                                  "AND User_ID = @User_ID " & _
                                  "AND Sequence_Number = @Sequence_Number)"

                .Parameters.AddWithValue("@AdditionalProcedureCode", AdditionalProcedureCode)
                .Parameters.AddWithValue("@CustomsProcedureCode", CustomsProcedureCode)
                .Parameters.AddWithValue("@CustomsProcedureShortCode", CustomsProcedureShortCode)
                .Parameters.AddWithValue("@Description", Description)

                'insert the parameter for boolean value true/false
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

        Catch SqlLiteExcp As SQLiteException

            MessageBox.Show(("Header Customs Procedure Code - " & SqlLiteExcp.Message), "Update Header Customs Procedure Code")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                CalnoRixExceptionEvent.LogNoPrompt(SqlLiteExcp)

            End If

            ErrorDatabase.LogException(SqlLiteExcp)

        Catch Excp As Exception

            Throw Excp

        End Try

        ' The child delete and the re-save loop below run on tr after the Try, whatever happened
        ' to the UPDATE.
        Dim objHeaderCustomsProcessingCodeDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC
        objHeaderCustomsProcessingCodeDC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
        objHeaderCustomsProcessingCodeDC = Nothing

        Dim intSeqNo As Integer

        ' Each entry is saved unchanged through a fresh child component; an empty array saves
        ' nothing.
        For intSeqNo = 0 To HeaderCustomsProcessingCodes.Length - 1
            objHeaderCustomsProcessingCodeDC = New HeaderCustomsProcessingCodeDC
            objHeaderCustomsProcessingCodeDC.Save(tr, HeaderCustomsProcessingCodes(intSeqNo))
            objHeaderCustomsProcessingCodeDC = Nothing
        Next

        cmd = Nothing

    End Sub

#End Region

#End Region

#Region " Update Records "

#Region " Update Records Connection String"

    ''' <summary>
    ''' Writes both the added and the modified rows of a DataSet in a transaction of its own. It
    ''' returns True when at least one row was written and committed, with any error text returned
    ''' through strErrorMessage.
    ''' </summary>
    Public Function UpdateRecords(ByVal dsHeaderCustomsProcedureCode As DataSet, _
                                  ByRef strJobNumber As String, _
                                  ByRef strCRNumber As String, _
                                  ByRef strUserID As String, _
                                  ByRef intSequenceNumber As Integer, _
                                  ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.IHeaderCustomsProcedureCode.UpdateRecords

        Dim strDatabase As String = CalnoRixRegReader.getDatabaseType()
        ' Counts rows written by da.Update; reset to 0 on every failure path.
        Dim intNumChanges As Integer = 0

        Select Case strDatabase

            Case "SQLEXPRESS"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabase)

                ' set up a command
                Dim cmd As SqlCommand = New SqlCommand

                ' set up the connection
                Dim cnnDatabase As SqlConnection = New SqlConnection(strConnString)

                Dim tr As SqlTransaction = Nothing


                ' set the error message
                strErrorMessage = ""

                ' get the changes from the client DataSet for processing
                dsHeaderCustomsProcedureCode = dsHeaderCustomsProcedureCode.GetChanges()

                ' determine whether we need to process anything
                If Not dsHeaderCustomsProcedureCode Is Nothing Then

                    Try

                        ' The connection is opened before the builder needs to read table
                        ' information through cmd.
                        cnnDatabase.Open()

                        With cmd

                            ' add the parameters
                            .Connection = cnnDatabase
                            .CommandTimeout = 120

                            ' connection to the database table
                            .CommandText = "SELECT * FROM ttec_ted_header_customs_procedure_code " & _
                                            "WHERE (Job_Number = @Job_Number " & _
                                              "AND CR_Number = @CR_Number " & _
                                              "AND User_ID = @User_ID " & _
                                              "AND Sequence_Number = @Sequence_Number)"

                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                        End With

                        Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)
                        ' The builder generates the INSERT for added rows and the UPDATE for
                        ' modified ones from the SELECT's single table.
                        Dim cb As SqlCommandBuilder = New SqlCommandBuilder(da)

                        ' Placed on cmd before da.Update so the builder's work and the generated
                        ' commands run inside tr.
                        tr = cnnDatabase.BeginTransaction()
                        cmd.Transaction = tr

                        ' DataViewRowState.Added Or ModifiedCurrent picks new rows and the current
                        ' version of changed rows; deleted rows are left out. Modified rows need
                        ' the builder's generated UPDATE, which ADO.NET can only build when the
                        ' SELECT returns a primary key or unique column. For example, 1 added and
                        ' 2 modified rows give 3 changes.
                        intNumChanges = intNumChanges + da.Update(dsHeaderCustomsProcedureCode.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        If dsHeaderCustomsProcedureCode.HasErrors Then

                            ' Any row error rolls back the whole batch, and the method returns
                            ' False.
                            tr.Rollback()
                            intNumChanges = 0

                        Else

                            tr.Commit()

                        End If

                    Catch SqlExcp As SqlException

                        mstrErrorMessage = ""

                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlExcp.Number.ToString)

                        If Len(mstrErrorMessage.Trim) = 0 Then

                            MessageBox.Show("Header Customs Procedure Code - " & _
                                              "Database SQL General Error.  Error has been logged.", "Update Header Customs Procedure Code")

                        Else

                            MessageBox.Show("Header Customs Procedure Code - " & mstrErrorMessage, "Update Header Customs Procedure Code")

                        End If

                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                            CalnoRixExceptionEvent.LogNoPrompt(SqlExcp)

                        End If

                        ErrorDatabase.LogException(SqlExcp)

                        ' Same cleanup as SaveRecords: the count is reset, the rollback happens
                        ' only if the transaction was started, and the message is returned instead
                        ' of rethrown.
                        intNumChanges = 0
                        If tr IsNot Nothing Then tr.Rollback()
                        strErrorMessage = SqlExcp.Message

                    Catch Excp As Exception

                        intNumChanges = 0
                        If tr IsNot Nothing Then tr.Rollback()
                        strErrorMessage = Excp.Message

                    Finally

                        ' Close the connection.
                        cnnDatabase.Close()

                    End Try

                Else

                    ' No added, modified or deleted rows were found, so no connection is opened
                    ' and False is returned.
                    strErrorMessage = "No changes were contained in the DataSet."

                End If

            Case "SQLite"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabase)

                ' set up a command
                Dim cmd As SQLiteCommand = New SQLiteCommand()

                ' set up the connection
                Dim cnnDatabase As SQLiteConnection = New SQLiteConnection(strConnString)

                Dim tr As SQLiteTransaction = Nothing


                ' set the error message
                strErrorMessage = ""

                ' get the changes from the client DataSet for processing
                dsHeaderCustomsProcedureCode = dsHeaderCustomsProcedureCode.GetChanges()

                ' determine whether we need to process anything
                If Not dsHeaderCustomsProcedureCode Is Nothing Then

                    ' The SQLite branch runs the same open, build, begin, update and
                    ' commit-or-rollback sequence.
                    Try

                        cnnDatabase.Open()

                        With cmd

                            ' add the parameters
                            .Connection = cnnDatabase
                            .CommandTimeout = 120

                            ' connection to the database table
                            .CommandText = "SELECT * FROM ttec_ted_header_customs_procedure_code " & _
                                            "WHERE (Job_Number = @Job_Number " & _
                                              "AND CR_Number = @CR_Number " & _
                                              "AND User_ID = @User_ID " & _
                                              "AND Sequence_Number = @Sequence_Number)"

                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                        End With

                        Dim da As SQLiteDataAdapter = New SQLiteDataAdapter(cmd)
                        Dim cb As SQLiteCommandBuilder = New SQLiteCommandBuilder(da)

                        tr = cnnDatabase.BeginTransaction()
                        cmd.Transaction = tr

                        ' Added and modified rows again, through the SQLite builder's generated
                        ' INSERT and UPDATE.
                        intNumChanges = intNumChanges + da.Update(dsHeaderCustomsProcedureCode.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        If dsHeaderCustomsProcedureCode.HasErrors Then

                            tr.Rollback()
                            intNumChanges = 0

                        Else

                            tr.Commit()

                        End If

                    Catch SqlLiteExcp As SQLiteException

                        MessageBox.Show(("Header Customs Procedure Code - " & SqlLiteExcp.Message), "Update Header Customs Procedure Code")

                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                            CalnoRixExceptionEvent.LogNoPrompt(SqlLiteExcp)

                        End If

                        ErrorDatabase.LogException(SqlLiteExcp)

                        ' Errors come back as a False result and a message; the rollback runs only
                        ' if tr was started.
                        intNumChanges = 0
                        If tr IsNot Nothing Then tr.Rollback()
                        strErrorMessage = SqlLiteExcp.Message

                    Catch Excp As Exception

                        intNumChanges = 0
                        If tr IsNot Nothing Then tr.Rollback()
                        strErrorMessage = Excp.Message

                    Finally

                        ' Close the connection.
                        cnnDatabase.Close()

                    End Try

                Else

                    strErrorMessage = "No changes were contained in the DataSet."

                End If

            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

        ' True only when rows were written and not rolled back.
        Return intNumChanges > 0

    End Function

#End Region

#Region " Update Records Connection Transaction (SqlServer)"

    ''' <summary>
    ''' Caller-transaction version of UpdateRecords. It never commits, but a row error or any
    ''' exception rolls back tr itself, which ends the caller's transaction.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function UpdateRecords(ByVal tr As SqlTransaction, _
                                  ByVal dsHeaderCustomsProcedureCode As DataSet, _
                                  ByRef strJobNumber As String, _
                                  ByRef strCRNumber As String, _
                                  ByRef strUserID As String, _
                                  ByRef intSequenceNumber As Integer, _
                                  ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.IHeaderCustomsProcedureCode.UpdateRecords

        ' set up a command
        Dim cmd As SqlCommand = New SqlCommand
        Dim intNumChanges As Integer = 0

        ' set the error message
        strErrorMessage = ""

        ' A copy holding only the changed rows, or Nothing when there is nothing to write.
        dsHeaderCustomsProcedureCode = dsHeaderCustomsProcedureCode.GetChanges()

        If Not dsHeaderCustomsProcedureCode Is Nothing Then

            Try

                ' add the parameters
                With cmd

                    ' Reuses the caller's connection and transaction, which SqlClient requires for
                    ' commands on that connection.
                    .Connection = tr.Connection
                    .Transaction = tr

                    ' connection to the database table
                    .CommandText = "SELECT * FROM ttec_ted_header_customs_procedure_code " & _
                                    "WHERE (Job_Number = @Job_Number " & _
                                      "AND CR_Number = @CR_Number " & _
                                      "AND User_ID = @User_ID " & _
                                      "AND Sequence_Number = @Sequence_Number)"

                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                End With

                ' The adapter and builder are created after cmd is configured, so the generated
                ' commands follow its connection.
                Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)
                Dim cb As SqlCommandBuilder = New SqlCommandBuilder(da)

                ' save all new and modified records to the database
                intNumChanges = intNumChanges + da.Update(dsHeaderCustomsProcedureCode.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                ' check the DataSet for errors and roll back all work if necessary
                If dsHeaderCustomsProcedureCode.HasErrors Then

                    ' Rolls back the caller's transaction and zeroes the count when any row has an
                    ' error.
                    tr.Rollback()
                    intNumChanges = 0

                End If

            Catch SqlExcp As SqlException

                mstrErrorMessage = ""

                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlExcp.Number.ToString)

                If Len(mstrErrorMessage.Trim) = 0 Then

                    MessageBox.Show("Header Customs Procedure Code - " & _
                                      "Database SQL General Error.  Error has been logged.", "Update Header Customs Procedure Code")

                Else

                    MessageBox.Show("Header Customs Procedure Code - " & mstrErrorMessage, "Update Header Customs Procedure Code")

                End If

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                    CalnoRixExceptionEvent.LogNoPrompt(SqlExcp)

                End If

                ErrorDatabase.LogException(SqlExcp)

                ' Count reset, the caller's transaction rolled back, and the message returned
                ' instead of rethrown.
                intNumChanges = 0
                tr.Rollback()
                strErrorMessage = SqlExcp.Message

            Catch Excp As Exception

                intNumChanges = 0
                tr.Rollback()
                strErrorMessage = Excp.Message

            End Try

        Else

            strErrorMessage = "No changes were contained in the DataSet."

        End If

        Return intNumChanges > 0

    End Function

#End Region

#Region " Update Records Connection Transaction (SQLite)"

    ''' <summary>
    ''' SQLite version with the same selection of rows and the same rollback of the caller's
    ''' transaction on failure.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function UpdateRecords(ByVal tr As SQLiteTransaction, _
                                  ByVal dsHeaderCustomsProcedureCode As DataSet, _
                                  ByRef strJobNumber As String, _
                                  ByRef strCRNumber As String, _
                                  ByRef strUserID As String, _
                                  ByRef intSequenceNumber As Integer, _
                                  ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.IHeaderCustomsProcedureCode.UpdateRecords

        ' set up a command
        Dim cmd As SQLiteCommand = New SQLiteCommand()
        Dim intNumChanges As Integer = 0

        ' set the error message
        strErrorMessage = ""

        dsHeaderCustomsProcedureCode = dsHeaderCustomsProcedureCode.GetChanges()

        If Not dsHeaderCustomsProcedureCode Is Nothing Then

            Try

                ' add the parameters
                With cmd

                    ' Uses the caller's SQLite connection and transaction for the builder's
                    ' commands.
                    .Connection = tr.Connection
                    .Transaction = tr

                    ' connection to the database table
                    .CommandText = "SELECT * FROM ttec_ted_header_customs_procedure_code " & _
                                    "WHERE (Job_Number = @Job_Number " & _
                                      "AND CR_Number = @CR_Number " & _
                                      "AND User_ID = @User_ID " & _
                                      "AND Sequence_Number = @Sequence_Number)"

                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                End With

                Dim da As SQLiteDataAdapter = New SQLiteDataAdapter(cmd)
                Dim cb As SQLiteCommandBuilder = New SQLiteCommandBuilder(da)

                ' save all new and modified records to the database
                intNumChanges = intNumChanges + da.Update(dsHeaderCustomsProcedureCode.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                ' check the DataSet for errors and roll back all work if necessary
                If dsHeaderCustomsProcedureCode.HasErrors Then

                    ' Any row error rolls back the caller's SQLite transaction.
                    tr.Rollback()
                    intNumChanges = 0

                End If

            Catch SqlLiteExcp As SQLiteException

                MessageBox.Show(("Header Customs Procedure Code - " & SqlLiteExcp.Message), "Update Header Customs Procedure Code")

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                    CalnoRixExceptionEvent.LogNoPrompt(SqlLiteExcp)

                End If

                ErrorDatabase.LogException(SqlLiteExcp)

                ' The SQLite message is returned after the caller's transaction has been rolled
                ' back.
                intNumChanges = 0
                tr.Rollback()
                strErrorMessage = SqlLiteExcp.Message

            Catch Excp As Exception

                intNumChanges = 0
                tr.Rollback()
                strErrorMessage = Excp.Message

            End Try

        Else

            strErrorMessage = "No changes were contained in the DataSet."

        End If

        Return intNumChanges > 0

    End Function

#End Region

#End Region

#End Region

End Class
