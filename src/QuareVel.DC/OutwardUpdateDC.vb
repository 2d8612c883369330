' Coordinates one outward update record that is stored in five parts. The outward, update, refund,
' amendment and header parts are each loaded, saved and deleted by their own component (OutwardDC,
' UpdateDC, RefundDC, AmendmentDC, HeaderDC). The same class also runs list queries of its own
' against the header, message and update tables. Every public method first asks CalnoRixRegReader
' for the database type and takes the MySQL, SQLEXPRESS or SQLite branch, building a new
' connection inside that call, so no connection or transaction lasts beyond one call. The five
' part fields are the only state kept between calls: Save and both Update overloads copy the
' incoming record into them before any database work, and GetBusinessRules validates this object
' through them. List methods log and swallow provider errors and return whatever DataSet they
' have, while Load, Save, Update and Delete roll back their transaction and rethrow.
Option Explicit On

Imports Business.Rules.Base.Validate
Imports Business.Rules.Base.Errors
Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports TradEConnectDC
Imports System.Data
Imports System.Data.Common
Imports System.Windows.Forms
Imports CalnoRix.Utilities
Imports MySql.Data
Imports MySql.Data.MySqlClient


''' <summary>
''' This data component handles one outward update record made of five parts: outward, update,
''' refund, amendment and header. Each public call reads the database type and picks the MySQL,
''' SQL Server Express or SQLite branch. Writes run under one opened connection and transaction
''' per call. MarshalByRefObject lets instances be called across application domain boundaries
''' by reference.
''' </summary>
Public Class OutwardUpdateDC
    Inherits MarshalByRefObject
    Implements IOutwardUpdate
    ''' <summary>
    ''' This holds the message last looked up for a SQL Server error number, reset before each
    ''' lookup.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mobjBusErr As BusinessErrors
    Private mobjVal As Validation
    ''' <summary>
    ''' These are the backing fields for the five record parts. Save and both Update overloads
    ''' overwrite all five before any database work.
    ''' </summary>
    Private msOutward As structOutward
    Private msUpdate As structUpdate
    Private msRefund As structRefund
    Private msAmendment As structAmendment
    Private msHeader As structHeader

    ''' <summary>
    ''' Save and both Update overloads overwrite this part from the record they are given and then
    ''' pass it to OutwardDC.Save. A value set here just before calling them is therefore replaced,
    ''' not saved. Load never writes to this property.
    ''' </summary>
    Public Property Outward() As structOutward Implements Interfaces.IOutwardUpdate.Outward
        Get
            Return msOutward
        End Get
        Set(ByVal Value As structOutward)
            msOutward = Value
        End Set
    End Property


    ''' <summary>
    ''' Holds only the update part, not the whole record. Save and Update fill it from the record's
    ''' Update member and hand it to UpdateDC.Save together with the transaction.
    ''' </summary>
    Public Property OutwardUpdate() As structUpdate Implements Interfaces.IOutwardUpdate.OutwardUpdate
        Get
            Return msUpdate
        End Get
        Set(ByVal Value As structUpdate)
            msUpdate = Value
        End Set
    End Property

    ''' <summary>
    ''' Filled from the record's Refund member by Save and both Update overloads, then passed to
    ''' RefundDC.Save with the transaction. Load returns its refund part in the result and leaves
    ''' this property as it was.
    ''' </summary>
    Public Property Refund() As structRefund Implements Interfaces.IOutwardUpdate.Refund
        Get
            Return msRefund
        End Get
        Set(ByVal Value As structRefund)
            msRefund = Value
        End Set
    End Property

    ''' <summary>
    ''' Same pattern for the amendment part, which is saved through AmendmentDC.Save with the
    ''' transaction after the refund part.
    ''' </summary>
    Public Property Amendment() As structAmendment Implements Interfaces.IOutwardUpdate.Amendment
        Get
            Return msAmendment
        End Get
        Set(ByVal Value As structAmendment)
            msAmendment = Value
        End Set
    End Property

    ''' <summary>
    ''' Header part. Save and Update store it last of the five, after the update, refund and
    ''' amendment parts, so a header failure comes after the other saves have run.
    ''' </summary>
    Public Property Header() As structHeader Implements Interfaces.IOutwardUpdate.Header

        Get
            Return msHeader
        End Get
        Set(ByVal Value As structHeader)
            msHeader = Value
        End Set
    End Property

    ''' <summary>
    ''' This object itself is handed to validation, so the rules see the parts last set through
    ''' the properties, normally by Save or Update.
    ''' </summary>
    Public Function GetBusinessRules() As Business.Rules.Base.Errors.BusinessErrors Implements Interfaces.IOutwardUpdate.GetBusinessRules
        ' Until the first Save or Update, the five fields still hold their initial values, so
        ' rules run at that point see an empty record. Load does not refresh these fields either;
        ' to validate a loaded record, assign its parts through the properties first.
        Return Business.Rules.Base.Validate.Validation.GetBusinessRules(Me)
    End Function

    ''' <summary>
    ''' Reads header rows for one CR number and user from TTEC_TED_HEADER, across every job
    ''' and message type. This overload is not part of IOutwardUpdate.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As System.Data.DataSet Implements IBaseInterface.LoadProxy
        ' The type is read on each call, and the value picks one of the three branches below.
        Dim strDataBase As String = CalnoRixRegReader.getDatabaseType

        ' Assigning the function's implicit result variable first means a swallowed provider error
        ' or an unknown database type still returns a DataSet object, not Nothing. Only the
        ' rethrown non-provider exceptions end the call without a result.
        LoadProxy = New DataSet
        'ProcessSelect
        Select Case strDataBase
            ' Each branch builds its own connection, command and adapter from the connection
            ' string for this type, opens the connection, runs one SELECT and closes it. Nothing
            ' is shared with other calls or other methods.
            Case "MySQL"
                Dim mSQL As String = CalnoRixRegReader.getConnString(strDataBase, "")
                ' The adapter is given cmdOutward when it is built, so the text and parameters set
                ' in the With block below are what Fill executes.
                Dim conOutward As New MySqlConnection(mSQL)
                Dim cmdOutward As New MySqlCommand
                Dim adpOutward As New MySqlDataAdapter(cmdOutward)
                Try
                    ' Open is inside Try, so a MySqlException raised while connecting is handled
                    ' like one from the query: logged, with no message and no rethrow.
                    conOutward.Open()
                    With cmdOutward
                        .Connection = conOutward
                        ' 120 seconds, longer than the usual 30-second provider default, for
                        ' slow reads.
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER " & _
                                       "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        ' Parameter names keep the ? prefix used in the command text, which is how
                        ' MySQL Connector/NET matches them. Add(name, value) takes the parameter
                        ' type from the value passed.
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    ' Fill adds one table to the DataSet, with one row per matching header. When
                    ' nothing matches, the table is still created with its columns and no rows, so
                    ' a caller can tell "no headers" apart from the no-table result of a swallowed
                    ' error.
                    adpOutward.Fill(LoadProxy)
                    cmdOutward = Nothing
                    ' Closing here and again in Finally is harmless, because Close on a connection
                    ' that is already closed does nothing.
                    conOutward.Close()
                Catch SQLexc As MySqlException
                    ' The extra event log entry is written only when the Windows user is in
                    ' the built-in Administrators role. ErrorDatabase.LogException runs for
                    ' every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ' The MySQL branch shows no message before or after logging and does not
                    ' rethrow. On a MySQL error the user is told nothing and the caller gets the
                    ' DataSet with whatever Fill had added, which after a failed Open or query is
                    ' no tables.
                    ErrorDatabase.LogException(SQLexc)
                Catch exc As Exception
                    ' Errors other than the one caught above go back to the caller, and no
                    ' DataSet is returned.
                    Throw exc
                Finally
                    ' Finally also runs when the generic handler rethrows, so this branch closes
                    ' the connection on every way out.
                    conOutward.Close()
                End Try

            ' The SQL Server branch follows the same steps through SqlClient, using @-named
            ' parameters and showing a message box on provider errors.
            Case "SQLEXPRESS"
                Dim mSQL As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim conOutward As New SqlClient.SqlConnection(mSQL)
                Dim cmdOutward As New SqlClient.SqlCommand
                Dim adpOutward As New SqlClient.SqlDataAdapter(cmdOutward)
                Try
                    conOutward.Open()
                    With cmdOutward
                        .Connection = conOutward
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks, so the result can
                        ' include rows another connection has written but not yet committed.
                        ' Only the SQL Server branches add this hint.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) " & _
                                       "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        ' AddWithValue takes the parameter type from the .NET value, so both
                        ' String keys are sent as nvarchar and compared for equality with the two
                        ' columns.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    ' If Fill throws a SqlException, no table is added and the handler below
                    ' leaves the DataSet empty.
                    adpOutward.Fill(LoadProxy)
                    cmdOutward = Nothing
                    conOutward.Close()
                Catch SQLexc As SqlClient.SqlException
                    ' A SQL Server error is shown and logged here, not rethrown. The method
                    ' then returns the DataSet as it stood; if Fill never ran, it holds no
                    ' tables. Callers should check Tables.Count before reading Tables(0).
                    mstrErrorMessage = ""
                    ' The message text is looked up by the SQL Server error number. An empty
                    ' or blank result falls back to the general message below.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexc.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Load In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ' Logging happens only after the message box is dismissed, because
                    ' MessageBox.Show blocks until the user closes it. A user who leaves the
                    ' dialog open delays both the log entry and the return to the caller.
                    ErrorDatabase.LogException(SQLexc)
                Catch exc As Exception
                    Throw exc
                Finally
                    conOutward.Close()
                End Try

            ' The SQLite branch runs the SQL Server query without the table hint and binds the
            ' same @-named parameters through the SQLite provider.
            Case "SQLite"
                Dim mSQL As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim sqlConnection As New SQLite.SQLiteConnection(mSQL)
                Dim sqlCommand As New SQLite.SQLiteCommand
                Dim sqlAdapter As New SQLite.SQLiteDataAdapter(sqlCommand)
                Try
                    sqlConnection.Open()
                    With sqlCommand
                        .Connection = sqlConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER " & _
                                       "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    ' As in the other branches, Fill adds one table. A SQLiteException from Open
                    ' or Fill leaves the DataSet without one.
                    sqlAdapter.Fill(LoadProxy)
                    sqlCommand = Nothing
                    sqlConnection.Close()
                Catch SQLexc As SQLite.SQLiteException
                    ' A SQLite error is shown with the provider's own message text, then
                    ' logged and not rethrown. The DataSet is returned as Fill left it.
                    MessageBox.Show("In Payment - " & SQLexc.Message, "Load In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ' After logging, the SQLite error is not rethrown, so the Finally below closes
                    ' the connection and the caller continues with the DataSet.
                    ErrorDatabase.LogException(SQLexc)
                Catch exc As Exception
                    Throw exc
                Finally
                    sqlConnection.Close()
                End Try
            ' An unrecognised database type only shows a message. The method then returns an
            ' empty DataSet with no tables.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Function 'LoadProxy

    ''' <summary>
    ''' Same as the overload above, narrowed to one message type.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As System.Data.DataSet Implements IOutwardUpdate.LoadProxy
        ' The database type is read again on this call; nothing from the two-argument overload is
        ' reused.
        Dim strDataBase As String = CalnoRixRegReader.getDatabaseType

        ' As in the other overload, this DataSet is what every non-throwing path returns,
        ' including the unknown-type path.
        LoadProxy = New DataSet
        'ProcessSelect
        Select Case strDataBase
            ' Apart from the added Message_Type filter, each branch below matches the two-argument
            ' overload step for step.
            Case "MySQL"
                Dim mSQL As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim conOutward As New MySqlConnection(mSQL)
                Dim cmdOutward As New MySqlCommand
                Dim adpOutward As New MySqlDataAdapter(cmdOutward)
                Try
                    conOutward.Open()
                    With cmdOutward
                        .Connection = conOutward
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER " & _
                                       "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        ' All three conditions are joined with AND. Narrowing by message type can
                        ' therefore only remove rows from what the two-argument overload returns
                        ' for the same CR number and user.
                        .Parameters.Add("?Message_Type", strMessageType)
                    End With
                    ' On success the DataSet holds one table with the matching headers; a header
                    ' for a different message type under the same CR number and user is left out.
                    adpOutward.Fill(LoadProxy)
                    cmdOutward = Nothing
                    conOutward.Close()
                Catch SQLexc As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ' MySQL errors are logged without a message box and without a rethrow, as in
                    ' the other overload, so the caller cannot tell a failed query from one that
                    ' found nothing except by checking Tables.Count.
                    ErrorDatabase.LogException(SQLexc)
                Catch exc As Exception
                    Throw exc
                Finally
                    conOutward.Close()
                End Try

            Case "SQLEXPRESS"
                Dim mSQL As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim conOutward As New SqlClient.SqlConnection(mSQL)
                Dim cmdOutward As New SqlClient.SqlCommand
                Dim adpOutward As New SqlClient.SqlDataAdapter(cmdOutward)
                Try
                    conOutward.Open()
                    With cmdOutward
                        .Connection = conOutward
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) lets this read see uncommitted rows from other
                        ' connections.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) " & _
                                       "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    ' A SqlException here is caught below, shown to the user and logged, and the
                    ' caller then receives a DataSet with no tables.
                    adpOutward.Fill(LoadProxy)
                    cmdOutward = Nothing
                    conOutward.Close()
                Catch SQLexc As SqlClient.SqlException
                    ' The text is looked up by SQL Server error number; a blank result falls
                    ' back to the general message.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexc.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load In Payment")
                    Else
                        ' The looked-up text is shown after the fixed prefix "In Payment - ", in a
                        ' dialog titled "Load In Payment".
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Load In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ErrorDatabase.LogException(SQLexc)
                Catch exc As Exception
                    Throw exc
                Finally
                    conOutward.Close()
                End Try

            Case "SQLite"
                Dim mSQL As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim sqlConnection As New SQLite.SQLiteConnection(mSQL)
                Dim sqlCommand As New SQLite.SQLiteCommand
                Dim sqlAdapter As New SQLite.SQLiteDataAdapter(sqlCommand)
                Try
                    sqlConnection.Open()
                    With sqlCommand
                        .Connection = sqlConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER " & _
                                       "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    ' A SQLiteException from Open or Fill is shown with the provider's own text
                    ' and logged. The returned DataSet then has no table.
                    sqlAdapter.Fill(LoadProxy)
                    sqlCommand = Nothing
                    sqlConnection.Close()
                Catch SQLexc As SQLite.SQLiteException
                    MessageBox.Show("In Payment - " & SQLexc.Message, "Load In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ErrorDatabase.LogException(SQLexc)
                Catch exc As Exception
                    ' Exceptions of any other type skip the message box and the logging and go
                    ' straight back to the caller.
                    Throw exc
                Finally
                    sqlConnection.Close()
                End Try
            Case Else
                ' An unrecognised database type only shows a message and returns an empty
                ' DataSet.
                MessageBox.Show("Please check configuration.")
        End Select
    End Function 'LoadProxy

    ''' <summary>
    ''' Deletes the five parts of one record, keyed by job number, CR number and user, under one
    ''' opened connection and transaction. Failures are rolled back and rethrown.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements Interfaces.IOutwardUpdate.Delete
        ' The database type picks which provider's connection and transaction are created for the
        ' five deletes. The same type is read separately by each part component, which is outside
        ' this method.
        Dim strDataBase As String = CalnoRixRegReader.getDatabaseType
        'ProcessDelete
        Select Case strDataBase
            Case "MySQL"
                Dim mySQL As String = CalnoRixRegReader.getConnString(strDataBase, "")
                ' This connection is opened only to start the transaction, and no command runs on
                ' it here. The components that receive myTrans can reach it through the
                ' transaction's Connection property.
                Dim myConOutward As New MySqlClient.MySqlConnection(mySQL)
                ' Starting as Nothing lets both catch blocks skip Rollback when the failure came
                ' from Open, before any transaction existed.
                Dim myTrans As MySqlClient.MySqlTransaction = Nothing
                Dim myCommand As New MySqlClient.MySqlCommand()
                ' Each part component is declared by its interface, created just before its call
                ' and released right after, so none is kept between calls or shared between
                ' branches.
                Dim OutwardDC As IOutward
                Dim RefundDC As IRefund
                Dim UpdateDC As IUpdate
                Dim AmendmentDC As IAmendment
                Dim HeaderDC As IHeader
                Try
                    myConOutward.Open()
                    ' No isolation level is passed, so the provider's default applies to the
                    ' deletes that share this transaction.
                    myTrans = myConOutward.BeginTransaction()
                    OutwardDC = New OutwardDC
                    ' The outward part is deleted first. If that call throws, none of the other
                    ' four deletes runs and the catch block rolls back a transaction in which
                    ' nothing has been done yet. If a later delete throws, the outward delete has
                    ' already run, and the rollback acts only on myTrans.
                    OutwardDC.Delete(strJobNumber, strCRNumber, strUserID)
                    OutwardDC = Nothing
                    UpdateDC = New UpdateDC
                    ' The update, refund, amendment and header deletes are handed the
                    ' transaction; OutwardDC has no transaction overload.
                    UpdateDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    UpdateDC = Nothing
                    RefundDC = New RefundDC
                    ' The transactional deletes run in the order update, refund, amendment,
                    ' header. A failure in any of them skips the rest and goes to the rollback.
                    RefundDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    RefundDC = Nothing
                    AmendmentDC = New AmendmentDC
                    AmendmentDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    AmendmentDC = Nothing
                    HeaderDC = New HeaderDC
                    HeaderDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    HeaderDC = Nothing
                    ' The commit is reached only if all five deletes returned without
                    ' throwing.
                    myTrans.Commit()
                    ' Clearing myTrans right after Commit means that, if the Close below failed,
                    ' the catch blocks would not try to roll back a transaction that is already
                    ' committed.
                    myTrans = Nothing
                    myCommand = Nothing
                    myConOutward.Close()
                Catch SQLexc As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ErrorDatabase.LogException(SQLexc)
                    ' Rollback comes after logging and before rethrow, so the caller sees the
                    ' failure and this transaction commits nothing.
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myTrans = Nothing
                    ' The connection is closed here and not in a Finally, so each catch block
                    ' closes it itself before rethrowing.
                    myConOutward.Close()
                    Throw SQLexc
                Catch exc As Exception
                    ' Any other failure is also rolled back, closed and rethrown.
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myTrans = Nothing
                    myConOutward.Close()
                    ' Non-MySQL exceptions are rolled back and rethrown without being logged here.
                    Throw exc
                End Try

            ' The SQL Server branch runs the same five deletes, in the same order, under a
            ' SqlTransaction.
            Case "SQLEXPRESS"
                Dim mySQL As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim myConOutward As New SqlClient.SqlConnection(mySQL)
                Dim myTrans As SqlClient.SqlTransaction = Nothing
                Dim myCommand As New SqlClient.SqlCommand()
                Dim OutwardDC As IOutward
                Dim RefundDC As IRefund
                Dim UpdateDC As IUpdate
                Dim AmendmentDC As IAmendment
                Dim HeaderDC As IHeader
                Try
                    myConOutward.Open()
                    myTrans = myConOutward.BeginTransaction()
                    OutwardDC = New OutwardDC
                    OutwardDC.Delete(strJobNumber, strCRNumber, strUserID)
                    OutwardDC = Nothing
                    UpdateDC = New UpdateDC
                    UpdateDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    UpdateDC = Nothing
                    RefundDC = New RefundDC
                    RefundDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    RefundDC = Nothing
                    AmendmentDC = New AmendmentDC
                    AmendmentDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    AmendmentDC = Nothing
                    HeaderDC = New HeaderDC
                    HeaderDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    HeaderDC = Nothing
                    myTrans.Commit()
                    myTrans = Nothing
                    myCommand = Nothing
                    myConOutward.Close()
                Catch SQLexc As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexc.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' In this branch the user sees a message box and the caller still gets the
                        ' exception after the rollback. The MySQL branch only logs before
                        ' rethrowing, with no dialog.
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Delete In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Delete In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ErrorDatabase.LogException(SQLexc)
                    ' Rollback comes after the message and logging, then the exception is
                    ' rethrown to the caller.
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myTrans = Nothing
                    myConOutward.Close()
                    Throw SQLexc
                Catch exc As Exception
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myTrans = Nothing
                    myConOutward.Close()
                    Throw exc
                End Try

            ' SQLite version of the same sequence. The transaction variable is named sqlTrans here
            ' but has the same role as myTrans in the server branches.
            Case "SQLite"
                Dim sqlConnectionString As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim sqlConnection As New SQLite.SQLiteConnection(sqlConnectionString)
                Dim sqlTrans As SQLite.SQLiteTransaction = Nothing
                Dim sqlCommand As New SQLite.SQLiteCommand()
                Dim OutwardDC As IOutward
                Dim RefundDC As IRefund
                Dim UpdateDC As IUpdate
                Dim AmendmentDC As IAmendment
                Dim HeaderDC As IHeader
                Try
                    sqlConnection.Open()
                    ' Until Commit or Rollback, changes made through sqlTrans stay uncommitted.
                    sqlTrans = sqlConnection.BeginTransaction()
                    OutwardDC = New OutwardDC
                    OutwardDC.Delete(strJobNumber, strCRNumber, strUserID)
                    OutwardDC = Nothing
                    UpdateDC = New UpdateDC
                    UpdateDC.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    UpdateDC = Nothing
                    RefundDC = New RefundDC
                    RefundDC.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    RefundDC = Nothing
                    AmendmentDC = New AmendmentDC
                    AmendmentDC.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    AmendmentDC = Nothing
                    HeaderDC = New HeaderDC
                    HeaderDC.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    HeaderDC = Nothing
                    sqlTrans.Commit()
                    sqlTrans = Nothing
                    sqlCommand = Nothing
                    sqlConnection.Close()
                Catch SQLexc As SQLite.SQLiteException
                    ' SQLite errors are shown with the provider's own message rather than a text
                    ' looked up by number, then logged, rolled back and rethrown.
                    MessageBox.Show("In Payment - " & SQLexc.Message, "Delete In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ErrorDatabase.LogException(SQLexc)
                    ' Rollback comes after the message and logging, then the exception is
                    ' rethrown to the caller.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing
                    sqlConnection.Close()
                    Throw SQLexc
                Catch exc As Exception
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing
                    ' Closing before the rethrow matters because no Finally follows; without this
                    ' line a failed SQLite delete would leave the connection open.
                    sqlConnection.Close()
                    Throw exc
                End Try
            ' Nothing is deleted and no exception is raised, so a caller cannot tell this case
            ' from success.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub 'Delete

    ''' <summary>
    ''' Same as the three-key Delete, but the outward and header deletes are narrowed to
    ''' strMessageType.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) Implements Interfaces.IOutwardUpdate.Delete
        ' As in the three-key Delete, the database type picks the branch. The extra strMessageType
        ' changes only which overloads the outward and header components receive.
        Dim strDataBase As String = CalnoRixRegReader.getDatabaseType
        'ProcessDelete
        Select Case strDataBase
            Case "MySQL"
                Dim mySQL As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim myConOutward As New MySqlClient.MySqlConnection(mySQL)
                Dim myTrans As MySqlClient.MySqlTransaction = Nothing
                Dim myCommand As New MySqlClient.MySqlCommand()
                Dim OutwardDC As IOutward
                Dim RefundDC As IRefund
                Dim UpdateDC As IUpdate
                Dim AmendmentDC As IAmendment
                Dim HeaderDC As IHeader
                Try
                    myConOutward.Open()
                    ' The transaction starts before the narrowed outward delete, although that
                    ' delete is not handed the transaction.
                    myTrans = myConOutward.BeginTransaction()
                    OutwardDC = New OutwardDC
                    ' Only the outward and header deletes take strMessageType. The update,
                    ' refund and amendment deletes run on job, CR number and user alone, so
                    ' they are not narrowed by message type.
                    OutwardDC.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    OutwardDC = Nothing
                    UpdateDC = New UpdateDC
                    ' Deletes run in the order outward, update, refund, amendment, header, and a
                    ' failure at any step leaves the later steps unrun.
                    UpdateDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    UpdateDC = Nothing
                    RefundDC = New RefundDC
                    RefundDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    RefundDC = Nothing
                    AmendmentDC = New AmendmentDC
                    AmendmentDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    AmendmentDC = Nothing
                    HeaderDC = New HeaderDC
                    ' The header delete is the other call narrowed by strMessageType.
                    HeaderDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID, strMessageType)
                    HeaderDC = Nothing
                    ' One commit ends the transaction for the four parts that received it.
                    myTrans.Commit()
                    myTrans = Nothing
                    myCommand = Nothing
                    myConOutward.Close()
                Catch SQLexc As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ErrorDatabase.LogException(SQLexc)
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myTrans = Nothing
                    myConOutward.Close()
                    ' MySQL errors reach the caller after logging and rollback, with no message
                    ' box shown.
                    Throw SQLexc
                Catch exc As Exception
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myTrans = Nothing
                    myConOutward.Close()
                    Throw exc
                End Try

            ' SQL Server branch of the narrowed delete, with the same order and the same two
            ' narrowed calls.
            Case "SQLEXPRESS"
                Dim mySQL As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim myConOutward As New SqlClient.SqlConnection(mySQL)
                Dim myTrans As SqlClient.SqlTransaction = Nothing
                Dim myCommand As New SqlClient.SqlCommand()
                Dim OutwardDC As IOutward
                Dim RefundDC As IRefund
                Dim UpdateDC As IUpdate
                Dim AmendmentDC As IAmendment
                Dim HeaderDC As IHeader
                Try
                    myConOutward.Open()
                    myTrans = myConOutward.BeginTransaction()
                    OutwardDC = New OutwardDC
                    ' The outward and header deletes take the message type; the other three
                    ' parts are deleted on the three keys alone.
                    OutwardDC.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    OutwardDC = Nothing
                    UpdateDC = New UpdateDC
                    UpdateDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    UpdateDC = Nothing
                    RefundDC = New RefundDC
                    RefundDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    RefundDC = Nothing
                    AmendmentDC = New AmendmentDC
                    AmendmentDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    AmendmentDC = Nothing
                    HeaderDC = New HeaderDC
                    HeaderDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID, strMessageType)
                    HeaderDC = Nothing
                    myTrans.Commit()
                    myTrans = Nothing
                    myCommand = Nothing
                    myConOutward.Close()
                Catch SQLexc As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexc.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Delete In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Delete In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ErrorDatabase.LogException(SQLexc)
                    ' Rollback follows the message box, so the transaction stays open for as long
                    ' as the dialog waits for the user.
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myTrans = Nothing
                    myConOutward.Close()
                    Throw SQLexc
                Catch exc As Exception
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myTrans = Nothing
                    myConOutward.Close()
                    Throw exc
                End Try

            ' SQLite branch of the narrowed delete, with the same narrowing on the outward and
            ' header calls.
            Case "SQLite"
                Dim sqlConnectionString As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim sqlConnection As New SQLite.SQLiteConnection(sqlConnectionString)
                Dim sqlTrans As SQLite.SQLiteTransaction = Nothing
                Dim sqlCommand As New SQLite.SQLiteCommand()
                Dim OutwardDC As IOutward
                Dim RefundDC As IRefund
                Dim UpdateDC As IUpdate
                Dim AmendmentDC As IAmendment
                Dim HeaderDC As IHeader
                Try
                    sqlConnection.Open()
                    sqlTrans = sqlConnection.BeginTransaction()
                    OutwardDC = New OutwardDC
                    ' The outward and header deletes take the message type; the other three
                    ' parts are deleted on the three keys alone.
                    OutwardDC.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    OutwardDC = Nothing
                    UpdateDC = New UpdateDC
                    UpdateDC.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    UpdateDC = Nothing
                    RefundDC = New RefundDC
                    RefundDC.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    RefundDC = Nothing
                    AmendmentDC = New AmendmentDC
                    AmendmentDC.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    AmendmentDC = Nothing
                    HeaderDC = New HeaderDC
                    HeaderDC.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID, strMessageType)
                    HeaderDC = Nothing
                    ' Commit is reached only when all five deletes, narrowed and not narrowed,
                    ' have returned without throwing.
                    sqlTrans.Commit()
                    sqlTrans = Nothing
                    sqlCommand = Nothing
                    sqlConnection.Close()
                Catch SQLexc As SQLite.SQLiteException
                    MessageBox.Show("In Payment - " & SQLexc.Message, "Delete In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ErrorDatabase.LogException(SQLexc)
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing
                    sqlConnection.Close()
                    Throw SQLexc
                Catch exc As Exception
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing
                    sqlConnection.Close()
                    ' Any non-SQLite exception is rolled back and rethrown without a message or
                    ' logging.
                    Throw exc
                End Try
            ' Nothing is deleted and no exception is raised.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub 'Delete

    ''' <summary>
    ''' Loads all five parts of one record into a structOutwardUpdate. Any failure is rolled
    ''' back and rethrown, so no struct is returned.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structOutwardUpdate Implements Interfaces.IOutwardUpdate.Load
        ' The type is read once and decides the provider for the transaction that the update load
        ' runs under.
        Dim strDataBase As String = CalnoRixRegReader.getDatabaseType
        ' Load builds its result in this local value and never assigns the Outward, Refund,
        ' Amendment, Header or OutwardUpdate properties. Loading therefore does not change what
        ' GetBusinessRules validates.
        Dim msReturn As New structOutwardUpdate
        'ProcessSelect
        Select Case strDataBase
            Case "MySQL"
                Dim mySQL As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim myConOutwardUpdate As New MySqlClient.MySqlConnection(mySQL)
                Dim myCommand As New MySqlClient.MySqlCommand
                Dim adpAdapter As New MySqlClient.MySqlDataAdapter(myCommand)
                Dim dtsDataSet As New DataSet
                Dim myTrans As MySqlClient.MySqlTransaction = Nothing

                Dim OutwardDC As IOutward
                Dim RefundDC As IRefund
                Dim UpdateDC As IUpdate
                Dim AmendmentDC As IAmendment
                Dim HeaderDC As IHeader

                Try
                    myConOutwardUpdate.Open()
                    ' The transaction begun here is used only by UpdateDC.Load, the one load in
                    ' this method that takes it. Without it there would be nothing to hand that
                    ' call.
                    myTrans = myConOutwardUpdate.BeginTransaction()
                    OutwardDC = New OutwardDC
                    ' Parts are loaded in the order outward, update, refund, amendment, header,
                    ' and each result is stored straight into its member of msReturn.
                    msReturn.Outward = OutwardDC.Load(strJobNumber, strCRNumber, strUserID)
                    OutwardDC = Nothing
                    UpdateDC = New UpdateDC
                    ' Only the update load is handed the transaction; the other four load on
                    ' the keys alone.
                    msReturn.Update = UpdateDC.Load(myTrans, strJobNumber, strCRNumber, strUserID)
                    UpdateDC = Nothing
                    RefundDC = New RefundDC
                    msReturn.Refund = RefundDC.Load(strJobNumber, strCRNumber, strUserID)
                    RefundDC = Nothing
                    AmendmentDC = New AmendmentDC
                    msReturn.Amendment = AmendmentDC.Load(strJobNumber, strCRNumber, strUserID)
                    AmendmentDC = Nothing
                    HeaderDC = New HeaderDC
                    msReturn.Header = HeaderDC.Load(strJobNumber, strCRNumber, strUserID)
                    HeaderDC = Nothing
                    ' The commit ends the transaction the update load ran under, before the
                    ' connection is closed.
                    myTrans.Commit()
                    ' There is no Finally here, so the success path and both catch blocks each
                    ' close the connection themselves.
                    myConOutwardUpdate.Close()
                Catch SQLexc As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ErrorDatabase.LogException(SQLexc)
                    dtsDataSet = Nothing
                    ' The exception is rethrown after rollback, so the partly filled msReturn
                    ' is never returned.
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myConOutwardUpdate.Close()
                    Throw SQLexc
                Catch exc As Exception
                    dtsDataSet = Nothing
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    ' Non-MySQL exceptions are rolled back and rethrown without logging.
                    myConOutwardUpdate.Close()
                    Throw exc
                End Try

            ' SQL Server branch: the same five loads, with a message box on SqlException before
            ' the rollback and rethrow.
            Case "SQLEXPRESS"
                Dim mySQL As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim myConOutwardUpdate As New SqlClient.SqlConnection(mySQL)
                Dim myCommand As New SqlClient.SqlCommand
                Dim adpAdapter As New SqlClient.SqlDataAdapter(myCommand)
                Dim dtsDataSet As New DataSet
                Dim myTrans As SqlClient.SqlTransaction = Nothing

                Dim OutwardDC As IOutward
                Dim RefundDC As IRefund
                Dim UpdateDC As IUpdate
                Dim AmendmentDC As IAmendment
                Dim HeaderDC As IHeader

                Try
                    myConOutwardUpdate.Open()
                    myTrans = myConOutwardUpdate.BeginTransaction()
                    OutwardDC = New OutwardDC
                    msReturn.Outward = OutwardDC.Load(strJobNumber, strCRNumber, strUserID)
                    OutwardDC = Nothing
                    UpdateDC = New UpdateDC
                    msReturn.Update = UpdateDC.Load(myTrans, strJobNumber, strCRNumber, strUserID)
                    UpdateDC = Nothing
                    RefundDC = New RefundDC
                    msReturn.Refund = RefundDC.Load(strJobNumber, strCRNumber, strUserID)
                    RefundDC = Nothing
                    AmendmentDC = New AmendmentDC
                    msReturn.Amendment = AmendmentDC.Load(strJobNumber, strCRNumber, strUserID)
                    AmendmentDC = Nothing
                    HeaderDC = New HeaderDC
                    msReturn.Header = HeaderDC.Load(strJobNumber, strCRNumber, strUserID)
                    HeaderDC = Nothing
                    myTrans.Commit()
                    myConOutwardUpdate.Close()
                Catch SQLexc As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexc.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load In Payment")
                    Else
                        ' The dialog is titled "Load In Payment" and shows the looked-up text
                        ' after the prefix.
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Load In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ErrorDatabase.LogException(SQLexc)
                    dtsDataSet = Nothing
                    ' The exception is rethrown after rollback, so the caller gets no partial
                    ' record.
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    ' The connection is closed before the rethrow, since no Finally follows this
                    ' Try.
                    myConOutwardUpdate.Close()
                    Throw SQLexc
                Catch exc As Exception
                    dtsDataSet = Nothing
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myConOutwardUpdate.Close()
                    Throw exc
                End Try

            ' SQLite branch of the same five loads. Its transaction local is named myTrans, as in
            ' the server branches.
            Case "SQLite"
                Dim strSQLiteConnString As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim sqlConnection As New SQLite.SQLiteConnection(strSQLiteConnString)
                Dim sqlCommand As New SQLite.SQLiteCommand
                Dim sqlAdapter As New SQLite.SQLiteDataAdapter(sqlCommand)
                Dim dtsDataSet As New DataSet
                Dim myTrans As SQLite.SQLiteTransaction = Nothing
                Dim OutwardDC As IOutward
                Dim RefundDC As IRefund
                Dim UpdateDC As IUpdate
                Dim AmendmentDC As IAmendment
                Dim HeaderDC As IHeader
                Try
                    sqlConnection.Open()
                    myTrans = sqlConnection.BeginTransaction()
                    OutwardDC = New OutwardDC
                    msReturn.Outward = OutwardDC.Load(strJobNumber, strCRNumber, strUserID)
                    OutwardDC = Nothing
                    UpdateDC = New UpdateDC
                    msReturn.Update = UpdateDC.Load(myTrans, strJobNumber, strCRNumber, strUserID)
                    UpdateDC = Nothing
                    RefundDC = New RefundDC
                    msReturn.Refund = RefundDC.Load(strJobNumber, strCRNumber, strUserID)
                    RefundDC = Nothing
                    AmendmentDC = New AmendmentDC
                    msReturn.Amendment = AmendmentDC.Load(strJobNumber, strCRNumber, strUserID)
                    AmendmentDC = Nothing
                    HeaderDC = New HeaderDC
                    msReturn.Header = HeaderDC.Load(strJobNumber, strCRNumber, strUserID)
                    HeaderDC = Nothing
                    ' Commit ends the read transaction. It has no effect on msReturn, which
                    ' already holds all five parts.
                    myTrans.Commit()
                    sqlConnection.Close()
                Catch SQLexc As SQLite.SQLiteException
                    MessageBox.Show("In Payment - " & SQLexc.Message, "Load In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ErrorDatabase.LogException(SQLexc)

                    dtsDataSet = Nothing
                    ' The exception is rethrown after rollback, so the caller gets no partial
                    ' record.
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    sqlConnection.Close()

                    Throw SQLexc
                Catch exc As Exception
                    dtsDataSet = Nothing
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    ' A non-SQLite failure is rolled back and closed here, then rethrown unlogged.
                    sqlConnection.Close()

                    Throw exc
                End Try
            ' An unrecognised type returns msReturn as created, with none of its parts loaded.
            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

        ' Only the successful branches and Case Else reach this Return, because every catch block
        ' above ends by rethrowing.
        Return msReturn

    End Function 'Load

    ''' <summary>
    ''' Same as the three-key Load, but the outward and header parts are narrowed to
    ''' strMessageType.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As structOutwardUpdate Implements Interfaces.IOutwardUpdate.Load
        ' Reads the database type again. The message type only changes which overloads the outward
        ' and header components receive.
        Dim strDataBase As String = CalnoRixRegReader.getDatabaseType
        ' As in the three-key Load, the result is a local value and the object's five properties
        ' are left untouched.
        Dim msReturn As New structOutwardUpdate
        'ProcessSelect
        Select Case strDataBase
            Case "MySQL"
                Dim mySQL As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim myConOutwardUpdate As New MySqlClient.MySqlConnection(mySQL)
                Dim myCommand As New MySqlClient.MySqlCommand
                Dim adpAdapter As New MySqlClient.MySqlDataAdapter(myCommand)
                Dim dtsDataSet As New DataSet
                Dim myTrans As MySqlClient.MySqlTransaction = Nothing

                Dim OutwardDC As IOutward
                Dim RefundDC As IRefund
                Dim UpdateDC As IUpdate
                Dim AmendmentDC As IAmendment
                Dim HeaderDC As IHeader

                Try
                    myConOutwardUpdate.Open()
                    ' The transaction here serves only the update load, which is not narrowed by
                    ' message type.
                    myTrans = myConOutwardUpdate.BeginTransaction()
                    OutwardDC = New OutwardDC
                    ' The outward and header loads are narrowed to strMessageType. The update,
                    ' refund and amendment parts load on job, CR number and user alone.
                    msReturn.Outward = OutwardDC.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    OutwardDC = Nothing
                    UpdateDC = New UpdateDC
                    msReturn.Update = UpdateDC.Load(myTrans, strJobNumber, strCRNumber, strUserID)
                    UpdateDC = Nothing
                    RefundDC = New RefundDC
                    msReturn.Refund = RefundDC.Load(strJobNumber, strCRNumber, strUserID)
                    RefundDC = Nothing
                    AmendmentDC = New AmendmentDC
                    msReturn.Amendment = AmendmentDC.Load(strJobNumber, strCRNumber, strUserID)
                    AmendmentDC = Nothing
                    HeaderDC = New HeaderDC
                    ' The header load is the second call narrowed by strMessageType. The outward
                    ' and header parts therefore belong to that message type, while the update,
                    ' refund and amendment parts are loaded by job, CR number and user alone.
                    msReturn.Header = HeaderDC.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    HeaderDC = Nothing
                    ' Commit is reached only when all five loads have returned without throwing.
                    myTrans.Commit()
                    myConOutwardUpdate.Close()
                Catch SQLexc As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ErrorDatabase.LogException(SQLexc)
                    dtsDataSet = Nothing
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myConOutwardUpdate.Close()
                    Throw SQLexc
                Catch exc As Exception
                    dtsDataSet = Nothing
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myConOutwardUpdate.Close()
                    ' Other exceptions are rolled back and rethrown without logging.
                    Throw exc
                End Try

            ' SQL Server branch of the narrowed load, in the same order as the MySQL branch.
            Case "SQLEXPRESS"
                Dim mySQL As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim myConOutwardUpdate As New SqlClient.SqlConnection(mySQL)
                Dim myCommand As New SqlClient.SqlCommand
                Dim adpAdapter As New SqlClient.SqlDataAdapter(myCommand)
                Dim dtsDataSet As New DataSet
                Dim myTrans As SqlClient.SqlTransaction = Nothing

                Dim OutwardDC As IOutward
                Dim RefundDC As IRefund
                Dim UpdateDC As IUpdate
                Dim AmendmentDC As IAmendment
                Dim HeaderDC As IHeader

                Try
                    myConOutwardUpdate.Open()
                    myTrans = myConOutwardUpdate.BeginTransaction()
                    OutwardDC = New OutwardDC
                    ' The outward and header loads take the message type; the other three
                    ' parts do not.
                    msReturn.Outward = OutwardDC.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    OutwardDC = Nothing
                    UpdateDC = New UpdateDC
                    msReturn.Update = UpdateDC.Load(myTrans, strJobNumber, strCRNumber, strUserID)
                    UpdateDC = Nothing
                    RefundDC = New RefundDC
                    msReturn.Refund = RefundDC.Load(strJobNumber, strCRNumber, strUserID)
                    RefundDC = Nothing
                    AmendmentDC = New AmendmentDC
                    msReturn.Amendment = AmendmentDC.Load(strJobNumber, strCRNumber, strUserID)
                    AmendmentDC = Nothing
                    HeaderDC = New HeaderDC
                    msReturn.Header = HeaderDC.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    HeaderDC = Nothing
                    myTrans.Commit()
                    myConOutwardUpdate.Close()
                Catch SQLexc As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexc.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Load In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ErrorDatabase.LogException(SQLexc)
                    dtsDataSet = Nothing
                    ' Rollback happens after the message box is closed, as in the other SQL Server
                    ' handlers.
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myConOutwardUpdate.Close()
                    Throw SQLexc
                Catch exc As Exception
                    dtsDataSet = Nothing
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myConOutwardUpdate.Close()
                    Throw exc
                End Try

            ' SQLite branch of the narrowed load.
            Case "SQLite"
                Dim strSQLiteConnString As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim sqlConnection As New SQLite.SQLiteConnection(strSQLiteConnString)
                Dim sqlCommand As New SQLite.SQLiteCommand
                Dim sqlAdapter As New SQLite.SQLiteDataAdapter(sqlCommand)
                Dim dtsDataSet As New DataSet
                Dim myTrans As SQLite.SQLiteTransaction = Nothing
                Dim OutwardDC As IOutward
                Dim RefundDC As IRefund
                Dim UpdateDC As IUpdate
                Dim AmendmentDC As IAmendment
                Dim HeaderDC As IHeader
                Try
                    sqlConnection.Open()
                    myTrans = sqlConnection.BeginTransaction()
                    OutwardDC = New OutwardDC
                    ' The outward and header loads take the message type; the other three
                    ' parts do not.
                    msReturn.Outward = OutwardDC.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    OutwardDC = Nothing
                    UpdateDC = New UpdateDC
                    msReturn.Update = UpdateDC.Load(myTrans, strJobNumber, strCRNumber, strUserID)
                    UpdateDC = Nothing
                    RefundDC = New RefundDC
                    msReturn.Refund = RefundDC.Load(strJobNumber, strCRNumber, strUserID)
                    RefundDC = Nothing
                    AmendmentDC = New AmendmentDC
                    msReturn.Amendment = AmendmentDC.Load(strJobNumber, strCRNumber, strUserID)
                    AmendmentDC = Nothing
                    HeaderDC = New HeaderDC
                    msReturn.Header = HeaderDC.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    HeaderDC = Nothing
                    myTrans.Commit()
                    sqlConnection.Close()
                Catch SQLexc As SQLite.SQLiteException
                    ' SQLite errors show the provider's message text and are then logged, rolled
                    ' back and rethrown.
                    MessageBox.Show("In Payment - " & SQLexc.Message, "Load In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ErrorDatabase.LogException(SQLexc)

                    dtsDataSet = Nothing
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    sqlConnection.Close()

                    Throw SQLexc
                Catch exc As Exception
                    dtsDataSet = Nothing
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    sqlConnection.Close()

                    Throw exc
                End Try
            ' An unrecognised type returns msReturn as created, with none of its parts loaded.
            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

        ' Reached only by the successful branches and by Case Else, where msReturn holds no loaded
        ' parts.
        Return msReturn

    End Function 'Load
    ''' <summary>
    ''' Saves all five parts of a record in one transaction. A failure rolls back and is
    ''' rethrown to the caller.
    ''' </summary>
    Public Sub Save(ByVal sOutwardUpdate As structOutwardUpdate) Implements Interfaces.IOutwardUpdate.Save
        ' The type is read before the record's parts are copied, but nothing depends on that
        ' order. The copy happens for every type, known or not.
        Dim strDataBase As String = CalnoRixRegReader.getDatabaseType
        'ProcessSave

        Outward = sOutwardUpdate.Outward
        ' The record's parts are copied into this object's properties before the database type
        ' is checked, so they are set even when nothing is saved. GetBusinessRules validates
        ' through these same properties.
        Refund = sOutwardUpdate.Refund
        Amendment = sOutwardUpdate.Amendment
        Header = sOutwardUpdate.Header
        ' The record's Update member goes into the property named OutwardUpdate, which
        ' UpdateDC.Save reads below.
        OutwardUpdate = sOutwardUpdate.Update


        ' The Select runs after all five properties are set, so each branch saves from the
        ' properties and not from sOutwardUpdate directly.
        Select Case strDataBase
            Case "MySQL"
                Dim mySQL As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim myConOutward As New MySqlClient.MySqlConnection(mySQL)
                ' Stays Nothing until BeginTransaction succeeds, so a failed Open skips the
                ' rollback in both catch blocks.
                Dim myTrans As MySqlClient.MySqlTransaction = Nothing
                Dim myCommand As New MySqlClient.MySqlCommand()

                Dim OutwardDC As IOutward
                Dim RefundDC As IRefund
                Dim UpdateDC As IUpdate
                Dim AmendmentDC As IAmendment
                Dim HeaderDC As IHeader

                Try
                    myConOutward.Open()
                    ' No isolation level is passed, so the provider default applies to the four
                    ' saves that are given myTrans.
                    myTrans = myConOutward.BeginTransaction()
                    OutwardDC = New OutwardDC
                    ' The outward save is the one part called without the transaction. The
                    ' update, refund, amendment and header saves all receive it.
                    OutwardDC.Save(Outward)
                    OutwardDC = Nothing
                    UpdateDC = New UpdateDC
                    ' Saves run in the order outward, update, refund, amendment, header. If one
                    ' throws, the later ones are skipped.
                    UpdateDC.Save(myTrans, OutwardUpdate)
                    UpdateDC = Nothing
                    RefundDC = New RefundDC
                    RefundDC.Save(myTrans, Refund)
                    RefundDC = Nothing
                    AmendmentDC = New AmendmentDC
                    AmendmentDC.Save(myTrans, Amendment)
                    AmendmentDC = Nothing
                    HeaderDC = New HeaderDC
                    ' The header is saved last, so a header failure comes after the update, refund
                    ' and amendment saves have run. The catch blocks then roll back myTrans.
                    HeaderDC.Save(myTrans, Header)
                    HeaderDC = Nothing
                    ' One commit covers the saves that received the transaction. A failure in
                    ' any of the five calls skips it and reaches the rollback.
                    myTrans.Commit()
                    ' Cleared after Commit so that a failing Close could not lead to a Rollback
                    ' call on a committed transaction.
                    myTrans = Nothing
                    myCommand = Nothing
                    myConOutward.Close()
                Catch SQLexc As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ErrorDatabase.LogException(SQLexc)
                    ' Roll back, close, then rethrow, so no half-saved record is committed
                    ' through this transaction and the caller sees the failure.
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myTrans = Nothing
                    myConOutward.Close()
                    Throw SQLexc
                Catch exc As Exception
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myTrans = Nothing
                    myConOutward.Close()
                    ' Non-MySQL exceptions are rolled back and rethrown without being logged.
                    Throw exc
                End Try

            ' SQL Server branch of Save, with the same order and the same single commit.
            Case "SQLEXPRESS"
                Dim mySQL As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim myConOutward As New SqlClient.SqlConnection(mySQL)
                Dim myTrans As SqlClient.SqlTransaction = Nothing
                Dim myCommand As New SqlClient.SqlCommand()

                Dim OutwardDC As IOutward
                Dim RefundDC As IRefund
                Dim UpdateDC As IUpdate
                Dim AmendmentDC As IAmendment
                Dim HeaderDC As IHeader

                Try
                    myConOutward.Open()
                    myTrans = myConOutward.BeginTransaction()
                    OutwardDC = New OutwardDC
                    OutwardDC.Save(Outward)
                    OutwardDC = Nothing
                    UpdateDC = New UpdateDC
                    UpdateDC.Save(myTrans, OutwardUpdate)
                    UpdateDC = Nothing
                    RefundDC = New RefundDC
                    RefundDC.Save(myTrans, Refund)
                    RefundDC = Nothing
                    AmendmentDC = New AmendmentDC
                    AmendmentDC.Save(myTrans, Amendment)
                    AmendmentDC = Nothing
                    HeaderDC = New HeaderDC
                    HeaderDC.Save(myTrans, Header)
                    HeaderDC = Nothing
                    myTrans.Commit()
                    myTrans = Nothing
                    myCommand = Nothing
                    myConOutward.Close()
                Catch SQLexc As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexc.Number.ToString)
                    ' If the looked-up text is blank, the general message is shown; otherwise the
                    ' looked-up text follows the "In Payment - " prefix in a dialog titled "Save
                    ' In Payment".
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Save In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Save In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ErrorDatabase.LogException(SQLexc)
                    ' Rollback waits until the message box is closed, so the transaction stays
                    ' open while the dialog is shown.
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myTrans = Nothing
                    myConOutward.Close()
                    Throw SQLexc
                Catch exc As Exception
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myTrans = Nothing
                    myConOutward.Close()
                    Throw exc
                End Try

            ' SQLite branch of Save, passing sqlTrans to the same four components.
            Case "SQLite"
                Dim sqlConnectionString As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim sqlConnection As New SQLite.SQLiteConnection(sqlConnectionString)
                Dim sqlTrans As SQLite.SQLiteTransaction = Nothing
                Dim sqlCommand As New SQLite.SQLiteCommand()
                Dim OutwardDC As IOutward
                Dim RefundDC As IRefund
                Dim UpdateDC As IUpdate
                Dim AmendmentDC As IAmendment
                Dim HeaderDC As IHeader
                Try
                    sqlConnection.Open()
                    sqlTrans = sqlConnection.BeginTransaction()
                    OutwardDC = New OutwardDC
                    OutwardDC.Save(Outward)
                    OutwardDC = Nothing
                    UpdateDC = New UpdateDC
                    UpdateDC.Save(sqlTrans, OutwardUpdate)
                    UpdateDC = Nothing
                    RefundDC = New RefundDC
                    RefundDC.Save(sqlTrans, Refund)
                    RefundDC = Nothing
                    AmendmentDC = New AmendmentDC
                    AmendmentDC.Save(sqlTrans, Amendment)
                    AmendmentDC = Nothing
                    HeaderDC = New HeaderDC
                    HeaderDC.Save(sqlTrans, Header)
                    HeaderDC = Nothing
                    ' The single SQLite commit covers the four saves that were handed sqlTrans.
                    sqlTrans.Commit()
                    sqlTrans = Nothing
                    sqlCommand = Nothing
                    sqlConnection.Close()
                Catch SQLexc As SQLite.SQLiteException
                    MessageBox.Show("In Payment - " & SQLexc.Message, "Save In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ErrorDatabase.LogException(SQLexc)
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing
                    sqlConnection.Close()
                    Throw SQLexc
                Catch exc As Exception
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing
                    sqlConnection.Close()
                    ' Any other exception is rolled back and rethrown without logging, after the
                    ' connection is closed.
                    Throw exc
                End Try
            ' Nothing is saved and no exception is raised; the properties above still hold the
            ' record.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub 'Save

    ''' <summary>
    ''' Replaces a stored record by deleting its five parts under the given keys and saving the
    ''' new parts, all in one transaction. The keys are ByRef but are never assigned here, so
    ''' the caller's variables come back unchanged.
    ''' </summary>
    Public Sub Update(ByVal sOutwardUpdate As structOutwardUpdate, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements Interfaces.IOutwardUpdate.Update
        ' The database type is read first. The properties below are still set even if the type
        ' matches no branch.
        Dim strDataBase As String = CalnoRixRegReader.getDatabaseType
        'ProcessSave

        Outward = sOutwardUpdate.Outward
        ' Copied before the Select for the same reason as in Save: the properties feed the
        ' saves below and GetBusinessRules.
        Refund = sOutwardUpdate.Refund
        Amendment = sOutwardUpdate.Amendment
        Header = sOutwardUpdate.Header
        ' OutwardUpdate receives the record's Update member, which UpdateDC.Save reads after the
        ' deletes.
        OutwardUpdate = sOutwardUpdate.Update


        Select Case strDataBase
            Case "MySQL"
                Dim mySQL As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim myConOutward As New MySqlClient.MySqlConnection(mySQL)
                Dim myTrans As MySqlClient.MySqlTransaction = Nothing
                Dim myCommand As New MySqlClient.MySqlCommand()

                Dim OutwardDC As IOutward
                Dim RefundDC As IRefund
                Dim UpdateDC As IUpdate
                Dim AmendmentDC As IAmendment
                Dim HeaderDC As IHeader

                Try
                    myConOutward.Open()
                    myTrans = myConOutward.BeginTransaction()
                    OutwardDC = New OutwardDC
                    ' Update clears every part under the keys passed in and then saves the
                    ' parts from the record, all before one commit. The deletes use
                    ' strJobNumber, strCRNumber and strUserID, while the saves use whatever
                    ' keys the record carries. So if the record holds different keys, the old
                    ' rows are removed and rows under the new keys are written.
                    OutwardDC.Delete(strJobNumber, strCRNumber, strUserID)
                    OutwardDC = Nothing
                    UpdateDC = New UpdateDC
                    ' Of the five deletes, all but the outward one (OutwardDC has no transaction
                    ' overload) are handed the transaction. The commit and rollback below act on
                    ' that transaction.
                    UpdateDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    UpdateDC = Nothing
                    RefundDC = New RefundDC
                    RefundDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    RefundDC = Nothing
                    AmendmentDC = New AmendmentDC
                    AmendmentDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    AmendmentDC = Nothing
                    HeaderDC = New HeaderDC
                    HeaderDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    HeaderDC = Nothing
                    ' The saves start only after all five deletes have run. When the record's
                    ' keys match the ones passed in, the rows being replaced are already gone
                    ' before anything is written back.
                    OutwardDC = New OutwardDC
                    ' The outward save reads the Outward property set at the top, not
                    ' sOutwardUpdate directly.
                    OutwardDC.Save(Outward)
                    OutwardDC = Nothing
                    UpdateDC = New UpdateDC
                    ' The update, refund, amendment and header saves receive the transaction;
                    ' the outward save on the line above is called with the record alone.
                    UpdateDC.Save(myTrans, OutwardUpdate)
                    UpdateDC = Nothing
                    RefundDC = New RefundDC
                    RefundDC.Save(myTrans, Refund)
                    RefundDC = Nothing
                    AmendmentDC = New AmendmentDC
                    AmendmentDC.Save(myTrans, Amendment)
                    AmendmentDC = Nothing
                    HeaderDC = New HeaderDC
                    ' Header is saved last, in the same order as Save.
                    HeaderDC.Save(myTrans, Header)
                    HeaderDC = Nothing
                    ' A single commit covers the deletes and saves that received the
                    ' transaction. Any failure before it lands in a rollback.
                    myTrans.Commit()
                    myTrans = Nothing
                    myCommand = Nothing
                    myConOutward.Close()
                Catch SQLexc As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ErrorDatabase.LogException(SQLexc)
                    ' Rollback undoes the deletes as well as the saves made through this
                    ' transaction, so a failed replace does not leave the record half removed
                    ' there.
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myTrans = Nothing
                    ' The connection is closed before the rethrow, because no Finally closes it on
                    ' this path.
                    myConOutward.Close()
                    Throw SQLexc
                Catch exc As Exception
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myTrans = Nothing
                    myConOutward.Close()
                    ' Non-MySQL exceptions are rolled back and rethrown unlogged.
                    Throw exc
                End Try

            Case "SQLEXPRESS"
                Dim mySQL As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim myConOutward As New SqlClient.SqlConnection(mySQL)
                Dim myTrans As SqlClient.SqlTransaction = Nothing
                Dim myCommand As New SqlClient.SqlCommand()

                Dim OutwardDC As IOutward
                Dim RefundDC As IRefund
                Dim UpdateDC As IUpdate
                Dim AmendmentDC As IAmendment
                Dim HeaderDC As IHeader

                Try
                    myConOutward.Open()
                    ' No isolation level is given, so the SQL Server default applies to the work
                    ' done through myTrans between here and Commit.
                    myTrans = myConOutward.BeginTransaction()
                    OutwardDC = New OutwardDC
                    ' Same delete-then-save order as the MySQL branch. The deletes take the
                    ' keys passed in; the saves take the keys inside the record.
                    OutwardDC.Delete(strJobNumber, strCRNumber, strUserID)
                    OutwardDC = Nothing
                    UpdateDC = New UpdateDC
                    UpdateDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    UpdateDC = Nothing
                    RefundDC = New RefundDC
                    RefundDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    RefundDC = Nothing
                    AmendmentDC = New AmendmentDC
                    AmendmentDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    AmendmentDC = Nothing
                    HeaderDC = New HeaderDC
                    HeaderDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    HeaderDC = Nothing
                    ' The saves begin only after every delete has run, so matching rows are
                    ' cleared first.
                    OutwardDC = New OutwardDC
                    OutwardDC.Save(Outward)
                    OutwardDC = Nothing
                    UpdateDC = New UpdateDC
                    UpdateDC.Save(myTrans, OutwardUpdate)
                    UpdateDC = Nothing
                    RefundDC = New RefundDC
                    RefundDC.Save(myTrans, Refund)
                    RefundDC = Nothing
                    AmendmentDC = New AmendmentDC
                    AmendmentDC.Save(myTrans, Amendment)
                    AmendmentDC = Nothing
                    HeaderDC = New HeaderDC
                    HeaderDC.Save(myTrans, Header)
                    HeaderDC = Nothing
                    ' Commit is reached only after all five deletes and all five saves have
                    ' returned.
                    myTrans.Commit()
                    myTrans = Nothing
                    myCommand = Nothing
                    myConOutward.Close()
                Catch SQLexc As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexc.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Update In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Update In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ErrorDatabase.LogException(SQLexc)
                    ' Rollback runs only after the message box is dismissed, so the deletes made
                    ' through myTrans stay pending while the dialog is open.
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myTrans = Nothing
                    myConOutward.Close()
                    Throw SQLexc
                Catch exc As Exception
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myTrans = Nothing
                    myConOutward.Close()
                    Throw exc
                End Try

            ' SQLite branch of the replace, with the same ten calls in the same order.
            Case "SQLite"
                Dim sqlConnectionString As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim sqlConnection As New SQLite.SQLiteConnection(sqlConnectionString)
                Dim sqlTrans As SQLite.SQLiteTransaction = Nothing
                Dim sqlCommand As New SQLite.SQLiteCommand()
                Dim OutwardDC As IOutward
                Dim RefundDC As IRefund
                Dim UpdateDC As IUpdate
                Dim AmendmentDC As IAmendment
                Dim HeaderDC As IHeader
                Try
                    sqlConnection.Open()
                    sqlTrans = sqlConnection.BeginTransaction()
                    OutwardDC = New OutwardDC
                    ' Same delete-then-save order as the other two branches, under one SQLite
                    ' transaction.
                    OutwardDC.Delete(strJobNumber, strCRNumber, strUserID)
                    OutwardDC = Nothing
                    UpdateDC = New UpdateDC
                    UpdateDC.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    UpdateDC = Nothing
                    RefundDC = New RefundDC
                    RefundDC.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    RefundDC = Nothing
                    AmendmentDC = New AmendmentDC
                    AmendmentDC.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    AmendmentDC = Nothing
                    HeaderDC = New HeaderDC
                    HeaderDC.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    HeaderDC = Nothing
                    ' The saves begin only after every delete has run, so matching rows are
                    ' cleared first.
                    OutwardDC = New OutwardDC
                    OutwardDC.Save(Outward)
                    OutwardDC = Nothing
                    UpdateDC = New UpdateDC
                    UpdateDC.Save(sqlTrans, OutwardUpdate)
                    UpdateDC = Nothing
                    RefundDC = New RefundDC
                    RefundDC.Save(sqlTrans, Refund)
                    RefundDC = Nothing
                    AmendmentDC = New AmendmentDC
                    AmendmentDC.Save(sqlTrans, Amendment)
                    AmendmentDC = Nothing
                    HeaderDC = New HeaderDC
                    HeaderDC.Save(sqlTrans, Header)
                    HeaderDC = Nothing
                    ' One SQLite commit covers both the deletes and the saves that were given
                    ' sqlTrans.
                    sqlTrans.Commit()
                    sqlTrans = Nothing
                    sqlCommand = Nothing
                    sqlConnection.Close()
                Catch SQLexc As SQLite.SQLiteException
                    MessageBox.Show("In Payment - " & SQLexc.Message, "Update In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ErrorDatabase.LogException(SQLexc)
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing
                    sqlConnection.Close()
                    Throw SQLexc
                Catch exc As Exception
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing
                    sqlConnection.Close()
                    ' Any non-SQLite failure is rolled back and rethrown without a message or
                    ' logging.
                    Throw exc
                End Try
            ' Nothing is deleted or saved and no exception is raised.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub 'Update
    ''' <summary>
    ''' Same replace as the four-argument Update. Here the outward and header deletes are
    ''' narrowed to strMessageType, and the other three parts are deleted for the whole job.
    ''' </summary>
    Public Sub Update(ByVal sOutwardUpdate As structOutwardUpdate, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String) Implements Interfaces.IOutwardUpdate.Update
        ' strMessageType is ByRef like the keys and, like them, is only read, never assigned.
        Dim strDataBase As String = CalnoRixRegReader.getDatabaseType
        'ProcessSave

        Outward = sOutwardUpdate.Outward
        ' Copied before the Select, as in the other Update overload.
        Refund = sOutwardUpdate.Refund
        Amendment = sOutwardUpdate.Amendment
        Header = sOutwardUpdate.Header
        ' The record's Update member goes into OutwardUpdate, the property the update save reads.
        OutwardUpdate = sOutwardUpdate.Update


        Select Case strDataBase
            Case "MySQL"
                Dim mySQL As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim myConOutward As New MySqlClient.MySqlConnection(mySQL)
                Dim myTrans As MySqlClient.MySqlTransaction = Nothing
                Dim myCommand As New MySqlClient.MySqlCommand()

                Dim OutwardDC As IOutward
                Dim RefundDC As IRefund
                Dim UpdateDC As IUpdate
                Dim AmendmentDC As IAmendment
                Dim HeaderDC As IHeader

                Try
                    myConOutward.Open()
                    myTrans = myConOutward.BeginTransaction()
                    OutwardDC = New OutwardDC
                    ' The outward and header deletes are narrowed to strMessageType. The
                    ' update, refund and amendment deletes get no message type, so they remove
                    ' that job's rows whatever the message type. After that, all five parts
                    ' are saved from the record.
                    OutwardDC.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    OutwardDC = Nothing
                    UpdateDC = New UpdateDC
                    UpdateDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    UpdateDC = Nothing
                    RefundDC = New RefundDC
                    RefundDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    RefundDC = Nothing
                    AmendmentDC = New AmendmentDC
                    AmendmentDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    AmendmentDC = Nothing
                    HeaderDC = New HeaderDC
                    ' The header delete is the other call narrowed by message type.
                    HeaderDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID, strMessageType)
                    HeaderDC = Nothing
                    ' The saves begin only after every delete has run. The message type of the
                    ' saved rows comes from the record, not from strMessageType.
                    OutwardDC = New OutwardDC
                    OutwardDC.Save(Outward)
                    OutwardDC = Nothing
                    UpdateDC = New UpdateDC
                    UpdateDC.Save(myTrans, OutwardUpdate)
                    UpdateDC = Nothing
                    RefundDC = New RefundDC
                    RefundDC.Save(myTrans, Refund)
                    RefundDC = Nothing
                    AmendmentDC = New AmendmentDC
                    AmendmentDC.Save(myTrans, Amendment)
                    AmendmentDC = Nothing
                    HeaderDC = New HeaderDC
                    HeaderDC.Save(myTrans, Header)
                    HeaderDC = Nothing
                    ' A single commit covers the deletes and saves that received the
                    ' transaction.
                    myTrans.Commit()
                    myTrans = Nothing
                    myCommand = Nothing
                    myConOutward.Close()
                Catch SQLexc As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ErrorDatabase.LogException(SQLexc)
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myTrans = Nothing
                    ' The connection is closed before the rethrow; no Finally follows.
                    myConOutward.Close()
                    Throw SQLexc
                Catch exc As Exception
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myTrans = Nothing
                    myConOutward.Close()
                    Throw exc
                End Try

            ' SQL Server branch. Its only difference from the four-argument Update is the message
            ' type on the outward and header deletes.
            Case "SQLEXPRESS"
                Dim mySQL As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim myConOutward As New SqlClient.SqlConnection(mySQL)
                Dim myTrans As SqlClient.SqlTransaction = Nothing
                Dim myCommand As New SqlClient.SqlCommand()

                Dim OutwardDC As IOutward
                Dim RefundDC As IRefund
                Dim UpdateDC As IUpdate
                Dim AmendmentDC As IAmendment
                Dim HeaderDC As IHeader

                Try
                    myConOutward.Open()
                    myTrans = myConOutward.BeginTransaction()
                    OutwardDC = New OutwardDC
                    ' Same order and the same message-type narrowing as the MySQL branch.
                    OutwardDC.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    OutwardDC = Nothing
                    UpdateDC = New UpdateDC
                    UpdateDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    UpdateDC = Nothing
                    RefundDC = New RefundDC
                    RefundDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    RefundDC = Nothing
                    AmendmentDC = New AmendmentDC
                    AmendmentDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    AmendmentDC = Nothing
                    HeaderDC = New HeaderDC
                    HeaderDC.Delete(myTrans, strJobNumber, strCRNumber, strUserID, strMessageType)
                    HeaderDC = Nothing
                    OutwardDC = New OutwardDC
                    ' The saves are the same five calls as in Save and run after the narrowed
                    ' deletes.
                    OutwardDC.Save(Outward)
                    OutwardDC = Nothing
                    UpdateDC = New UpdateDC
                    UpdateDC.Save(myTrans, OutwardUpdate)
                    UpdateDC = Nothing
                    RefundDC = New RefundDC
                    RefundDC.Save(myTrans, Refund)
                    RefundDC = Nothing
                    AmendmentDC = New AmendmentDC
                    AmendmentDC.Save(myTrans, Amendment)
                    AmendmentDC = Nothing
                    HeaderDC = New HeaderDC
                    HeaderDC.Save(myTrans, Header)
                    HeaderDC = Nothing
                    ' Commit covers the eight calls that were handed myTrans: four deletes and
                    ' four saves. The two outward calls were not given it.
                    myTrans.Commit()
                    myTrans = Nothing
                    myCommand = Nothing
                    myConOutward.Close()
                Catch SQLexc As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexc.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Update In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Update In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ErrorDatabase.LogException(SQLexc)
                    ' Rollback follows the message box, as in the other SQL Server handlers.
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myTrans = Nothing
                    myConOutward.Close()
                    Throw SQLexc
                Catch exc As Exception
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myTrans = Nothing
                    myConOutward.Close()
                    Throw exc
                End Try

            ' SQLite branch of the narrowed replace.
            Case "SQLite"
                Dim sqlConnectionString As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim sqlConnection As New SQLite.SQLiteConnection(sqlConnectionString)
                Dim sqlTrans As SQLite.SQLiteTransaction = Nothing
                Dim sqlCommand As New SQLite.SQLiteCommand()
                Dim OutwardDC As IOutward
                Dim RefundDC As IRefund
                Dim UpdateDC As IUpdate
                Dim AmendmentDC As IAmendment
                Dim HeaderDC As IHeader
                Try
                    sqlConnection.Open()
                    sqlTrans = sqlConnection.BeginTransaction()
                    OutwardDC = New OutwardDC
                    ' Same order and the same message-type narrowing as the MySQL branch.
                    OutwardDC.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    OutwardDC = Nothing
                    UpdateDC = New UpdateDC
                    UpdateDC.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    UpdateDC = Nothing
                    RefundDC = New RefundDC
                    RefundDC.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    RefundDC = Nothing
                    AmendmentDC = New AmendmentDC
                    AmendmentDC.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    AmendmentDC = Nothing
                    HeaderDC = New HeaderDC
                    HeaderDC.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID, strMessageType)
                    HeaderDC = Nothing
                    OutwardDC = New OutwardDC
                    OutwardDC.Save(Outward)
                    OutwardDC = Nothing
                    UpdateDC = New UpdateDC
                    UpdateDC.Save(sqlTrans, OutwardUpdate)
                    UpdateDC = Nothing
                    RefundDC = New RefundDC
                    RefundDC.Save(sqlTrans, Refund)
                    RefundDC = Nothing
                    AmendmentDC = New AmendmentDC
                    AmendmentDC.Save(sqlTrans, Amendment)
                    AmendmentDC = Nothing
                    HeaderDC = New HeaderDC
                    HeaderDC.Save(sqlTrans, Header)
                    HeaderDC = Nothing
                    ' Eight of the ten calls above received sqlTrans; the outward delete and the
                    ' outward save did not.
                    sqlTrans.Commit()
                    sqlTrans = Nothing
                    sqlCommand = Nothing
                    sqlConnection.Close()
                Catch SQLexc As SQLite.SQLiteException
                    MessageBox.Show("In Payment - " & SQLexc.Message, "Update In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ErrorDatabase.LogException(SQLexc)
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing
                    sqlConnection.Close()
                    Throw SQLexc
                Catch exc As Exception
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing
                    sqlConnection.Close()
                    ' Any other exception is rolled back and rethrown after the connection is
                    ' closed.
                    Throw exc
                End Try
            Case Else
                ' Unknown database type: nothing is deleted or saved, and the call returns
                ' normally after the message.
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub 'Update

    ''' <summary>
    ''' Lists rows from TTEC_TED_TRADENET_MESSAGE for one CR number, user and message type,
    ''' with no date limit.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As System.Data.DataSet Implements Interfaces.IOutwardUpdate.LoadRecords
        Dim strDataBase As String = CalnoRixRegReader.getDatabaseType
        ' The function name also serves as the result variable that Fill fills below, so the
        ' caller gets this same DataSet object.
        LoadRecords = New DataSet
        'ProcessSelect
        Select Case strDataBase
            Case "MySQL"
                Dim mSQL As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim conOutward As New MySqlClient.MySqlConnection(mSQL)
                Dim cmdOutward As New MySqlClient.MySqlCommand
                Dim adpOutward As New MySqlClient.MySqlDataAdapter(cmdOutward)

                Try
                    conOutward.Open()
                    With cmdOutward
                        .Connection = conOutward
                        .CommandTimeout = 120
                        ' All three columns must match exactly, and no status filter applies, so
                        ' every message row for that CR number, user and type is returned,
                        ' whatever its status.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE " & _
                                       "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"

                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                    End With
                    ' On a SQL error the exception is logged and swallowed below, and the
                    ' DataSet comes back without tables.
                    adpOutward.Fill(LoadRecords)
                    cmdOutward = Nothing
                    conOutward.Close()
                Catch SQLexc As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ' MySQL errors are logged only. The DataSet goes back without tables and the
                    ' user sees nothing.
                    ErrorDatabase.LogException(SQLexc)
                Catch exc As Exception
                    Throw exc
                Finally
                    conOutward.Close()
                End Try

            Case "SQLEXPRESS"
                Dim mSQL As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim conOutward As New SqlClient.SqlConnection(mSQL)
                Dim cmdOutward As New SqlClient.SqlCommand
                Dim adpOutward As New SqlClient.SqlDataAdapter(cmdOutward)
                Try
                    conOutward.Open()
                    With cmdOutward
                        .Connection = conOutward
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) lets this read see uncommitted rows from other
                        ' connections.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) " & _
                                       "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    ' On success the DataSet holds one table of matching message rows, possibly
                    ' with no rows.
                    adpOutward.Fill(LoadRecords)
                    cmdOutward = Nothing
                    conOutward.Close()
                Catch SQLexc As SqlClient.SqlException
                    ' The error is shown and logged but not rethrown, so the caller gets the
                    ' DataSet as it stood.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexc.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load Records Outward")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Load Records Outward")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ErrorDatabase.LogException(SQLexc)
                Catch exc As Exception
                    Throw exc
                Finally
                    conOutward.Close()
                End Try

            ' SQLite branch: the same three-column filter without the table hint.
            Case "SQLite"
                Dim strSQLiteConnString As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim sqlConnection As New SQLite.SQLiteConnection(strSQLiteConnString)
                Dim sqlCommand As New SQLite.SQLiteCommand
                Dim sqlAdapter As New SQLite.SQLiteDataAdapter(sqlCommand)

                Try
                    sqlConnection.Open()
                    With sqlCommand
                        .Connection = sqlConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE " & _
                                       "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    sqlAdapter.Fill(LoadRecords)
                    sqlCommand = Nothing
                    sqlConnection.Close()
                Catch SQLexc As SQLite.SQLiteException
                    MessageBox.Show("In Payment - " & SQLexc.Message, "Load Records Outward")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ErrorDatabase.LogException(SQLexc)
                Catch exc As Exception

                    Throw exc
                Finally
                    ' Closed in Finally on every exit, including after the rethrow of non-SQLite
                    ' errors.
                    sqlConnection.Close()
                End Try
            ' An unrecognised type returns an empty DataSet.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Function ' LoadRecords

    ''' <summary>
    ''' Same as the three-filter LoadRecords, also matching Message_Status. This overload is not
    ''' part of IOutwardUpdate.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, _
                                ByVal strMessageStatus As String) As System.Data.DataSet Implements IOutwardUpdate.LoadRecords

        Dim strDataBase As String = CalnoRixRegReader.getDatabaseType
        LoadRecords = New DataSet

        'ProcessSelect
        Select Case strDataBase
            Case "MySQL"
                Dim mSQL As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim conOutward As New MySqlClient.MySqlConnection(mSQL)
                Dim cmdOutward As New MySqlClient.MySqlCommand
                Dim adpOutward As New MySqlClient.MySqlDataAdapter(cmdOutward)

                Try
                    conOutward.Open()
                    With cmdOutward
                        .Connection = conOutward
                        .CommandTimeout = 120
                        ' Adds Message_Status to the three filters of the other LoadRecords, and
                        ' all four must match exactly.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE " & _
                                       "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type AND Message_Status =?Message_Status)"

                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        ' MySQL matches these parameters by name, so the order in which they are
                        ' added does not decide which placeholder each fills.
                        .Parameters.Add("?Message_Status", strMessageStatus)
                    End With
                    adpOutward.Fill(LoadRecords)
                    cmdOutward = Nothing
                    conOutward.Close()
                Catch SQLexc As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ' No message and no rethrow for MySQL errors, so the result then has no
                    ' tables.
                    ErrorDatabase.LogException(SQLexc)
                Catch exc As Exception
                    Throw exc
                Finally
                    conOutward.Close()
                End Try

            Case "SQLEXPRESS"
                Dim mSQL As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim conOutward As New SqlClient.SqlConnection(mSQL)
                Dim cmdOutward As New SqlClient.SqlCommand
                Dim adpOutward As New SqlClient.SqlDataAdapter(cmdOutward)

                Try
                    conOutward.Open()
                    With cmdOutward
                        .Connection = conOutward
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) lets this read see uncommitted rows from other
                        ' connections.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) " & _
                                       "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)

                    End With
                    ' A SqlException from Fill is shown and logged below, and the DataSet is
                    ' returned without a table.
                    adpOutward.Fill(LoadRecords)
                    cmdOutward = Nothing
                    conOutward.Close()
                Catch SQLexc As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexc.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load Records Outward")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Load Records Outward")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ErrorDatabase.LogException(SQLexc)
                Catch exc As Exception
                    Throw exc
                Finally
                    conOutward.Close()
                End Try

            Case "SQLite"
                Dim strSQLiteConnString As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim sqlConnection As New SQLite.SQLiteConnection(strSQLiteConnString)
                Dim sqlCommand As New SQLite.SQLiteCommand
                Dim sqlAdapter As New SQLite.SQLiteDataAdapter(sqlCommand)

                Try
                    sqlConnection.Open()
                    With sqlCommand
                        .Connection = sqlConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE " & _
                                       "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With
                    ' SQLite failures are shown with the provider text, logged and swallowed, like
                    ' the other list queries.
                    sqlAdapter.Fill(LoadRecords)
                    sqlCommand = Nothing
                    sqlConnection.Close()
                Catch SQLexc As SQLite.SQLiteException
                    MessageBox.Show("In Payment - " & SQLexc.Message, "Load Records Outward")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ErrorDatabase.LogException(SQLexc)
                Catch exc As Exception

                    Throw exc
                Finally
                    sqlConnection.Close()
                End Try
            Case Else
                ' An unknown type shows the message and returns the DataSet with no tables.
                MessageBox.Show("Please check configuration.")
        End Select
    End Function 'LoadRecords

    ''' <summary>
    ''' Lists message rows that have a matching update row. The filters are status, the update
    ''' row's indicator, and a creation date range widened to whole days.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strUpdateIndicator As String, ByVal strMessageStatus As String, _
                                ByVal dteDateFrom As DateTime, ByVal dteDateTo As DateTime) As System.Data.DataSet Implements Interfaces.IOutwardUpdate.LoadRecords
        ' The signature takes the update indicator before the message status, the reverse of the
        ' order the query tests them. A call that passes the two swapped would compare each value
        ' against the other column.
        Dim strDataBase As String = CalnoRixRegReader.getDatabaseType
        LoadRecords = New DataSet

        'ProcessSelect
        Select Case strDataBase
            Case "MySQL"
                Dim mSQL As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim conManifest As New MySqlClient.MySqlConnection(mSQL)
                Dim cmdManifest As New MySqlClient.MySqlCommand
                Dim adpManifest As New MySqlClient.MySqlDataAdapter(cmdManifest)

                ' This widens the range to whole days. From drops to 00:00:00 of its day and
                ' To rises to 23:59:59 of its day. For example, From at 14:30 and To at 09:15
                ' become 00:00:00 and 23:59:59, so every row created on the days in between is
                ' included. Both bounds are inclusive in the query below.
                dteDateFrom = New DateTime(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                ' dteDateFrom and dteDateTo are ByVal, so widening them here leaves the
                ' caller's values untouched.
                dteDateTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try

                    conManifest.Open()

                    With cmdManifest
                        .Connection = conManifest
                        .CommandTimeout = 120

                        'replaced inner join with join
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_UPDATE b on (a.CR_Number=b.CR_Number and a.User_ID=b.User_ID and a.Job_Number=b.Job_Number) "
                        ' The join keeps only message rows that have an update row with the
                        ' same CR number, user and job number. A message with no such update
                        ' row is left out. A message matching two update rows with the
                        ' indicator below comes back twice.
                        .CommandText = .CommandText & "WHERE (a.CR_Number=?CR_Number and a.User_ID=?User_ID and a.Message_Type=?Message_Type AND a.Message_Status=?Message_Status "
                        ' The update indicator is tested on the joined update row, not on the
                        ' message row. The date range is tested on the message row's
                        ' Date_Created.
                        .CommandText = .CommandText & "and b.Update_Indicator_Code=?Update_Indicator AND a.Date_Created >= @Date_From AND a.Date_Created <= @Date_To )"

                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?Message_Status", strMessageStatus)
                        .Parameters.Add("?Update_Indicator", strUpdateIndicator)
                        .Parameters.Add("?Date_From", dteDateFrom)
                        .Parameters.Add("?Date_To", dteDateTo)
                    End With

                    ' Only columns from the message table are selected (a.*), so the result holds
                    ' message columns alone, with a message repeated once for each matching update
                    ' row.
                    adpManifest.Fill(LoadRecords)
                    cmdManifest = Nothing

                    conManifest.Close()
                Catch SQLexc As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ' MySQL errors are logged and swallowed, so the caller receives the DataSet
                    ' without a table.
                    ErrorDatabase.LogException(SQLexc)
                Catch exc As Exception
                    Throw exc
                Finally
                    conManifest.Close()
                End Try

            Case "SQLEXPRESS"
                Dim mSQL As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim conManifest As New SqlClient.SqlConnection(mSQL)
                Dim cmdManifest As New SqlClient.SqlCommand
                Dim adpManifest As New SqlClient.SqlDataAdapter(cmdManifest)

                ' Same whole-day widening as the MySQL branch: From goes to 00:00:00 and To to
                ' 23:59:59 of their days.
                dteDateFrom = New DateTime(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                ' Worked case: From and To on the same day at 10:00 become 00:00:00 and 23:59:59
                ' of that day, so one whole day is searched. A From on a later day than To still
                ' leaves an empty range.
                dteDateTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    conManifest.Open()

                    With cmdManifest
                        .Connection = conManifest
                        .CommandTimeout = 120

                        'replaced inner join with join
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_UPDATE b WITH(NOLOCK) on (a.CR_Number = b.CR_Number and a.User_ID = b.User_ID and a.Job_Number = b.Job_Number) "
                        ' The join keeps only messages that have an update row on the same
                        ' three keys; the indicator is tested on that row.
                        .CommandText = .CommandText & "WHERE (a.CR_Number = @CR_Number and a.User_ID = @User_ID and a.Message_Type = @Message_Type AND a.Message_Status = @Message_Status "
                        .CommandText = .CommandText & "and b.Update_Indicator_Code = @Update_Indicator AND a.Date_Created >= @Date_From AND a.Date_Created <= @Date_To )"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                        .Parameters.AddWithValue("@Update_Indicator", strUpdateIndicator)
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                    End With

                    ' On success, one table of matching message rows is added.
                    adpManifest.Fill(LoadRecords)
                    cmdManifest = Nothing
                    conManifest.Close()
                Catch SQLexc As SqlClient.SqlException
                    ' The error is shown and logged but not rethrown, so the caller gets the
                    ' DataSet as it stood, possibly with no tables.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexc.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Outward Update - Database SQL General Error.  Error has been logged.", "Load Records Outward Update")
                    Else
                        MessageBox.Show("Outward Update - " & mstrErrorMessage, "Load Records Outward Update")
                    End If

                    'log error and do not close the application
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ErrorDatabase.LogException(SQLexc)

                Catch exc As Exception
                    Throw exc
                Finally
                    conManifest.Close()
                End Try

            Case "SQLite"
                Dim strSQLiteConnString As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim sqlConnection As New SQLite.SQLiteConnection(strSQLiteConnString)
                Dim sqlCommand As New SQLite.SQLiteCommand
                Dim sqlAdapter As New SQLite.SQLiteDataAdapter(sqlCommand)

                ' Same whole-day widening as the other branches.
                dteDateFrom = New DateTime(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                ' To ends at 23:59:59 with no fraction, so a row stamped later in that last
                ' second, such as 23:59:59.5, falls outside the range.
                dteDateTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    sqlConnection.Open()

                    'replaced inner join with join
                    With sqlCommand
                        .Connection = sqlConnection
                        .CommandTimeout = 120
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_UPDATE b on (a.CR_Number = b.CR_Number and a.User_ID = b.User_ID and a.Job_Number = b.Job_Number) "
                        ' The join keeps only messages that have an update row on the same
                        ' three keys; the indicator is tested on that row.
                        .CommandText = .CommandText & "WHERE (a.CR_Number = @CR_Number and a.User_ID = @User_ID and a.Message_Type = @Message_Type AND a.Message_Status = @Message_Status "
                        .CommandText = .CommandText & "and b.Update_Indicator_Code = @Update_Indicator AND a.Date_Created >= @Date_From AND a.Date_Created <= @Date_To )"
                        ' The SQLite branch builds SQLiteParameter objects explicitly rather than
                        ' using AddWithValue. The names still match the @ placeholders in the
                        ' text.
                        .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", strCRNumber))
                        .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", strUserID))
                        .Parameters.Add(New SQLite.SQLiteParameter("@Message_Type", strMessageType))
                        .Parameters.Add(New SQLite.SQLiteParameter("@Message_Status", strMessageStatus))
                        .Parameters.Add(New SQLite.SQLiteParameter("@Update_Indicator", strUpdateIndicator))
                        .Parameters.Add(New SQLite.SQLiteParameter("@Date_From", dteDateFrom))
                        .Parameters.Add(New SQLite.SQLiteParameter("@Date_To", dteDateTo))
                    End With
                    sqlAdapter.Fill(LoadRecords)
                    sqlCommand = Nothing
                    sqlConnection.Close()
                Catch SQLexc As SQLite.SQLiteException
                    MessageBox.Show("Outward Update - " & SQLexc.Message, "Load Records Outward Update")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ErrorDatabase.LogException(SQLexc)
                Catch exc As Exception

                    Throw exc
                Finally
                    ' Closed on every exit, including after a rethrow.
                    sqlConnection.Close()
                End Try
            ' An unrecognised type returns an empty DataSet.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Function 'LoadRecords

    ''' <summary>
    ''' Lists message rows for one CR number, user and message type created within a date range
    ''' widened to whole days. Only messages with a matching update row are returned.
    ''' </summary>
    Public Function LoadAllRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As DateTime, ByVal dteDateTo As DateTime) As System.Data.DataSet Implements Interfaces.IOutwardUpdate.LoadAllRecords

        Dim strDataBase As String = CalnoRixRegReader.getDatabaseType
        LoadAllRecords = New DataSet

        'ProcessSelect
        Select Case strDataBase
            Case "MySQL"
                Dim mSQL As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim conManifest As New MySqlClient.MySqlConnection(mSQL)
                Dim cmdManifest As New MySqlClient.MySqlCommand
                Dim adpManifest As New MySqlClient.MySqlDataAdapter(cmdManifest)

                ' Same whole-day widening: a To of 09:15 becomes 23:59:59, so the whole last
                ' day is included.
                dteDateFrom = New DateTime(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try

                    conManifest.Open()
                    With cmdManifest
                        .Connection = conManifest
                        .CommandTimeout = 120
                        'replaced inner join with join 
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_UPDATE b on (a.CR_Number=b.CR_Number and a.User_ID=b.User_ID and a.Job_Number=b.Job_Number) "
                        ' Unlike the LoadRecords overload with a date range, there is no
                        ' status or update-indicator filter here. The join to
                        ' TTEC_TED_UPDATE still drops messages with no update row. It also
                        ' repeats a message once per matching update row.
                        .CommandText = .CommandText & "WHERE (a.CR_Number=?CR_Number and a.User_ID=?User_ID and a.Message_Type=?Message_Type "
                        .CommandText = .CommandText & "AND a.Date_Created >= @Date_From AND a.Date_Created <= @Date_To )"

                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?Date_From", dteDateFrom)
                        .Parameters.Add("?Date_To", dteDateTo)
                    End With

                    ' The result holds message columns only, because the select list is a.*.
                    adpManifest.Fill(LoadAllRecords)
                    cmdManifest = Nothing

                    conManifest.Close()
                Catch SQLexc As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ' MySQL errors are logged and swallowed, and the caller gets the DataSet
                    ' without a table.
                    ErrorDatabase.LogException(SQLexc)
                Catch exc As Exception
                    Throw exc
                Finally
                    conManifest.Close()
                End Try

            Case "SQLEXPRESS"
                Dim mSQL As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim conManifest As New SqlClient.SqlConnection(mSQL)
                Dim cmdManifest As New SqlClient.SqlCommand
                Dim adpManifest As New SqlClient.SqlDataAdapter(cmdManifest)

                ' Same whole-day widening as the MySQL branch.
                dteDateFrom = New DateTime(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                ' Example: From at 18:00 and To at 08:00 on the same day become 00:00:00 and
                ' 23:59:59 of that day, so a pair inverted within one day still searches the whole
                ' day.
                dteDateTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    conManifest.Open()

                    With cmdManifest
                        .Connection = conManifest
                        .CommandTimeout = 120

                        'replaced inner join with join
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_UPDATE b WITH(NOLOCK) on (a.CR_Number = b.CR_Number and a.User_ID = b.User_ID and a.Job_Number = b.Job_Number) "
                        ' There is no status or indicator filter; the join alone decides which
                        ' messages appear.
                        .CommandText = .CommandText & "WHERE (a.CR_Number = @CR_Number and a.User_ID = @User_ID and a.Message_Type = @Message_Type "
                        .CommandText = .CommandText & "AND a.Date_Created >= @Date_From AND a.Date_Created <= @Date_To )"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                    End With

                    ' On success one table is added. A message with two matching update rows
                    ' appears twice in it.
                    adpManifest.Fill(LoadAllRecords)
                    cmdManifest = Nothing
                    conManifest.Close()
                Catch SQLexc As SqlClient.SqlException
                    ' The error is shown and logged but not rethrown, so the caller gets the
                    ' DataSet as it stood, possibly with no tables.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexc.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment Update - Database SQL General Error.  Error has been logged.", "Load Records InPayment Update")
                    Else
                        MessageBox.Show("In Payment Update - " & mstrErrorMessage, "Load Records InPayment Update")
                    End If

                    'log error and do not close the application
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ErrorDatabase.LogException(SQLexc)

                Catch exc As Exception
                    Throw exc
                Finally
                    conManifest.Close()
                End Try

            Case "SQLite"
                Dim strSQLiteConnString As String = CalnoRixRegReader.getConnString(strDataBase, "")
                Dim sqlConnection As New SQLite.SQLiteConnection(strSQLiteConnString)
                Dim sqlCommand As New SQLite.SQLiteCommand
                Dim sqlAdapter As New SQLite.SQLiteDataAdapter(sqlCommand)

                ' Same whole-day widening as the other branches.
                dteDateFrom = New DateTime(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    sqlConnection.Open()

                    'replaced inner join with join
                    With sqlCommand
                        .Connection = sqlConnection
                        .CommandTimeout = 120
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_UPDATE b on (a.CR_Number = b.CR_Number and a.User_ID = b.User_ID and a.Job_Number = b.Job_Number) "

                        ' There is no status or indicator filter; the join alone decides which
                        ' messages appear.
                        .CommandText = .CommandText & "WHERE (a.CR_Number = @CR_Number and a.User_ID = @User_ID and a.Message_Type = @Message_Type "
                        .CommandText = .CommandText & "AND a.Date_Created >= @Date_From AND a.Date_Created <= @Date_To )"
                        .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", strCRNumber))
                        .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", strUserID))
                        .Parameters.Add(New SQLite.SQLiteParameter("@Message_Type", strMessageType))

                        .Parameters.Add(New SQLite.SQLiteParameter("@Date_From", dteDateFrom))
                        .Parameters.Add(New SQLite.SQLiteParameter("@Date_To", dteDateTo))
                    End With

                    ' SQLite fills the same single table. A SQLiteException leaves LoadAllRecords
                    ' without it.
                    sqlAdapter.Fill(LoadAllRecords)
                    sqlCommand = Nothing
                    sqlConnection.Close()
                Catch SQLexc As SQLite.SQLiteException
                    MessageBox.Show("In Payment Update - " & SQLexc.Message, "Load Records InPayment Update")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    ErrorDatabase.LogException(SQLexc)

                Catch exc As Exception

                    Throw exc
                Finally
                    ' Closed on every exit, including after a rethrow of a non-SQLite error.
                    sqlConnection.Close()
                End Try
            ' An unrecognised type returns an empty DataSet.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Function 'LoadAllRecords   
End Class 'OutwardUpdateDC
